Imports System.Windows.Forms
Imports TALMEBEX.CSViewModule
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.ForwardFacingIDController.Interface.Services
Imports TALMEBEX.PrintCheckController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure
Imports TALMEBEX.PrintCheckController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.FoodBenefits.Interface.services

Partial Public Class FoodBenefitsFIViewPresenter
  Inherits ClinicServicePresenter(Of IFoodBenefitsFIView)

#Region "State Variables"

#End Region

#Region "Internal Functions - Print FIs"

  ''' <summary>
  ''' Builds the print tree as participant, then use period, then food package. Each level is
  ''' searched in a straight loop and created the first time it is needed. Replaced FIs, and FIs
  ''' older than the archive setting when that setting is above 0, are left out.
  ''' </summary>
  Friend Function GetFisFormattedForParticipant() As ClientList(Of FIParticipant)
    Dim firstUseDate As Date
    Dim lastUseDate As Date
    Dim fisWitholdersRemoved As New ClientList(Of FIParticipant) 'this is formatted the way we need it to display in the tree

    Dim participantsToIterateThru As ClientList(Of cParticipant)
    'If the users deceased and/or overage, those are showing as "current" participants, well, 
    'they shouldnt show in the tab, soo, we are adding a check here
    If _service.ShowingOverAgeAndDeceased Then
      participantsToIterateThru = CurrentBenefitFamily.CurrentParticipantsIncludingDeceasedAndOveraged
    Else
      participantsToIterateThru = CurrentBenefitFamily.CurrentParticipants
    End If
    For Each Participant As cParticipant In participantsToIterateThru

      For Each FI As cFI In Participant.cFIList
        If FI.FirstUseDtDate IsNot Nothing Then
          firstUseDate = FI.FirstUseDtDate.Value.Date
        End If
        If FI.LastUseDtDate IsNot Nothing Then
          lastUseDate = FI.LastUseDtDate.Value.Date
        Else
          lastUseDate = Nothing
        End If

        'Users have the option to hide the old FIs by defining a code lkup, If the parameter is grtr than 0, then we are using the
        'code lkup value to hide the FIs when displaying the FIs for printing
        If FI.FirstUseDt Is Nothing OrElse CInt(DateDiff(DateInterval.Day, firstUseDate, Date.Today)) <= Me.NumberofDaysBeforeArchivingFI OrElse Me.NumberofDaysBeforeArchivingFI <= 0 Then
          'Is Not Replaced,
          Dim SearchTable As Hashtable = New Hashtable
          ' Any FI in the same participant's list whose ReplacedFINumber equals this number means
          ' this FI was replaced, so it is left out of the tree.
          SearchTable.Add("ReplacedFINumber", FI.FI_Nr)
          Dim replacementFI As ClientList(Of cFI) = New ClientList(Of cFI)

          Participant.cFIList.FindIntheList(SearchTable, replacementFI)

          Dim FIhasbeenReplaced As Boolean = (Not replacementFI Is Nothing AndAlso replacementFI.Count > 0)

          ' FIs with no first-use date get past the archive filter but are never displayed.
          If FI.FirstUseDt IsNot Nothing AndAlso Not FIhasbeenReplaced Then
            'Going to display this one
            'Dont bother copying, we are going to return only the fields needed, DisplayString fields will be directly referenced from the original collections
            Dim useDateRange As Long
            ' The period key is the first date's yyyyMMdd value times 10^8 plus the last date's
            ' yyyyMMdd value, giving one Long to compare. It is only tested for equality, to find
            ' the period folder.
            useDateRange = CLng(firstUseDate.ToString("yyyyMMdd")) * 100000000 + CLng(lastUseDate.ToString("yyyyMMdd"))
            Dim useDataStringRange As String
            useDataStringRange = firstUseDate.ToShortDateString & " - " & lastUseDate.ToShortDateString

            'OK now we go down the folders and check whether the listing folders already exist, if not we have to add them.

            Dim participantAlreadyExists As Boolean = False
            For Each existingParticipant As FIParticipant In fisWitholdersRemoved
              'Let's check the month folder
              If (Participant.ID = existingParticipant.ID) Then
                participantAlreadyExists = True
                Dim monthExists As Boolean = False
                For Each issuanceFolder As FIIssuance In existingParticipant.Issuances
                  If issuanceFolder.IssuanceMonth = useDateRange Then
                    'Month folder exists
                    monthExists = True
                    'Let's check the food package level
                    Dim foodPackagExists As Boolean = False
                    For Each foodPackageFolder As FIFoodPkg In issuanceFolder.Packages
                      ' PRX_ID must have a value here; .Value throws on an empty Nullable.
                      If foodPackageFolder.PackageID = FI.PRX_ID.Value Then
                        'Food Package level already exists
                        foodPackagExists = True
                        AddFIPkg(foodPackageFolder.PackageFIs, FI)
                        Exit For
                      End If
                    Next
                    If Not foodPackagExists Then
                      'Adding the food package to be displayed
                      Dim fiFoodPkg As New FIFoodPkg(FI.PRX_ID.Value, FI.PackageName)

                      AddFIPkg(fiFoodPkg.PackageFIs, FI)
                      issuanceFolder.Packages.Add(fiFoodPkg)
                    End If
                    Exit For
                  End If
                Next
                If Not monthExists Then
                  'The missing months need to be added
                  Dim fiIssuance As New FIIssuance(useDataStringRange, useDateRange)
                  Dim fiFoodPkg As New FIFoodPkg(FI.PRX_ID.Value, FI.PackageName)

                  AddFIPkg(fiFoodPkg.PackageFIs, FI)
                  fiIssuance.Packages.Add(fiFoodPkg)
                  AddIssuance(existingParticipant.Issuances, fiIssuance)
                End If
                ' Only one entry per participant exists, so the search stops at the first match.
                Exit For
              End If
            Next

            If Not participantAlreadyExists Then
              'None of this exists, need to add the whole hierarchy
              'First the participant
              Dim fiPart As New FIParticipant(Participant)

              Dim fiIssuance As New FIIssuance(useDataStringRange, useDateRange)
              Dim fiFoodPkg As New FIFoodPkg(FI.PRX_ID.Value, FI.PackageName)

              AddFIPkg(fiFoodPkg.PackageFIs, FI)
              fiIssuance.Packages.Add(fiFoodPkg)
              AddIssuance(fiPart.Issuances, fiIssuance)
              AddParticipant(fisWitholdersRemoved, fiPart)
            End If
          End If
        End If
      Next
    Next

    Return fisWitholdersRemoved
  End Function

  Friend Sub AddFIsToPrint()
    ' Nothing happens and no events are raised when the list is empty; this also guards the index
    ' 0 read below.
    If _fisToPrint.Count > 0 Then
      'raise event
      RaiseEvent BeforeProcess(Me, New EventArgs)
      Try
        LockMouse()

        'if any issued fi's are mailed the appt status is set to Completed Mailed. 
        Dim mailedIndicator As Boolean = False

        'get total count of FI's
        Dim TotalCount As Integer = _fisToPrint.Count
        Dim firstPartID As Guid = _fisToPrint(0).Part_ID.Value

        For Each FIToPrint As cFI In _fisToPrint
          ' Filled in before sorting; FI numbers are handed out in the sorted order.
          FIToPrint.ParticipantOrderSequence = FIToPrint.ParticipantReference.AgeInMonths
          FIToPrint.ParticipantFFMemberID = FIToPrint.ParticipantReference.FamilyMember.FFMemberID
        Next
        _fisToPrint.Sort(AddressOf CompareFIIssueDateandPartandSeqNumber)
        Dim start As Integer
        'checking if the start is 0 so that the user can be notified that there is no number available to print FIs
        start = _ffIDService.GetFINumber(TotalCount)

        If start = 0 Then
          MessageBox.Show("No FI numbers are available. FIs can not be printed.", "Print FIs", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else

          For Each FI As cFI In _fisToPrint
            'Also no new FI's should not have the edit flag on
            'UseDetails actually get created as new records when the FI's are given
            FI.FI_Nr = start.ToString
            FI.Printed = True

            If FI.MailedIn Then
              mailedIndicator = True
            End If
            'Need to set to empty as required by backed
            If FI.CashValueVoucherIn Then
              FI.ProrationOverrideCd = String.Empty
            End If

            'set regular package as printed, ready to process the package when user selects it
            'again
            If Not FI.PRX_ID.Value.Equals(Guid.Empty) Then
              SetPackageEditInd(FI.Part_ID.Value, FI.PRX_ID.Value, False)
            End If
            start += 1
          Next

          'so that when the checks finally get printed check can be printed, we need to remove 
          'the ones that wont be printable but not deleted.
          Dim PrintedFIs As ClientList(Of cFI) = GetPrintableFIs(_fisToPrint)

          ' The appointment status is updated here only when no FI is mailed.
          If Not mailedIndicator Then
            _foodBenefitsService.UpdateAppointmentStatus()
          End If

          ' This save is expected to set _saveFamilyError; printing goes ahead only if it stays
          ' False.
          SaveBenefitFamilyForIssuance()

          'Only display the following messages if there are fis to be printed.
          If Not _saveFamilyError AndAlso PrintedFIs.Count > 0 Then

            ' The saved FIs are read back and every printable number must be among them before
            ' anything goes to the printer or a signature is asked for.
            Dim savedFIs As ClientList(Of cFI) = GetRecentFIs()
            If VerifyFIsSaved(savedFIs, PrintedFIs) Then
              PhysicallyPrintFIs(PrintedFIs)
              CaptureFIAcknowledgementSignature(mailedIndicator)
            End If

          End If
        End If
      Finally
        ' The mouse is always unlocked, but AfterProcess is raised only when no exception escaped
        ' the Try.
        UnLockMouse()
      End Try

      'Raise partial save event
      RaiseEvent AfterProcess(Me, New EventArgs)
    End If

  End Sub

  ''' <summary>
  ''' Makes numbered copies of the FIs selected for reprint, saves them with the family, verifies
  ''' the save and prints them.
  ''' </summary>
  Private Sub AddFIsToReprint()
    ' raise event
    RaiseEvent BeforeProcess(Me, New EventArgs)
    Try
      LockMouse()

      'func calls 
      RemoveAllAddedFIs()

      _reprintedFIs.Clear()

      For Each fi As cFI In _reprintableFIs
        If fi.SelectedToReprint Then
          Dim reprintedFI As New cFI(True, fi)

          'reset reissued fi information
          reprintedFI.FI_Nr = fi.FISeqNr.ToString
          reprintedFI.Printed = True
          reprintedFI.ParticipantReference = fi.ParticipantReference
          reprintedFI.InfantOrChildInd = reprintedFI.ParticipantReference.IsInfant OrElse reprintedFI.ParticipantReference.IsChild
          'get new certification end date
          If reprintedFI.ParticipantReference.LatestCertificationTermination IsNot Nothing Then
            'if the cert termination has a reinstate date, use the participant's cert end date            
            'if the cert termination does not have a reinstate date, the participant cert end date will be different
            'the Cert end date should be the terminations effective date -1 day
            If reprintedFI.ParticipantReference.LatestCertificationTermination.ReinstateDt IsNot Nothing Then
              reprintedFI.ParticipantCertEndDateString = reprintedFI.ParticipantReference.LatestCertificationEndDateString
            Else
              reprintedFI.ParticipantCertEndDateString = reprintedFI.ParticipantReference.LatestCertificationTermination.EffectiveDt.ToString("MM/dd/yyyy")
            End If
          Else
            reprintedFI.ParticipantCertEndDateString = reprintedFI.ParticipantReference.LatestCertificationEndDateString
          End If
          reprintedFI.Stfp_ID = CurrentStfpID

          'copy fris
          For Each fr As FIFoodQty In fi.FoodItems
            Dim reprintFr As New FIFoodQty(True, fr)
            ' Each copied food item must point at the new FI, not the one it was copied from.
            reprintFr.FoodInstrumentsID = reprintedFI.ID
            reprintedFI.FoodItems.Add(reprintFr)
          Next

          reprintedFI.ReissuedFIIn = True

          'add regular or added fis
          _reprintedFIs.Add(reprintedFI)

          ' The reprint is attached to its participant so the family save picks it up. Only
          ' current participants are searched; with no match it stays only in _reprintedFIs.
          For Each participant As cParticipant In _service.BenefitFamily.CurrentParticipants
            If participant.ID = reprintedFI.Part_ID Then
              participant.cFIList.Add(reprintedFI)
              Exit For
            End If
          Next
        End If
      Next

      If _reprintedFIs.Count > 0 Then
        'get total count of FI's
        Dim TotalCount As Integer = _reprintedFIs.Count

        For Each FIToPrint As cFI In _reprintedFIs
          'Also no new FI's should not have the edit flag on
          'UseDetails actually get created as new records when the FI's are given
          FIToPrint.ParticipantOrderSequence = FIToPrint.ParticipantReference.AgeInMonths
          FIToPrint.ParticipantFFMemberID = FIToPrint.ParticipantReference.FamilyMember.FFMemberID
        Next
        _reprintedFIs.Sort(AddressOf CompareFIIssueDateandPartandSeqNumber)

        Dim start As Integer
        'checking if the start is 0 so that the user can be notified that there is no number available to print FIs
        start = _ffIDService.GetFINumber(TotalCount)

        If start = 0 Then
          MessageBox.Show("No FI numbers are available. FIs can not be printed.", "Print FIs", MessageBoxButtons.OK, MessageBoxIcon.Error)
          ' Takes back the reprints already attached to participants, since none of them can be
          ' numbered.
          RemoveAllAddedFIs()
        Else

          For Each FI As cFI In _reprintedFIs
            FI.FI_Nr = start.ToString
            start += 1
          Next

          'so that when the checks finally get printed check can be printed, we need to remove 
          'the ones that wont be printable but not deleted.
          Dim PrintedFIs As ClientList(Of cFI) = GetPrintableFIs(_reprintedFIs)
          If PrintedFIs.Count > 0 Then
            'SAving now
            _saveFamilyError = False
            MyBase.SaveBenefitFamily()

            If Not _saveFamilyError Then
              'we save FIs and then get all the FIs saved using the identifiers group by part_id and PRXID
              'with datetime logged it will be easier to get the list.
              Dim savedFIs As ClientList(Of cFI) = GetRecentFIs()

              'Only display the following messages if there are FIs that were printed.
              If VerifyFIsSaved(savedFIs, PrintedFIs) Then
                PhysicallyPrintFIs(PrintedFIs)
                ' Reprints always pass False for the mailed flag.
                CaptureFIAcknowledgementSignature(False)
              End If

            End If
          End If
        End If

      End If

    Finally
      UnLockMouse()
    End Try

    'Raise partial save event
    RaiseEvent AfterProcess(Me, New EventArgs)

  End Sub

  ''' <summary>
  ''' Matches on trimmed FI numbers. Stops at the first unsaved FI and shows one message; an empty
  ''' print list returns True.
  ''' </summary>
  Private Function VerifyFIsSaved(ByRef savedFIs As ClientList(Of cFI), ByRef toPrintFIs As ClientList(Of cFI)) As Boolean
    Dim fiSaved As Boolean = True

    For Each fiToCheck As cFI In toPrintFIs
      Dim wasSaved As Boolean = False
      For Each fi As cFI In savedFIs
        If fi.FI_Nr_Trim = fiToCheck.FI_Nr_Trim Then
          wasSaved = True
          Exit For
        End If
      Next

      If Not wasSaved Then
        'Bad - default error is actually wrong, but our copy's busted
        Dim errEx As cErrorMessage = _errorService.GetErrorMessage(10304) '["GeneralErrDbCopy"]
        ' Formatting with no arguments turns doubled braces into single ones and throws
        ' FormatException if the message holds a placeholder such as {0}.
        errEx.PublicErrorDc = String.Format(errEx.PublicErrorDc, New Object() {})

        MessageBox.Show(errEx.PublicErrorDc, "Print FIs", MessageBoxButtons.OK, MessageBoxIcon.Error)
        fiSaved = False
        Exit For
      End If

    Next

    Return fiSaved
  End Function

  ''' <summary>
  ''' Returns False and warns when no printer name is set, whether it is Nothing or empty.
  ''' </summary>
  Friend Function CheckForPrinter() As Boolean
    Dim IsValid As Boolean = True

    If String.IsNullOrEmpty(_printCheckService.GetPrinterName) Then
      Dim errEx As cErrorMessage = _errorService.GetErrorMessage(10303) ' ["FINoPrinter"]
      errEx.PublicErrorDc = String.Format(errEx.PublicErrorDc, New Object() {})
      MessageBox.Show(errEx.PublicErrorDc, "Print FIs", MessageBoxButtons.OK, MessageBoxIcon.Error)
      IsValid = False
    End If

    Return IsValid

  End Function

  Friend Sub CallLockMouse()
    LockMouse()
  End Sub

  Friend Sub CallUnLockMouse()
    UnLockMouse()
  End Sub

  ''' <summary>
  ''' Builds one check batch for the family and sends it to the print service. FIs left with no line
  ''' items are not sent.
  ''' </summary>
  Private Sub PhysicallyPrintFIs(ByRef printableFIs As ClientList(Of cFI))

    Dim FamilyCaseNumber As String = CurrentBenefitFamily.FFFamilyID.ToString
    Dim CheckBatchEntity As New cPrintedChecksEntity(FamilyCaseNumber)

    For Each fi As cFI In printableFIs
      'We also know that if the reprint property is set then the
      'FI need to be set either to print to blank check paper
      'or mark that should not print at all.  Insuring that the
      'reprint info has been printed on the fi
      Dim printedCheck As New cPrintedCheck
      printedCheck.AgencyClinicID = CurrentBenefitFamily.LAClinicIdCompact
      printedCheck.FFFamilyID = CurrentBenefitFamily.FFFamilyID

      If fi.FirstUseDtDate IsNot Nothing Then
        printedCheck.FirstUseDt = fi.FirstUseDtDate.Value.Date
      Else
        ' Either FirstUseDtDate or FirstUseDt must be set; with both missing, .Value throws.
        printedCheck.FirstUseDt = fi.FirstUseDt.Value.DateTime.Date
      End If

      printedCheck.CashValueVoucherInd = fi.CashValueVoucherIn

      If fi.LastUseDt IsNot Nothing Then
        printedCheck.LastUseDt = fi.LastUseDt.Value.DateTime.Date
      Else
        printedCheck.LastUseDt = printedCheck.FirstUseDt
        ' With no last-use date, the check runs from first use up to the day before the same day
        ' next month. Day 15 gives day 14 of the next month; day 30 is first cut to 28 and gives
        ' day 27. The cut keeps AddMonths from landing on a short month's end.
        If printedCheck.LastUseDt.Day > 28 Then
          printedCheck.LastUseDt = New Date(printedCheck.LastUseDt.Year, printedCheck.LastUseDt.Month, 28)
        End If
        printedCheck.LastUseDt = printedCheck.LastUseDt.AddMonths(1)
        printedCheck.LastUseDt = printedCheck.LastUseDt.AddDays(-1)
      End If

      printedCheck.Number = fi.FI_Nr

      'build full name
      Dim partName As String = String.Empty
      If Not String.IsNullOrEmpty(fi.ParticipantReference.FirstName) Then
        partName = fi.ParticipantReference.FirstName.Trim
      End If
      If Not String.IsNullOrEmpty(fi.ParticipantReference.LastName) Then
        partName &= " " & fi.ParticipantReference.LastName.Trim
      End If
      If Not String.IsNullOrEmpty(fi.ParticipantReference.LastNameSuffix) Then
        partName &= " " & fi.ParticipantReference.LastNameSuffix
      End If
      printedCheck.ParticipantName = partName
      printedCheck.InfantOrChildInd = fi.InfantOrChildInd
      printedCheck.ParticipantCertEndDateString = fi.ParticipantCertEndDateString

      printedCheck.MemberId = fi.ParticipantReference.FamilyMember.FFMemberID.ToString

      For Each fr As FIFoodQty In fi.FoodItems
        ' Items with a zero quantity get no line on the check.
        If fr.ItemQuantity > 0 Then
          Dim cl As New cPrintedCheckLineItem(fr.ItemQuantity, fr.FIDescription)
          If fr.OptionalFood IsNot Nothing Then
            If fr.OptFoodEquivalency.HasValue Then
              ' Quantity times equivalency is narrowed to Int16 with banker's rounding, so 3 × 1.5
              ' = 4.5 prints as 4, and results above 32767 overflow.
              Dim amt As Int16 = fr.ItemQuantity * fr.OptFoodEquivalency.Value
              fr.OptionalFood.FIDescription = amt.ToString & " " & fr.OptionalFood.FIDescription
            End If
            ' The optional food rides on the main line with quantity 0; its amount is carried in
            ' the description.
            Dim optCl As New cPrintedCheckLineItem(0, fr.OptionalFood.FIDescription)
            cl.OptionalItem = optCl
          End If
          printedCheck.LineItems.Add(cl)
        End If
      Next

      'ignore new FIs that have no Items.
      If printedCheck.LineItems.Count > 0 Then
        CheckBatchEntity.PrintedChecks.Add(printedCheck)
      End If

    Next

    'this should be the actual printing of checks
    Dim ErrorCode As Integer = _printCheckService.PrintChecks(CheckBatchEntity, True)

    ' Only positive codes count as errors, and the code itself picks the message shown.
    If ErrorCode > 0 Then
      Dim errMessage As cErrorMessage = _errorService.GetErrorMessage(ErrorCode)
      errMessage.PublicErrorDc = String.Format(errMessage.PublicErrorDc, New Object() {})
      MessageBox.Show(errMessage.PublicErrorDc, "Print FIs", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If

  End Sub

#End Region

End Class
