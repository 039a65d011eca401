Option Explicit On
Imports System.Windows.Forms
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.CSViewModule.Interface.Common
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom

Partial Public Class FoodBenefitsFIViewPresenter
    Inherits TALMEBEX.CSViewModule.ClinicServicePresenter(Of IFoodBenefitsFIView)

#Region "Methods"

    ''' <summary>
    ''' LimitNewIssuancePeriodsToMonthsAllowed
    ''' </summary>
    Friend Sub LimitNewIssuancePeriodsToMonthsAllowed()
        ' Only current participants are trimmed here, while the grouping for display can also
        ' include over-age and deceased ones.
        Dim parts As ClientList(Of cParticipant) = CurrentBenefitFamily.CurrentParticipants
        Dim newfimonths As Hashtable = New Hashtable()
        Dim lastperiodmonth As DateTime = DateTime.MinValue
        'First, remember the last period month and count the number of months
        For Each p As cParticipant In parts
            For Each fi As cFI In p.cFIList
                'only process if this is a new fi
                If fi.isNew Then
                    ' Assumes every new FI has FirstUseDt set, because Value is read without a
                    ' check.
                    If Not newfimonths.Contains(fi.FirstUseDt.Value.Month) Then
                        newfimonths.Add(fi.FirstUseDt.Value.Month, fi.FirstUseDt.Value.Month)
                    End If
                    If fi.FirstUseDt.Value > lastperiodmonth Then lastperiodmonth = fi.FirstUseDt.Value.DateTime
                End If
            Next
        Next
        ' Months are keyed by month number only, so the same month in two different years counts
        ' once. Above three distinct months family-wide, only the new FIs on the single latest
        ' first-use date are dropped, and they are dropped from every participant.
        If newfimonths.Count > 3 Then
            Dim newfis As ClientList(Of cFI) = New ClientList(Of cFI)

            For Each p As cParticipant In parts
                For Each fi As cFI In p.cFIList
                    'only process if this is a new fi
                    If fi.isNew Then
                        If fi.FirstUseDt.Value.Date = lastperiodmonth.Date Then newfis.Add(fi)
                    End If
                Next
                ' Removal waits until the scan of cFIList is finished, so the list is not changed
                ' while it is being enumerated.
                For Each fi As cFI In newfis
                    p.cFIList.Remove(fi)
                Next
                newfis.Clear()
            Next
        End If

        Dim x As Integer
        ' The per-participant trim runs twice, so each participant can lose up to two of its
        ' latest new periods. lastperiodmonth is recomputed in each pass from the FIs that remain.
        For x = 1 To 2
            For Each p As cParticipant In parts
                Dim newfis As ClientList(Of cFI) = New ClientList(Of cFI)
                lastperiodmonth = DateTime.MinValue
                'First, remember the last period month and count the number of months
                Dim limityes As Boolean = False
                Dim limitints As Integer
                Dim issuancecd As String = String.Empty
                If p.FIIssuanceCd IsNot Nothing Then
                    issuancecd = p.FIIssuanceCd.ToString().Trim()
                End If

                limitints = DetermineNoOfBenefitPeriods(issuancecd.Trim(), limityes)
                If limityes Then
                    'Then, see if there are more than 3 new months
                    Dim partfimonths As Hashtable = New Hashtable()
                    For Each fi As cFI In p.cFIList
                        'only process if this is a new fi
                        If fi.isNew Then
                            If Not partfimonths.Contains(fi.FirstUseDt.Value.Month) Then
                                partfimonths.Add(fi.FirstUseDt.Value.Month, fi.FirstUseDt.Value.Month)
                            End If
                            If fi.FirstUseDt.Value > lastperiodmonth Then lastperiodmonth = fi.FirstUseDt.Value.DateTime
                        End If
                    Next
                    ' The limit here is limitints from DetermineNoOfBenefitPeriods, and it applies
                    ' only when limityes comes back True.
                    If partfimonths.Count > limitints Then
                        'Then, see if there was a period added, if it was already incremented by date
                        Dim existingfimonths As Boolean = False
                        For Each fi As cFI In p.cFIList
                            'only process if this is not a new fi
                            If Not fi.isNew Then
                                If fi.FirstUseDt.Value.Date = lastperiodmonth.Date Then
                                    existingfimonths = True
                                    Exit For
                                End If
                            End If
                        Next
                        ' If an existing FI already starts on that latest date, the participant
                        ' keeps all its new FIs. The second pass then finds the same date and
                        ' keeps them too.
                        If Not existingfimonths Then
                            For Each fi As cFI In p.cFIList
                                'only process if this is a new fi
                                If fi.isNew Then
                                    If fi.FirstUseDt.Value.Date = lastperiodmonth.Date Then newfis.Add(fi)
                                End If
                            Next
                            For Each fi As cFI In newfis
                                p.cFIList.Remove(fi)
                            Next
                            newfis.Clear()
                        End If
                    End If
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' AddNewFIs
    ''' </summary>
    Friend Function AddNewFIs(ByRef part As cParticipant, ByVal selectedOverride As Boolean, ByVal selectedOriginal As Boolean) As ClientList(Of cFI)
        Dim newfis As ClientList(Of cFI) = New ClientList(Of cFI)
        Dim monthsConsidered As List(Of Date) = New List(Of Date)
        Dim fapplied As Integer
        Dim nfirstused As Date
        'If FamilyDayToUse has not been Set, set it from Today's date
        If _derivedFamilyDayToUse <= 0 Then
            fapplied = Today.Day
            _derivedFamilyDayToUse = CShort(Today.Day)
        Else
            fapplied = _derivedFamilyDayToUse
        End If
        'Last Family New FI - if the issuance period is calendar month, use this month / year.
        'If fifamilydaytouse is not in this month, use the previous month year.
        If FoodIssuanceCycle.Trim.ToLower = "calendar" Then
            ' fapplied must be a valid day in the target month. A stored day of 31 in a 30-day
            ' month makes the Date constructor throw.
            nfirstused = New Date(Today.Year, Today.Month, fapplied)
        Else
            'otherwise, use the last period month / year
            If fapplied > Today.Day Then
                If Today.Month > 1 Then
                    nfirstused = New Date(Today.Year, Today.Month - 1, Math.Min(fapplied, Date.DaysInMonth(Today.Year, Today.Month - 1)))
                Else
                    nfirstused = New Date(Today.Year - 1, Today.Month + 11, fapplied)
                End If
            Else
                nfirstused = New Date(Today.Year, Today.Month, fapplied)
            End If
        End If
        newfis = AddNewFIsForParticipant(part, nfirstused, monthsConsidered, _alerts, selectedOverride, selectedOriginal)

        Return newfis
    End Function


    ''' <summary>
    ''' Configures and calls the FI Monthly Void popup to show the FIs available for void
    ''' </summary>
    Friend Sub CallVoidFIPopup()
        Dim ea As New TALMEBEX.Infrastructure.Interface.EventArgs(Of ClientList(Of cFI))()
        ea.Data = _voidableFIs
        RaiseEvent LoadVoidFIPopup(Me, ea)
    End Sub

    ''' <summary>
    ''' Configures and calls the Mailed Monthly FI popup to show the FIs available for mailing
    ''' </summary>
    Friend Sub CallMailedPopup()
        Dim ea As New TALMEBEX.Infrastructure.Interface.EventArgs(Of ClientList(Of cFI))()
        ea.Data = _mailableFIs
        RaiseEvent LoadMailedPopup(Me, ea)
    End Sub

    ''' <summary>
    ''' Configures and calls the Reprint FI popup to show the FIs available for reprinting
    ''' </summary>
    Friend Sub CallReprintFIPopup()
        Dim ea As New TALMEBEX.Infrastructure.Interface.EventArgs(Of ClientList(Of cFI))()
        ea.Data = _reprintableFIs
        RaiseEvent LoadReprintFIPopup(Me, ea)
    End Sub

    Friend Sub CallParticipantPopup()
        Dim pea As New TALMEBEX.Infrastructure.Interface.EventArgs(Of cParticipant)()
        pea.Data = _currentParticipant
        RaiseEvent LoadParticipantDetailPopup(Me, pea)
    End Sub

    Friend Sub CallFIPopup()
        Dim fea As New TALMEBEX.Infrastructure.Interface.EventArgs(Of cFI)()
        fea.Data = _currentFI
        RaiseEvent LoadFIDetailPopup(Me, fea)
    End Sub

    Protected Shadows Function SaveBenefitFamilyForIssuance() As Boolean
        If Not CurrentBenefitFamily Is Nothing Then
            ' Unused added FIs are removed before saving, and only when a family is loaded.
            RemoveUnusedAddedFIs()
        End If
        _saveFamilyError = False
        Return MyBase.SaveBenefitFamily()

    End Function

    Friend Sub ShowErrorMessagebox(ByVal err As Integer, ByVal parms As List(Of String))
        ' The entries of parms fill the {0}, {1} and following placeholders of the message text.
        ' Fewer entries than placeholders makes String.Format throw.
        MessageBox.Show(String.Format(_errorService.GetErrorMessage(err).PublicErrorDc, parms.ToArray), "Food Benefits Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Changes FIs for Family from CurrenBenFam to format for FIIssuance datamodule custom class.
    ''' Only get the FIs for the current participants
    ''' </summary>
    ''' <remarks>Does not specifiy it will not reprint active / non active pkgs.</remarks>
    Friend Function GetFisFormattedForIssuance() As ClientList(Of FIIssuance)
        Dim returnform As ClientList(Of FIIssuance) = New ClientList(Of FIIssuance)
        Dim parts As ClientList(Of cParticipant)
        ' Over-age and deceased participants are grouped only while the service is showing them.
        If _service.ShowingOverAgeAndDeceased Then
            parts = CurrentBenefitFamily.CurrentParticipantsIncludingDeceasedAndOveraged
        Else
            parts = CurrentBenefitFamily.CurrentParticipants
        End If
        For Each p As cParticipant In parts
            For Each fi As cFI In p.cFIList
                Dim firstuse As Date = Nothing
                Dim lastuse As Date = Nothing
                ' A date with no value leaves the local at Date.MinValue. An FI is archived only
                ' when NumberofDaysBeforeArchivingFI is above zero and more days than that have
                ' passed since first use. For example, with 90, an FI first used 91 days ago is
                ' skipped.
                If fi.FirstUseDtDate.HasValue Then firstuse = fi.FirstUseDtDate.Value.Date
                If fi.LastUseDtDate.HasValue Then lastuse = fi.LastUseDtDate.Value.Date
                'Archive FIs that have Archiving Period set
                If Not fi.FirstUseDt Is Nothing AndAlso CInt(DateDiff(DateInterval.Day, firstuse, System.DateTime.Today)) > NumberofDaysBeforeArchivingFI AndAlso NumberofDaysBeforeArchivingFI > 0 Then
                    'Archive fis matching this datetime to keep it from showing on screen.  This is done virtually.
                Else
                    'need to replace void fis with ones that have been replaced.
                    Dim fifilter As Hashtable = New Hashtable()
                    ' Looks in the same participant's list for an FI whose ReplacedFINumber is
                    ' this FI's number. If one exists, this FI is left out so that only its
                    ' replacement is grouped.
                    fifilter.Add("ReplacedFINumber", fi.FI_Nr)
                    Dim replacedfiout As ClientList(Of cFI) = New ClientList(Of cFI)
                    p.cFIList.FindIntheList(fifilter, replacedfiout)

                    ' FIs without a FirstUseDt are never grouped, and neither are FIs that have a
                    ' replacement.
                    Dim hasrepfi As Boolean = (replacedfiout IsNot Nothing AndAlso replacedfiout.Count > 0)
                    'Get arrayform for month period.
                    If Not fi.FirstUseDt Is Nothing AndAlso Not hasrepfi Then
                        ' The key is the first-use yyyyMMdd number times 10^8 plus the last-use
                        ' yyyyMMdd number, so FIs share a key, and fall into one issuance group,
                        ' only when their first and last use dates are the same.
                        Dim periodmonth As Long = Convert.ToInt64(firstuse.ToString("yyyyMMdd")) * 100000000 + Convert.ToInt64(lastuse.ToString("yyyyMMdd"))
                        Dim periodstring As String = firstuse.ToShortDateString & " - " & lastuse.ToShortDateString
                        'Loop through the issuance first to find out if there is a matching timeperiod, if yes, add the participant to the existing issuance timeperiod
                        Dim issuanceadded As Boolean = False
                        ' Groups nest as issuance period, then participant by ID, then food
                        ' package by PRX_ID. Each Exit For stops at the first match, so each FI
                        ' goes into exactly one package.
                        For Each i As FIIssuance In returnform
                            If i.IssuanceMonth = periodmonth Then
                                issuanceadded = True
                                'Then, find if there is an existing participant associated with the existing issuance timeperiod
                                Dim fipartadded As Boolean = False
                                For Each fp As FIParticipant In i.Participants
                                    If p.ID = fp.ID Then
                                        fipartadded = True
                                        'If yes, update existing participant data, and add the new fi to the existing fipackage.  If package doesn't exist for that participant, add it to the participant list

                                        'First, find if the pkg already exists in the package list for this participant object
                                        Dim pkgadded As Boolean = False
                                        For Each pkg As FIFoodPkg In fp.Packages
                                            ' Assumes PRX_ID converts to a Guid for every FI that
                                            ' reaches grouping.
                                            If pkg.PackageID = CType(fi.PRX_ID, Guid) Then
                                                'Add the new fi to it, and return
                                                pkgadded = True
                                                AddFIPkg(pkg.PackageFIs, fi)
                                                Exit For
                                            End If
                                        Next
                                        'Nothing else to do so exit
                                        If pkgadded Then Exit For
                                        'This pkgid is not in packagelist, add it directly to the list
                                        Dim newpkg As FIFoodPkg = New FIFoodPkg(CType(fi.PRX_ID, Guid), fi.PackageName)
                                        AddFIPkg(newpkg.PackageFIs, fi)
                                        fp.Packages.Add(newpkg)
                                        'Exit this as everything else has been worked through
                                        Exit For
                                    End If
                                Next
                                'If the participant matches, the existing participant / pkg / fi was updated, else create a new participant and fipkg and add to the geted issuance
                                If fipartadded Then Exit For
                                'This participant is not in the existing time period, so add it directly to the list
                                Dim newp As FIParticipant = New FIParticipant(p)
                                Dim newfipkg As FIFoodPkg = New FIFoodPkg(CType(fi.PRX_ID, Guid), fi.PackageName)
                                AddFIPkg(newfipkg.PackageFIs, fi)
                                newp.Packages.Add(newfipkg)
                                AddParticipant(i.Participants, newp)
                                Exit For
                            End If
                        Next
                        'if timeperiod has not been added, create new issuance and add it to returnform
                        If Not issuanceadded Then
                            Dim newissuance As FIIssuance = New FIIssuance(periodstring, periodmonth)
                            Dim newparticipant As FIParticipant = New FIParticipant(p)
                            Dim newpackage As FIFoodPkg = New FIFoodPkg(CType(fi.PRX_ID, Guid), fi.PackageName)
                            AddFIPkg(newpackage.PackageFIs, fi)
                            newparticipant.Packages.Add(newpackage)
                            AddParticipant(newissuance.Participants, newparticipant)
                            AddIssuance(returnform, newissuance)
                        End If
                    End If
                End If
            Next
        Next
        Return returnform
    End Function

#End Region

End Class
