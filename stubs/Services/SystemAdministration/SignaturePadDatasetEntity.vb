' Stand-in for the system administration web service's signature pad text object (server side).
Namespace TALMEBEX.Services.SystemAdministration.BusinessObjects

    ''' <summary>The text a signature pad form shows, for one form type and language.</summary>
    Public Class SignaturePadDatasetEntity
        ''' <summary>The text's id (SPP_ID of the signatures given on it).</summary>
        Public Property ID As Guid
        Public Property TypeCd As String
        Public Property LanguageCd As String
        ''' <summary>The text; "{0}" stands for the request's variable part (e.g. the FI list).</summary>
        Public Property SignaturePadText As String
    End Class

End Namespace
