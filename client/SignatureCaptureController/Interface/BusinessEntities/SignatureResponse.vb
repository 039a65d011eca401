Namespace SignatureCaptureController.Interface.BusinessEntities

    ''' <summary>What the signature pad returned.</summary>
    Public Class SignatureResponse
        ''' <summary>Why nothing was captured; empty when the pad answered.</summary>
        Public Property ErrorMessage As String
        ''' <summary>The signature image (PNG bytes); Nothing when there is no signature.</summary>
        Public Property ImageCapture As Byte()
        ''' <summary>The long description of the reason chosen when the signer did not sign.</summary>
        Public Property ReasonText As String
        ''' <summary>The stored pad text the signer saw.</summary>
        Public Property SPP_ID As Guid?
        ''' <summary>The text the signer saw.</summary>
        Public Property SignaturePadText As String
        ''' <summary>The proof of identity shown by the signer.</summary>
        Public Property ProofOfId As String
        ''' <summary>The person type the signer chose.</summary>
        Public Property PersonType As String
        ''' <summary>The family member who signed (Guid.Empty when not known).</summary>
        Public Property FMemId As Guid
    End Class

End Namespace
