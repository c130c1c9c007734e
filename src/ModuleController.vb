' Controls this module's work item: Run carries out the setup steps in a fixed order, and two
' event-broker subscriptions open the income residency view in the main workspace and the income
' calculator as a modal dialog. Both handlers run on the UI thread. Each handler removes its view
' from the work item's SmartParts right after showing it. Any exception is caught and discarded,
' so it never reaches the event publisher.
Imports System.Collections.Generic
Imports TALMEBEX.Infrastructure.Interface

Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.WinForms
Imports Microsoft.Practices.CompositeUI.Utility
Imports Microsoft.Practices.CompositeUI.SmartParts

Imports ClinicServices.SystemAdmin.EntityTranslator.Request
Imports TALMEBEX.Infrastructure.Interface.Services
Imports Commands = TALMEBEX.ClinicServices.IncomeResidency.Constants.CommandNames
Imports Events = TALMEBEX.ClinicServices.IncomeResidency.Constants.EventTopicNames
Imports WorkspaceNames = TALMEBEX.ClinicServices.IncomeResidency.Constants.WorkspaceNames
Imports WorkItemStateNames = TALMEBEX.ClinicServices.IncomeResidency.Constants.WorkItemStateNames
Imports TALMEBEX.Infrastructure.Interface.Constants

Imports TALMEBEX.ClinicServices.IncomeResidency.Controllers
Imports Infrastructure.Library.UI
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.ClinicServices.IncomeResidency.Views

Public Class ModuleController

    Inherits WorkItemController

    ''' <summary>
    ''' Runs once from ModuleInitializer.Load, right after this controller's work item is created.
    ''' </summary>
    Public Overrides Sub Run()

        AddServices()
        ExtendMenu()
        ExtendToolStrip()
        AddViews()

    End Sub

    Private Sub AddServices()
    End Sub

    Private Sub ExtendMenu()
    End Sub

    Private Sub ExtendToolStrip()

    End Sub

    Private Sub AddViews()

    End Sub
    ''' <summary>
    ''' This topic is a literal string rather than a constant, so it must match the publisher's
    ''' topic text exactly.
    ''' </summary>
    <EventSubscription("nodeClinicServicesFamilyIntakeIncomeResidency", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnShowIncomeResidency(ByVal sender As Object, ByVal e As EventArgs)

        Try
            Dim view As IncomeResidency
            view = Me.ShowViewInWorkspace(Of IncomeResidency)(WorkspaceNames.MainWorkspace)

            ' Dropping the view from SmartParts stops the work item's collection from keeping its
            ' own reference to the shown view.
            Me.WorkItem.SmartParts.Remove(view)
        Catch ex As Exception
        End Try

    End Sub
    <EventSubscription(Events.ActivityCalculator, Thread:=ThreadOption.UserInterface)> _
   Public Sub OnShowCalculator(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim smartPartInfo As WindowSmartPartInfo
            ' DialogSmartPartInfo is held through its WindowSmartPartInfo base, which exposes the
            ' title and control box settings.
            smartPartInfo = New DialogSmartPartInfo
            smartPartInfo.Title = "Income Calculator"
            smartPartInfo.Description = "Income Calculator"
            ' With the control box hidden, the dialog shows no title-bar close buttons.
            smartPartInfo.ControlBox = False
            ' The ModalWindows workspace uses the dialog settings above when it shows the
            ' calculator.
            Dim calculatorView As CalculatorView = Me.ShowViewInWorkspace(Of CalculatorView)(smartPartInfo, WorkspaceNames.ModalWindows)

            Me.WorkItem.SmartParts.Remove(calculatorView)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Registers translators in Entity Translator Service
    ''' </summary>
    Private Sub RegisterEntityTranslators()
        ' Passing True makes the lookup throw if no translator service is registered.
        Dim entityTranslatorService As IEntityTranslatorService = Me.WorkItem.Services.Get(Of IEntityTranslatorService)(True)

    End Sub
End Class
