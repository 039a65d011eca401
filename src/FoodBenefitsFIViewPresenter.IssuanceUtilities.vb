' Helpers the issuance presenter uses to build food instruments for a participant. AdjustUseDates
' produces each benefit period's first and last use dates for calendar or rolling cycles, then
' fits them to the certification. GetRx uses those dates to pick the package in force and flag a
' reissue. AddFoodItems turns the package's food items into quantity rows, adding to a per-rule
' accumulator and raising alerts when a limit is passed. Other helpers give the number of periods
' for an issuance code, adjust a limit for odd/even splits, add interview alerts and find the
' first food date for excluded breastfeeding participants. The class fields
' _derivedFamilyDayToUse, _1stIssuancelastUseDate, _earlistCertStartDt and _preventIssuanceTracker
' carry state between calls.
Imports TALMEBEX.CSViewModule
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Enumerations
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.Enumerations
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.FoodRuleController.Interface.Services
Imports TALMEBEX.LA1CodeController.Interface.BusinessEntities
Imports TALMEBEX.ApplicationBlocks.Common.Security
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports TALMEBEX.PrintCheckController.Interface.BusinessEntities
Imports TALMEBEX.PrintCheckController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.IAudit
Imports TALMEBEX.ClinicServicesDataModule.Interface
Imports TALMEBEX.FoodBenefits.Interface.BusinessEntities
Imports TALMEBEX.FoodBenefits.Interface.Services
Imports System.ComponentModel

Partial Public Class FoodBenefitsFIViewPresenter
    Inherits ClinicServicePresenter(Of IFoodBenefitsFIView)


#Region "Methods For Issuance Grid"

    ''' <summary>
    ''' Adds up the odd and even quantities of one container over both the package items and the
    ''' removed items, each scaled by conversionQty. The limit then rises by half their difference.
    ''' </summary>
    Private Function AdjustedMaximumLimit(ByVal origLimit As Decimal, ByVal theContainer As cProdContainerReadOnly, _
                                       ByVal pkgFoodItems As ClientList(Of cFIFoodItem), ByVal removedFoodItems As ClientList(Of cFIFoodItem), ByVal conversionQty As Decimal) As Decimal
        Dim evenQty As Decimal = 0
        Dim oddQty As Decimal = 0
        Dim hasOdd As Boolean = False
        Dim hasEven As Boolean = False

        For Each FoodItem As cFIFoodItem In pkgFoodItems
            If FoodItem.ContainerID = theContainer.ID Then
                ' A code other than odd or even is skipped, and so is a Nothing code. The code is
                ' trimmed and lowercased first, so "Odd " counts as odd.
                If FoodItem.OddEvenCd IsNot Nothing Then
                    If FoodItem.OddEvenCd.Trim.ToLower = "odd" Then
                        hasOdd = True
                        oddQty += (CDec(FoodItem.ItemQt) * conversionQty)
                    ElseIf FoodItem.OddEvenCd.Trim.ToLower = "even" Then
                        hasEven = True
                        evenQty += (CDec(FoodItem.ItemQt) * conversionQty)
                    End If
                End If
            End If
        Next


        ' Removed items count the same way as package items, so the adjustment covers the full
        ' odd/even set and not only what remains.
        For Each FoodItem As cFIFoodItem In removedFoodItems
            If FoodItem.ContainerID = theContainer.ID Then
                If FoodItem.OddEvenCd IsNot Nothing Then
                    If FoodItem.OddEvenCd.Trim.ToLower = "odd" Then
                        hasOdd = True
                        oddQty += (CDec(FoodItem.ItemQt) * conversionQty)
                    ElseIf FoodItem.OddEvenCd.Trim.ToLower = "even" Then
                        hasEven = True
                        evenQty += (CDec(FoodItem.ItemQt) * conversionQty)
                    End If
                End If
            End If
        Next

        ' The absolute difference, so it does not matter which side is larger.
        Dim diff As Decimal = 0
        If evenQty > oddQty Then
            diff = evenQty - oddQty
        Else
            diff = oddQty - evenQty
        End If

        ' The limit rises only when both odd and even entries exist and there is a limit (0 is
        ' none). Example: odd 3 and even 5 give a difference of 2, so the limit rises by 1.
        If hasOdd And hasEven AndAlso origLimit > 0 Then
            origLimit += (diff / 2)
        End If

        ' The limit comes back unchanged when only one side occurs or the limit is zero or
        ' negative.
        Return origLimit
    End Function

#End Region

#Region "Check Print"

    ''' <summary>
    ''' Adds alert 10217 for an infant (type "I") with no infant interview or one recorded before
    ''' today. It does the same for a child (type "C") under 24 months, using the child interview.
    ''' The alert text puts the participant's name into placeholder {0}. Alerts are only appended to
    ''' the list passed in.
    ''' </summary>
    Private Sub CheckPrintFIWarnings(ByRef part As cParticipant, ByRef alerts As ClientList(Of Custom.Alert))
        If part.CurrentParticipantType.ParticipantTypeCD = "I" Then
            If part.CurrentInterviewInfant Is Nothing OrElse part.CurrentInterviewInfant.RecordedDt < Date.Today Then
                Dim errorCode As Integer = 10217
                Dim msg As cErrorMessage = _errorService.GetErrorMessage(errorCode)
                Dim replacement As New List(Of String)
                replacement.Add(part.FullNameFirstNameFirst)
                Dim message As String = String.Format(msg.PublicErrorDc, replacement.ToArray)
                Dim Alert As New Custom.Alert(part.FoodAlertParticipantLabel, errorCode.ToString, message)
                alerts.Add(Alert)
            End If
        End If
        If part.CurrentParticipantType.ParticipantTypeCD = "C" Then
            ' Children 24 months or older get no alert, whatever their interview state.
            If part.AgeInMonths < 24 Then
                If part.CurrentInterviewChild Is Nothing OrElse part.CurrentInterviewChild.RecordedDt < Date.Today Then
                    Dim errorCode As Integer = 10217
                    Dim msg As cErrorMessage = _errorService.GetErrorMessage(errorCode)
                    Dim replacement As New List(Of String)
                    replacement.Add(part.FullNameFirstNameFirst)
                    Dim message As String = String.Format(msg.PublicErrorDc, replacement.ToArray)
                    Dim Alert As New Custom.Alert(part.FoodAlertParticipantLabel, errorCode.ToString, message)
                    alerts.Add(Alert)
                End If
            End If
        End If
    End Sub

#End Region

#Region "Utilities For Issuance"

    ''' <summary>
    ''' With firstTime true the incoming first date stays as given; on later periods it is advanced
    ''' one month. lastUseDt is always recomputed. Calendar example: 15 Mar advances to 15 Apr. If
    ''' that date is after today it snaps to 1 Apr, giving a last date of 30 Apr; otherwise the last
    ''' date is 15 Apr plus 29 days, which is 14 May. A cycle type that is neither calendar nor
    ''' rolling leaves both dates as passed in before the certification checks run.
    ''' </summary>
    Private Sub AdjustUseDates(ByRef part As cParticipant, ByVal cycleType As String, ByRef firstUseDt As Date, ByRef lastUseDt As Date, ByVal firstTime As Boolean)
        'US-6810: Determine if the participant empiric issuance is calendar based or rolling issuance.
        If cycleType.Trim.ToLower = "calendar" Then
            'Advance the dates
            If Not firstTime Then
                firstUseDt = firstUseDt.AddMonths(1)

                ' to not allow a future date when the advance date falls on a future date
                If firstUseDt.Date > Date.Today Then
                    firstUseDt = New Date(firstUseDt.Year, firstUseDt.Month, 1)
                End If
            End If
            Dim daysInMonth As Integer = Date.DaysInMonth(firstUseDt.Year, firstUseDt.Month)
            lastUseDt = firstUseDt.AddDays(daysInMonth - 1)

            'US-6810: Rolling based issuance
        ElseIf cycleType.Trim.ToLower = "rolling" Then

            'Advance the dates
            If Not firstTime Then
                ' Days 29 to 31 are clamped to 28 and 28 becomes the family day, so later months
                ' always have that day. Example: 30 Jan becomes 28 Jan, then 28 Feb.
                If firstUseDt.Day > 28 Then
                    firstUseDt = New Date(firstUseDt.Year, firstUseDt.Month, 28)
                    _derivedFamilyDayToUse = firstUseDt.Day
                    firstUseDt = firstUseDt.AddMonths(1)
                    'Issuance on the same day of month (DayToUse) as the 1st issuance within a calendar year if DayToUse is not 29, 30 or 31
                ElseIf firstUseDt.Day = _derivedFamilyDayToUse Then
                    firstUseDt = firstUseDt.AddMonths(1)
                Else
                    ' A first date that has drifted off the family day is reset to it within the
                    ' same month before advancing.
                    firstUseDt = New Date(firstUseDt.Year, firstUseDt.Month, _derivedFamilyDayToUse)
                    firstUseDt = firstUseDt.AddMonths(1)
                End If
            End If
            ' The last date is one month after the first date, less a day, with day 29 to 31 first
            ' clamped to 28. Example: 10 Jan gives 9 Feb, and 30 Jan gives 27 Feb.
            lastUseDt = firstUseDt
            If lastUseDt.Day > 28 Then
                lastUseDt = New Date(lastUseDt.Year, lastUseDt.Month, 28)
            End If
            lastUseDt = lastUseDt.AddMonths(1)
            lastUseDt = lastUseDt.AddDays(-1)

        End If

        ' If the first issuance last use date has not been set yet, remember this one
        If _1stIssuancelastUseDate = Nothing Then
            _1stIssuancelastUseDate = lastUseDt
        End If

        Dim currentcert As cCertification = part.CertificationAsOf(firstUseDt.Date)
        If currentcert IsNot Nothing Then
            ' The period is cut to the certification end only when no certification covers today.
            ' A still-certified participant keeps the full period.
            If currentcert.CertificationEndDt.Date < lastUseDt.Date Then
                If part.CertificationAsOf(Date.Today) Is Nothing Then
                    lastUseDt = currentcert.CertificationEndDt.DateTime
                End If
            End If
        Else
            ' No certification covers the first date. If one covers today and starts after the
            ' first date, the first date is matched to what was already issued.
            Dim periodcert As cCertification = part.CertificationAsOf(Today.Date)
            If Not periodcert Is Nothing Then
                If part.CurrentCertificationStartDate IsNot Nothing Then
                    If part.CurrentCertificationStartDate.Value.Date > firstUseDt.Date Then
                        Dim firstCont As cFI = Nothing
                        Dim CurrentlyIssued As cFI = Nothing
                        Dim fiList As ClientList(Of cFI) = part.cFIList
                        ' Sorting by first use date ascending makes both loops below find the
                        ' earliest matching instrument.
                        fiList.SortList("FirstUseDt", ListSortDirection.Ascending)
                        For Each fi As cFI In fiList
                            If fi.FirstUseDt.Value.Date <= lastUseDt.Date Then
                                firstCont = fi
                                Exit For
                            End If
                        Next
                        If firstCont Is Nothing Then
                            If _earlistCertStartDt.Date < part.CurrentCertificationStartDate.Value.Date Then
                                ' No instrument starts by the period's end. If the earliest
                                ' certification start precedes the current one, issuance starts
                                ' today. The early exit leaves lastUseDt as computed above.
                                firstUseDt = Date.Today
                                Exit Sub
                            End If
                        Else
                            ' Picks the earliest instrument lying wholly inside the period and
                            ' moves the first date to its start. The last date is not changed.
                            For Each fi As cFI In fiList
                                If fi.FirstUseDt.Value.Date >= firstUseDt.Date Then
                                    If fi.LastUseDt.Value.Date <= lastUseDt.Date Then
                                        CurrentlyIssued = fi
                                        Exit For
                                    End If
                                End If
                            Next

                            If CurrentlyIssued IsNot Nothing Then
                                firstUseDt = CurrentlyIssued.FirstUseDt.Value.Date
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Among packages not marked duplicate, takes those that begin on or before lastUseDt and
    ''' either have no end or end on or after it. The one with the latest begin date wins. Returns
    ''' Nothing when none qualifies, and then no reissue check runs.
    ''' </summary>
    Private Function GetRx(ByRef part As cParticipant, _
                           ByVal firstUseDt As Date, ByVal lastUseDt As Date, ByRef pkgReissue As Boolean) As cParticipantRX
        Dim applicableRx As cParticipantRX = Nothing

        'Find the most applicable current package
        For Each Rx As cParticipantRX In part.cParticipantRXList
            If Rx.DuplicateIn = False Then
                If Rx.EffectiveBegDtAsSaved.Date.CompareTo(lastUseDt.Date) <= 0 Then
                    If Rx.EffectiveEndDtAsSaved IsNot Nothing Then
                        If Rx.EffectiveEndDtAsSaved.Value.Date.CompareTo(lastUseDt.Date) < 0 Then
                            Continue For
                        End If
                    End If

                    If applicableRx Is Nothing Then
                        applicableRx = Rx
                    ElseIf Rx.EffectiveBegDtAsSaved.CompareTo(applicableRx.EffectiveBegDtAsSaved) > 0 Then
                        applicableRx = Rx
                    End If
                End If
            End If
        Next


        Dim FIfdtu As Date?
        If applicableRx IsNot Nothing Then
            For Each FI As cFI In part.cFIList
                ' Only saved instruments count. pkgReissue is set true when one starting within
                ' the period points to a different package. It is never reset to false here, so
                ' the caller's starting value carries through.
                If FI.isNew = False Then
                    'Find the Issuance record and check if its Rx is different from what is being issued now.
                    'If it is different it is a reissue
                    If FI.FirstUseDtDate IsNot Nothing Then
                        ' The date-only first use value is preferred when present; otherwise the
                        ' DateTime value is used.
                        FIfdtu = FI.FirstUseDtDate.Value
                    Else
                        FIfdtu = FI.FirstUseDt.Value.DateTime
                    End If

                    'Check what was issued for the new package. 
                    '	Find the Last Issuance for the new package.  (Look back through prior issuances which would also have same package).
                    If FIfdtu IsNot Nothing Then
                        If FIfdtu.Value.Date >= firstUseDt.Date Then
                            If FIfdtu.Value.Date <= lastUseDt.Date Then
                                If applicableRx.ID <> FI.PRX_ID.Value Then
                                    pkgReissue = True
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            Next

        End If

        Return applicableRx
    End Function

    ''' <summary>
    ''' Maps the issuance code to a number of benefit periods: "3" gives 3, "B" gives 2, "M" gives 1
    ''' and "N" gives 0, each with newIssuance true. Any other code, including lowercase or Nothing,
    ''' also gives 0 but sets newIssuance false. Only the flag tells "N" apart from an unknown code.
    ''' </summary>
    Private Function DetermineNoOfBenefitPeriods(ByVal issuanceCode As String, ByRef newIssuance As Boolean) As Integer
        Select Case issuanceCode
            Case "3"
                newIssuance = True
                Return 3
            Case "B"
                newIssuance = True
                Return 2
            Case "M"
                newIssuance = True
                Return 1
            Case "N"
                newIssuance = True
                Return 0
            Case Else
                newIssuance = False
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Builds one quantity row for each positive-quantity item of the instrument numbered
    ''' fiSeqNumber. It also sets direct ship, cash value voucher and rule-exceeded flags on the
    ''' instrument. foodRuleAccum totals persist in the table passed in, so later calls sharing it
    ''' see earlier quantities.
    ''' </summary>
    Private Function AddFoodItems( _
        ByRef part As cParticipant, _
        ByRef fiFoods As ClientList(Of cFIFoodItem), _
        ByVal fiSeqNumber As Byte, _
        ByRef fi As cFI, _
        ByVal foodRuleAccum As Hashtable, _
        ByRef alerts As ClientList(Of Custom.Alert), _
        ByVal pkg As cParticipantRX, _
        ByRef errFoodRule As Boolean) _
        As ClientList(Of Custom.FIFoodQty)

        Dim FIFoodList As New ClientList(Of Custom.FIFoodQty)

        Dim ContainerList As ClientList(Of cProdContainerReadOnly) = ProductContainers

        For Each foodItem As cFIFoodItem In fiFoods
            Dim qty As Int16 = foodItem.ItemQt
            'Ignore food items w/ zero quantity per OTB-415
            If qty <= 0 Then Continue For

            ' Only handle the food items of the current issuance
            If foodItem.FISeqNr = fiSeqNumber Then

                Dim newitem As New Custom.FIFoodQty
                newitem.ItemQuantity = qty
                newitem.FIDescription = foodItem.FIDc
                newitem.FoodInstrumentsID = fi.ID
                newitem.ContainerID = foodItem.ContainerID
                newitem.OddEvenCode = foodItem.OddEvenCd

                ' One direct-ship item is enough to mark the whole instrument.
                If foodItem.DirectShipIn Then
                    fi.DirectShipIn = True
                End If

                ' Only the first category with a matching number is consulted.
                For Each foodcat As cFoodCategoryReadOnly In FoodCategories
                    If foodcat.CategoryNr = foodItem.CategoryNr Then
                        If foodcat.CashValueVoucherIn Then
                            newitem.CashValueVoucherInd = True
                            fi.CashValueVoucherIn = True
                        End If
                        Exit For
                    End If
                Next

                ' Find our Rule instance
                For Each frid As Guid In foodRuleAccum.Keys
                    Dim fa As Hashtable = CType(foodRuleAccum(frid), Hashtable)
                    Dim contAccum As Hashtable = CType(fa("Foods"), Hashtable)
                    Dim RoundedQuantity As Decimal

                    'Round to two decimals to deal with the precision error
                    RoundedQuantity = Math.Round(fa("Quantity"), 2)
                    If contAccum.Contains(newitem.ContainerID) Then
                        Dim newQty As Decimal = CDec(newitem.ItemQuantity)
                        'Should we apply conversion for this calculation?
                        Dim conversionQty As Decimal = 1
                        Dim conversions As Hashtable = CType(fa("Converters"), Hashtable)
                        If conversions.Contains(newitem.ContainerID) Then
                            'Yes
                            conversionQty = CType(conversions(newitem.ContainerID), Decimal)
                        End If
                        newQty = newQty * conversionQty
                        ' The total grows before the limit test, but the test uses the rounded
                        ' prior total. Example: MaxUnit 4, prior total 3.004 (rounded to 3.00),
                        ' qty 2 with factor 0.5 adds 1, and 4 does not exceed 4. A qty of 3 adds
                        ' 1.5 and raises an alert.
                        fa("Quantity") += newQty

                        ' A MaxUnit of zero or less means the rule has no limit. Each item that
                        ' passes the limit adds its own 10220 alert.
                        If fa("MaxUnit") > 0 AndAlso fa("MaxUnit") < RoundedQuantity + newQty Then
                            newitem.FoodRuleAmtExceeded = True
                            fi.FoodRuleAmtExceeded = True
                            errFoodRule = True

                            Dim msg1 As cErrorMessage = _errorService.GetErrorMessage(10220)
                            Dim replacement As New List(Of String)
                            replacement.Add(part.FullNameFirstNameFirst)
                            ' The placeholders are filled in order: name, limit with unit, food
                            ' and rule name, use date range, package name.
                            Dim formattedMaxUnit As String = (CType(fa("MaxUnit"), Decimal)).ToString("###.00#") & " " & fa("UOM")
                            replacement.Add(formattedMaxUnit)
                            replacement.Add(contAccum(newitem.ContainerID) & " under food rule '" & fa("Name") & "'")
                            replacement.Add(fi.FirstUseDt.Value.DateTime.ToShortDateString & " - " & fi.LastUseDt.Value.DateTime.ToShortDateString)
                            replacement.Add(pkg.Name)
                            Dim message As String = String.Format(msg1.PublicErrorDc, replacement.ToArray)
                            Dim Alert As New Custom.Alert(part.FoodAlertParticipantLabel, "10220", message)
                            alerts.Add(Alert)
                        End If
                    End If
                Next

                Dim matchingContainer As cProdContainerReadOnly = Nothing
                For Each cont As cProdContainerReadOnly In ContainerList

                    If cont.ID = newitem.ContainerID Then
                        matchingContainer = cont
                        Exit For
                    End If
                Next
                ' When the container names an optional container and that one is found, the row
                ' carries the equivalency rate. It also carries a second row for the optional food
                ' with the same quantity.
                If matchingContainer IsNot Nothing Then

                    'If the container has an optional food container, find it
                    If matchingContainer.OPCon_ID IsNot Nothing Then
                        Dim OPContainer As cProdContainerReadOnly = Nothing
                        For Each cont As cProdContainerReadOnly In ContainerList
                            If cont.ID = matchingContainer.OPCon_ID Then
                                OPContainer = cont
                                Exit For
                            End If
                        Next
                        If OPContainer IsNot Nothing Then
                            newitem.OptFoodEquivalency = matchingContainer.OPCon_OptEquivalentRt

                            Dim optfood As New Custom.FIFoodQty
                            optfood.ItemQuantity = qty
                            optfood.FIDescription = OPContainer.FIDc
                            optfood.FoodInstrumentsID = fi.ID
                            optfood.ContainerID = OPContainer.ID
                            newitem.OptionalFood = optfood
                        End If
                    End If
                End If

                ' The row is added even when a rule limit was exceeded; only the flags mark it.
                FIFoodList.Add(newitem)
            End If
        Next
        Return FIFoodList

    End Function

    ''' <summary>
    ''' Returns a first food date only for participants whose isAllowedRxIn is false and who have a
    ''' birth date; otherwise it returns Nothing. If the participant is under 6 months at fdtu, the
    ''' result is fdtu plus one month. If 6 months or more at fdtu but under 6 months now, the
    ''' result is Nothing.
    ''' </summary>
    Private Function ExclBFFirstAvailableFoodDate(ByVal part As cParticipant, ByVal fdtu As Date) As Date?
        Dim issueDate As Date?
        If part.isAllowedRxIn = False Then

            Dim nDate As Date
            nDate = fdtu
            If part.BirthDtDate.HasValue Then
                Dim partageInMonths As Integer = part.CalculateAgeInMonths(part.BirthDtDate, nDate)

                If partageInMonths < 6 Then
                    nDate = nDate.AddMonths(1)
                    partageInMonths = part.CalculateAgeInMonths(part.BirthDtDate, nDate)
                    issueDate = nDate
                ElseIf partageInMonths >= 6 Then
                    If part.AgeInMonths < 6 Then
                        issueDate = Nothing
                    Else
                        Dim issueDateStructure As Date
                        ' Calendar example: born 15 Mar gives 1 Sep, moved to 1 Oct when 1 Sep is
                        ' before today. Other cycles use the six-month birthday itself, 15 Sep.
                        If FoodIssuanceCycle.Trim.ToUpper = "CALENDAR" Then
                            issueDateStructure = part.BirthDtDate.Value.AddMonths(6)
                            issueDate = New Date(issueDateStructure.Year, issueDateStructure.Month, 1)
                            If issueDate < Date.Now.Date Then
                                issueDate = issueDate.Value.AddMonths(1)
                            End If
                        Else
                            issueDate = part.BirthDtDate.Value.AddMonths(6)
                        End If

                    End If
                End If
            End If
        End If
        Return issueDate
    End Function


#End Region

#Region "Food Benefits Rules Calculation "

    ''' <summary>
    ''' A participant ID paired with a first use date. IsBlockedParticipantIssuancePeriod matches
    ''' against entries of this type.
    ''' </summary>
    Private Class BlockedParticipantIssuancePeriod
        Public PartID As Guid
        Public FDTU As Date

        Public Sub New(ByVal inPartID As Guid, ByVal inFDTU As Date)
            Me.PartID = inPartID
            ' The time of day is dropped, so entries match on the calendar day.
            Me.FDTU = New Date(inFDTU.Year, inFDTU.Month, inFDTU.Day)
        End Sub

    End Class
    ''' <summary>
    ''' Determines whether issuance is blocked for the participant and the first date to use
    ''' </summary>
    Private Function IsBlockedParticipantIssuancePeriod(ByVal partID As Guid, ByVal FDTU As Date) As Boolean
        Dim blocked As Boolean = False
        ' A linear scan of _preventIssuanceTracker; an entry matches only when both the
        ' participant ID and the day are equal.
        For Each detail As BlockedParticipantIssuancePeriod In _preventIssuanceTracker
            If detail.PartID = partID AndAlso detail.FDTU.Date = FDTU.Date Then
                blocked = True
                Exit For
            End If
        Next

        Return blocked
    End Function


#End Region

End Class
