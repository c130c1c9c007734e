Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.SmartParts

''' <summary>
''' Base of a view's presenter, built in the view's work item.
''' </summary>
Public MustInherit Class Presenter(Of TView)
    Private _view As TView
    Private _workItem As WorkItem
    Private _viewClosed As Boolean

    Public Property View() As TView
        Get
            Return _view
        End Get
        Set(ByVal value As TView)
            _view = value
        End Set
    End Property

    <ServiceDependency()> _
    Public Property WorkItem() As WorkItem
        Get
            Return _workItem
        End Get
        Set(ByVal value As WorkItem)
            _workItem = value
        End Set
    End Property

    Public Overridable Sub OnViewReady()
    End Sub

    ''' <summary>
    ''' Closes the view in the workspace that shows it and takes the presenter out of its work item, so it
    ''' hears no more events. A view already closed is left alone.
    ''' </summary>
    Protected Sub CloseView()
        If _viewClosed Then Return
        _viewClosed = True
        Dim owner As WorkItem = WorkItem
        Do While owner IsNot Nothing
            For Each workspace As IWorkspace In owner.Workspaces
                If workspace.SmartParts.Contains(View) Then workspace.Close(View)
            Next
            owner = owner.Parent
        Loop
        WorkItem.Items.Remove(Me)
    End Sub
End Class
