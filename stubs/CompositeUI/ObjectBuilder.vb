' Stand-in for ObjectBuilder (Microsoft.Practices.ObjectBuilder) as the Composite UI Application Block uses it:
' picks the constructor, injects services, builds CreateNew properties and wires events. Written from its
' callers in this repository; not the published library.
Imports System.Reflection
Imports Microsoft.Practices.CompositeUI

Namespace ObjectBuilder

    ''' <summary>
    ''' The builder creates a new object for this property, in the same work item.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)> _
    Public NotInheritable Class CreateNewAttribute
        Inherits Attribute
    End Class

    ''' <summary>
    ''' The constructor the builder calls; without one it calls the parameterless constructor.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Constructor)> _
    Public NotInheritable Class InjectionConstructorAttribute
        Inherits Attribute
    End Class

End Namespace

Namespace CompositeUI

    Friend NotInheritable Class Builder

        Private Sub New()
        End Sub

        Public Shared Function BuildNew(ByVal type As Type, ByVal workItem As WorkItem) As Object
            Dim instance As Object
            Dim constructor As ConstructorInfo = type.GetConstructors().FirstOrDefault(Function(c) c.IsDefined(GetType(ObjectBuilder.InjectionConstructorAttribute), False))
            If constructor Is Nothing Then
                instance = Activator.CreateInstance(type)
            Else
                instance = constructor.Invoke(constructor.GetParameters().Select(Function(p) Resolve(p.ParameterType, workItem)).ToArray())
            End If
            BuildUp(instance, workItem)
            Return instance
        End Function

        Public Shared Sub BuildUp(ByVal instance As Object, ByVal workItem As WorkItem)
            For Each member As PropertyInfo In instance.GetType().GetProperties()
                If Attribute.IsDefined(member, GetType(ServiceDependencyAttribute), True) Then
                    member.SetValue(instance, Resolve(member.PropertyType, workItem), Nothing)
                ElseIf Attribute.IsDefined(member, GetType(ObjectBuilder.CreateNewAttribute), True) Then
                    member.SetValue(instance, workItem.Items.AddNew(member.PropertyType), Nothing)
                End If
            Next
            workItem.Broker.Register(instance)
        End Sub

        Private Shared Function Resolve(ByVal type As Type, ByVal workItem As WorkItem) As Object
            If type Is GetType(WorkItem) Then Return workItem
            Return workItem.Services.Get(type, True)
        End Function

    End Class

End Namespace
