Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace SystemAdminCSProxyService

    ''' <summary>The system administration web service, clinic services part.</summary>
    Public Interface ISystemAdminClinicService

        ''' <summary>The signature pad text of a form ("FI  ", "LOST") in a language; Nothing when none is stored.</summary>
        Function GetSignaturePadTextByCode(ByVal typeCode As String, ByVal languageCd As String) As SignaturePadDatasetEntity

    End Interface

End Namespace
