Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities.WICValidator
Imports TALMEBEX.Infrastructure.Interface.Constants
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.LoginController.Interface.Services

Namespace CSViewModule

    ''' <summary>
    ''' Base of the presenters of the clinic services views of a benefit family. The shell asks the open view to
    ''' save, refresh and close through event topics; system messages go back to the shell the same way.
    ''' </summary>
    Public MustInherit Class ClinicServicePresenter(Of TView)
        Inherits Presenter(Of TView)

        <EventPublication(EventTopicNames.SystemMessages, PublicationScope.Global)> _
        Public Event SystemMessagesChanged As EventHandler(Of EventArgs(Of ClientList(Of cErrorMessage)))

        ''' <summary>
        ''' Save runs PrepareToSave, Save and EndSave with Save's result.
        ''' </summary>
        <EventSubscription(EventTopicNames.Save, ThreadOption.UserInterface)> _
        Public Sub OnSaveRequested(ByVal sender As Object, ByVal e As EventArgs)
            PrepareToSave()
            EndSave(Save())
        End Sub

        <EventSubscription(EventTopicNames.RefreshFamily, ThreadOption.UserInterface)> _
        Public Sub OnRefreshRequested(ByVal sender As Object, ByVal e As EventArgs)
            OnRefreshFamily()
        End Sub

        <EventSubscription(EventTopicNames.CloseView, ThreadOption.UserInterface)> _
        Public Sub OnCloseRequested(ByVal sender As Object, ByVal e As EventArgs)
            PrepareToClose()
            CloseView()
        End Sub

        Protected Overridable Sub OnRefreshFamily()
        End Sub

        Protected Overridable Sub PrepareToClose()
        End Sub

        Protected Overridable Sub PrepareToSave()
        End Sub

        Protected Overridable Function Save() As Boolean
            Return SaveBenefitFamily()
        End Function

        Protected Overridable Sub EndSave(ByVal isDone As Boolean)
        End Sub

        ''' <summary>
        ''' Hands the benefit family to the data module to be stored.
        ''' </summary>
        Protected Function SaveBenefitFamily() As Boolean
            Return WorkItem.Services.Get(Of IClinicServicesDataModuleService)(True).SaveBenefitFamily()
        End Function

        Protected Sub DisplayErrorMessages(ByVal messages As ClientList(Of cErrorMessage))
            RaiseEvent SystemMessagesChanged(Me, New EventArgs(Of ClientList(Of cErrorMessage))(messages))
        End Sub

        ''' <summary>
        ''' Each result's Message is an error-message number; its parameters fill the message's text.
        ''' </summary>
        Protected Sub DisplayErrorMessages(ByVal results As ValidationResults)
            Dim service As IErrorMessageService = WorkItem.Services.Get(Of IErrorMessageService)(True)
            Dim messages As New ClientList(Of cErrorMessage)
            For Each result As ValidationResult In results
                Dim message As cErrorMessage = service.GetErrorMessage(Convert.ToInt32(result.Message))
                If TypeOf result Is WICValidationResult Then
                    message.PublicErrorDc = String.Format(message.PublicErrorDc, CType(result, WICValidationResult).Parameters)
                End If
                messages.Add(message)
            Next
            DisplayErrorMessages(messages)
        End Sub

        Protected Sub ClearSystemMessages()
            DisplayErrorMessages(New ClientList(Of cErrorMessage))
        End Sub

        ''' <summary>
        ''' Asks with message 9040 whether the named item may be deleted; only Yes confirms.
        ''' </summary>
        Public Function ConfirmDeletion(ByVal name As String) As Boolean
            Dim message As cErrorMessage = WorkItem.Services.Get(Of IErrorMessageService)(True).GetErrorMessage(9040)
            Return MessageBox.Show(String.Format(message.PublicErrorDc, name), "Delete Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
        End Function

        Public Function GetAccess(ByVal unitName As String) As IUnitAccess
            Return GetAccess(unitName, DateTimeOffset.Now)
        End Function

        ''' <summary>
        ''' The logged-in staff person's rights in the unit on the given date; Nothing when there are none.
        ''' </summary>
        Public Function GetAccess(ByVal unitName As String, ByVal asOf As DateTimeOffset) As IUnitAccess
            Dim login As ILoginService = WorkItem.Services.Get(Of ILoginService)(True)
            Return login.GetUnitAccess(login.GetStfpID(), unitName, asOf)
        End Function

    End Class

End Namespace
