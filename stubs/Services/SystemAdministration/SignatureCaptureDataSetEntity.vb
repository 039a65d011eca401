' Stand-in for the system administration web service's signature capture data set (server side).
Namespace TALMEBEX.Services.SystemAdministration.BusinessObjects

    ''' <summary>Signature images sent to or read from the server in one session.</summary>
    Public Class SignatureCaptureDataSetEntity
        Public Property SessionID As Guid
        Public Property SignatureImageList As SignatureImage() = New SignatureImage() {}
        Public Property SignatureImageDeletedList As SignatureImage() = New SignatureImage() {}
        ''' <summary>Messages the server sends back with the set; never Nothing.</summary>
        Public Property ServiceMessages As String() = New String() {}
    End Class

End Namespace
