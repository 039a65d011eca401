' Stand-in for the system administration web service's signature image object (server side).
Namespace TALMEBEX.Services.SystemAdministration.BusinessObjects

    ''' <summary>A captured signature (or the reason there is none) as the server stores it.</summary>
    Public Class SignatureImage
        Public Property isNew As Boolean
        Public Property isChanged As Boolean
        Public Property ID As Guid
        Public Property BFam_ID As Guid
        Public Property InsertStfpId As Guid
        ''' <summary>The image as PNG bytes; Nothing when no signature was captured.</summary>
        Public Property CapturedImage As Byte()
        ''' <summary>The signature pad text the signer saw.</summary>
        Public Property SPP_ID As Guid?
        Public Property UserText As String
        Public Property NoSignatureReasonCd As String
        Public Property PersonType As String
        ''' <summary>When the row was written, in UTC.</summary>
        Public Property InsertDt As DateTime
        ''' <summary>When the signature was captured, stored with a zero offset.</summary>
        Public Property CaptureDt As DateTimeOffset?
    End Class

End Namespace
