' Decides whether one participant gets food instruments for one issuance period and, if so, builds
' them and appends them to the caller's list. The steps run in a fixed order, and each one can
' switch getsFI off. First, eligibility, blocked periods and the exclusive-breastfeeding date are
' checked. Next, the prescription and its profile are resolved and proration picks which package
' id supplies the food items. Then odd/even-month items are split off, instruments already issued
' this month are compared, and the package verification outcome is applied. Food rule amounts are
' accumulated last, and one cFI is created per consecutive sequence number. Several ByRef
' arguments carry state between calls for successive periods.
Imports TALMEBEX.FoodBenefits.Interface
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.FoodRuleController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities


Partial Public Class FoodBenefitsFIViewPresenter
    Inherits TALMEBEX.CSViewModule.ClinicServicePresenter(Of IFoodBenefitsFIView)

#Region "Private Methods"


    ''' <summary>
    ''' The ByRef arguments persist across periods. monthsConsidered gains firstUseDt on every call,
    ''' getsFICount grows by one per period that survives the month filter, lastRx keeps the
    ''' previous prescription, and a True pkgWithNoFoodBenefits makes later calls skip issuance
    ''' entirely.
    ''' </summary>
    Private Sub AddFIsFor1Period(ByRef part As cParticipant, ByRef newFIsForPart As ClientList(Of cFI), ByRef firstUseDt As DateTime, ByRef lastUseDt As DateTime, ByRef monthsConsidered As List(Of DateTime), ByRef getsFI As Boolean, ByRef getsFICount As Integer, ByRef pkgWithNoFoodBenefits As Boolean, ByRef lastRx As cParticipantRX, ByRef alerts As ClientList(Of Custom.Alert), ByVal selectedOverride As Boolean, ByVal selectedOriginal As Boolean)

        ' pkgReissue starts False and is handed to GetRx, then to the proration call. Its later
        ' value marks created FIs as reissued and limits the month match to FIs of the same
        ' prescription.
        Dim pkgReissue As Boolean = False
        Dim pkgIssuedAmounts As Hashtable = New Hashtable
        Dim PProDCReadOnly As TALMEBEX.FoodRuleController.Interface.BusinessEntities.cPProfileReadOnly = Nothing
        Dim PackageHasFoodBenefits As Boolean
        Dim issuableFoodItems As New ClientList(Of cFIFoodItem)
        ' issuanceProrationTyp and fipReissueD are filled by IssueReissueProration. fipReissueD
        ' selects the package id (1, 2, or otherwise the base one) and becomes the FI proration
        ' code.
        Dim issuanceProrationTyp As Byte = 0
        Dim fipReissueD As Byte = 0
        ' vocReissueD is never changed here, so AccumulateFoodRuleAmounts always receives 0.
        Dim vocReissueD As Byte = 0
        Dim PackageAlerts As New ClientList(Of Custom.Alert)
        Dim rx As cParticipantRX = Nothing
        Dim addedFoodItems As New ClientList(Of cFIFoodItem)
        Dim pkgID As Guid
        Dim PhysOrderLogic As Boolean

        ' The period is recorded before any check, so suppressed periods are still counted as
        ' considered.
        monthsConsidered.Add(firstUseDt)

        If pkgWithNoFoodBenefits Then
            'Do Not issue an FI.
            getsFI = False
        Else
            ' alerts is passed to the service, so eligibility problems can add alerts even when no
            ' FI results.
            getsFI = _foodBenefitsService.DetermineBenefitIssuance(part, firstUseDt, lastUseDt,
                                                                  alerts, Nothing)
            If getsFI Then
                ' Even an eligible participant gets nothing for a period that
                ' IsBlockedParticipantIssuancePeriod reports as blocked.
                If IsBlockedParticipantIssuancePeriod(part.id, firstUseDt) Then getsFI = False
            End If
        End If
        '------action 3881-new changes

        'EBT Exclusive Breastfeed Mom and Food has been provided; exclude from recerts
        If part.CurrentParticipantType.ParticipantTypeCD.Trim = "I" Then
            ' This check runs after the eligibility result and only for the trimmed type code "I".
            ' When today is on or after the returned date, it adds alert 4827 and forces getsFI
            ' False regardless of the earlier outcome.
            Dim ExcluBfeedRecertDate As Date? = Me.ExclBFFirstAvailableFoodDate(part, firstUseDt)
            If ExcluBfeedRecertDate.HasValue Then
                If Today.Date >= ExcluBfeedRecertDate.Value.Date Then
                    Dim errorMessage As cErrorMessage = _errorService.GetErrorMessage(4827)
                    Dim alertEBTEndDate As Custom.Alert =
                            New Custom.Alert(part.FoodAlertParticipantLabel, "4827", errorMessage.PublicErrorDc)
                    alerts.Add(alertEBTEndDate)
                    getsFI = False
                End If
            End If
        End If
        '----------------------------

        If getsFI Then

            ' A missing prescription leads to the Else branch near the end of this block, which
            ' adds alert 10214 unless the participant is exclusively breastfeeding.
            rx = GetRx(part, firstUseDt, lastUseDt, pkgReissue)

            If rx IsNot Nothing Then

                'Price Listing Change to fix issue: 63843 - issuing a older priced food package fix 
                If part.HasReceivedBenefits(firstUseDt, lastUseDt, True, False) AndAlso
                   rx.EffectiveBegDt > _1stIssuancelastUseDate AndAlso
                   rx.PPro_ID.HasValue Then
                    ' When the participant already received benefits in this period and the
                    ' prescription begins after _1stIssuancelastUseDate, the profile is loaded
                    ' directly by the prescription's PPro_ID rather than derived for the period.
                    PProDCReadOnly = _foodRulesService.GetParticipantProfile(rx.PPro_ID.Value)
                Else
                    ' The day is moved to the family's derived day within the same month. For
                    ' example, firstUseDt of the 10th with _derivedFamilyDayToUse 15 gives
                    ' AddDays(5), which is the 15th.
                    Dim FIFamMonth As DateTime = firstUseDt.AddDays(_derivedFamilyDayToUse - firstUseDt.Day)

                    'pass reference as a work around to get the pprodc and use
                    'a family day instead of the actual day
                    part.IncludePending = False
                    ' IncludePending is False only for the duration of this call and is set to
                    ' True afterwards, whatever it was before.
                    PProDCReadOnly = _foodBenefitsService.GetParticipantProfile(part, rx, FIFamMonth, lastUseDt)
                    part.IncludePending = True
                End If

                ' A missing profile does not stop processing here. It is acted on later in the
                ' Select Case, where it either suppresses silently or raises an alert.
                PackageHasFoodBenefits = PProDCReadOnly IsNot Nothing

                If rx.NoFoodBenefits Then

                    'No need to create ZERO FI
                    pkgWithNoFoodBenefits = True
                    ' pkgWithNoFoodBenefits is ByRef, so setting it here also makes the caller's
                    ' later periods skip DetermineBenefitIssuance.
                    getsFI = False
                End If

                If getsFI = True AndAlso _
                   FIProrateAllowed = "Yes" Then
                    ' Proration is only evaluated while issuance is still possible and the
                    ' FIProrateAllowed setting reads "Yes". The call can also change the
                    ' visibility and enabled flags passed in.
                    issuanceProrationTyp = _foodBenefitsService.IssueReissueProration(part, firstUseDt, lastUseDt,
                                                                                      _issuanceVisible, _reissuanceVisible, _issuanceEnabled, _reissuanceEnabled, _
                                                                                      fipReissueD, _
                                                                                      Me.ReIssueProrationAllowed, pkgReissue, selectedOverride, selectedOriginal)
                    ' A nonzero proration type with no package choice (fipReissueD 0) means this
                    ' period is not issued. Only type 2 explains the reason, with alert 10222.
                    If issuanceProrationTyp <> 0 AndAlso fipReissueD = 0 Then
                        getsFI = False
                        'Describe Why No FI should be created
                        If issuanceProrationTyp = 2 Then
                            Dim errorMessage As cErrorMessage = _errorService.GetErrorMessage(10222)
                            Dim listOfParams As List(Of String) = New List(Of String)
                            listOfParams.Add(part.FullNameFirstNameFirst)
                            listOfParams.Add("Out-of-State VOC")
                            listOfParams.Add(firstUseDt.ToString("MMMM, yyyy"))
                            ' The message template receives three parameters in order: the
                            ' participant's name, the fixed text "Out-of-State VOC", and the month
                            ' and year.
                            Dim msg As String = String.Format(errorMessage.PublicErrorDc, listOfParams.ToArray())
                            Dim alertWhySuppressedRile As Custom.Alert = New Custom.Alert(part.FoodAlertParticipantLabel, "10222", msg)
                            alerts.Add(alertWhySuppressedRile)

                        End If
                    End If
                Else
                    ' The value 3 matches neither 1 nor 2 below, so the base package id SRx_ID is
                    ' used. It also gives the FI proration code "F".
                    fipReissueD = 3
                End If

                '---- Get Issued Package Amount columns of foods 
                Dim GhashTable As Hashtable = New Hashtable
                pkgID = Guid.Empty
                ' The chosen id is stored in pkgID so that items returned by
                ' PopulateFoodItemProdContainerFields can be sorted between this package and the
                ' general list.
                If fipReissueD = 1 Then
                    GhashTable.Add("SRx_ID", rx.SRx1_ID)
                    pkgID = rx.SRx1_ID.Value
                ElseIf fipReissueD = 2 Then
                    GhashTable.Add("SRx_ID", rx.SRX2_ID)
                    pkgID = rx.SRX2_ID.Value
                Else
                    GhashTable.Add("SRx_ID", rx.SRx_ID)
                    pkgID = rx.SRx_ID
                End If
                ' The package id is passed as the SRx_ID criterion to AllFoodItems.FindIntheList,
                ' which fills issuableFoodItems.
                AllFoodItems.FindIntheList(GhashTable, issuableFoodItems)

                'get the original issued food items for the FI to be used for issuing food.
                For Each itm As cFIFoodItem In issuableFoodItems
                    itm.MedDocID = Guid.Empty
                    itm.DirectShipIn = Nothing
                Next


                ' Created for HAF D262546
                Dim isBreatsFeedExcluMom As Boolean = False
                ' The exclusive-breastfeeding flag is always passed as False here.
                Dim foodItem1stQty As ClientList(Of cFIFoodItem) = rx.PopulateFoodItemProdContainerFields(issuableFoodItems, fipReissueD, isBreatsFeedExcluMom)

                If foodItem1stQty IsNot Nothing Then

                    For Each item As cFIFoodItem In foodItem1stQty

                        ' Returned items belonging to the selected package become issuable. The
                        ' rest are appended to AllFoodItems instead.
                        If item.SRX_ID = pkgID Then
                            issuableFoodItems.Add(item)
                        Else
                            AllFoodItems.Add(item) 'This was orignial reading an issue item 
                        End If
                    Next
                End If

                ' End of change for D262546
                issuableFoodItems.Sort(AddressOf rx.CompareCategoryNrandProductDesc)

                'use all active food items when issue an FI for an onactive pkg that is not full package.
                For Each Fit As cFIFoodItem In issuableFoodItems
                    ' pkgIssuedAmounts maps each FISeqNr to one SFI_ID. Its keys decide which FI
                    ' numbers the creation loop visits, and it is built before odd/even items are
                    ' moved, so their sequence numbers stay in it.
                    If Not pkgIssuedAmounts.ContainsKey(Fit.FISeqNr) Then
                        pkgIssuedAmounts.Add(Fit.FISeqNr, Fit.SFI_ID)
                    End If
                Next

                ' Moved items are first collected and only removed in the next loop, so
                ' issuableFoodItems is not changed while it is being enumerated.
                Dim fooditem2AddToFi As ClientList(Of cFIFoodItem) = New ClientList(Of cFIFoodItem)
                For Each Fit As cFIFoodItem In issuableFoodItems

                    ' The month parity filter: a trimmed "odd" code with an even month and a
                    ' trimmed "even" code with an odd month are moved out of issuableFoodItems;
                    ' an item with no code is issued every month. For example, in month 3
                    ' (3 Mod 2 = 1), "odd" items stay issuable and "even" items move.
                    If String.IsNullOrEmpty(Fit.OddEvenCd) = False Then
                        If Fit.OddEvenCd.Trim.ToLower = "odd" AndAlso
                            firstUseDt.Month Mod 2 = 0 Then
                            fooditem2AddToFi.Add(Fit)
                        ElseIf (Fit.OddEvenCd.Trim.ToLower = "even" AndAlso
                            firstUseDt.Month Mod 2 = 1) Then
                            fooditem2AddToFi.Add(Fit)
                        End If
                    End If

                Next

                For Each itm As cFIFoodItem In fooditem2AddToFi

                    ' The copies keep their sequence number, quantity and odd/even code. They are
                    ' passed to AccumulateFoodRuleAmounts as addedFoodItems, separate from the
                    ' issuable list.
                    Dim addItem As cFIFoodItem = New cFIFoodItem(itm, itm.FISeqNr, itm.ItemQt)
                    addItem.OddEvenCd = itm.OddEvenCd

                    addedFoodItems.Add(addItem)
                    issuableFoodItems.Remove(itm)

                Next

                ' PhysOrderLogic is False only when the previous period's prescription has the
                ' same begin date and the same end date text. In that case the no-profile and
                ' not-verified cases below end silently instead of repeating alert 10201.
                If lastRx Is Nothing Then
                    PhysOrderLogic = True
                ElseIf lastRx.EffectiveBegDt.Equals(rx.EffectiveBegDt) AndAlso
                    lastRx.EffectiveEndDt.ToString.Equals(rx.EffectiveEndDt.ToString) Then
                    PhysOrderLogic = False
                Else
                    PhysOrderLogic = True
                End If
                ' lastRx is ByRef, so the next period's call compares against this prescription.
                lastRx = rx
            Else
                If Not part.IsExclusivelyBreastfeedingInfantOrChild Then
                    Dim dc As cErrorMessage = _errorService.GetErrorMessage(10214)
                    Dim listOfParams As List(Of String) = New List(Of String)
                    listOfParams.Add(part.FullNameFirstNameFirst)
                    listOfParams.Add(firstUseDt.ToString("MMMM, yyyy"))
                    Dim msg As String = String.Format(dc.PublicErrorDc, listOfParams.ToArray())

                    Dim alert As Custom.Alert = New Custom.Alert(part.FoodAlertParticipantLabel, "10214", msg)
                    alerts.Add(alert)
                End If
                getsFI = False
            End If
        End If


        'Determine whether or not is should process a full package 
        Dim noFis As Boolean = False
        Dim itemsVoided As New Hashtable
        ' This is the monthly duplicate check. An FI already existing this month for a sequence
        ' number blocks a new FI with that number, and getsFI turns False when every issuable item
        ' is already covered.
        If part.cFIList.Count > 0 Then
            If getsFI Then
                Dim FilteredFinosThisMonth As New ClientList(Of cFI)
                'Filter Month Unique
                For Each Fi As cFI In part.cFIList
                    ' Only the year and month of FirstUseDtDate are compared, so any day in the
                    ' same calendar month counts.
                    If Fi.FirstUseDtDate.Value.Year = firstUseDt.Year AndAlso
                        Fi.FirstUseDtDate.Value.Month = firstUseDt.Month Then
                        FilteredFinosThisMonth.Add(Fi)
                    End If
                Next
                'Get voided FI
                If FilteredFinosThisMonth IsNot Nothing AndAlso
                    FilteredFinosThisMonth.Count > 0 Then

                    Dim foodItemIssued As Boolean = False

                    For Each Fi As cFI In FilteredFinosThisMonth
                        ' Only unvoided FIs seed itemsVoided, and each seeded number starts as
                        ' False.
                        If String.IsNullOrEmpty(Fi.VoidReasonCd) Then
                            foodItemIssued = False
                            If Not itemsVoided.Contains(Fi.FISeqNr) Then
                                itemsVoided.Add(Fi.FISeqNr, foodItemIssued)
                            End If
                        End If
                    Next

                    ' foodItemIssued is reset for each item, so only an FI of this item's sequence
                    ' marks it issued. The indexer assignment also adds sequence numbers that were
                    ' missing from itemsVoided.
                    For Each fitm As cFIFoodItem In issuableFoodItems
                        foodItemIssued = False
                        ' This inner loop scans every FI of the month, voided ones included. With
                        ' a reissued package, only FIs whose PRX_ID equals this prescription count
                        ' as issued.
                        For Each fi As cFI In FilteredFinosThisMonth
                            If fi.FISeqNr = fitm.FISeqNr Then
                                If pkgReissue Then
                                    If fi.PRX_ID.Value = rx.ID Then
                                        foodItemIssued = True
                                    End If
                                Else
                                    foodItemIssued = True
                                End If
                                itemsVoided(fitm.FISeqNr) = foodItemIssued
                            End If
                        Next
                        If foodItemIssued = False Then
                            noFis = True
                        End If
                    Next

                    ' For example, with FIs 1 and 2 already in the month and issuable items
                    ' numbered 1, 2 and 3, item 3 has no entry. noFis becomes True, and later only
                    ' FI 3 is created.
                    For Each fitm As cFIFoodItem In issuableFoodItems
                        If itemsVoided.Contains(fitm.FISeqNr) = False Then
                            noFis = True
                            Exit For
                        End If
                    Next

                    ' noFis staying False means every issuable sequence number already has an FI
                    ' this month, so nothing new is issued.
                    If noFis = False Then
                        getsFI = False
                    End If


                End If
                'End Filter 
            End If
        End If

        If getsFI Then
            ' The count rises before the empty-list check, so a period that then fails for having
            ' no items is still counted.
            getsFICount += 1
            'Do not issue when food item list is empty
            If issuableFoodItems.Count <= 0 Then
                Dim errorMessage As cErrorMessage = _errorService.GetErrorMessage(10214)
                Dim listOfParams As List(Of String) = New List(Of String)
                listOfParams.Add(part.FullNameFirstNameFirst)
                listOfParams.Add(firstUseDt.ToString("MMMM, yyyy"))
                Dim msg As String = String.Format(errorMessage.PublicErrorDc, listOfParams.ToArray())

                Dim alert As Custom.Alert = New Custom.Alert(part.FoodAlertParticipantLabel, "10214", msg)
                alerts.Add(alert)
                getsFI = False
            Else
                ' Select Case True takes the first case that holds. A missing profile with the
                ' same dates as the previous period suppresses silently. A missing profile
                ' otherwise raises alert 4800 (verified) or 10201. Having a profile leads to
                ' verification only when the prescription is verified.
                Select Case True
                    Case (Not PhysOrderLogic And Not PackageHasFoodBenefits)
                        getsFI = False
                    Case Not PackageHasFoodBenefits
                        If rx.VerifiedIn Then
                            Dim Msg As String = _errorService.GetErrorMessage(4800).PublicErrorDc
                            Dim alert As Custom.Alert =
                            New Custom.Alert(part.FoodAlertParticipantLabel, "4800", Msg)
                            alerts.Add(alert)
                        Else
                            Dim dc As cErrorMessage = _errorService.GetErrorMessage(10201)
                            Dim listOfParams As List(Of String) = New List(Of String)
                            listOfParams.Add(part.FullNameFirstNameFirst & " beginning " & firstUseDt.ToShortDateString)
                            Dim msg As String = String.Format(dc.PublicErrorDc, listOfParams.ToArray())

                            Dim alert As Custom.Alert = New Custom.Alert(part.FoodAlertParticipantLabel, "10201", msg)
                            alerts.Add(alert)
                        End If
                        getsFI = False

                    Case rx.VerifiedIn 'Call verify food package  
                        ' Verification needs a rules service and a food item list, so missing ones
                        ' are filled from this presenter, with AllFoodItems as the fallback list.
                        If rx.FoodRuleService Is Nothing Then
                            rx.FoodRuleService = _foodRulesService
                        End If
                        If rx.FIFoodItem Is Nothing OrElse rx.FIFoodItem.Count = 0 Then
                            rx.FIFoodItem = AllFoodItems
                        End If

                        ' IssuanceEffDate holds the period start only while VerifyFoodPackage runs
                        ' and is reset to Nothing afterwards.
                        rx.IssuanceEffDate = firstUseDt
                        Dim isPackageVerified As Boolean = rx.VerifyFoodPackage(part, PackageAlerts, PProDCReadOnly, firstUseDt, lastUseDt)
                        ' Package alerts are retitled and prefixed with the date and package name,
                        ' then surfaced even when verification passes. Only a failed verification
                        ' suppresses the FI.
                        If (isPackageVerified = False OrElse PackageAlerts.Count > 0) Then


                            For Each AlertInPkAlerts As Custom.Alert In PackageAlerts
                                AlertInPkAlerts.Title = part.FoodAlertParticipantLabel
                                AlertInPkAlerts.Alert = firstUseDt.ToShortDateString & ": " & "Food Package '" & rx.Name & "' - " & AlertInPkAlerts.Alert
                            Next
                            alerts.AddRange(PackageAlerts)

                            If isPackageVerified = False Then
                                'No FI should be created. 
                                getsFI = False
                            End If
                        End If
                        '------end package verification

                        rx.IssuanceEffDate = Nothing
                    ' This case covers a verified-out prescription that has a profile.
                    Case Else 'Not verified in and has or does not have food benefits
                        'No FI should be created. 
                        If (PhysOrderLogic = True) Then
                            Dim errorMessage As cErrorMessage = _errorService.GetErrorMessage(10201)
                            Dim listOfParams As List(Of String) = New List(Of String)
                            listOfParams.Add(part.FullNameFirstNameFirst & " beginning " & firstUseDt.ToShortDateString)
                            Dim msg As String = String.Format(errorMessage.PublicErrorDc, listOfParams.ToArray())
                            Dim alert As Custom.Alert = New Custom.Alert(part.FoodAlertParticipantLabel, "10201", msg)
                            alerts.Add(alert)
                        End If
                        getsFI = False
                End Select
            End If
        End If

        Dim appliedRules As Hashtable = New Hashtable

        If getsFI Then
            ' appliedRules is filled once per period here and then shared by every AddFoodItems
            ' call in the loop below.
            AccumulateFoodRuleAmounts(appliedRules, PProDCReadOnly, part, firstUseDt, vocReissueD, issuableFoodItems, addedFoodItems, rx)
        End If

        If getsFI Then
            Dim investigator As Boolean
            ' A non-empty investigator code on the current benefit family marks every FI created
            ' in this period as a compliance buy.
            investigator = Not (String.IsNullOrEmpty(CurrentBenefitFamily.InvestigatorCd))
            Dim createdFI As Boolean = False


            Dim fi As Byte = 1
            ' Sequence numbers are tried as 1, 2, 3 and so on, and the loop ends at the first one
            ' missing from pkgIssuedAmounts. With keys 1, 2 and 4, only 1 and 2 are visited.
            Do While pkgIssuedAmounts.Contains(fi)
                Dim createFI As Boolean = False

                ' When noFis is True, a sequence number is created only if it is absent from
                ' itemsVoided or mapped to False. Numbers marked issued this month are skipped.
                If noFis = True Then
                    If (itemsVoided.Contains(fi) AndAlso Not itemsVoided(fi)) Then
                        createFI = True
                    ElseIf (Not itemsVoided.Contains(fi)) Then
                        createFI = True
                    End If
                Else
                    createFI = True
                End If


                If createFI Then
                    If part.IsPreCertifiedApplicationType Then
                        _precertFICreated = True
                    End If

                    Dim newFI As cFI = New cFI
                    newFI.ID = Guid.NewGuid
                    newFI.InsertDt = DateTime.Now
                    newFI.CreateDt = DateTime.Now
                    newFI.ModifiedDate = DateTime.Now

                    newFI.FirstUseDt = firstUseDt
                    newFI.FirstUseDtDate = firstUseDt.Date
                    ' The AsSaved fields start equal to the working dates, and ExpirationDt equals
                    ' the last use date.
                    newFI.FirstUseDtAsSaved = newFI.FirstUseDt
                    newFI.LastUseDt = lastUseDt
                    newFI.LastUseDtAsSaved = newFI.LastUseDt
                    newFI.LastUseDtDate = lastUseDt.Date
                    newFI.ExpirationDt = lastUseDt

                    newFI.FISeqNr = fi
                    newFI.FI_Nr = fi.ToString

                    'Is the fi food item list populated.
                    newFI.SFI_ID = CType(pkgIssuedAmounts.Item(fi), Guid)

                    newFI.Cln_ID = CurrentBenefitFamily.CurrentFamilyClinic.Cln_ID

                    newFI.ComplianceBuyIn = investigator
                    newFI.PRX_ID = rx.ID
                    newFI.PackageName = rx.Name
                    newFI.ReissuedFIIn = pkgReissue
                    If pkgReissue Then
                        _anyReissue = True
                    End If
                    newFI.DirectShipIn = False

                    'Set fi.PartReference 
                    newFI.ParticipantReference = part

                    newFI.InfantOrChildInd = part.IsInfant OrElse part.IsChild

                    Dim certTermination As cCertificationTermination

                    certTermination = part.LatestCertificationTermination

                    ' A termination without a reinstate date supplies its effective date in
                    ' MM/dd/yyyy form. A reinstated termination, or none at all, falls back to the
                    ' latest certification end date text.
                    If certTermination IsNot Nothing Then
                        If certTermination.ReinstateDt.HasValue Then
                            newFI.ParticipantCertEndDateString =
                                part.LatestCertificationEndDateString
                        Else
                            newFI.ParticipantCertEndDateString =
                                certTermination.EffectiveDt.ToString("MM/dd/yyyy")

                        End If
                    Else
                        newFI.ParticipantCertEndDateString = part.LatestCertificationEndDateString
                    End If

                    ' HAF 236954 user name shows Blank 
                    newFI.Stfp_ID = CurrentStfpID

                    'set Proration flag for infant formula
                    If fipReissueD = 1 Or fipReissueD = 2 Then
                        ' Proration types 1 and 2 are stored as "1" and "2". Every other value,
                        ' including 0 and 3, becomes "F".
                        newFI.ProrationCd = fipReissueD.ToString
                    Else
                        newFI.ProrationCd = "F"
                    End If
                    newFI.Part_ID = part.ID
                    'add the issued foods to the fi. 
                    newFI.FoodItems = AddFoodItems(part, issuableFoodItems, newFI.FISeqNr, newFI, appliedRules, alerts, rx, createdFI)
                    ' An FI that receives no food items is dropped instead of being added.
                    If newFI.FoodItems.Count > 0 Then
                        newFIsForPart.Add(newFI)
                    End If
                End If
                fi = CByte(fi + 1)
            Loop


            ' When AddFoodItems reported createdFI, every FI in newFIsForPart with this firstUseDt
            ' is removed. This includes FIs added by earlier calls for the same date. Removal
            ' happens through a separate list so that newFIsForPart is not changed while it is
            ' being enumerated.
            If createdFI = True Then
                Dim fiIssued As ClientList(Of cFI) = New ClientList(Of cFI)
                For Each issuedFi As cFI In newFIsForPart
                    If issuedFi.FirstUseDt = firstUseDt Then
                        fiIssued.Add(issuedFi)
                    End If
                Next
                For Each addFi As cFI In fiIssued
                    newFIsForPart.Remove(addFi)
                Next
            End If
        End If

    End Sub

#End Region

End Class
