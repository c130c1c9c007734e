Imports System.Collections.ObjectModel
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.CompositeUI.WinForms

Namespace Infrastructure.Library.UI

    ''' <summary>
    ''' Shows each smart part in a window of its own; a DialogSmartPartInfo makes the window modal. While CanClose
    ''' is False the user cannot close a window; Close still can.
    ''' </summary>
    Public Class WindowWorkspace
        Implements IWorkspace

        Private ReadOnly _windows As New Dictionary(Of Object, Form)
        Private _canClose As Boolean = True
        Private _closing As Boolean

        Public Property CanClose() As Boolean
            Get
                Return _canClose
            End Get
            Set(ByVal value As Boolean)
                _canClose = value
            End Set
        End Property

        Public ReadOnly Property SmartParts() As ReadOnlyCollection(Of Object) Implements IWorkspace.SmartParts
            Get
                Return New ReadOnlyCollection(Of Object)(_windows.Keys.ToList())
            End Get
        End Property

        Public Sub Show(ByVal smartPart As Object) Implements IWorkspace.Show
            Show(smartPart, New WindowSmartPartInfo())
        End Sub

        Public Sub Show(ByVal smartPart As Object, ByVal smartPartInfo As ISmartPartInfo) Implements IWorkspace.Show
            Dim view As System.Windows.Forms.Control = CType(smartPart, System.Windows.Forms.Control)
            Dim windowInfo As WindowSmartPartInfo = TryCast(smartPartInfo, WindowSmartPartInfo)
            Dim window As New Form()
            window.Text = smartPartInfo.Title
            window.ControlBox = windowInfo Is Nothing OrElse windowInfo.ControlBox
            window.StartPosition = FormStartPosition.CenterScreen
            window.ClientSize = view.Size
            view.Dock = DockStyle.Fill
            window.Controls.Add(view)
            view.Show()
            AddHandler window.FormClosing, AddressOf Window_FormClosing
            ' Mono's ShowDialog disables every open form, a view that is a form too; the window keeps its view usable.
            AddHandler window.Shown, Sub(sender, e) view.Enabled = True
            _windows.Add(smartPart, window)
            If TypeOf smartPartInfo Is DialogSmartPartInfo Then
                window.ShowDialog()
                _windows.Remove(smartPart)
                window.Dispose()
            Else
                AddHandler window.FormClosed, Sub(sender, e) _windows.Remove(smartPart)
                window.Show()
            End If
        End Sub

        Public Sub Close(ByVal smartPart As Object) Implements IWorkspace.Close
            Dim window As Form = Nothing
            If _windows.TryGetValue(smartPart, window) Then
                _closing = True
                window.Close()
                _closing = False
            End If
        End Sub

        Private Sub Window_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
            If Not _closing AndAlso Not _canClose Then e.Cancel = True
        End Sub

    End Class

End Namespace

Namespace Infrastructure.Library

    ''' <summary>
    ''' Window settings for a smart part that a WindowWorkspace shows as a modal dialog.
    ''' </summary>
    Public Class DialogSmartPartInfo
        Inherits WindowSmartPartInfo
    End Class

End Namespace
