Imports TALMEBEX.SignatureCaptureController.Interface.BusinessEntities

Namespace SignatureCaptureController.Interface.Services

    ''' <summary>Captures signatures on the signature pad.</summary>
    Public Interface ISignatureCaptureService

        ''' <summary>Shows the request's form on the pad and returns what the signer gave.</summary>
        Function GetSignature(ByVal request As SignatureRequest) As SignatureResponse

    End Interface

End Namespace
