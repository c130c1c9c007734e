' Stand-in for the Composite UI Application Block (Microsoft.Practices.CompositeUI): work items with their
' services, managed objects, smart parts, child work items and workspaces. Written from its callers in this
' repository; not the published library.
Imports System.Collections.ObjectModel

Namespace CompositeUI

    ''' <summary>
    ''' A unit of work: it holds services, the objects built in it, child work items and named workspaces.
    ''' Services and workspaces not found here are looked up in the parent work items.
    ''' </summary>
    Public Class WorkItem
        Private _parent As WorkItem
        Private _broker As New EventBroker.Broker()
        Private ReadOnly _services As ServiceCollection
        Private ReadOnly _items As ManagedObjectCollection
        Private ReadOnly _smartParts As ManagedObjectCollection
        Private ReadOnly _workItems As WorkItemCollection
        Private ReadOnly _workspaces As WorkspaceCollection

        Public Sub New()
            _services = New ServiceCollection(Me)
            _items = New ManagedObjectCollection(Me)
            _smartParts = New ManagedObjectCollection(Me)
            _workItems = New WorkItemCollection(Me)
            _workspaces = New WorkspaceCollection(Me)
        End Sub

        Public ReadOnly Property Parent() As WorkItem
            Get
                Return _parent
            End Get
        End Property

        Public ReadOnly Property Services() As ServiceCollection
            Get
                Return _services
            End Get
        End Property

        Public ReadOnly Property Items() As ManagedObjectCollection
            Get
                Return _items
            End Get
        End Property

        Public ReadOnly Property SmartParts() As ManagedObjectCollection
            Get
                Return _smartParts
            End Get
        End Property

        Public ReadOnly Property WorkItems() As WorkItemCollection
            Get
                Return _workItems
            End Get
        End Property

        Public ReadOnly Property Workspaces() As WorkspaceCollection
            Get
                Return _workspaces
            End Get
        End Property

        ''' <summary>
        ''' One broker serves a whole tree of work items: the root's.
        ''' </summary>
        Friend ReadOnly Property Broker() As EventBroker.Broker
            Get
                If _parent IsNot Nothing Then Return _parent.Broker
                Return _broker
            End Get
        End Property

        Friend Sub SetParent(ByVal parent As WorkItem)
            _parent = parent
            _broker = Nothing
        End Sub
    End Class

    ''' <summary>
    ''' Services by the type they are registered under.
    ''' </summary>
    Public Class ServiceCollection
        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _services As New Dictionary(Of Type, Object)

        Friend Sub New(ByVal workItem As WorkItem)
            _workItem = workItem
        End Sub

        Public Sub Add(Of TService)(ByVal service As TService)
            _services(GetType(TService)) = service
        End Sub

        Public Function [Get](Of TService)() As TService
            Return CType([Get](GetType(TService), False), TService)
        End Function

        ''' <summary>
        ''' With ensureExists True a service that no work item up the chain holds is an error.
        ''' </summary>
        Public Function [Get](Of TService)(ByVal ensureExists As Boolean) As TService
            Return CType([Get](GetType(TService), ensureExists), TService)
        End Function

        Public Function [Get](ByVal serviceType As Type, ByVal ensureExists As Boolean) As Object
            Dim owner As WorkItem = _workItem
            Do While owner IsNot Nothing
                Dim service As Object = Nothing
                If owner.Services._services.TryGetValue(serviceType, service) Then Return service
                owner = owner.Parent
            Loop
            If ensureExists Then Throw New InvalidOperationException("The service " & serviceType.FullName & " is not registered.")
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' Objects that live in a work item. AddNew and Add build the object in the work item; Remove drops it and
    ''' ends its event publications and subscriptions.
    ''' </summary>
    Public Class ManagedObjectCollection
        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _items As New List(Of Object)

        Friend Sub New(ByVal workItem As WorkItem)
            _workItem = workItem
        End Sub

        Public Function AddNew(Of T)() As T
            Return CType(AddNew(GetType(T)), T)
        End Function

        Public Function AddNew(ByVal type As Type) As Object
            Dim item As Object = Builder.BuildNew(type, _workItem)
            _items.Add(item)
            Return item
        End Function

        Public Sub Add(ByVal item As Object)
            Builder.BuildUp(item, _workItem)
            _items.Add(item)
        End Sub

        Public Sub Remove(ByVal item As Object)
            _items.Remove(item)
            _workItem.Broker.Unregister(item)
        End Sub
    End Class

    Public Class WorkItemCollection
        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _children As New List(Of WorkItem)

        Friend Sub New(ByVal workItem As WorkItem)
            _workItem = workItem
        End Sub

        ''' <summary>
        ''' Creates a child work item and builds it in itself, so what it creates lives in the child.
        ''' </summary>
        Public Function AddNew(Of TWorkItem As {WorkItem, New})() As TWorkItem
            Dim child As New TWorkItem()
            child.SetParent(_workItem)
            _children.Add(child)
            Builder.BuildUp(child, child)
            Return child
        End Function
    End Class

    ''' <summary>
    ''' Workspaces by name; a name not found here is looked up in the parent work items.
    ''' </summary>
    Public Class WorkspaceCollection
        Implements IEnumerable(Of SmartParts.IWorkspace)

        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _workspaces As New Dictionary(Of String, SmartParts.IWorkspace)

        Friend Sub New(ByVal workItem As WorkItem)
            _workItem = workItem
        End Sub

        Public Sub Add(ByVal workspace As SmartParts.IWorkspace, ByVal name As String)
            _workspaces(name) = workspace
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As SmartParts.IWorkspace
            Get
                Dim workspace As SmartParts.IWorkspace = Nothing
                If _workspaces.TryGetValue(name, workspace) Then Return workspace
                If _workItem.Parent IsNot Nothing Then Return _workItem.Parent.Workspaces(name)
                Return Nothing
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of SmartParts.IWorkspace) Implements IEnumerable(Of SmartParts.IWorkspace).GetEnumerator
            Return _workspaces.Values.GetEnumerator()
        End Function

        Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' A module's entry point: the host builds it in the root work item and calls Load.
    ''' </summary>
    Public MustInherit Class ModuleInit
        Public Overridable Sub Load()
        End Sub
    End Class

    ''' <summary>
    ''' Marks a property or constructor parameter that the builder fills with a service of the work item,
    ''' or with the work item itself.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property Or AttributeTargets.Parameter)> _
    Public NotInheritable Class ServiceDependencyAttribute
        Inherits Attribute
    End Class

End Namespace
