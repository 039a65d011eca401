Imports System.Reflection
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports TALMEBEX.Services

Namespace ClinicServicesDataModule.Services

    ''' <summary>
    ''' Turns the server's family rows into entities and the family's changes back into rows.
    ''' Row and attribute names are the entity and property names.
    ''' </summary>
    Friend Module FamilyMapper

        ''' <summary>The FI fields that may change once the FI is saved.</summary>
        Private ReadOnly ChangeableFIFields As String() = {"FI_Nr", "Printed", "VoidReasonCd", "VoidDt", "MailedIn", "CheckMailedRsnCd", "ProrationOverrideCd"}

        ''' <summary>The FI fields written for a new FI.</summary>
        Private ReadOnly NewFIFields As String() = {"ID", "FI_Nr", "FISeqNr", "SFI_ID", "PRX_ID", "Part_ID", "Cln_ID", "Stfp_ID", "Vend_ID",
            "FirstUseDt", "LastUseDt", "ExpirationDt", "CreateDt", "InsertDt", "ModifiedDate", "VoidDt",
            "ProrationCd", "ProrationOverrideCd", "CheckMailedRsnCd", "VoidReasonCd", "BankRejectCd", "OriginalFINr", "ReplacedFINumber",
            "ReissuedFIIn", "ReissuedToVendorIn", "DirectShipIn", "CashValueVoucherIn", "ComplianceBuyIn", "Printed", "MailedIn", "InfantOrChildInd"}

        ''' <summary>
        ''' The same fields are written for a food line and for its optional food, on new FI rows
        ''' only.
        ''' </summary>
        Private ReadOnly FoodLineFields As String() = {"ContainerID", "FoodCategoryID", "CategoryNr", "SubCategoryNr", "ItemQuantity", "FIDescription",
            "OddEvenCode", "OptFoodEquivalency", "CashValueVoucherInd"}

#Region "Rows to entities"

        ''' <summary>The family with its members, participants and signatures.</summary>
        Public Function ReadFamily(ByVal row As XElement) As cBenefitFamily
            ' Properties are filled from the row by the rule that attribute names match property
            ' names. The family, its members, participants and children are all read in this way.
            Dim family As cBenefitFamily = XmlEntityMapper.Read(Of cBenefitFamily)(row)
            ' ReadChild returns Nothing when the element is absent, so CurrentFamilyClinic and
            ' Proxy may be Nothing.
            family.CurrentFamilyClinic = ReadChild(Of cFamilyClinic)(row, "FamilyClinic")
            family.Proxy = ReadChild(Of cProxy)(row, "Proxy")
            For Each memberRow As XElement In row.Elements("FamilyMember")
                Dim member As cFamilyMember = XmlEntityMapper.Read(Of cFamilyMember)(memberRow)
                For Each participantRow As XElement In memberRow.Elements("Participant")
                    Dim participant As cParticipant = ReadParticipant(participantRow)
                    participant.FamilyMember = member
                    member.cParticipantList.Add(participant)
                Next
                ' Saved runs after the member's participants are attached. This clears any flags
                ' raised while the mapper set its properties, so freshly read data is not sent
                ' back by WriteChanges.
                Saved(member)
                family.cFamilyMemberList.Add(member)
            Next
            For Each signatureRow As XElement In row.Elements("SignatureImage")
                Dim signature As cSignatureImage = XmlEntityMapper.Read(Of cSignatureImage)(signatureRow)
                ' The server's capture date is kept aside, matching what MarkSaved does for a new
                ' signature.
                signature.CaptureDtAsSaved = signature.CaptureDt
                Saved(signature)
                family.cSignatureImageList.Add(signature)
            Next
            Saved(family)
            Return family
        End Function

        Private Function ReadParticipant(ByVal row As XElement) As cParticipant
            Dim participant As cParticipant = XmlEntityMapper.Read(Of cParticipant)(row)
            participant.CurrentParticipantType = ReadChild(Of cParticipantType)(row, "ParticipantType")
            participant.LatestApplicationRec = ReadChild(Of cApplication)(row, "Application")
            participant.CurrentInterviewInfant = ReadChild(Of cInterview)(row, "InterviewInfant")
            participant.CurrentInterviewChild = ReadChild(Of cInterview)(row, "InterviewChild")
            For Each r As XElement In row.Elements("Certification")
                participant.Certifications.Add(XmlEntityMapper.Read(Of cCertification)(r))
            Next
            For Each r As XElement In row.Elements("CertificationTermination")
                participant.CertificationTerminations.Add(XmlEntityMapper.Read(Of cCertificationTermination)(r))
            Next
            For Each r As XElement In row.Elements("ReturnedFormula")
                participant.cReturnedFormulaList.Add(XmlEntityMapper.Read(Of cReturnedFormula)(r))
            Next
            For Each r As XElement In row.Elements("ParticipantRX")
                Dim package As cParticipantRX = XmlEntityMapper.Read(Of cParticipantRX)(r)
                ' The AsSaved pair keeps the server's dates. The live dates may be edited later;
                ' MarkSaved copies them again after a save.
                package.EffectiveBegDtAsSaved = package.EffectiveBegDt
                package.EffectiveEndDtAsSaved = package.EffectiveEndDt
                ' If the mapper sets VerifiedIn or EditableIn through their setters, isChanged
                ' becomes True. Saved clears it so the package is not treated as edited.
                Saved(package)
                participant.cParticipantRXList.Add(package)
            Next
            For Each r As XElement In row.Elements("FI")
                participant.cFIList.Add(ReadFI(r))
            Next
            Saved(participant)
            Return participant
        End Function

        Private Function ReadFI(ByVal row As XElement) As cFI
            Dim fi As cFI = XmlEntityMapper.Read(Of cFI)(row)
            For Each lineRow As XElement In row.Elements("FoodItem")
                Dim line As FIFoodQty = XmlEntityMapper.Read(Of FIFoodQty)(lineRow)
                ' Food line rows are nested under their FI, so the FI's ID is copied onto each
                ' line and onto its optional food.
                line.FoodInstrumentsID = fi.ID
                Dim optionalRow As XElement = lineRow.Element("OptionalFood")
                If optionalRow IsNot Nothing Then
                    line.OptionalFood = XmlEntityMapper.Read(Of FIFoodQty)(optionalRow)
                    line.OptionalFood.FoodInstrumentsID = fi.ID
                End If
                fi.FoodItems.Add(line)
            Next
            ' Records the use and expiration dates as saved and clears the new and changed flags.
            SavedFI(fi)
            Return fi
        End Function

        ''' <summary>The standard packages' food lines.</summary>
        Public Function ReadFoodItems(ByVal rows As IEnumerable(Of XElement)) As IEnumerable(Of cFIFoodItem)
            ' ToList reads the rows once, so the result can be enumerated again.
            Return rows.Select(Function(r) XmlEntityMapper.Read(Of cFIFoodItem)(r)).ToList()
        End Function

        ''' <summary>
        ''' Returns Nothing when the named child element is missing, instead of building an empty
        ''' entity.
        ''' </summary>
        Private Function ReadChild(Of T As New)(ByVal row As XElement, ByVal name As String) As T
            Dim child As XElement = row.Element(name)
            If child Is Nothing Then Return Nothing
            Return XmlEntityMapper.Read(Of T)(child)
        End Function

#End Region

#Region "Entities to rows"

        ''' <summary>
        ''' The rows to send for the family's changes: printed new FIs (with food lines), changed
        ''' FIs, changed packages and new signatures.
        ''' </summary>
        Public Function WriteChanges(ByVal family As cBenefitFamily) As XElement
            ' The element stays empty when nothing is new or changed. SaveBenefitFamily relies on
            ' HasElements to skip the server call.
            Dim changes As New XElement("Changes")
            For Each participant As cParticipant In family.AllParticipants
                For Each fi As cFI In participant.cFIList
                    ' A new FI is sent only once printed. An unprinted new FI is skipped here and
                    ' by MarkSaved, so it stays new across saves.
                    If fi.isNew Then
                        If fi.Printed Then changes.Add(NewFIRow(fi))
                    ElseIf fi.isChanged Then
                        ' A saved FI that changed sends its ID and only the ChangeableFIFields.
                        changes.Add(ChangedRow("FI", fi, fi.ID, ChangeableFIFields))
                    End If
                Next
                For Each package As cParticipantRX In participant.cParticipantRXList
                    ' Only VerifiedIn and EditableIn are written for a changed package.
                    If package.isChanged Then changes.Add(ChangedRow("ParticipantRX", package, package.ID, {"VerifiedIn", "EditableIn"}))
                Next
            Next
            For Each signature As cSignatureImage In family.cSignatureImageList
                If signature.isNew Then
                    Dim row As New XElement("SignatureImage")
                    ' A new signature sends every simple property.
                    XmlEntityMapper.Store(signature, row, SimpleProperties(signature))
                    changes.Add(row)
                End If
            Next
            Return changes
        End Function

        ''' <summary>Marks what WriteChanges sent as saved.</summary>
        Public Sub MarkSaved(ByVal family As cBenefitFamily)
            ' Selects exactly what WriteChanges wrote, condition by condition. A change to either
            ' method's conditions must be made in the other too, or entities would be marked saved
            ' without being sent, or sent again.
            For Each participant As cParticipant In family.AllParticipants
                For Each fi As cFI In participant.cFIList
                    If (fi.isNew AndAlso fi.Printed) OrElse (Not fi.isNew AndAlso fi.isChanged) Then SavedFI(fi)
                Next
                For Each package As cParticipantRX In participant.cParticipantRXList
                    If package.isChanged Then
                        package.EffectiveBegDtAsSaved = package.EffectiveBegDt
                        package.EffectiveEndDtAsSaved = package.EffectiveEndDt
                        Saved(package)
                    End If
                Next
            Next
            For Each signature As cSignatureImage In family.cSignatureImageList
                If signature.isNew Then
                    signature.CaptureDtAsSaved = signature.CaptureDt
                    Saved(signature)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Builds each food line, and any optional food, as nested rows in the same layout ReadFI
        ''' reads.
        ''' </summary>
        Private Function NewFIRow(ByVal fi As cFI) As XElement
            Dim row As New XElement("FI")
            XmlEntityMapper.Store(fi, row, NewFIFields)
            For Each line As FIFoodQty In fi.FoodItems
                Dim lineRow As New XElement("FoodItem")
                XmlEntityMapper.Store(line, lineRow, FoodLineFields)
                If line.OptionalFood IsNot Nothing Then
                    Dim optionalRow As New XElement("OptionalFood")
                    XmlEntityMapper.Store(line.OptionalFood, optionalRow, FoodLineFields)
                    lineRow.Add(optionalRow)
                End If
                row.Add(lineRow)
            Next
            Return row
        End Function

        ''' <summary>A row with the ID and the named fields; a field with no value is sent empty (removes it).</summary>
        Private Function ChangedRow(ByVal name As String, ByVal entity As Object, ByVal id As Guid, ByVal fields As String()) As XElement
            ' The ID goes in as an attribute before the fields. Passing True makes a field with no
            ' value go out empty, per the summary.
            Dim row As New XElement(name, New XAttribute("ID", id.ToString()))
            XmlEntityMapper.Store(entity, row, fields, True)
            Return row
        End Function

        ''' <summary>The names of the entity's public read/write properties that hold single values.</summary>
        Private Function SimpleProperties(ByVal entity As Object) As String()
            ' Leaves out collections, indexers, read-only properties and the isNew and isChanged
            ' flags, so only stored data fields are written.
            Return entity.GetType().GetProperties(BindingFlags.Public Or BindingFlags.Instance) _
                .Where(Function(p) p.CanRead AndAlso p.CanWrite AndAlso p.GetIndexParameters().Length = 0 AndAlso IsSimple(p.PropertyType) _
                                   AndAlso p.Name <> "isNew" AndAlso p.Name <> "isChanged") _
                .Select(Function(p) p.Name).ToArray()
        End Function

        Private Function IsSimple(ByVal type As Type) As Boolean
            ' Nullable types are unwrapped first, so Date? and Guid? count as simple, like their
            ' underlying types.
            Dim t As Type = If(Nullable.GetUnderlyingType(type), type)
            Return t.IsPrimitive OrElse t.IsEnum OrElse t Is GetType(String) OrElse t Is GetType(Guid) OrElse t Is GetType(Decimal) _
                OrElse t Is GetType(Date) OrElse t Is GetType(DateTimeOffset) OrElse t Is GetType(Byte())
        End Function

        Private Sub SavedFI(ByVal fi As cFI)
            ' The AsSaved dates are copied before the flags are cleared, so they match what the
            ' server holds.
            fi.FirstUseDtAsSaved = fi.FirstUseDt
            fi.LastUseDtAsSaved = fi.LastUseDt
            fi.ExpirationDtAsSaved = fi.ExpirationDt
            Saved(fi)
        End Sub

        Private Sub Saved(ByVal entity As cWICBusinessObject)
            entity.isNew = False
            entity.isChanged = False
        End Sub

#End Region

    End Module

End Namespace
