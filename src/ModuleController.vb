Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.WinForms
Imports Microsoft.Practices.ObjectBuilder
Imports System
Imports TALMEBEX.Infrastructure.Library.UI

Public Class ModuleController
    Inherits WorkItemController

#Region "Run* Functions "

    ''' <summary>
    ''' Entity translators are registered before the menu, toolstrip and view steps run.
    ''' </summary>
    Public Overrides Sub Run()
        RegisterEntityTranslators()
        AddServices()
        ExtendMenu()
        ExtendToolStrip()
        AddViews()
    End Sub

    Private Sub AddServices()
        ' Add any new services that this module exposes
        ' Services can be accessed by other modules which directly reference this module's Interface assembly
    End Sub

    Private Sub ExtendMenu()
        ' The module controller can make modifications to any menu without any knowledge of
        ' what other modules have added to the menu or what modules have been loaded.
        ' To extend the menu with it's own commands.  
    End Sub

    Private Sub ExtendToolStrip()
        ' The module controller can make modifications to any toolstrip without any knowledge of
        ' what other modules have added to the toolstrip or what modules have been loaded.
        ' To extend the toolstrip with own commands.  
    End Sub

    Private Sub AddViews()
        ' Add any views to a workspace or as root views

    End Sub

#End Region

#Region "Event Subscriptions"

    ''' <summary>
    ''' Opens the main food benefit view when its navigation node is selected. Any failure is
    ''' rethrown as ArgumentException carrying only the original message, so the original exception
    ''' type is not passed on.
    ''' </summary>
    <EventSubscription("nodeClinicServicesFoodsPaperOnlyFoodBenefits", ThreadOption.UserInterface)> _
    Public Sub OnShowFoodBenefitsFI(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim view As FoodBenefitsFIView = Me.ShowViewInWorkspace(Of FoodBenefitsFIView)("MainWorkspace")
            ' The view is removed from SmartParts as soon as the show call returns, so this work
            ' item does not keep it registered afterwards.
            Me.WorkItem.SmartParts.Remove(view)
        Catch ex As System.Exception
            Throw New ArgumentException(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the voucher history view, following the same show, remove and rethrow pattern.
    ''' </summary>
    <EventSubscription("nodeClinicServicesFoodsPaperOnlyFIHistory", ThreadOption.UserInterface)> _
    Public Sub OnShowFIHistory(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim view As FIHistoryView = Me.ShowViewInWorkspace(Of FIHistoryView)("MainWorkspace")
            Me.WorkItem.SmartParts.Remove(view)
        Catch ex As System.Exception
            Throw New ArgumentException(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the printer setting dialog in the ModalWindows workspace. It is removed from
    ''' SmartParts afterwards, and errors are rethrown as ArgumentException.
    ''' </summary>
    <EventSubscription("ShowChangeMICRPrinter", ThreadOption.UserInterface)> _
    Public Sub OnShowChangeMICRPrinter(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' configure the smart part info object for the view
            Dim smartPartInfo As New DialogSmartPartInfo
            smartPartInfo.Title = "Change MICR Printer"

            ' Show the view in the modal windows workspace
            Dim view As ChangeMICRPrinterPopup = Me.ShowViewInWorkspace(Of ChangeMICRPrinterPopup)(smartPartInfo, "ModalWindows")

            Me.WorkItem.SmartParts.Remove(view)
        Catch ex As Exception
            Throw New ArgumentException(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the void dialog with the vouchers carried in the event data. Unlike the view handlers
    ''' above, these dialog handlers have no Try block, so exceptions pass through unchanged.
    ''' </summary>
    <EventSubscription("VoidFIPopup", ThreadOption.UserInterface)> _
    Public Sub OnVoidFIPopup(ByVal sender As Object, ByVal e As Infrastructure.Interface.EventArgs(Of ClientList(Of ClinicServicesDataModule.Interface.BusinessEntities.cFI)))
        'new SmartPartInfo
        Dim smartPartInfo As New DialogSmartPartInfo
        smartPartInfo.Title = "Void FIs"

        'create void popup and populate with vouchers to void
        Dim voidFIPopupView As VoidFIPopup = Me.WorkItem.SmartParts.AddNew(Of VoidFIPopup)()
        voidFIPopupView.VoidableFIs = e.Data

        'add view to window and show
        Me.WorkItem.Workspaces("ModalWindows").Show(voidFIPopupView, smartPartInfo)

        'remove view
        Me.WorkItem.SmartParts.Remove(voidFIPopupView)
    End Sub

    <EventSubscription("MailedPopup", ThreadOption.UserInterface)> _
    Public Sub OnMailedPopup(ByVal sender As Object, ByVal e As Infrastructure.Interface.EventArgs(Of ClientList(Of ClinicServicesDataModule.Interface.BusinessEntities.cFI)))
        'new SmartPartInfo
        Dim smartPartInfo As New DialogSmartPartInfo
        smartPartInfo.Title = "Mail FIs"

        'create mailed popup and populate with fis to mail
        Dim mailedPopupView As MailedPopup = Me.WorkItem.SmartParts.AddNew(Of MailedPopup)()
        mailedPopupView.MailableFIs = e.Data

        'add view to window and show
        Me.WorkItem.Workspaces("ModalWindows").Show(mailedPopupView, smartPartInfo)

        'remove view
        Me.WorkItem.SmartParts.Remove(mailedPopupView)
    End Sub

    ''' <summary>
    ''' Handles Command "ReprintFIPopup".
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The event data holding the FIs to reprint.</param>
    ''' <remarks>
    ''' </remarks>
    <EventSubscription("ReprintFIPopup", ThreadOption.UserInterface)> _
    Public Sub OnReprintFIPopup(ByVal sender As Object, ByVal e As Infrastructure.Interface.EventArgs(Of ClientList(Of ClinicServicesDataModule.Interface.BusinessEntities.cFI)))
        'new SmartPartInfo
        Dim smartPartInfo As New DialogSmartPartInfo
        smartPartInfo.Title = "Reprint FI"

        'create reprint popup and populate with fis to reprint
        Dim reissueFIPopupView As ReissueFIPopup = Me.WorkItem.SmartParts.AddNew(Of ReissueFIPopup)()
        reissueFIPopupView.ReprintableFIs = e.Data

        'add view to window and show
        Me.WorkItem.Workspaces("ModalWindows").Show(reissueFIPopupView, smartPartInfo)

        'remove view
        Me.WorkItem.SmartParts.Remove(reissueFIPopupView)
    End Sub

    ''' <summary>
    ''' Shows one voucher, not a list, in the detail dialog.
    ''' </summary>
    <EventSubscription("FIDetailPopup", ThreadOption.UserInterface)> _
    Public Sub OnFIDetailPopup(ByVal sender As Object, ByVal e As Infrastructure.Interface.EventArgs(Of ClinicServicesDataModule.Interface.BusinessEntities.cFI))
        'new SmartPartInfo
        Dim smartPartInfo As New DialogSmartPartInfo
        smartPartInfo.Title = "FI Detail"

        'create detail popup and populate with the fi to show
        Dim detailPopupView As FIDetailPopup = Me.WorkItem.SmartParts.AddNew(Of FIDetailPopup)()
        detailPopupView.FI = e.Data

        'add view to window and show
        Me.WorkItem.Workspaces("ModalWindows").Show(detailPopupView, smartPartInfo)

        'remove view
        Me.WorkItem.SmartParts.Remove(detailPopupView)
    End Sub

    ''' <summary>
    ''' Shows the participant clicked in the Food Benefits tree in the participant detail dialog.
    ''' </summary>
    <EventSubscription("ParticipantDetailPopup", ThreadOption.UserInterface)> _
    Public Sub OnParticipantDetailPopup(ByVal sender As Object, ByVal e As Infrastructure.Interface.EventArgs(Of ClinicServicesDataModule.Interface.BusinessEntities.cParticipant))
        'new SmartPartInfo
        Dim smartPartInfo As New DialogSmartPartInfo
        smartPartInfo.Title = "Participant Detail"

        'create detail popup and populate with the participant to show
        Dim participantPopupView As ParticipantDetailPopup = Me.WorkItem.SmartParts.AddNew(Of ParticipantDetailPopup)()
        participantPopupView.Participant = e.Data

        'add view to window and show
        Me.WorkItem.Workspaces("ModalWindows").Show(participantPopupView, smartPartInfo)

        'remove view
        Me.WorkItem.SmartParts.Remove(participantPopupView)
    End Sub

#End Region

#Region "Register Entity Translators"
    ''' <summary>
    ''' Registers this module's translators with the work item's translator service.
    ''' </summary>
    Private Sub RegisterEntityTranslators()
        ' With True, Get throws when no translator service is registered rather than returning
        ' Nothing.
        Dim translator As IEntityTranslatorService = WorkItem.Services.Get(Of IEntityTranslatorService)(True)

        ' Translators are created with their parameterless constructors. Their ids and user map
        ' therefore start unset and are read from the login service when needed.
        translator.RegisterEntityTranslator(New EntityTranslators.SignatureCaptureDataSetTranslator())

        translator.RegisterEntityTranslator(New EntityTranslators.SignatureImageTranslator())

        translator.RegisterEntityTranslator(New EntityTranslators.FIDatasetTranslator())
        translator.RegisterEntityTranslator(New EntityTranslators.FIVendorInfoTranslator())
        translator.RegisterEntityTranslator(New EntityTranslators.FITranslator())
        translator.RegisterEntityTranslator(New EntityTranslators.FIParticipantInfoTranslator())

    End Sub
#End Region

End Class


''' <summary>
''' Module entry point. It creates a child work item under the root and runs its controller.
''' </summary>
Public Class ModuleInitializer
    Inherits ModuleInit

    Private _rootWorkItem As WorkItem

    ''' <summary>
    ''' The root work item is supplied by ObjectBuilder through the service dependency.
    ''' </summary>
    <InjectionConstructor()> _
    Public Sub New( _
        <ServiceDependency()> ByVal rootWorkItem As WorkItem)
        MyBase.New()
        _rootWorkItem = rootWorkItem
    End Sub

    Public Overrides Sub Load()
        MyBase.Load()

        ' The controller's Run registers translators and subscribes no views itself. Event
        ' handlers become active through the controlled work item created here.
        Dim moduleController As ControlledWorkItem(Of ModuleController) = _rootWorkItem.WorkItems.AddNew(Of ControlledWorkItem(Of ModuleController))()
        moduleController.Controller.Run()
    End Sub

End Class
