' Stand-in for the program's system administration web service (server side): codes, error messages, system parameters, staff users and rights, clinics, FI numbers, signature pad texts.
Namespace TALMEBEX.Services.SystemAdministration

    ''' <summary>
    ''' Answers the system administration requests from the data file. Rows are returned as they are
    ''' stored; the client services copy them into their own entities.
    ''' </summary>
    Public NotInheritable Class SystemAdminServer

        Private Sub New()
        End Sub

        Private Shared Function Find(ByVal table As String, ByVal key As String, ByVal value As String) As XElement
            Return DataServer.Table(table).FirstOrDefault(Function(r) String.Equals(CStr(r.Attribute(key)), value, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>The codes of one code table (active and inactive), in stored order.</summary>
        Public Shared Function GetCodes(ByVal codeTable As Integer) As List(Of XElement)
            Dim table As String = codeTable.ToString()
            Return DataServer.Table("Codes").Where(Function(r) CStr(r.Attribute("CodeTable")) = table).ToList()
        End Function

        ''' <summary>The message row with that number, or Nothing.</summary>
        Public Shared Function GetErrorMessage(ByVal id As Integer) As XElement
            Return Find("ErrorMessages", "PublicErrorCd", id.ToString())
        End Function

        ''' <summary>The parameter row of that name (any case), or Nothing.</summary>
        Public Shared Function GetSystemParameter(ByVal name As String) As XElement
            Return Find("SystemParameters", "Name", name)
        End Function

        ''' <summary>The staff user with that sign-in name, or Nothing.</summary>
        Public Shared Function GetStaffUser(ByVal userID As String) As XElement
            Return Find("StaffUsers", "UserID", userID)
        End Function

        ''' <summary>The staff user with that staff person id, or Nothing.</summary>
        Public Shared Function GetStaffUser(ByVal stfpID As Guid) As XElement
            Return Find("StaffUsers", "Stfp_ID", stfpID.ToString())
        End Function

        Public Shared Function GetStaffUsers() As List(Of XElement)
            Return DataServer.Table("StaffUsers").ToList()
        End Function

        ''' <summary>The security rights of a staff user, one row per unit.</summary>
        Public Shared Function GetSecurityRights(ByVal stfpID As Guid) As List(Of XElement)
            Dim id As String = stfpID.ToString()
            Return DataServer.Table("SecurityRights").Where(Function(r) String.Equals(CStr(r.Attribute("Stfp_ID")), id, StringComparison.OrdinalIgnoreCase)).ToList()
        End Function

        ''' <summary>The application settings row of a staff user, or Nothing.</summary>
        Public Shared Function GetUserApplicationSettings(ByVal stfpID As Guid) As XElement
            Return Find("UserApplicationSettings", "Stfp_ID", stfpID.ToString())
        End Function

        ''' <summary>The clinic row, or Nothing.</summary>
        Public Shared Function GetClinic(ByVal clinicID As Guid) As XElement
            Return Find("Clinics", "Cln_ID", clinicID.ToString())
        End Function

        ''' <summary>
        ''' Reserves count consecutive FI numbers and returns the first; 0 when the sequence cannot
        ''' give that many. The reservation is saved at once.
        ''' </summary>
        Public Shared Function ReserveFINumbers(ByVal count As Integer) As Integer
            SyncLock DataServer.Root
                Dim sequence As XElement = DataServer.Table("FINumberSequence").FirstOrDefault()
                If sequence Is Nothing OrElse count <= 0 Then Return 0
                Dim nextNr As Integer = CInt(sequence.Attribute("NextNr"))
                Dim lastNr As Integer = CInt(sequence.Attribute("LastNr"))
                If nextNr + count - 1 > lastNr Then Return 0
                sequence.SetAttributeValue("NextNr", nextNr + count)
                DataServer.Save()
                Return nextNr
            End SyncLock
        End Function

        ''' <summary>The signature pad text of a form in a language, or Nothing.</summary>
        Public Shared Function GetSignaturePadText(ByVal typeCode As String, ByVal languageCd As String) As XElement
            Return DataServer.Table("SignaturePadTexts").FirstOrDefault(
                Function(r) CStr(r.Attribute("TypeCd")) = typeCode AndAlso String.Equals(CStr(r.Attribute("LanguageCd")), languageCd, StringComparison.OrdinalIgnoreCase))
        End Function

    End Class

End Namespace
