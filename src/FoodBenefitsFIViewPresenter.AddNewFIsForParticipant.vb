Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.CSViewModule
Imports TALMEBEX.ClinicServicesDataModule.Interface
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports TALMEBEX.FoodBenefits.Interface.businessentities
Imports TALMEBEX.FoodBenefits.Interface.services

Partial Public Class FoodBenefitsFIViewPresenter
    Inherits ClinicServicePresenter(Of IFoodBenefitsFIView)
    Public Function AddNewFIsForParticipant(ByRef part As cParticipant, ByVal firstUseDt As DateTime, ByRef monthsConsidered As List(Of DateTime), _
                             ByRef alerts As List(Of Alert), ByVal selectedOverride As Boolean, ByVal selectedOriginal As Boolean) As ClientList(Of cFI)
        Dim lastUseDt As DateTime = Nothing
        Dim strFoodIssuanceCycle As String = FoodIssuanceCycle

        AdjustUseDates(part, strFoodIssuanceCycle, firstUseDt, lastUseDt, True)

        Dim isExtendedBenefitPeriod As Boolean = False
        Dim origMonth As Integer = firstUseDt.Month
        Dim noOfBenefitPeriods As Integer
        Dim noOfBenefits As Integer
        Dim strCurrentFoodIssuanceCycle As String = String.Empty
        If part.FIIssuanceCd IsNot Nothing Then
            strCurrentFoodIssuanceCycle = part.FIIssuanceCd.ToString().Trim()
        End If

        ' First Determine how many issuance periods the participant gets.
        ' Is it determined by Pick-up Event?  or as default by Family Pick Up Day?  or force pick up every 2 months?
        If strCurrentFoodIssuanceCycle.Equals(String.Empty) Then
            ' if there's no food cycle issuance cycle observed for all the family members, check if it s precert
            ' family and determine the no. of benefit periods for them
            If part.IsPreCertifiedApplicationType AndAlso Not part.NoFoodBenefits Then
                noOfBenefits = _foodBenefitsService.MaxPrecertMonthstoReceive
                isExtendedBenefitPeriod = True 'because client cycle for this family from here on is N
            Else 'else, none of the participant is precert or doesn't receive benefits
                noOfBenefits = 0
            End If
        ElseIf part.NoFoodBenefits Then
            noOfBenefits = 0
        Else
            noOfBenefits = DetermineNoOfBenefitPeriods(strCurrentFoodIssuanceCycle.Trim(), isExtendedBenefitPeriod)
        End If
        ' noOfBenefits keeps the base count so that later increases can be detected.
        noOfBenefitPeriods = noOfBenefits

        ' Create the new FIs.
        Dim newFIs As New ClientList(Of cFI)
        Dim missingInvalidCFIWarningIsObserved As Boolean = False 'to make sure that warning should show once to user.
        Dim periodNo As Integer = 0
        Dim getsFICount As Integer = 0
        Dim lastRx As cParticipantRX = Nothing
        Dim pkgWithNoFoodBenefits As Boolean = False
        Dim missingInvalidCFIWarning As Boolean

        ' Picks the latest FI by first use date, with ties broken by creation date. This is
        ' Nothing when the participant has no FIs, and the VOC check is used instead.
        Dim latestFI = (From issuance In part.cFIList).OrderByDescending(Function(x) x.FirstUseDtDate).ThenByDescending(Function(x) x.CreateDtDate).FirstOrDefault()
        If latestFI IsNot Nothing Then
            ' Check whether the FI was the regular type, whereby issuance spanned over 2 months.
            Dim numOfSecondMonthsWithFI = (From Issuance In part.cFIList Where (Issuance.FirstUseDt.Value.Date = latestFI.FirstUseDtDate.Value.AddMonths(1).ToString) Select Issuance.FirstUseDt.Value.Date).Distinct.Count
            Dim derivedFDTU As DateTime = latestFI.FirstUseDtDate
            ' Force the day based on the settings.
            derivedFDTU = derivedFDTU.AddDays(_derivedFamilyDayToUse - derivedFDTU.Day)
            Dim currentFamilyDerivedFDTU As DateTime = firstUseDt
            currentFamilyDerivedFDTU = currentFamilyDerivedFDTU.AddDays(_derivedFamilyDayToUse - currentFamilyDerivedFDTU.Day)
            Dim newFamilyLastDerivedFDTU As DateTime = currentFamilyDerivedFDTU.AddMonths(noOfBenefitPeriods)
            ' Counts calendar months from the current family use date to the latest FI's month,
            ' inclusive. For example, March to May gives 2 + 1 = 3. The count can be zero or
            ' negative when the latest FI is earlier, which blocks the extra month below.
            Dim noOfMonthsDiffInDate As Integer = DateDiff(DateInterval.Month, currentFamilyDerivedFDTU, derivedFDTU) + 1
            ' if family's last derived FDTU is already issued food, then give 1 month of food.
            ' if latest fast is already same as current FDTU, give one month of food
            ' if current last derived fast is lesser than latest FI month in family, give another month of food.
            'Do not give food the very next month if the latest FI was issued just recently
            If (currentFamilyDerivedFDTU.Date = latestFI.FirstUseDtDate OrElse currentFamilyDerivedFDTU.Date = derivedFDTU.Date _
                    OrElse _latestPrevIssuanceFDTU <= newFamilyLastDerivedFDTU) _
                    AndAlso noOfMonthsDiffInDate >= 1 _
                    AndAlso System.DateTime.Today.Date > latestFI.CreateDt.Value.Date Then
                noOfBenefitPeriods += 1
                _hasFamilyGottenExtraMonth = True
            ElseIf noOfMonthsDiffInDate > noOfBenefitPeriods AndAlso strCurrentFoodIssuanceCycle <> "N" Then
                noOfBenefitPeriods = noOfMonthsDiffInDate
                _hasFamilyGottenExtraMonth = True
            End If
        ElseIf part.IsVOCApplicationType Then
            If part.LatestApplicationRec.VOCBenefitEndDtDate.HasValue Then
                Dim latestEndOfBenefits = part.LatestApplicationRec.VOCBenefitEndDtDate.Value.AddMonths(-1) 'can be 4/20/2015
                'If census intake is 5/05/2015, then that is date used.
                Dim shiftedIntake As Date = latestEndOfBenefits.AddDays(1) 'May 1, 2015
                If shiftedIntake >= New Date(System.DateTime.Now.Year, System.DateTime.Now.Month, Math.Min(firstUseDt.Day, Date.DaysInMonth(System.DateTime.Now.Year, System.DateTime.Now.Month))) Then
                    noOfBenefitPeriods += 1
                    _hasFamilyGottenExtraMonth = True
                End If
            End If
        End If

        ' The extra-month flag is a field that is not reset here. This branch can therefore only
        ' fire when nothing above changed the count, yet the flag is already set from an earlier
        ' call. It then raises exactly 3 periods to 4.
        If noOfBenefits = noOfBenefitPeriods AndAlso _hasFamilyGottenExtraMonth _
              AndAlso noOfBenefits > 0 AndAlso noOfBenefitPeriods = 3 Then
            noOfBenefitPeriods += 1
        End If

        Do While periodNo < noOfBenefitPeriods
            AddFIsFor1Period(part, newFIs, firstUseDt, lastUseDt, monthsConsidered, missingInvalidCFIWarning, getsFICount, pkgWithNoFoodBenefits, lastRx, alerts, selectedOverride, selectedOriginal)
            periodNo += 1
            If missingInvalidCFIWarning Then
                missingInvalidCFIWarningIsObserved = True
            End If
            ' Recomputes the use dates before the next period, this time passing False.
            AdjustUseDates(part, strFoodIssuanceCycle, firstUseDt, lastUseDt, False)
        Loop

        ' Warnings are collected across all periods so they are raised only once.
        If missingInvalidCFIWarningIsObserved = True Then
            CheckPrintFIWarnings(part, alerts)
        End If
        Return newFIs
    End Function
End Class
