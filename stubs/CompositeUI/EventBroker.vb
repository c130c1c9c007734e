' Stand-in for the Composite UI Application Block's event broker (Microsoft.Practices.CompositeUI.EventBroker):
' a raised published event reaches every subscriber of the same topic (global scope: in any work item of the tree).
' Written from its callers in this repository; not the published library.
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

Namespace CompositeUI.EventBroker

    Public Enum PublicationScope
        [Global]
    End Enum

    ''' <summary>
    ''' Only two options exist in this stub; the Composite UI Application Block also has Background,
    ''' which runs the subscriber on a worker thread.
    ''' </summary>
    Public Enum ThreadOption
        Publisher
        UserInterface
    End Enum

    <AttributeUsage(AttributeTargets.Event, AllowMultiple:=True)> _
    Public NotInheritable Class EventPublicationAttribute
        Inherits Attribute

        Private ReadOnly _topic As String

        ''' <summary>
        ''' The scope argument is dropped, so a publication reaches every subscription to its topic
        ''' in this broker. The Composite UI Application Block also has WorkItem and Descendants
        ''' scopes, which narrow who receives it.
        ''' </summary>
        Public Sub New(ByVal topic As String, ByVal scope As PublicationScope)
            _topic = topic
        End Sub

        Public ReadOnly Property Topic() As String
            Get
                Return _topic
            End Get
        End Property
    End Class

    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)> _
    Public NotInheritable Class EventSubscriptionAttribute
        Inherits Attribute

        Private ReadOnly _topic As String
        Private _thread As ThreadOption

        Public Sub New(ByVal topic As String)
            _topic = topic
        End Sub

        Public Sub New(ByVal topic As String, ByVal threadOption As ThreadOption)
            _topic = topic
            _thread = threadOption
        End Sub

        Public ReadOnly Property Topic() As String
            Get
                Return _topic
            End Get
        End Property

        Public Property Thread() As ThreadOption
            Get
                Return _thread
            End Get
            Set(ByVal value As ThreadOption)
                _thread = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Wires the published events and subscriber methods of the objects built in one tree of work items.
    ''' </summary>
    Friend NotInheritable Class Broker
        Private ReadOnly _publications As New List(Of Publication)
        Private ReadOnly _subscriptions As New List(Of Subscription)

        Public Sub Register(ByVal instance As Object)
            For Each published As EventInfo In instance.GetType().GetEvents()
                For Each attribute As EventPublicationAttribute In published.GetCustomAttributes(GetType(EventPublicationAttribute), True)
                    _publications.Add(New Publication(Me, instance, published, attribute))
                Next
            Next
            For Each method As MethodInfo In instance.GetType().GetMethods()
                For Each attribute As EventSubscriptionAttribute In method.GetCustomAttributes(GetType(EventSubscriptionAttribute), True)
                    _subscriptions.Add(New Subscription(instance, method, attribute))
                Next
            Next
        End Sub

        Public Sub Unregister(ByVal instance As Object)
            For Each publication As Publication In _publications.Where(Function(p) p.Source Is instance).ToList()
                publication.Detach()
                _publications.Remove(publication)
            Next
            _subscriptions.RemoveAll(Function(s) s.Target Is instance)
        End Sub

        Public Sub Fire(ByVal publication As Publication, ByVal sender As Object, ByVal e As EventArgs)
            For Each subscription As Subscription In _subscriptions.Where(Function(s) s.Topic = publication.Topic).ToList()
                subscription.Invoke(sender, e)
            Next
        End Sub
    End Class

    Friend NotInheritable Class Publication
        Private ReadOnly _broker As Broker
        Private ReadOnly _source As Object
        Private ReadOnly _event As EventInfo
        Private ReadOnly _attribute As EventPublicationAttribute
        Private ReadOnly _handler As [Delegate]

        Public Sub New(ByVal broker As Broker, ByVal source As Object, ByVal published As EventInfo, ByVal attribute As EventPublicationAttribute)
            _broker = broker
            _source = source
            _event = published
            _attribute = attribute
            _handler = [Delegate].CreateDelegate(published.EventHandlerType, Me, GetType(Publication).GetMethod("Raise"))
            published.AddEventHandler(source, _handler)
        End Sub

        Public ReadOnly Property Source() As Object
            Get
                Return _source
            End Get
        End Property

        Public ReadOnly Property Topic() As String
            Get
                Return _attribute.Topic
            End Get
        End Property

        Public Sub Raise(ByVal sender As Object, ByVal e As EventArgs)
            _broker.Fire(Me, sender, e)
        End Sub

        Public Sub Detach()
            _event.RemoveEventHandler(_source, _handler)
        End Sub
    End Class

    Friend NotInheritable Class Subscription
        Private ReadOnly _target As Object
        Private ReadOnly _method As MethodInfo
        Private ReadOnly _attribute As EventSubscriptionAttribute
        Private ReadOnly _userInterface As SynchronizationContext

        Public Sub New(ByVal target As Object, ByVal method As MethodInfo, ByVal attribute As EventSubscriptionAttribute)
            _target = target
            _method = method
            _attribute = attribute
            _userInterface = SynchronizationContext.Current
        End Sub

        Public ReadOnly Property Target() As Object
            Get
                Return _target
            End Get
        End Property

        Public ReadOnly Property Topic() As String
            Get
                Return _attribute.Topic
            End Get
        End Property

        ''' <summary>
        ''' A UserInterface subscriber raised from another thread runs on the thread it was wired on.
        ''' </summary>
        Public Sub Invoke(ByVal sender As Object, ByVal e As EventArgs)
            If _attribute.Thread = ThreadOption.UserInterface AndAlso _userInterface IsNot Nothing AndAlso SynchronizationContext.Current IsNot _userInterface Then
                _userInterface.Send(Sub(state) Call_(sender, e), Nothing)
            Else
                Call_(sender, e)
            End If
        End Sub

        Private Sub Call_(ByVal sender As Object, ByVal e As EventArgs)
            Try
                ' A subscriber's exception is rethrown unwrapped at once, so later subscribers of
                ' the topic are not called. The Composite UI Application Block calls every
                ' subscriber first and then throws an EventTopicException that gathers the
                ' failures.
                _method.Invoke(_target, New Object() {sender, e})
            Catch ex As TargetInvocationException
                ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            End Try
        End Sub
    End Class

End Namespace
