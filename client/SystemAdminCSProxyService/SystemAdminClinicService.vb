Imports TALMEBEX.Services.SystemAdministration
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace SystemAdminCSProxyService

    ''' <summary>Calls the system administration server for clinic services.</summary>
    Public Class SystemAdminClinicService
        Implements ISystemAdminClinicService

        Public Function GetSignaturePadTextByCode(ByVal typeCode As String, ByVal languageCd As String) As SignaturePadDatasetEntity Implements ISystemAdminClinicService.GetSignaturePadTextByCode
            ' This is the server row for the form code and language. No row gives Nothing, which
            ' lets callers try another language.
            Dim row As XElement = SystemAdminServer.GetSignaturePadText(typeCode, languageCd)
            If row Is Nothing Then Return Nothing
            ' A row whose ID attribute is missing or not a Guid makes the Guid constructor throw.
            ' The other attributes become Nothing when missing.
            Return New SignaturePadDatasetEntity() With {
                .ID = New Guid(CStr(row.Attribute("ID"))),
                .TypeCd = CStr(row.Attribute("TypeCd")),
                .LanguageCd = CStr(row.Attribute("LanguageCd")),
                .SignaturePadText = CStr(row.Attribute("SignaturePadText"))}
        End Function

    End Class

End Namespace
