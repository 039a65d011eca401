' Stand-in for the program's clinic services web service (server side): benefit family load and save.
Namespace TALMEBEX.Services.ClinicServices

    ''' <summary>
    ''' Answers family requests from the data file's "Families" table (one "Family" row per family,
    ''' its members, participants, packages and FIs nested in it) and "PackageFoodItems" table.
    ''' </summary>
    Public NotInheritable Class ClinicServicesServer

        Private Sub New()
        End Sub

        ''' <summary>A copy of the family's row with everything nested in it, or Nothing.</summary>
        Public Shared Function GetFamily(ByVal ffFamilyID As Integer) As XElement
            Dim family As XElement = FindFamily(ffFamilyID)
            If family Is Nothing Then Return Nothing
            Return New XElement(family)
        End Function

        ''' <summary>Copies of the food lines of the given standard packages.</summary>
        Public Shared Function GetPackageFoodItems(ByVal srxIDs As IEnumerable(Of Guid)) As List(Of XElement)
            Dim wanted As New HashSet(Of Guid)(srxIDs)
            Return DataServer.Table("PackageFoodItems") _
                .Where(Function(r) r.Attribute("SRx_ID") IsNot Nothing AndAlso wanted.Contains(New Guid(r.Attribute("SRx_ID").Value))) _
                .Select(Function(r) New XElement(r)).ToList()
        End Function

        ''' <summary>
        ''' Writes a family's changes and saves the data. Each child of changes is a row with an ID:
        ''' a row whose ID exists in the family updates it (an empty attribute removes the field);
        ''' a new "FI" row goes under the participant named by its Part_ID, any other new row under
        ''' the family. New FIs must have a number no other FI has.
        ''' </summary>
        ''' <param name="errorMessage">Why nothing was saved.</param>
        Public Shared Function SaveFamily(ByVal ffFamilyID As Integer, ByVal changes As XElement, ByRef errorMessage As String) As Boolean
            Dim family As XElement = FindFamily(ffFamilyID)
            If family Is Nothing Then
                errorMessage = String.Format("Family {0} does not exist.", ffFamilyID)
                Return False
            End If

            Dim inserts As New List(Of KeyValuePair(Of XElement, XElement))
            Dim updates As New List(Of KeyValuePair(Of XElement, XElement))
            For Each row As XElement In changes.Elements()
                Dim existing As XElement = FindRow(family, row.Name.LocalName, CStr(row.Attribute("ID")))
                If existing IsNot Nothing Then
                    updates.Add(New KeyValuePair(Of XElement, XElement)(existing, row))
                    Continue For
                End If
                Dim parent As XElement = family
                If row.Name.LocalName = "FI" Then
                    parent = FindRow(family, "Participant", CStr(row.Attribute("Part_ID")))
                    If parent Is Nothing Then
                        errorMessage = String.Format("The participant of FI {0} is not in family {1}.", CStr(row.Attribute("FI_Nr")), ffFamilyID)
                        Return False
                    End If
                    If FINumberInUse(CStr(row.Attribute("FI_Nr"))) Then
                        errorMessage = String.Format("FI number {0} is already in use.", CStr(row.Attribute("FI_Nr")))
                        Return False
                    End If
                End If
                inserts.Add(New KeyValuePair(Of XElement, XElement)(parent, row))
            Next

            For Each update As KeyValuePair(Of XElement, XElement) In updates
                For Each field As XAttribute In update.Value.Attributes()
                    update.Key.SetAttributeValue(field.Name, If(field.Value = String.Empty, Nothing, field.Value))
                Next
            Next
            For Each insert As KeyValuePair(Of XElement, XElement) In inserts
                insert.Key.Add(New XElement(insert.Value))
            Next
            DataServer.Save()
            errorMessage = String.Empty
            Return True
        End Function

        Private Shared Function FindFamily(ByVal ffFamilyID As Integer) As XElement
            Dim number As String = ffFamilyID.ToString(Globalization.CultureInfo.InvariantCulture)
            Return DataServer.Table("Families").FirstOrDefault(Function(f) CStr(f.Attribute("FFFamilyID")) = number)
        End Function

        Private Shared Function FindRow(ByVal family As XElement, ByVal name As String, ByVal id As String) As XElement
            If String.IsNullOrEmpty(id) Then Return Nothing
            Return family.DescendantsAndSelf(name).FirstOrDefault(Function(r) String.Equals(CStr(r.Attribute("ID")), id, StringComparison.OrdinalIgnoreCase))
        End Function

        Private Shared Function FINumberInUse(ByVal fiNumber As String) As Boolean
            If String.IsNullOrWhiteSpace(fiNumber) Then Return False
            Dim number As String = fiNumber.Trim()
            Return DataServer.Table("Families").Descendants("FI").Any(Function(f) CStr(f.Attribute("FI_Nr")) IsNot Nothing AndAlso CStr(f.Attribute("FI_Nr")).Trim() = number)
        End Function

    End Class

End Namespace
