' Stand-in for the program's vendor management web service (server side): an FI with its vendor and participant.
Imports System.Globalization
Imports TALMEBEX.Services.VendorManagement.BusinessObjects

Namespace TALMEBEX.Services.VendorManagement

    ''' <summary>Answers vendor management requests from the family and vendor data.</summary>
    Public NotInheritable Class VendorManagementServer

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The FI with that number, its redeeming vendor (from the FI's Vend_ID) and its participant
        ''' (named as its family member); an empty FIList when no FI has the number.
        ''' </summary>
        Public Shared Function GetFI(ByVal fiNumber As Integer) As FIDatasetEntity
            Dim result As New FIDatasetEntity()
            Dim number As String = fiNumber.ToString(CultureInfo.InvariantCulture)
            Dim families As XElement = DataServer.Root.Element("Families")
            If families Is Nothing Then Return result

            Dim row As XElement = families.Descendants().FirstOrDefault(
                Function(e) e.Attribute("FI_Nr") IsNot Nothing AndAlso e.Attribute("FI_Nr").Value.Trim() = number)
            If row Is Nothing Then Return result

            Dim fi As New FIDatasetFI()
            XmlEntityMapper.Fill(fi, row)
            fi.FIVendorInfoList = New FIVendorInfo() {}
            Dim vendorID As String = CStr(row.Attribute("Vend_ID"))
            If Not String.IsNullOrEmpty(vendorID) Then
                Dim vendor As XElement = DataServer.Table("Vendors").FirstOrDefault(
                    Function(v) String.Equals(CStr(v.Attribute("Vend_ID")), vendorID, StringComparison.OrdinalIgnoreCase))
                If vendor IsNot Nothing Then fi.FIVendorInfoList = New FIVendorInfo() {XmlEntityMapper.Fill(New FIVendorInfo(), vendor)}
            End If
            ' The participant: the row named by the FI's Part_ID, else the row the FI is kept under.
            Dim partID As String = CStr(row.Attribute("Part_ID"))
            Dim part As XElement = row.Parent
            If Not String.IsNullOrEmpty(partID) Then
                part = families.Descendants().FirstOrDefault(
                    Function(e) String.Equals(CStr(e.Attribute("ID")), partID, StringComparison.OrdinalIgnoreCase) AndAlso e.Attribute("FI_Nr") Is Nothing)
            End If
            If part IsNot Nothing AndAlso part IsNot families AndAlso part.Attribute("ID") IsNot Nothing Then
                ' The names and member number are kept on the family member the participant belongs to.
                Dim member As XElement = If(part.Attribute("FirstName") Is Nothing AndAlso part.Parent IsNot Nothing, part.Parent, part)
                fi.FIParticipantInfo = XmlEntityMapper.Fill(New FIParticipantInfo(), member)
                fi.FIParticipantInfo.Part_ID = New Guid(CStr(part.Attribute("ID")))
                fi.FIParticipantInfo.PersonID = CStr(member.Attribute("FFMemberID"))
            End If
            result.FIList = New FIDatasetFI() {fi}
            Return result
        End Function

    End Class

End Namespace
