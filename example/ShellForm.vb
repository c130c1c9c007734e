Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Constants
Imports TALMEBEX.Infrastructure.Library.UI
Imports TALMEBEX.ClinicServices.IncomeResidency
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.EligibilityCheckController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.SignatureCaptureController.Interface.Services
Imports TALMEBEX.SystemAdminCSProxyService
Imports TALMEBEX.SystemParameterController.Interface.Services
Imports Stubs.Servers

''' <summary>
''' The example shell. It does the smart-client host's part: a root work item with the services (stand-ins that
''' answer from the data file), the workspaces "MainWorkspace" and "ModalWindows", the module loaded through its
''' ModuleInitializer, and the menu that raises the module's navigation topic and asks the open view to save,
''' refresh and close. System messages are listed at the bottom.
''' </summary>
Public Class ShellForm
    Inherits Form

    ''' <summary>
    ''' The services and workspaces added to this work item in the constructor are what the builder
    ''' resolves when it builds the module's objects inside it.
    ''' </summary>
    Private ReadOnly _rootWorkItem As New WorkItem()
    Private ReadOnly _messages As New ListBox()
    ''' <summary>
    ''' Shows, as a single line of text, what the eligibility pop-ups of other modules receive,
    ''' above the message list.
    ''' </summary>
    Private ReadOnly _popup As New Label()

    ''' <summary>
    ''' The topic is a plain string, not an EventTopicNames constant, so it must match the module's
    ''' subscription letter for letter, or the menu item reaches nobody.
    ''' </summary>
    <EventPublication("nodeClinicServicesFamilyIntakeIncomeResidency", PublicationScope.Global)> _
    Public Event IncomeResidencyRequested As EventHandler

    ''' <summary>
    ''' Save, Refresh and Close carry EventArgs.Empty and name no view, so every subscriber of the
    ''' topic receives them and must act on its own state.
    ''' </summary>
    <EventPublication(EventTopicNames.Save, PublicationScope.Global)> _
    Public Event SaveRequested As EventHandler

    <EventPublication(EventTopicNames.RefreshFamily, PublicationScope.Global)> _
    Public Event RefreshRequested As EventHandler

    <EventPublication(EventTopicNames.CloseView, PublicationScope.Global)> _
    Public Event CloseRequested As EventHandler

    Public Sub New(ByVal dataFile As String)
        Text = "TALMEBEX Clinic Services"
        ClientSize = New Size(960, 720)
        Dim workspacePanel As New Panel()
        workspacePanel.Name = "pnlMainWorkspace"
        workspacePanel.Dock = DockStyle.Fill
        _messages.Name = "lstMessages"
        _messages.Dock = DockStyle.Bottom
        _messages.Height = 100
        _popup.Name = "lblPopup"
        _popup.Dock = DockStyle.Bottom
        _popup.Height = 40
        Dim menu As New MenuStrip()
        ' RaiseEvent does nothing while no handler is attached, so these clicks reach subscribers
        ' only after the shell's events are wired by adding it to the work item below.
        menu.Items.Add("&Income/Residency", Nothing, Sub(sender, e) RaiseEvent IncomeResidencyRequested(Me, EventArgs.Empty))
        menu.Items.Add("&Save", Nothing, Sub(sender, e) RaiseEvent SaveRequested(Me, EventArgs.Empty))
        menu.Items.Add("&Refresh", Nothing, Sub(sender, e) RaiseEvent RefreshRequested(Me, EventArgs.Empty))
        menu.Items.Add("&Close", Nothing, Sub(sender, e) RaiseEvent CloseRequested(Me, EventArgs.Empty))
        ' Docking runs from the last control added to the first. The menu takes the top edge, the
        ' message list the bottom, the pop-up label sits just above it, and the panel fills what
        ' is left.
        Controls.Add(workspacePanel)
        Controls.Add(_popup)
        Controls.Add(_messages)
        Controls.Add(menu)
        MainMenuStrip = menu

        ' Each service reads the same data file. They must be added before the module loads,
        ' because the builder resolves constructor and ServiceDependency parameters from these
        ' services at build time.
        _rootWorkItem.Services.Add(Of ICodeService)(New CodeService(dataFile))
        _rootWorkItem.Services.Add(Of ISystemParameterService)(New SystemParameterService(dataFile))
        _rootWorkItem.Services.Add(Of IErrorMessageService)(New ErrorMessageService(dataFile))
        _rootWorkItem.Services.Add(Of ILoginService)(New LoginService(dataFile))
        _rootWorkItem.Services.Add(Of IEligibilityCheckService)(New EligibilityCheckService(dataFile))
        _rootWorkItem.Services.Add(Of ISystemAdminClinicService)(New SystemAdminClinicService(dataFile))
        _rootWorkItem.Services.Add(Of IClinicServicesDataModuleService)(New ClinicServicesDataModuleService(dataFile))
        ' The signature capture service is the only one built without the data file.
        _rootWorkItem.Services.Add(Of ISignatureCaptureService)(New SignaturePad())
        ' The module finds its workspaces by these names. Views it shows in the main workspace
        ' stack in the panel, and those shown in ModalWindows open in windows of their own.
        _rootWorkItem.Workspaces.Add(New PanelWorkspace(workspacePanel), WorkspaceNames.MainWorkspace)
        _rootWorkItem.Workspaces.Add(New WindowWorkspace(), WorkspaceNames.ModalWindows)
        ' Adding the shell wires its published events and its subscriptions into the topics. This
        ' comes before Load, so messages the module publishes while loading reach the shell.
        _rootWorkItem.Items.Add(Me)
        ' The initializer is built inside the root work item, so it gets the services and
        ' workspaces set up above, and Load runs once it is built.
        _rootWorkItem.Items.AddNew(Of ModuleInitializer)().Load()
    End Sub

    ''' <summary>
    ''' ThreadOption.UserInterface runs this method on the thread the shell was wired on, so a
    ''' message list published from another thread can still fill the list box.
    ''' </summary>
    <EventSubscription(EventTopicNames.SystemMessages, ThreadOption.UserInterface)> _
    Public Sub OnSystemMessages(ByVal sender As Object, ByVal e As EventArgs(Of ClientList(Of cErrorMessage)))
        ' Each publication replaces the whole list instead of adding to it, so only the latest
        ' batch is shown, and an empty batch leaves the list blank.
        _messages.Items.Clear()
        For Each message As cErrorMessage In e.Data
            _messages.Items.Add(message.PublicErrorDc)
        Next
    End Sub

    ''' <summary>
    ''' The income eligibility check is a screen of another module; the shell shows what it would be handed.
    ''' </summary>
    <EventSubscription("CheckIncomeEligibilityPopup", ThreadOption.UserInterface)> _
    Public Sub OnCheckIncomeEligibility(ByVal sender As Object, ByVal e As EventArgs)
        ' The data module is read when the topic arrives, not when it was raised, and
        ' EligibilityCheckIncomeFamily must already be set, or reading ShortDate throws.
        Dim dataModule As IClinicServicesDataModuleService = _rootWorkItem.Services.Get(Of IClinicServicesDataModuleService)()
        _popup.Text = String.Format("Check income eligibility: {0} check of economic unit {1}", dataModule.CurrentEligibilityCheckType, dataModule.EligibilityCheckIncomeFamily.ShortDate)
    End Sub

    ''' <summary>
    ''' The adjunct eligibility pop-up is a screen of another module; the shell shows what it was handed.
    ''' </summary>
    <EventSubscription("AdjunctEligibilityPopup", ThreadOption.UserInterface)> _
    Public Sub OnAdjunctEligibility(ByVal sender As Object, ByVal e As EventArgs(Of Guid, Guid, Guid, Boolean, Guid))
        ' Data1 to Data5 are shown in the order the publisher packed them, so the labels here hold
        ' only while that order holds.
        _popup.Text = String.Format("Adjunct eligibility: economic unit {0}, family {1}, determination {2}, editing {3}, first determination {4}", e.Data1, e.Data2, e.Data3, e.Data4, e.Data5)
    End Sub

End Class
