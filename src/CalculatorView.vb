' Hosts five income calculators on tabs (weekly, hourly, bi-weekly, monthly and semi-monthly) in a
' popup, and hands the selected tab's average income and a one-letter income type to its presenter
' when the user closes it. The presenter is injected through the Presenter property, which also
' points it back at this view. It must be set before the form loads, because OnLoad and the close
' handler call it. Leaving a tab that holds data asks for confirmation and clears that tab's
' inputs if the user accepts.
Imports TALMEBEX.Infrastructure.Layout
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder

<SmartPart()> _
Public Class CalculatorView
    Inherits BaseClass_Simple_Popup
    Implements ICalculatorView

    ''' <summary>
    ''' Assigned only through Presenter; every handler below uses it without a check, so the
    ''' property must be set before the form is loaded or clicked.
    ''' </summary>
    Private _presenter As CalculatorViewPresenter = Nothing

#Region " Constructor(s) Code "

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' This is required in order for the Base to render correctly
        Me.TopLevel = False
    End Sub

#End Region

#Region " Public Properties Code "

    ''' <summary>
    ''' ObjectBuilder builds a new presenter for this attribute and injects it here; the setter then
    ''' gives the presenter its View so it can call back into this form.
    ''' </summary>
    <CreateNew()> _
    Public WriteOnly Property Presenter() As CalculatorViewPresenter
        Set(ByVal value As CalculatorViewPresenter)
            _presenter = value
            _presenter.View = Me
        End Set
    End Property

#End Region

#Region " Methods (Overridden) Code "

    ''' <summary>
    ''' The presenter's OnViewReady runs before the base load logic.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        _presenter.OnViewReady()

        MyBase.OnLoad(e)
    End Sub

#End Region

#Region " Event Handling Code "

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        ' If the selected tab matches no case, income stays 0 and incomeDesc stays empty, so the
        ' zero-income prompt below runs.
        Dim income As Decimal
        Dim incomeType As String = String.Empty
        Dim incomeDesc As String = ""
        ' Each tab maps to a type letter, e.g. the monthly tab gives "M" and the hourly and weekly
        ' tabs both give "W".
        Select Case tabIncomeCalculator.SelectedTab.Name

            Case "tabIncomeWeekly"
                income = Me.IncomeCalculatorWeekly.AvgIncome
                incomeType = "W"
                incomeDesc = "weekly"

            Case "tabIncomeHourly"
                income = Me.IncomeCalculatorHourly.AvgIncome
                incomeType = "W"
                incomeDesc = "hourly"

            Case "tabIncomeBiWeekly"
                income = Me.IncomeCalculatorBiWeekly.AvgIncome
                incomeType = "B"
                incomeDesc = "bi-weekly"


            Case "tabIncomeMonthly"
                income = Me.IncomeCalculatorMonthly.AvgIncome
                incomeType = "M"
                incomeDesc = "monthly"


            Case "tabIncomeSemiMonthly"
                income = Me.IncomeCalculatorSemiMonthly.AvgIncome
                incomeType = "S"
                incomeDesc = "twice monthly"

        End Select

        ' Zero income asks the user: OK closes with income 0 and an empty type, and Cancel leaves
        ' the popup open with nothing changed.
        If income = 0 Then
            If System.Windows.Forms.MessageBox.Show(String.Format("No data provided for {0} income calculation.", incomeDesc), "Information", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.OK Then

                ' Income and type are stored and CanClose is set before OnCloseView in both
                ' closing paths, so they are in place when the presenter closes the view.
                Me._presenter.MyWorkSpace.CanClose = True
                _presenter.Income = income
                _presenter.IncomeType = String.Empty
                Me._presenter.OnCloseView()
                Exit Sub
            Else
                Exit Sub
            End If

        ElseIf String.IsNullOrEmpty(Me.lblBaseStatus.Text) Then
            Me.lblBaseStatus.Text = String.Empty

        End If

        ' A non-empty status label blocks closing: the handler returns without updating the
        ' presenter.
        If String.IsNullOrEmpty(Me.lblBaseStatus.Text) Then
            Me._presenter.MyWorkSpace.CanClose = True
            _presenter.Income = income
            _presenter.IncomeType = incomeType
            Me._presenter.OnCloseView()
        End If


    End Sub

    Private Sub CalculatorView_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Icon = Nothing
        Me.ShowIcon = False
    End Sub

    ''' <summary>
    ''' Forwards focus from the tab control to the calculator on the visible tab, so input goes
    ''' straight to that tab's fields.
    ''' </summary>
    Private Sub tabIncomeCalculator_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabIncomeCalculator.GotFocus

        If Me.tabIncomeCalculator.SelectedTab.Equals(tabIncomeHourly) Then
            Me.IncomeCalculatorHourly.Focus()

        ElseIf Me.tabIncomeCalculator.SelectedTab.Equals(tabIncomeBiWeekly) Then
            Me.IncomeCalculatorBiWeekly.Focus()

        ElseIf Me.tabIncomeCalculator.SelectedTab.Equals(tabIncomeMonthly) Then
            Me.IncomeCalculatorMonthly.Focus()

        ElseIf Me.tabIncomeCalculator.SelectedTab.Equals(tabIncomeSemiMonthly) Then
            Me.IncomeCalculatorSemiMonthly.Focus()

        ElseIf Me.tabIncomeCalculator.SelectedTab.Equals(tabIncomeWeekly) Then
            Me.IncomeCalculatorWeekly.Focus()

        End If


    End Sub

    Private Function AbandonedDataWarning() As Microsoft.VisualBasic.MsgBoxResult
        Return MessageBox.Show(Me, "Data entered on this tab will be lost if you switch to a different tab.  Is that what you want to do?", "Income Calculator", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

    End Function

    ''' <summary>
    ''' Runs before the tab switch and can cancel it by setting e.Cancel. A tab counts as holding
    ''' data when its AvgIncome is nonzero; with zero income the switch goes ahead with no prompt
    ''' and nothing cleared.
    ''' </summary>
    Private Sub tabIncomeCalculator_Deselecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles tabIncomeCalculator.Deselecting

        Dim thisTabName As String = e.TabPage.Name
        Dim income As Decimal = 0
        Select Case thisTabName
            Case "tabIncomeWeekly"
                income = IncomeCalculatorWeekly.AvgIncome

            Case "tabIncomeHourly"
                income = IncomeCalculatorHourly.AvgIncome
                ' The hourly calculator can report 0 while its text boxes hold entries; income is
                ' set to 1 only to trigger the warning, and the value is never used otherwise.
                If income = 0 AndAlso IncomeCalculatorHourly.TextBoxesEmpty = False Then
                    income = 1
                End If

            Case "tabIncomeBiWeekly"
                income = IncomeCalculatorBiWeekly.AvgIncome

            Case "tabIncomeMonthly"
                income = IncomeCalculatorMonthly.AvgIncome

            Case "tabIncomeSemiMonthly"
                income = IncomeCalculatorSemiMonthly.AvgIncome

        End Select

        If Not income = 0 Then
            ' Only Yes lets the switch proceed; No or Cancel keeps the user on this tab with the
            ' data intact.
            If Me.AbandonedDataWarning <> MsgBoxResult.Yes Then
                e.Cancel = True
                Exit Sub
            End If

        Else
            Exit Sub
        End If

        ' Clearing runs only after Yes, so the tab that was left is empty when the user comes back
        ' to it.
        Select Case thisTabName
            Case "tabIncomeWeekly"
                Me.IncomeCalculatorWeekly.ClearTextBoxes()

            Case "tabIncomeHourly"
                Me.IncomeCalculatorHourly.ClearTextBoxes()

            Case "tabIncomeBiWeekly"
                Me.IncomeCalculatorBiWeekly.ClearTextBoxes()

            Case "tabIncomeMonthly"
                Me.IncomeCalculatorMonthly.ClearTextBoxes()

            Case "tabIncomeSemiMonthly"
                Me.IncomeCalculatorSemiMonthly.ClearTextBoxes()

        End Select

    End Sub

#End Region

End Class
