Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.Devices
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.SignatureCaptureController.Interface.BusinessEntities
Imports TALMEBEX.SignatureCaptureController.Interface.Services
Imports TALMEBEX.SystemAdminCSProxyService

Namespace SignatureCaptureController.Services

    ''' <summary>Drives the signature pad with the stored text of the requested form.</summary>
    Public Class SignatureCaptureService
        Implements ISignatureCaptureService

        ''' <summary>
        ''' Injected by CompositeUI through the ServiceDependency constructor parameter; here it is
        ''' used only to fetch stored pad text.
        ''' </summary>
        Private ReadOnly _systemAdminClinicService As ISystemAdminClinicService

        Public Sub New(<ServiceDependency()> ByVal systemAdminClinicService As ISystemAdminClinicService)
            _systemAdminClinicService = systemAdminClinicService
        End Sub

        ''' <summary>
        ''' Shows the form's text (the request's variable part in place of "{0}"; English when the
        ''' language has no text) and returns the signature, the signer (one of the request's signees),
        ''' the person type chosen and the text shown.
        ''' </summary>
        Public Function GetSignature(ByVal request As SignatureRequest) As SignatureResponse Implements ISignatureCaptureService.GetSignature
            Dim response As New SignatureResponse()
            Dim text As String = request.SignaturePadText
            ' Text given in the request is shown as it is: no lookup, no "{0}" replacement, and
            ' SPP_ID stays Nothing.
            If String.IsNullOrEmpty(text) Then
                Dim stored As SignaturePadDatasetEntity = _systemAdminClinicService.GetSignaturePadTextByCode(request.SignatureType, request.LanguageCd)
                ' A language without stored text falls back to English ("ENGL"). When neither
                ' exists the response carries only the error message.
                If stored Is Nothing Then stored = _systemAdminClinicService.GetSignaturePadTextByCode(request.SignatureType, "ENGL")
                If stored Is Nothing Then
                    response.ErrorMessage = "There is no signature pad text for form '" & request.SignatureType & "'."
                    Return response
                End If
                response.SPP_ID = stored.ID
                ' Every "{0}" is replaced; a Nothing Variable removes them.
                text = stored.SignaturePadText.Replace("{0}", If(request.Variable, String.Empty))
            End If

            ' A Dictionary enumerates Keys and Values in the same order, so the pad's SignerIndex
            ' into the names passed below maps back to the member id here. Example: Signees {A:
            ' "Ann", B: "Bob"} with SignerIndex 1 gives FMemId B.
            Dim signers As List(Of Guid) = If(request.Signees Is Nothing, New List(Of Guid), request.Signees.Keys.ToList())
            Dim capture As SignaturePadCapture = SignaturePad.Capture(text, request.PersonType, If(request.Signees Is Nothing, Nothing, request.Signees.Values))
            ' Without a capture only ErrorMessage is set, and ImageCapture stays Nothing.
            If Not capture.Captured Then
                response.ErrorMessage = "No signature was captured."
                Return response
            End If
            response.ErrorMessage = String.Empty
            response.ImageCapture = capture.Image
            response.PersonType = capture.PersonType
            ' A negative index, meaning no signer was chosen, leaves FMemId at Guid.Empty.
            If capture.SignerIndex >= 0 Then response.FMemId = signers(capture.SignerIndex)
            response.SignaturePadText = text
            Return response
        End Function

    End Class

End Namespace
