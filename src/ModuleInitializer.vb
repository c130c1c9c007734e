' Loads the module by adding a controlled work item under the root work item and running its
' ModuleController. The root work item arrives through constructor injection. Load calls the base
' Load before creating the child and calling Run.
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Interface

Public Class ModuleInitializer

    Inherits ModuleInit

    Private _rootWorkItem As WorkItem

    <InjectionConstructor()> _
    Public Sub New(<ServiceDependency()> ByVal rootWorkItem As WorkItem)

        _rootWorkItem = rootWorkItem

    End Sub

    Public Overrides Sub Load()

        MyBase.Load()

        Dim controlledWorkItem As ControlledWorkItem(Of ModuleController)

        ' AddNew builds the child work item, whose Controller is the ModuleController that Run is
        ' called on next.
        controlledWorkItem = _rootWorkItem.WorkItems.AddNew(Of ControlledWorkItem(Of ModuleController))()
        controlledWorkItem.Controller.Run()

    End Sub

End Class
