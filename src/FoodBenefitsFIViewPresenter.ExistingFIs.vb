' Loads a benefit family's existing food instruments for display, reports screen validation
' errors, and removes newly added instruments. LoadExistingFIs walks the family's participants and
' skips instruments with no first-use date or older than the archive limit. It resolves each
' remaining instrument to a package and rebuilds its food items from AllFoodItems. Along the way
' it updates shared presenter state: the distribution tracker, the latest-issuance dates and the
' earliest certification start. Instruments without a package instead produce blocked issuance
' periods in _preventIssuanceTracker. GetRecentFIs applies the same age filter without changing
' anything, and the three Remove methods drop new instruments from participants' lists.
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.FoodRuleController.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports TALMEBEX.FoodRuleController.Interface.Services
Imports TALMEBEX.ClinicServicesDataModule
Imports TALMEBEX.CSViewModule

Partial Public Class FoodBenefitsFIViewPresenter
    Inherits ClinicServicePresenter(Of IFoodBenefitsFIView)

#Region "Properties"

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Each false flag adds one message. The three reason flags use error 9001 with the field label
    ''' put into its placeholder, and the family flag uses 10223 with "family".
    ''' </summary>
    Friend Sub ShowScreenErrors(ByVal validOverride As Boolean, ByVal validOriginal As Boolean, ByVal validMail As Boolean, ByVal validSelect As Boolean)
        Dim returnErrors As New ClientList(Of ErrorMessageController.Interface.BusinessEntities.cErrorMessage)
        If Not validOverride Then
            Dim myError As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = _errorService.GetErrorMessage(9001)
            myError.PublicErrorDc = String.Format(myError.PublicErrorDc, "Override Reason")
            returnErrors.Add(myError)
        End If
        If Not validOriginal Then
            Dim myError As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = _errorService.GetErrorMessage(9001)
            myError.PublicErrorDc = String.Format(myError.PublicErrorDc, "Original Reason")
            returnErrors.Add(myError)
        End If
        If Not validMail Then
            Dim myError As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = _errorService.GetErrorMessage(9001)
            myError.PublicErrorDc = String.Format(myError.PublicErrorDc, "Mailed Reason")
            returnErrors.Add(myError)
        End If

        If Not validSelect Then
            Dim myError As ErrorMessageController.Interface.BusinessEntities.cErrorMessage = _errorService.GetErrorMessage(10223)
            myError.PublicErrorDc = String.Format(myError.PublicErrorDc, "family")
            returnErrors.Add(myError)
        End If
        ' The list is passed to the base even when it is empty.
        MyBase.SendSystemMessages(returnErrors)
        ' The list was created above, so only its count matters here: alerts are brought to the
        ' front only when every check passed and at least one alert exists.
        If returnErrors Is Nothing OrElse returnErrors.Count = 0 Then
            'give them the alerts
            If Not _alerts Is Nothing AndAlso _alerts.Count > 0 Then
                RaiseEvent BringFoodBenefitsAlertsToFront(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean)(True))
            End If

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds each eligible instrument's display data and refreshes the trackers. Only
    ''' _preventIssuanceTracker is cleared here; _distributionTracker, _earlistCertStartDt and the
    ''' latest-issuance fields keep whatever values they already hold.
    ''' </summary>
    Friend Sub LoadExistingFIs()

        Dim benFamily As cBenefitFamily = Me.CurrentBenefitFamily
        Dim benParts As ClientList(Of cParticipant)

        ' Deceased and over-age participants are included only when the service is showing them.
        If _service.ShowingOverAgeAndDeceased Then
            benParts = benFamily.CurrentParticipantsIncludingDeceasedAndOveraged
        Else
            benParts = benFamily.CurrentParticipants
        End If

        Me._preventIssuanceTracker.Clear()

        Dim loadFFID As Guid = Guid.Empty
        Dim myfi As cFI
        Dim prx As cParticipantRX
        Dim foundOut As ClientList(Of cFIFoodItem)

        ' The cycle name is compared trimmed and case-insensitively. A calendar cycle always uses
        ' day 1 of the month; any other cycle uses the family's floating day.
        If Me.FoodIssuanceCycle.Trim.ToLower = "calendar" Then
            _derivedFamilyDayToUse = 1
        Else
            _derivedFamilyDayToUse = _service.BenefitFamily.FamilyFloatingDayToUse
        End If

        ' The containers are read once here and then searched linearly for each food item below.
        Dim allContainers As IEnumerable(Of cProdContainerReadOnly) = ProductContainers

        For Each member As cParticipant In benParts
            ' Keeps the minimum certification start date seen, so this value only ever moves
            ' earlier.
            If member.CurrentCertificationStartDate.HasValue AndAlso member.CurrentCertificationStartDate.Value < _earlistCertStartDt Then _earlistCertStartDt = member.CurrentCertificationStartDate.Value

            For Each myfi In member.cFIList
                Dim valueToAdd As Boolean = True
                ' Age filter, for example with NumberofDaysBeforeArchivingFI = 60: first use 61
                ' days ago is excluded, 60 days ago is kept. A limit of zero or less disables the
                ' filter. An instrument with no first-use date is never loaded.
                If myfi.FirstUseDt.HasValue Then
                    If CInt(DateDiff(DateInterval.Day, myfi.FirstUseDt.Value.Date, Date.Today)) > NumberofDaysBeforeArchivingFI AndAlso NumberofDaysBeforeArchivingFI > 0 Then
                        valueToAdd = False
                    End If
                Else
                    valueToAdd = False
                End If
                If valueToAdd Then
                    ' Stamps the owning participant onto the instrument so the view can show it
                    ' without looking it up again.
                    myfi.ParticipantReference = member
                    myfi.ParticipantPersonID = member.FamilyMember.FFMemberID.ToString
                    myfi.ParticipantName = member.FullNameFirstNameFirst

                    ' A package that is not found sends the instrument to the blocking branch
                    ' further down.
                    prx = GetFIPackage(member, myfi.PRX_ID)
                    If Not prx Is Nothing Then
                        ' The food-item lookup key combines the instrument's SFI_ID and FISeqNr
                        ' with a prescription ID chosen by proration code.
                        Dim findqueryItems As New Hashtable
                        findqueryItems.Add("SFI_ID", myfi.SFI_ID)
                        findqueryItems.Add("FISeqNr", myfi.FISeqNr)
                        Dim prorationCd As Byte = 0
                        ' Only a trimmed "1" or "2" counts. For example, " 2 " selects SRX2_ID,
                        ' while "", "0" or "3" falls through to the standard SRx_ID.
                        If myfi.ProrationCd.Trim = "1" Or myfi.ProrationCd.Trim = "2" Then prorationCd = Convert.ToByte(myfi.ProrationCd.Trim)
                        Dim aSRx As Guid?
                        Select Case True
                            Case prorationCd = 1
                                findqueryItems.Add("SRx_ID", prx.SRx1_ID)
                                aSRx = prx.SRx1_ID
                                loadFFID = aSRx.GetValueOrDefault
                            Case prorationCd = 2
                                findqueryItems.Add("SRx_ID", prx.SRX2_ID)
                                aSRx = prx.SRX2_ID
                                loadFFID = aSRx.GetValueOrDefault
                            Case Else
                                findqueryItems.Add("SRx_ID", prx.SRx_ID)
                                aSRx = prx.SRx_ID
                                loadFFID = prx.SRx_ID
                        End Select

                        foundOut = New ClientList(Of cFIFoodItem)
                        Me.AllFoodItems.FindIntheList(findqueryItems, foundOut)
                        loadFFID = Guid.Empty
                        myfi.PackageName = prx.Name
                        loadFFID = prx.PPro_ID.GetValueOrDefault

                        If foundOut.Count > 0 Then

                            ' Tracks the most recent first-use date across loaded instruments.
                            ' When two share the same day, the later CreateDt wins. For example,
                            ' two instruments first used on day 5, created at 09:00 and 14:00,
                            ' leave the 14:00 value.
                            If myfi.FirstUseDt.Value.Date > _latestPrevIssuanceFDTU.Date Then
                                _latestPrevIssuanceFDTU = myfi.FirstUseDt.Value.DateTime
                                _latestPrevIssuanceCreateDt = myfi.CreateDt.Value.DateTime
                            ElseIf myfi.FirstUseDt.Value.Date = _latestPrevIssuanceFDTU.Date Then
                                'compare create dt
                                If myfi.CreateDt.Value > _latestPrevIssuanceCreateDt Then
                                    _latestPrevIssuanceCreateDt = myfi.CreateDt.Value.DateTime
                                End If
                            End If


                            ' Orders the items with the package's comparison method before they
                            ' are copied, so the display follows that order.
                            foundOut.Sort(AddressOf prx.CompareCategoryNrandProductDesc)

                            myfi.SelectedToVoid = False

                            ' FoodItems is cleared first, so reloading the same instrument
                            ' replaces its items instead of appending duplicates.
                            myfi.FoodItems.Clear()
                            For Each foodItem As cFIFoodItem In foundOut
                                Dim FIFood As New Custom.FIFoodQty
                                With FIFood
                                    .CategoryNr = foodItem.CategoryNr
                                    .FoodCategoryID = foodItem.FoodCategoryID
                                    .ContainerID = foodItem.ContainerID
                                    .FIDescription = foodItem.FIDc
                                    .FoodInstrumentsID = myfi.ID
                                    .SubCategoryNr = foodItem.SubcategoryNr
                                    .OddEvenCode = foodItem.OddEvenCd

                                    Dim skipItem As Boolean = False
                                    ' An item coded odd is kept only in odd first-use months and
                                    ' an item coded even only in even ones. For example, first use
                                    ' in month 4 skips "odd" items. A missing code or any other
                                    ' value keeps the item.
                                    If Not .OddEvenCode Is Nothing Then
                                        If .OddEvenCode.Trim.ToLower = "odd" Then
                                            If myfi.FirstUseDt.Value.Month Mod 2 = 0 Then
                                                skipItem = True
                                            End If
                                        End If
                                        If .OddEvenCode.Trim.ToLower = "even" Then
                                            If myfi.FirstUseDt.Value.Month Mod 2 = 1 Then
                                                skipItem = True
                                            End If
                                        End If
                                    End If

                                    If Not skipItem Then
                                        .ItemQuantity = Convert.ToInt16(foodItem.ItemQt)

                                        'add quantities to the distribution tracker
                                        If Not myfi.FirstUseDtDate Is Nothing Then
                                            If myfi.VoidReasonCd Is Nothing OrElse String.IsNullOrEmpty(myfi.VoidReasonCd.Trim) Then

                                                _distributionTracker.AddDistributedQty(member.ID, myfi.FirstUseDtDate.Value.Year, myfi.FirstUseDtDate.Value.Month, .ContainerID, .ItemQuantity)
                                            End If

                                        ElseIf myfi.FirstUseDt.HasValue Then
                                            If myfi.VoidReasonCd Is Nothing OrElse String.IsNullOrEmpty(myfi.VoidReasonCd.Trim) Then

                                                _distributionTracker.AddDistributedQty(member.ID, myfi.FirstUseDt.Value.Year, myfi.FirstUseDt.Value.Month, .ContainerID, .ItemQuantity)
                                            End If
                                        End If


                                        ' Items with zero quantity are tracked above but are not
                                        ' added to the instrument's displayed food items.
                                        If FIFood.ItemQuantity > 0 Then
                                            'check to see if this food category has an optional choice
                                            Dim conts As cProdContainerReadOnly = Nothing
                                            ' Finds the item's container. If that container names
                                            ' an optional container, the optional one is looked up
                                            ' in the same list.
                                            For Each cont As cProdContainerReadOnly In allContainers
                                                If cont.ID = FIFood.ContainerID Then
                                                    conts = cont
                                                    Exit For
                                                End If
                                            Next
                                            If Not conts Is Nothing AndAlso conts.OPCon_ID.HasValue AndAlso conts.OPCon_ID.Value <> Guid.Empty Then
                                                Dim optCont As cProdContainerReadOnly = Nothing
                                                For Each aC As cProdContainerReadOnly In allContainers
                                                    If aC.ID = conts.OPCon_ID Then
                                                        optCont = aC
                                                        Exit For
                                                    End If
                                                Next

                                                ' The optional food copies the main item's quantity,
                                                ' and the equivalency rate is set on the main item.
                                                ' If either container lookup fails, the item is
                                                ' added without an optional food.
                                                If Not optCont Is Nothing Then
                                                    FIFood.OptFoodEquivalency = conts.OPCon_OptEquivalentRt
                                                    Dim optFood As New Custom.FIFoodQty
                                                    optFood.ItemQuantity = FIFood.ItemQuantity
                                                    optFood.FIDescription = optCont.FIDc
                                                    optFood.FoodInstrumentsID = myfi.ID
                                                    optFood.ContainerID = optCont.ID

                                                    FIFood.OptionalFood = optFood
                                                End If
                                            End If

                                            myfi.FoodItems.Add(FIFood)
                                        End If
                                    End If
                                End With
                            Next
                        End If
                    Else
                        ' Without a package, no food items are built. A non-voided instrument
                        ' instead blocks issuance for its participant in that period.
                        myfi.PackageName = "No Converted Package"

                        ' The period date is the family day in the instrument's first-use
                        ' month. For example, first use in month 3 with floating day 15 gives
                        ' day 15 of month 3. A day past the month's end gives its last day.
                        Dim periodFirstUseDate As New DateTime(myfi.FirstUseDt.Value.Year, myfi.FirstUseDt.Value.Month, Math.Min(_derivedFamilyDayToUse, Date.DaysInMonth(myfi.FirstUseDt.Value.Year, myfi.FirstUseDt.Value.Month)))
                        'check to see if these are already participants in the block list, if not put them there
                        If (myfi.VoidReasonCd Is Nothing OrElse String.IsNullOrEmpty(myfi.VoidReasonCd.Trim)) AndAlso Not IsBlockedParticipantIssuancePeriod(member.ID, periodFirstUseDate) Then
                            _preventIssuanceTracker.Add(New BlockedParticipantIssuancePeriod(member.ID, periodFirstUseDate))
                        End If
                    End If
                End If
            Next
        Next

    End Sub


    ''' <summary>
    ''' Returns the instruments that pass the same first-use and archive-age filter as
    ''' LoadExistingFIs. It uses only CurrentParticipants, never the deceased or over-age list, and
    ''' changes none of the instruments.
    ''' </summary>
    Friend Function GetRecentFIs() As ClientList(Of cFI)
        Dim returnList As New ClientList(Of cFI)
        Dim benFamily As cBenefitFamily = Me.CurrentBenefitFamily
        Dim benParts As ClientList(Of cParticipant) = benFamily.CurrentParticipants
        For Each member As cParticipant In benParts
            For Each myfi As cFI In member.cFIList
                Dim valueToAdd As Boolean = True
                If myfi.FirstUseDt.HasValue Then
                    If CInt(DateDiff(DateInterval.Day, myfi.FirstUseDt.Value.Date, Date.Today)) > NumberofDaysBeforeArchivingFI AndAlso NumberofDaysBeforeArchivingFI > 0 Then
                        valueToAdd = False
                    End If
                Else
                    valueToAdd = False
                End If
                If valueToAdd Then returnList.Add(myfi)
            Next
        Next
        Return returnList
    End Function

    ''' <summary>
    ''' Removes this participant's new instruments that have not been printed. They are gathered
    ''' first and removed afterwards because removing items while a For Each runs over the same list
    ''' would break the enumeration.
    ''' </summary>
    Friend Sub RemovePreviouslyAddedFIs(ByRef part As cParticipant)
        Dim fisIWantToRemove As New ClientList(Of cFI)
        For Each fi As cFI In part.cFIList
            If fi.isNew AndAlso Not fi.Printed Then
                fisIWantToRemove.Add(fi)
            End If
        Next
        For Each fi As cFI In fisIWantToRemove
            part.cFIList.Remove(fi)
        Next
    End Sub

    ''' <summary>
    ''' Applies the new-and-unprinted removal to every current participant. The gathered list is
    ''' cleared after each participant so the next participant's pass starts from an empty list.
    ''' </summary>
    Friend Sub RemoveUnusedAddedFIs()
        Dim allParts As ClientList(Of cParticipant) = CurrentBenefitFamily.CurrentParticipants
        Dim fisIWantToRemove As New ClientList(Of cFI)
        For Each part As cParticipant In allParts
            For Each fi As cFI In part.cFIList
                If fi.isNew AndAlso Not fi.Printed Then
                    fisIWantToRemove.Add(fi)
                End If
            Next
            For Each fi As cFI In fisIWantToRemove
                part.cFIList.Remove(fi)
            Next
            fisIWantToRemove.Clear()
        Next
    End Sub

    ''' <summary>
    ''' Removes every new instrument from each current participant, printed ones included, using the
    ''' same gather-then-remove pattern.
    ''' </summary>
    Friend Sub RemoveAllAddedFIs()
        Dim allParts As ClientList(Of cParticipant) = CurrentBenefitFamily.CurrentParticipants
        Dim fisIWantToRemove As New ClientList(Of cFI)
        For Each part As cParticipant In allParts
            For Each fi As cFI In part.cFIList
                If fi.isNew Then
                    fisIWantToRemove.Add(fi)
                End If
            Next
            For Each fi As cFI In fisIWantToRemove
                part.cFIList.Remove(fi)
            Next
            fisIWantToRemove.Clear()
        Next
    End Sub

#End Region

End Class
