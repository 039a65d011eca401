' Keeps the food-benefit FI view in step with the current benefit family as the screen opens,
' saves, refreshes, closes or gets broker commands (void, mail, reprint, close). Almost every path
' first strips the FIs this presenter added to the family, then saves through the base class or
' rebuilds the view with LoadFIView. LoadFIView resets the per-load state, reloads existing FIs,
' and on a first-time load checks food packages and shows the result. It then puts newly built FIs
' at the front of each participant's list and rebinds the view. The save-error flag is shared: a
' broker alert sets it, and it is cleared before each base save.
Imports System.Text
Imports TALMEBEX.CSViewModule
Imports TALMEBEX.ClinicServicesDataModule
Imports TALMEBEX.ClinicServicesDataModule.Interface

Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.FoodBenefits.Interface
Imports TALMEBEX.FoodBenefits.Interface.services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.SystemAdminProxyService
Imports TALMEBEX.ErrorMessageController.Interface.Services

Partial Public Class FoodBenefitsFIViewPresenter
    Inherits ClinicServicePresenter(Of IFoodBenefitsFIView)

#Region " Membervariables "
    Private _fiListString As New StringBuilder
    Private _derivedFamilyDayToUse As Int16 = 0
    ''' <summary>
    ''' Emptied at the end of every LoadFIView, after the tree view is bound.
    ''' </summary>
    Private _fisToPrint As New ClientList(Of cFI)
    ''' <summary>
    ''' Read by VoidFIs; only entries with a non-blank void reason trigger a save.
    ''' </summary>
    Private _voidableFIs As New ClientList(Of cFI)
    Private _mailableFIs As New ClientList(Of cFI)
    Private _reprintableFIs As New ClientList(Of cFI)
    Private _reprintedFIs As New ClientList(Of cFI)
    Private _precertFICreated As Boolean = False
    ''' <summary>
    ''' Its Items are cleared at the start of every LoadFIView, so it holds data for one load only.
    ''' </summary>
    Private _distributionTracker As New ParticipantFoodBeneDistribution
    ''' <summary>
    ''' Filled while new FIs are built; cleared at the start of each load and shown only when it is
    ''' non-empty.
    ''' </summary>
    Private _alerts As New ClientList(Of Alert)
    Private _allowedProrationOverride As Boolean = False
    ''' <summary>
    ''' Set True by the ClinicServicesSaveMessageAlert subscription and reset to False before every
    ''' base SaveBenefitFamily call.
    ''' </summary>
    Private _saveFamilyError As Boolean = False

    Private _fiProrateAllowed As String = String.Empty
    Private _fiProrateOverride As String = String.Empty
    Private _fiProrateTransfers As String = String.Empty

    Private _earlistCertStartDt As Date = Date.MaxValue

    Private _preventIssuanceTracker As New ClientList(Of BlockedParticipantIssuancePeriod)

    Private _anyReissue As Boolean = False

#End Region

#Region " Events "

    <EventPublication("ReprintFIPopup", PublicationScope.WorkItem)>
    Public Event LoadReprintFIPopup As EventHandler(Of TALMEBEX.Infrastructure.Interface.EventArgs(Of ClientList(Of cFI)))

    <EventPublication("ParticipantDetailPopup", PublicationScope.Global)>
    Public Event LoadParticipantDetailPopup As EventHandler(Of TALMEBEX.Infrastructure.Interface.EventArgs(Of cParticipant))

    <EventPublication("FIDetailPopup", PublicationScope.WorkItem)>
    Public Event LoadFIDetailPopup As EventHandler(Of TALMEBEX.Infrastructure.Interface.EventArgs(Of cFI))

    ''' <summary>
    ''' BeforeProcess and AfterProcess bracket LoadFIView; AfterProcess is raised only when the load
    ''' finishes without an exception.
    ''' </summary>
    <EventPublication("BeforeProcess", PublicationScope.Global)>
    Public Event BeforeProcess As EventHandler(Of System.EventArgs)

    <EventPublication("AfterProcess", PublicationScope.Global)>
    Public Event AfterProcess As EventHandler(Of System.EventArgs)

    <EventPublication("BringToFrontFoodBenefitsAlerts", PublicationScope.Global)>
    Public Event BringFoodBenefitsAlertsToFront As EventHandler(Of System.EventArgs)

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The CAB container injects both services; _service is later used by LoadFIView to build and
    ''' verify participant food packages.
    ''' </summary>
    Public Sub New(<ServiceDependency()> ByVal service As TALMEBEX.ClinicServicesDataModule.Interface.Services.IClinicServicesDataModuleService, <ServiceDependency()> ByVal translator As IEntityTranslatorService)
        MyBase.New()
        _service = service
        _translator = translator

    End Sub

#End Region

#Region " Override Methods "

    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()


        ' The True argument makes a missing service an error instead of returning Nothing;
        ' _errorService must exist before LoadFIView, because the first-time load reads messages
        ' 4815 and 4840 from it.
        _systemAdminService = _workitem.Services.Get(Of ISystemAdminProxyService)(True)
        _errorService = MyBase.WorkItem.Services.Get(Of IErrorMessageService)(True)
        _hasFamilyGottenExtraMonth = False

        MyBase.AddFoodBenefitsAlerts()
        MyBase.ClearFoodBenefitsAlerts()

        ' First-time load, so the food-package check and View.BindData both run.
        LoadFIView(True)

    End Sub

    ''' <summary>
    ''' Added FIs are removed before the base class switches area, so unsaved generated FIs do not
    ''' stay on the family.
    ''' </summary>
    Public Overrides Sub OnChangingCSUIArea(ByVal sender As Object, ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of String, Boolean))

        If CurrentBenefitFamily IsNot Nothing Then
            RemoveAllAddedFIs()
        End If

        MyBase.OnChangingCSUIArea(sender, e)

    End Sub

    Public Overrides Sub OnCloseView()

        If CurrentBenefitFamily IsNot Nothing Then
            RemoveAllAddedFIs()
        End If

        MyBase.HideFoodBenefitAlerts()

        MyBase.OnCloseView()

    End Sub

    ''' <summary>
    ''' Added FIs are removed before saving, so they are not persisted. The view is then rebuilt
    ''' with firstTime False, and the save result is returned whatever the reload does.
    ''' </summary>
    Protected Overrides Function Save() As Boolean
        If CurrentBenefitFamily IsNot Nothing Then
            RemoveAllAddedFIs()
        End If

        _saveFamilyError = False

        Dim returnVal As Boolean = MyBase.SaveBenefitFamily

        LoadFIView(False)

        Return returnVal

    End Function

    ''' <summary>
    ''' Reloads as a first-time load, which repeats the package check. SetupStandardView is called
    ''' here because LoadFIView skips it when firstTime is True.
    ''' </summary>
    Protected Overrides Sub OnRefreshFamily()
        If CurrentBenefitFamily IsNot Nothing Then
            RemoveAllAddedFIs()
        End If

        LoadFIView(True)
        View.SetupStandardView()
    End Sub

    ''' <summary>
    ''' Unlike Save, this calls RemoveUnusedAddedFIs rather than RemoveAllAddedFIs and does not
    ''' rebuild the view afterwards.
    ''' </summary>
    Protected Function SaveNoReload() As Boolean

        If CurrentBenefitFamily IsNot Nothing Then
            RemoveUnusedAddedFIs()
        End If
        _saveFamilyError = False
        Return MyBase.SaveBenefitFamily()


    End Function

    Protected Overrides Sub PrepareToClose()
        MyBase.PrepareToClose()
        View.PrepareToClose()

    End Sub

    <EventSubscription("VoidFIs", Thread:=ThreadOption.UserInterface)>
    Public Sub VoidFIs(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim hasVoidReason As Boolean = False

        For Each voidableFI As cFI In _voidableFIs
            ' A reason made only of spaces counts as no reason; if no voidable FI has a real
            ' reason, nothing is saved or reloaded.
            If Not String.IsNullOrEmpty(voidableFI.VoidReasonCd) AndAlso voidableFI.VoidReasonCd.Trim <> String.Empty Then
                hasVoidReason = True

                Dim prx As Guid
                If voidableFI.PRX_ID IsNot Nothing Then
                    prx = CType(voidableFI.PRX_ID, Guid)
                Else : prx = Guid.Empty
                End If
                Dim pi As Guid
                If voidableFI.Part_ID IsNot Nothing Then
                    pi = CType(voidableFI.Part_ID, Guid)
                Else : pi = Guid.Empty
                End If

            End If

        Next

        If hasVoidReason = True Then
            RemoveAllAddedFIs()

            _saveFamilyError = False
            MyBase.SaveBenefitFamily()

            ' The lost/stolen signature is captured only after the save, and only when
            ' GetLostStolenFIs returns a positive count.
            If GetLostStolenFIs() > 0 Then
                CaptureLostStolenFIsSignature()
            End If

            LoadFIView(False)
        End If
    End Sub

    <EventSubscription("MailFIs", Thread:=ThreadOption.UserInterface)>
    Public Sub MailFIs(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadFIView(False)

    End Sub

    <EventSubscription("ShowOverAgeAndDeceased", Thread:=ThreadOption.UserInterface)>
    Public Sub OnShowingOverAgeAndDeceased(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadFIView(False)
    End Sub

    <EventSubscription("ReprintFIs", Thread:=ThreadOption.UserInterface)>
    Public Sub ReprintFIs(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.DisplayStatus("Reprinting FIs ....")
        ' FIs for reprint are added before the reload, so the rebuilt tree includes them.
        AddFIsToReprint()
        LoadFIView(False)

    End Sub

    ''' <summary>
    ''' Handles both Close and CloseYourView; the Boolean payload is ignored.
    ''' </summary>
    <EventSubscription("Close", Thread:=ThreadOption.UserInterface)>
    <EventSubscription("CloseYourView", Thread:=ThreadOption.UserInterface)>
    Public Sub CloseFoodBenefitsView(ByVal sender As Object, ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean))

        If CurrentBenefitFamily IsNot Nothing Then
            RemoveAllAddedFIs()
        End If

        MyBase.HideFoodBenefitAlerts()

    End Sub

    <EventSubscription("CloseYourCSView", Thread:=ThreadOption.UserInterface)>
    Public Sub CloseFoodBenefitsView(ByVal sender As Object, ByVal e As System.EventArgs)

        If CurrentBenefitFamily IsNot Nothing Then
            RemoveAllAddedFIs()
        End If

        MyBase.HideFoodBenefitAlerts()

    End Sub


    <EventSubscription("ClinicServicesSaveMessageAlert", Thread:=ThreadOption.UserInterface)>
    Public Sub OnShowClinicServicesSaveAlerts(ByVal sender As Object, ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of String))

        ' Only the flag is recorded; the message text is not used here.
        _saveFamilyError = True

    End Sub
#End Region

#Region " Methods "

    Friend Sub LoadFIView(ByVal firstTime As Boolean)

        RaiseEvent BeforeProcess(Me, New EventArgs)

        Try

            LockMouse()

            ' When FIProrateAllowed matches "YES", proration is allowed only if the view's
            ' override is not selected. For any other setting it is always True.
            Dim allowedProration As Boolean = If(TALMEBEX.Infrastructure.Interface.WICExtensions.WICExtensions.IsEqual(_foodBenefitsService.FIProrateAllowed, "YES"), Not View.SelectedOverride, True)

            ' When ReissueProration matches "ORIGINAL", the view's SelectedOriginal choice
            ' decides; otherwise True.
            Dim lastOfIssuance As Boolean = If(TALMEBEX.Infrastructure.Interface.WICExtensions.WICExtensions.IsEqual(_foodBenefitsService.ReissueProration, "ORIGINAL"), View.SelectedOriginal, True)

            _firstTime = firstTime
            _anyReissue = False
            _hasFamilyGottenExtraMonth = False

            MyBase.DisplayStatus("Retrieving Food Benefits ....")

            _distributionTracker.Items.Clear()
            MyBase.ClearFoodBenefitsAlerts()
            _alerts.Clear()

            _allowedProrationOverride = False

            ' Previously added FIs are removed before the existing ones are loaded, so the
            ' AddNewFIs loop below does not stack a second set on top of the first.
            For Each participant As cParticipant In CurrentBenefitFamily.CurrentParticipants
                RemovePreviouslyAddedFIs(participant)
            Next

            LoadExistingFIs()

            If firstTime Then
                'set the food package here:
                Dim fdLevel As Level = GetUpdatePermissionLevel("FD Food Benefits")
                ' Food packages are created and verified only on a first-time load, and only for
                ' users who are not UnAuthorized for "FD Food Benefits".
                If Not fdLevel.Equals(Level.UnAuthorized) Then
                    ' The result is keyed by CPA code, then by effective date, with a verified
                    ' flag for each. Nothing or an empty result shows no message.
                    Dim verificationResults As Dictionary(Of String, Dictionary(Of Date, Boolean)) = _service.CreateParticipantRxs(False)
                    If verificationResults IsNot Nothing AndAlso verificationResults.Count > 0 Then
                        Dim errSB As New StringBuilder()
                        Dim verified As Boolean = True
                        errSB.AppendLine(_errorService.GetErrorMessage(4815).PublicErrorDc)
                        Dim sb As New StringBuilder()
                        Dim failedSb As New StringBuilder()

                        For Each cpaKvp As KeyValuePair(Of String, Dictionary(Of Date, Boolean)) In verificationResults
                            Dim cpaCode As String = cpaKvp.Key
                            Dim cpaStartDt As Dictionary(Of Date, Boolean) = cpaKvp.Value
                            For Each kvp As KeyValuePair(Of Date, Boolean) In cpaStartDt
                                Dim cpaStartDate As Date = kvp.Key
                                Dim results As Boolean = kvp.Value
                                ' Only the failure branch assigns verified, so one failure keeps
                                ' it False. For example, the pairs (True, False, True) end with
                                ' verified False.
                                If Not results Then
                                    verified = results
                                    failedSb.AppendLine()
                                    failedSb.AppendLine(String.Concat(cpaCode.Trim, " with an effective date of ", cpaStartDate.ToShortDateString, "  did not verify.  Please correct the package!"))
                                Else
                                    sb.AppendLine()
                                    sb.AppendLine(String.Concat(cpaCode.Trim, " with an effective date of ", cpaStartDate.ToShortDateString, "  verified successfully"))
                                End If

                            Next
                        Next
                        Dim caption As String = "Food Package"
                        Dim iconType As System.Windows.Forms.MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Information

                        ' Message order: header 4815, then message 4840 and the failures when any
                        ' entry failed, then the successful entries. The caption and icon switch
                        ' to the error style on failure.
                        If Not verified Then
                            caption = "Food Package - Verification Error"
                            iconType = System.Windows.Forms.MessageBoxIcon.Error
                            errSB.AppendLine()
                            errSB.AppendLine(_errorService.GetErrorMessage(4840).PublicErrorDc)

                            errSB.AppendLine(failedSb.ToString)
                            errSB.AppendLine()

                        End If
                        errSB.AppendLine(sb.ToString())

                        System.Windows.Forms.MessageBox.Show(errSB.ToString(), caption, Windows.Forms.MessageBoxButtons.OK, iconType)

                    End If
                End If

            End If

            For Each participant As cParticipant In CurrentBenefitFamily.CurrentParticipants

                Dim newFIList As ClientList(Of cFI) = AddNewFIs(participant, allowedProration, lastOfIssuance)

                Dim insertCount As Int32 = 0
                ' New FIs go to the front of the list and keep their own order. For example, new
                ' [A, B] on an existing [X] gives [A, B, X].
                For Each newFI As cFI In newFIList
                    participant.cFIList.Insert(insertCount, newFI)
                    insertCount += 1
                Next

            Next

            If _alerts.Count > 0 Then
                MyBase.ShowFoodBenefitsAlerts(_alerts)
            End If

            ' BindData runs only on first-time loads, and SetupStandardView only on the others;
            ' callers that reload as first-time must set up the view themselves.
            If firstTime Then
                View.BindData()
            End If

            View.FormatProrationButtons()

            View.BindFITreeview()

            _fisToPrint.Clear()

            If Not firstTime Then
                View.SetupStandardView()
            End If


            MyBase.DisplayStatus("Ready")
        Finally
            UnLockMouse()
        End Try

        RaiseEvent AfterProcess(Me, New EventArgs)

    End Sub

    ''' <summary>
    ''' Passes the view name straight to the base GetAccess and returns its unit access.
    ''' </summary>
    Friend Function SetSecurity(ByVal viewName As String) As IUnitAccess
        Return MyBase.GetAccess(viewName)

    End Function


#End Region

End Class
