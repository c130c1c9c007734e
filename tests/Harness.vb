Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Xunit
Imports Example
Imports TALMEBEX.ClinicServices.IncomeResidency

''' <summary>
''' Runs test code on one Windows Forms thread with a message loop, as the shell runs the module.
''' </summary>
Public NotInheritable Class Ui

    Private Shared ReadOnly _context As SynchronizationContext = StartThread()

    Private Sub New()
    End Sub

    Private Shared Function StartThread() As SynchronizationContext
        Dim ready As New ManualResetEventSlim()
        Dim context As SynchronizationContext = Nothing
        Dim thread As New Thread(Sub()
                                     Program.PrepareRuntime()
                                     context = New WindowsFormsSynchronizationContext()
                                     ready.Set()
                                     Application.Run()
                                 End Sub)
        thread.IsBackground = True
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        ready.Wait()
        Return context
    End Function

    Public Shared Sub Run(ByVal test As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        _context.Send(Sub(state)
                          Try
                              test()
                          Catch ex As Exception
                              failure = ExceptionDispatchInfo.Capture(ex)
                          End Try
                      End Sub, Nothing)
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>
    ''' Answers the next message box with the button of that text and keeps what it said.
    ''' </summary>
    Public Shared Function Answer(ByVal button As String) As Dialog
        Return New Dialog(Function(form) Click(form, button))
    End Function

    Private Shared Function Click(ByVal form As Form, ByVal button As String) As Boolean
        If form.GetType().Name <> "MessageBoxForm" Then Return False
        For Each candidate As Button In CType(Field(form, "buttons"), Button())
            If candidate IsNot Nothing AndAlso candidate.Text.Replace("&", "") = button Then
                candidate.PerformClick()
                Return True
            End If
        Next
        Return False
    End Function

    Public Shared Function Field(ByVal owner As Object, ByVal name As String) As Object
        Return owner.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(owner)
    End Function

End Class

''' <summary>
''' Handles the next modal window that opens: a timer on the UI thread finds it and acts on it.
''' </summary>
Public Class Dialog

    Private ReadOnly _timer As New System.Windows.Forms.Timer()
    Private _text As String

    Public Sub New(ByVal act As Func(Of Form, Boolean))
        _timer.Interval = 50
        AddHandler _timer.Tick, Sub(sender, e)
                                    For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        If form.Modal Then
                                            _text = If(form.GetType().Name = "MessageBoxForm", CStr(Ui.Field(form, "msgbox_text")), form.Text)
                                            If act(form) Then
                                                _timer.Stop()
                                                Return
                                            End If
                                        End If
                                    Next
                                End Sub
        _timer.Start()
    End Sub

    ''' <summary>
    ''' The text of the window it handled; Nothing when none opened.
    ''' </summary>
    Public ReadOnly Property Text() As String
        Get
            _timer.Stop()
            Return _text
        End Get
    End Property

End Class

''' <summary>
''' The example shell over a fresh copy of the shipped data file, with the Income/Residency screen open.
''' </summary>
Public Class Shell
    Implements IDisposable

    Public ReadOnly DataFile As String
    Public ReadOnly Form As ShellForm
    Public ReadOnly View As IncomeResidency

    ''' <summary>
    ''' Starts over a copy of the shipped data, changed first when asked, or over an earlier shell's data file.
    ''' </summary>
    Public Sub New(Optional ByVal changeData As Action(Of XDocument) = Nothing, Optional ByVal dataFile As String = Nothing)
        If dataFile Is Nothing Then
            Me.DataFile = Path.GetTempFileName()
            Dim data As XDocument = XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ClinicData.xml"))
            If changeData IsNot Nothing Then changeData(data)
            data.Save(Me.DataFile)
        Else
            Me.DataFile = dataFile
        End If
        Form = New ShellForm(Me.DataFile)
        Form.Show()
        View = Open()
    End Sub

    ''' <summary>
    ''' Picks the shell's menu item of that text, as the user does.
    ''' </summary>
    Public Sub Menu(ByVal text As String)
        Form.MainMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(item) item.Text.Replace("&", "") = text).PerformClick()
        Application.DoEvents()
    End Sub

    Public Function Open() As IncomeResidency
        Menu("Income/Residency")
        Return Workspace.Controls.OfType(Of IncomeResidency)().FirstOrDefault()
    End Function

    Public ReadOnly Property Workspace() As Panel
        Get
            Return CType(Form.Controls("pnlMainWorkspace"), Panel)
        End Get
    End Property

    Public ReadOnly Property Presenter() As IncomeResidencyPresenter
        Get
            Return CType(Ui.Field(View, "_presenter"), IncomeResidencyPresenter)
        End Get
    End Property

    ''' <summary>
    ''' The system messages the shell lists.
    ''' </summary>
    Public ReadOnly Property Messages() As String()
        Get
            Return CType(Form.Controls("lstMessages"), ListBox).Items.Cast(Of String)().ToArray()
        End Get
    End Property

    Public ReadOnly Property Popup() As String
        Get
            Return Form.Controls("lblPopup").Text
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        File.Delete(DataFile)
    End Sub

End Class

''' <summary>
''' What a user does on the screen's controls.
''' </summary>
Public Module Gestures

    ''' <summary>
    ''' Clicks the button of that name on a navigator.
    ''' </summary>
    Public Sub Press(ByVal navigator As Control, ByVal button As String)
        CType(navigator.Controls.Find(button, True)(0), Button).PerformClick()
        Application.DoEvents()
    End Sub

    Public Function IsEnabled(ByVal navigator As Control, ByVal button As String) As Boolean
        Return navigator.Controls.Find(button, True)(0).Enabled
    End Function

    ''' <summary>
    ''' Edits one cell of the grid's current row through its editing control.
    ''' </summary>
    Public Sub EditCell(ByVal grid As DataGridView, ByVal column As Integer, ByVal value As Object)
        grid.CurrentCell = grid(column, grid.CurrentCell.RowIndex)
        grid.BeginEdit(True)
        Dim combo As ComboBox = TryCast(grid.EditingControl, ComboBox)
        If combo IsNot Nothing Then
            combo.SelectedValue = value
        Else
            grid.EditingControl.Text = CStr(value)
        End If
        grid.EndEdit()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Clicks a grid cell, as the mouse does.
    ''' </summary>
    Public Sub ClickCell(ByVal grid As DataGridView, ByVal column As Integer, ByVal row As Integer)
        grid.GetType().GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {New DataGridViewCellEventArgs(column, row)})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Puts the 11/18/2025 determination (first row: 575 bi-weekly) in edit mode.
    ''' </summary>
    Public Sub EditSecondDetermination(ByVal shell As Shell)
        Press(shell.View.NavigatorIncomeDetermination, "btnNext")
        Press(shell.View.NavigatorIncomeDetermination, "btnEdit")
    End Sub

    ''' <summary>
    ''' Opens the calculator from the first detail row and runs body on it inside its modal loop; a failure is
    ''' rethrown here, and a calculator that body left open is closed.
    ''' </summary>
    Public Sub UseCalculator(ByVal shell As Shell, ByVal body As Action(Of CalculatorView, Form))
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim started As Boolean = False
        Dim opened As New Dialog(Function(window)
                                     Dim calculator = window.Controls.OfType(Of CalculatorView)().FirstOrDefault()
                                     If started OrElse calculator Is Nothing Then Return False
                                     started = True
                                     Try
                                         body(calculator, window)
                                     Catch ex As Exception
                                         failure = ExceptionDispatchInfo.Capture(ex)
                                     End Try
                                     If window.Visible AndAlso window.DialogResult = DialogResult.None Then
                                         CType(Ui.Field(calculator, "_presenter"), CalculatorViewPresenter).MyWorkSpace.CanClose = True
                                         window.Close()
                                     End If
                                     Return True
                                 End Function)
        ClickCell(shell.View.grdIncomeDetermination, 5, 0)
        Assert.True(started, "The calculator did not open.")
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    Public Function Box(ByVal calculator As CalculatorView, ByVal tab As String, ByVal name As String) As TextBox
        Return CType(calculator.Controls.Find("IncomeCalculator" & tab, True)(0).Controls(name), TextBox)
    End Function

End Module
