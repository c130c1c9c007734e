Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.SmartParts

''' <summary>
''' Base of a module's controller: it runs in its own work item and shows views in the shell's workspaces.
''' </summary>
Public MustInherit Class WorkItemController
    Private _workItem As WorkItem

    <ServiceDependency()> _
    Public Property WorkItem() As WorkItem
        Get
            Return _workItem
        End Get
        Set(ByVal value As WorkItem)
            _workItem = value
        End Set
    End Property

    Public Overridable Sub Run()
    End Sub

    ''' <summary>
    ''' Builds the view in this work item, shows it in the named workspace and returns it.
    ''' </summary>
    Protected Function ShowViewInWorkspace(Of TView)(ByVal workspaceName As String) As TView
        Dim view As TView = WorkItem.SmartParts.AddNew(Of TView)()
        WorkItem.Workspaces(workspaceName).Show(view)
        Return view
    End Function

    Protected Function ShowViewInWorkspace(Of TView)(ByVal smartPartInfo As ISmartPartInfo, ByVal workspaceName As String) As TView
        Dim view As TView = WorkItem.SmartParts.AddNew(Of TView)()
        WorkItem.Workspaces(workspaceName).Show(view, smartPartInfo)
        Return view
    End Function
End Class

''' <summary>
''' A work item that builds its controller in itself, so the controller's subscriptions live there.
''' </summary>
Public Class ControlledWorkItem(Of TController As WorkItemController)
    Inherits WorkItem

    Private _controller As TController

    <Microsoft.Practices.ObjectBuilder.CreateNew()> _
    Public Property Controller() As TController
        Get
            Return _controller
        End Get
        Set(ByVal value As TController)
            _controller = value
        End Set
    End Property
End Class
