' Turns a family's FIs into compact FI-number range text, captures lost/stolen and FI
' acknowledgement signatures on a signature pad, and keeps several lists in order by inserting
' each item at its position. GetLostStolenFIs and GetPrintableFIs sort their FIs and rebuild the
' shared _fiListString. GetSignatureRequest then puts that text in the pad request, so one of the
' builders must run before a capture for the pad to show the intended numbers. Each accepted pad
' response goes through SaveSignature, which adds a signature image to the benefit family, calls
' RemoveAllAddedFIs and saves the family. The remaining helpers look up participant packages by ID
' and insert issuances, participants and FIs into ordered lists.
Imports TALMEBEX.ApplicationBlocks
Imports TALMEBEX.CSViewModule
Imports TALMEBEX.ClinicServicesDataModule
Imports TALMEBEX.ClinicServicesDataModule.Interface
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.SystemAdminCSProxyService
Imports TALMEBEX.CodeController.Interface
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.SignatureCaptureController.Interface
Imports TALMEBEX.SignatureCaptureController.Interface.BusinessEntities
Imports System.Text


Partial Public Class FoodBenefitsFIViewPresenter
    Inherits ClinicServicePresenter(Of IFoodBenefitsFIView)

#Region "Properities"

#End Region

#Region "Private Functions"

#Region "Voiding FIs"

    ''' <summary>
    ''' Counts the FIs selected for voiding as lost or stolen and rebuilds _fiListString as ranges
    ''' of their numbers. Reason codes are trimmed and lowered first, so " L" and "s" both qualify.
    ''' Trace for 5, 6, 7, 9: 5 is held; 6 writes "5-" and starts a run; 7 extends the run; 9 closes
    ''' it with "7, "; the final append adds "9". The result is "5-7, 9", and the count is returned
    ''' as a Byte.
    ''' </summary>
    Private Function GetLostStolenFIs() As Byte

        Dim voidCount As Byte = 0
        ' Zero means no number is held yet, so the first qualifying FI is only stored. If no FI
        ' qualifies, the closing append leaves just "0".
        Dim tempFISNr As Integer = 0
        ' True while the held number is part of a run that has already been written as "low-".
        Dim checkSeq As Boolean = False
        Dim currFISNr As Integer = 0

        'Sort FI List so Ranges can be printed correctly
        _fiListString.Length = 0
        ' Sorts _voidableFIs itself in place. The range logic joins only numbers that arrive
        ' adjacent and ascending, so this sort must come first.
        _voidableFIs.Sort(AddressOf Me.CompareFINumbers)
        For Each fi As cFI In _voidableFIs
            'add id fi has been selected to void
            If fi.SelectedToVoid AndAlso
                (fi.VoidReasonCd.Trim().ToLower() = "l" _
                 Or fi.VoidReasonCd.Trim().ToLower() = "s") Then 'capture lost/stolen signature 

                ' Convert.ToInt32 throws a FormatException if the trimmed FI number is not
                ' numeric.
                currFISNr = Convert.ToInt32(fi.FI_Nr.Trim())
                'create fi number list for export and printing
                voidCount += 1
                ' Select Case True runs only the first branch whose condition is true, so the
                ' order matters. The run-extension test must come before the run-start test, or
                ' every step of a run would write another "n-".
                Select Case True
                    Case tempFISNr = 0
                        tempFISNr = currFISNr
                    Case currFISNr - tempFISNr = 1 And checkSeq
                        tempFISNr = currFISNr
                    Case currFISNr - tempFISNr = 1
                        'start of range; low-high
                        _fiListString.Append(tempFISNr.ToString & "-")
                        tempFISNr = currFISNr
                        checkSeq = True
                    Case checkSeq = True
                        'end of range; or a range of 2 is not a range e.g. high,low
                        _fiListString.Append(tempFISNr.ToString & ", ")
                        tempFISNr = currFISNr
                        checkSeq = False
                    Case Else
                        'no range
                        _fiListString.Append(tempFISNr.ToString & ", ")
                        tempFISNr = currFISNr
                End Select

            End If
        Next
        ' Writes the last held number. Each branch holds a number back until the next one decides
        ' whether it closes a run or stands alone.
        _fiListString.Append(tempFISNr.ToString())
        Return voidCount
    End Function


    ''' <summary>
    ''' Filter out the FIs that are printable
    ''' </summary>
    Private Function GetPrintableFIs(ByRef fisToPrint As ClientList(Of cFI)) As ClientList(Of cFI)

        Dim printableFIs As New ClientList(Of cFI)
        Dim tempFISNr As Integer = 0
        Dim checkSeq As Boolean = False
        Dim currFISNr As Integer = 0
        ' Builds ranges the same way as GetLostStolenFIs, but over printed FIs that are not
        ' direct-ship. Because fisToPrint is passed ByRef and sorted in place, the caller's list
        ' is left in FI-number order.
        _fiListString.Length = 0
        'Sort FI List so Ranges can be printed correctly
        fisToPrint.Sort(AddressOf Me.CompareFINumbers)
        For Each fi As cFI In fisToPrint
            If fi.Printed AndAlso Not fi.DirectShipIn Then
                printableFIs.Add(fi)
                currFISNr = Convert.ToInt32(fi.FI_Nr.Trim())
                'create fi number list for export and printing
                Select Case True
                    Case tempFISNr = 0
                        tempFISNr = currFISNr
                    Case currFISNr - tempFISNr = 1 And checkSeq
                        tempFISNr = currFISNr
                    Case currFISNr - tempFISNr = 1
                        'start of range; low-high
                        _fiListString.Append(tempFISNr.ToString & "-")
                        tempFISNr = currFISNr
                        checkSeq = True
                    Case checkSeq = True
                        'end of range; or a range of 2 is not a range e.g. high,low
                        _fiListString.Append(tempFISNr.ToString & ", ")
                        tempFISNr = currFISNr
                        checkSeq = False
                    Case Else
                        'no range
                        _fiListString.Append(tempFISNr.ToString & ", ")
                        tempFISNr = currFISNr
                End Select

            End If
        Next
        _fiListString.Append(tempFISNr.ToString())
        ' Five spaces follow the range text here; GetLostStolenFIs adds none, so _fiListString
        ' ends differently depending on which builder ran last.
        _fiListString.Append("     ")
        ' Holds only the filtered FIs, in the sorted order.
        Return printableFIs
    End Function

    ''' <summary>
    ''' Sort FIs from min to Max
    ''' </summary>
    Private Function CompareFINumbers(x As cFI, y As cFI) As Integer
        ' Nothing sorts before any FI, and two Nothing entries tie. Non-null FIs are ordered by
        ' comparing FI_Nr with > as stored, not by its Int32 conversion. When FI_Nr is text, this
        ' is a string comparison, so numbers of equal width sort numerically.
        If x Is Nothing Then

            If y Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If y Is Nothing Then
                Return 1
            End If
            ' Both directions are tested so that equal numbers fall through to 0.
            Dim result1 As Boolean = x.FI_Nr > y.FI_Nr
            Dim result2 As Boolean = y.FI_Nr > x.FI_Nr


            If result1 Then
                Return 1
            ElseIf result2 Then
                Return -1
            Else
                Return 0
            End If
        End If
    End Function
#End Region

    ''' <summary>
    ''' Sort FIs from min to Max for issuedate, part and seq. numbers
    ''' </summary>
    Private Function CompareFIIssueDateandPartandSeqNumber(x As cFI, y As cFI) As Integer
        ' Entries that are Nothing or have no FirstUseDt sort first and tie with each other. Other
        ' FIs sort by earlier FirstUseDt first, with later keys breaking ties.
        If x Is Nothing OrElse x.FirstUseDt Is Nothing Then
            If y Is Nothing OrElse y.FirstUseDt Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If y Is Nothing OrElse y.FirstUseDt Is Nothing Then
                Return 1
            End If
            Dim resultDt1 As Boolean = x.FirstUseDt.Value > y.FirstUseDt.Value
            Dim resultDt2 As Boolean = y.FirstUseDt.Value > x.FirstUseDt.Value

            If resultDt1 Then
                Return 1
            ElseIf resultDt2 Then
                Return -1
            Else

                ' This key is reversed, because the < tests return 1 for the smaller sequence.
                ' With equal dates and sequences 1 and 2, the FI with sequence 2 sorts ahead.
                ' Remaining ties go to ParticipantFFMemberID ascending, then FI_Nr ascending.
                Dim resultdtOrder1 As Boolean = x.ParticipantOrderSequence < y.ParticipantOrderSequence
                Dim resultOrderdt2 As Boolean = y.ParticipantOrderSequence < x.ParticipantOrderSequence


                If resultdtOrder1 Then
                    Return 1
                ElseIf resultOrderdt2 Then
                    Return -1
                Else

                    Dim resultPartdt1 As Boolean = x.ParticipantFFMemberID > y.ParticipantFFMemberID
                    Dim resultPartdt2 As Boolean = y.ParticipantFFMemberID > x.ParticipantFFMemberID


                    If resultPartdt1 Then
                        Return 1
                    ElseIf resultPartdt2 Then
                        Return -1
                    Else
                        Dim result1 As Boolean = x.FI_Nr > y.FI_Nr
                        Dim result2 As Boolean = y.FI_Nr > x.FI_Nr


                        If result1 Then
                            Return 1
                        ElseIf result2 Then
                            Return -1
                        Else
                            Return 0
                        End If

                    End If

                End If

            End If
        End If

    End Function

#Region "SignaturePad"
    ''' <summary>
    ''' Shows the lost/stolen form with whatever range text is in _fiListString, so GetLostStolenFIs
    ''' must have built it first. The language falls back to ENGL when the family has none. The
    ''' mouse is unlocked only for the pad call. A response that is Nothing, or that has non-blank
    ''' ErrorMessage text, is not saved.
    ''' </summary>
    Private Sub CaptureLostStolenFIsSignature()
        MyBase.DisplayStatus("Signature Pad is working ....")

        Dim response As New SignatureResponse

        Dim langcd As String
        If String.IsNullOrEmpty(CurrentBenefitFamily.OutputLanguageCd) Then
            langcd = "ENGL"
        Else
            langcd = CurrentBenefitFamily.OutputLanguageCd
        End If
        'capture signature
        Me.TempUnLockMouse()
        ' Passing mailed as False forces the pad call, and no signees are attached. SaveSignature
        ' with proofOfID False keeps the PersonType returned by the pad.
        response = Me.GetSignatureFromPad(Me.GetSignatureRequest("LOST", langcd, False), False) 'FI type is LOST, lost and Stolen use same sig form, only the var used is different
        Me.TempReLockMouse()

        'save signature
        If response IsNot Nothing AndAlso String.IsNullOrWhiteSpace(response.ErrorMessage) Then
            Me.SaveSignature(response, False, False)
        End If


        MyBase.DisplayStatus("Ready")

    End Sub


    ''' <summary>
    ''' When mailed is True, GetSignatureFromPad skips the pad and returns an unfilled response. If
    ''' that response has no error text, SaveSignature records it with the MAIL reason code.
    ''' </summary>
    Private Sub CaptureFIAcknowledgementSignature(ByVal mailed As Boolean)
        MyBase.DisplayStatus("Signature Pad is working ....")
        Dim response As New SignatureResponse

        Dim langcd As String

        If String.IsNullOrEmpty(CurrentBenefitFamily.OutputLanguageCd) Then
            langcd = "ENGL"
        Else
            langcd = CurrentBenefitFamily.OutputLanguageCd
        End If
        'capture signature
        Me.TempUnLockMouse()

        ' The type code is passed exactly as written, including its trailing spaces. The family's
        ' signees are attached, and the save uses the ProofOfId and FMemId fields from the
        ' response.
        response = Me.GetSignatureFromPad(Me.GetSignatureRequest("FI  ", langcd, True), mailed)
        Me.TempReLockMouse()

        'save signature
        If response IsNot Nothing AndAlso String.IsNullOrWhiteSpace(response.ErrorMessage) Then
            Me.SaveSignature(response, mailed, True)
        End If

        MyBase.DisplayStatus("Ready")

    End Sub
    ''' <summary>
    ''' The result is whatever the system-administration service returns for this type code and
    ''' language code.
    ''' </summary>
    Private Function GetSignaturePadEntity(ByVal typeCode As String, ByVal langcode As String) As SignaturePadDatasetEntity
        'string typecode is x signature for FIs (daily ack)
        '1 for registration
        Dim SigPadEntity As New SignaturePadDatasetEntity
        Return _systemAdminClinicService.GetSignaturePadTextByCode(typeCode, langcode)
    End Function

    ''' <summary>
    ''' When mailed is True, the signature service is not called and a new, unfilled
    ''' SignatureResponse is returned.
    ''' </summary>
    Private Function GetSignatureFromPad(ByVal request As SignatureRequest, ByVal mailed As Boolean) As SignatureResponse
        Dim response As New SignatureResponse

        If Not mailed Then
            response = _signatureService.GetSignature(request)
        End If

        Return response

    End Function

    ''' <summary>
    ''' Builds a non-embedded pad request with empty pad text. The family's signees are added only
    ''' when useSignees is True.
    ''' </summary>
    Private Function GetSignatureRequest(ByVal signatureType As String, ByVal langcd As String, ByVal useSignees As Boolean) As SignatureRequest
        Dim request As New SignatureRequest
        request.IsEmbeddedControl = False
        request.SignaturePadText = String.Empty
        Dim HeadofHouseHoldRoleLabel As String = Me.HeadOfHouseHoldLabel

        'build signature request
        If request.PersonType Is Nothing Then
            request.PersonType = New ClientList(Of String)
        Else
            request.PersonType.Clear()
        End If
        ' The person-type list always starts with a blank entry, then the head-of-household label,
        ' then "Proxy" only when a proxy is defined.
        request.PersonType.Add(String.Empty)
        request.PersonType.Add(HeadofHouseHoldRoleLabel)
        If Me.IsProxyDefined Then
            request.PersonType.Add("Proxy")
        End If

        ' Wraps the current _fiListString in line breaks, so the text shown depends on which list
        ' builder ran last.
        request.Variable = vbNewLine & Me._fiListString.ToString() & vbNewLine
        If useSignees Then
            request.Signees = CurrentBenefitFamily.GetSignees
        End If
        request.LanguageCd = langcd
        request.SignatureType = signatureType
        Return request
    End Function


    ''' <summary>
    ''' Builds one cSignatureImage for the current family and persists it with the family. InsertDt
    ''' is in UTC while CaptureDt is a local DateTimeOffset. Each call gets a new Guid, so repeated
    ''' calls add separate images.
    ''' </summary>
    Private Sub SaveSignature(ByVal response As SignatureResponse, ByVal mailed As Boolean, ByVal proofOfID As Boolean)

        Dim sig As New cSignatureImage

        If response.ImageCapture IsNot Nothing Then
            sig.CapturedImage = response.ImageCapture
        End If

        sig.BFam_ID = Me.CurrentBenefitFamily.ID
        sig.InsertDt = DateTime.UtcNow
        sig.CaptureDt = DateTimeOffset.Now
        sig.ID = Guid.NewGuid()
        sig.InsertStfpId = CurrentStfpID

        ' Mailed captures use the fixed MAIL code. Otherwise the reason text from the pad is
        ' mapped to its code through AssignedCode.
        If mailed Then
            sig.NoSignatureReasonCd = "MAIL"
        Else
            sig.NoSignatureReasonCd = AssignedCode(response.ReasonText)
        End If

        sig.SPP_ID = response.SPP_ID
        sig.UserText = response.SignaturePadText
        ' For proof-of-identity captures, the signer's person type comes from the family, looked
        ' up by FMemId; without a member ID it stays Nothing. Other captures keep the person type
        ' the pad returned.
        If proofOfID Then
            sig.ProofofIdentityCd = response.ProofOfId
            sig.FMem_ID = response.FMemId
            If response.FMemId <> Nothing AndAlso
               response.FMemId <> Guid.Empty Then
                sig.PersonType = CurrentBenefitFamily.GetSigneeType(response.FMemId, Me.HeadOfHouseHoldLabel)
            Else
                sig.PersonType = Nothing
            End If
        Else
            sig.PersonType = response.PersonType
        End If


        'save signee
        _service.BenefitFamily.cSignatureImageList.Add(sig)
        ' RemoveAllAddedFIs runs only when a current family exists, but SaveBenefitFamily is
        ' called either way, after the image has been added.
        If (Me.CurrentBenefitFamily IsNot Nothing) Then

            RemoveAllAddedFIs()
        End If
        MyBase.SaveBenefitFamily()


    End Sub

    ''' <summary>
    ''' Maps a reason's long description to its assigned code by searching the signature-reason code
    ''' list on LongDc. Null or empty text returns an empty string. If no code matches, the result
    ''' is the AssignedCd of the new cCode passed to the search.
    ''' </summary>
    Private Function AssignedCode(ByVal longDescription As String) As String
        Dim result As String = String.Empty
        If Not String.IsNullOrEmpty(longDescription) Then
            Dim codelist As New ClientList(Of cCode)
            Dim code As New cCode
            codelist = _codeService.GetCodeList(CodeComboRule.CodesSignatureReasons, False).cCodeList
            Dim criteria As New Hashtable
            criteria.Add("LongDc", longDescription)
            codelist.FindFirstInTheList(criteria, code)
            result = code.AssignedCd
        End If
        Return result
    End Function

#End Region

    ''' <summary>
    ''' Sets EditableIn on one package of one current participant and returns True only if that
    ''' package was found. The search stops at the first participant whose ID matches, even when
    ''' that participant has no such package.
    ''' </summary>
    Private Function SetPackageEditInd(ByVal partID As Guid, ByVal pkgID As Guid, ByVal editInd As Boolean) As Boolean
        Dim result As Boolean = False
        For Each part As cParticipant In CurrentBenefitFamily.CurrentParticipants
            If part.ID = partID Then
                For Each pkg As cParticipantRX In part.cParticipantRXList
                    If pkg.ID = pkgID Then
                        pkg.EditableIn = editInd
                        result = True
                        Exit For
                    End If
                Next
                Exit For
            End If
        Next

        Return result

    End Function

#Region "Add New FISequenceNumber usage helpers and methods"

    ''' <summary>
    ''' Inserts an FIIssuance into an existing (sorted) list of FIIssuances
    ''' </summary>
    Private Sub AddIssuance(ByRef issuances As ClientList(Of Custom.FIIssuance), ByRef issuance As Custom.FIIssuance)
        ' Keeps issuances in descending IssuanceMonth order. A new item goes before the first item
        ' with an earlier month, and after any items with the same month. Example: Mar, Jan plus
        ' Feb gives index 1, so the list becomes Mar, Feb, Jan.
        If issuances.Count = 0 Then
            issuances.Add(issuance)
            Return
        End If

        Dim i As Integer = 0

        For Each iss As Custom.FIIssuance In issuances
            If issuance.IssuanceMonth > iss.IssuanceMonth Then Exit For
            i += 1
        Next

        issuances.Insert(i, issuance)
    End Sub

    ''' <summary>
    ''' Keeps participants in ascending BirthDt order with undated participants last. A dated
    ''' participant goes before the first entry that is undated or born later; an undated one goes
    ''' to the end. Example: 1990, 2000, undated plus 1995 inserts at index 1.
    ''' </summary>
    Private Sub AddParticipant(ByRef participants As ClientList(Of Custom.FIParticipant), ByRef participant As Custom.FIParticipant)
        If participants.Count = 0 Then
            participants.Add(participant)
            Return
        End If

        Dim i As Integer = 0

        For Each p As Custom.FIParticipant In participants
            If participant.BirthDt IsNot Nothing Then
                If p.BirthDt Is Nothing OrElse participant.BirthDt.Value < p.BirthDt.Value Then Exit For
                i += 1
            Else
                i += 1
            End If
        Next

        participants.Insert(i, participant)
    End Sub

    ''' <summary>
    ''' Keeps FIs in ascending numeric FI-number order, with equal numbers placed after existing
    ''' ones. Convert.ToInt32 throws if FI_Nr_Trim is not numeric.
    ''' </summary>
    Private Sub AddFIPkg(ByRef fis As ClientList(Of cFI), ByRef FI As cFI)
        If fis.Count = 0 Then
            fis.Add(FI)
            Return
        End If
        Dim i As Integer = 0
        For Each f As cFI In fis
            If Convert.ToInt32(FI.FI_Nr_Trim) < Convert.ToInt32(f.FI_Nr_Trim) Then Exit For
            i += 1
        Next

        fis.Insert(i, FI)
    End Sub

    ''' <summary>
    ''' Returns the participant's package with the given ID, or Nothing when the ID is Guid.Empty or
    ''' no package matches.
    ''' </summary>
    Private Function GetFIPackage(ByRef part As cParticipant, ByVal prxID As Guid) As cParticipantRX
        Dim prx As cParticipantRX = Nothing

        If Not prxID = Guid.Empty Then
            For Each p As cParticipantRX In part.cParticipantRXList
                If p.ID = prxID Then
                    prx = p
                    Exit For
                End If
            Next

        End If

        Return prx
    End Function


#End Region

#End Region

#Region "Public Methods"
#Region "AddNewFIsForParticipant"
    ''' <summary>
    ''' With no body, the function returns Nothing and leaves the ByRef arguments unchanged.
    ''' </summary>
    Public Function AddNewFIsForParticipantNew(ByRef part As cParticipant,
                                     ByVal firstUseDt As Date,
                                     ByRef monthsConsidered As System.Collections.Generic.List(Of Date),
                                     ByRef alerts As System.Collections.Generic.List(Of Custom.Alert),
                                     ByVal selectedOverride As Boolean,
                                     ByVal selectedOriginal As Boolean) As ClientList(Of cFI)
        'empty code that effectively disables this method
    End Function

#End Region
#End Region

End Class
