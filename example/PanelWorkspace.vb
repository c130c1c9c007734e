Imports System.Collections.ObjectModel
Imports Microsoft.Practices.CompositeUI.SmartParts

''' <summary>
''' The shell's main workspace: a panel of the main window; the smart part shown last is in front.
''' </summary>
Public Class PanelWorkspace
    Implements IWorkspace

    Private ReadOnly _panel As Panel
    ''' <summary>
    ''' The parts in the order they were shown, which is what SmartParts reports; which view is in
    ''' front is decided by the panel's own control order.
    ''' </summary>
    Private ReadOnly _smartParts As New List(Of Object)

    Public Sub New(ByVal panel As Panel)
        _panel = panel
    End Sub

    Public ReadOnly Property SmartParts() As ReadOnlyCollection(Of Object) Implements IWorkspace.SmartParts
        Get
            Return _smartParts.AsReadOnly()
        End Get
    End Property

    Public Sub Show(ByVal smartPart As Object) Implements IWorkspace.Show
        Dim view As Control = CType(smartPart, Control)
        view.Dock = DockStyle.Fill
        _panel.Controls.Add(view)
        _smartParts.Add(smartPart)
        view.Show()
        ' Every view fills the same panel, so earlier views stay loaded behind the newest one;
        ' Close on the front view uncovers the one shown before it.
        view.BringToFront()
    End Sub

    Public Sub Show(ByVal smartPart As Object, ByVal smartPartInfo As ISmartPartInfo) Implements IWorkspace.Show
        ' The smart part info is ignored, because a panel has no title or window settings to
        ' apply.
        Show(smartPart)
    End Sub

    Public Sub Close(ByVal smartPart As Object) Implements IWorkspace.Close
        _smartParts.Remove(smartPart)
        _panel.Controls.Remove(CType(smartPart, Control))
        ' The view is disposed, so a closed part cannot be shown again. A part this workspace
        ' never showed is disposed all the same.
        CType(smartPart, Control).Dispose()
    End Sub

End Class
