Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace SignatureCaptureController.Interface.BusinessEntities

    ''' <summary>What to show on the signature pad.</summary>
    Public Class SignatureRequest
        ''' <summary>True when the pad is drawn inside a screen instead of on the device.</summary>
        Public Property IsEmbeddedControl As Boolean
        ''' <summary>Text to show; when empty the stored text of SignatureType and LanguageCd is used.</summary>
        Public Property SignaturePadText As String
        ''' <summary>The person types the signer may choose from.</summary>
        Public Property PersonType As ClientList(Of String)
        ''' <summary>The variable part of the text (e.g. the list of FIs).</summary>
        Public Property Variable As String
        ''' <summary>The people who may sign: family member id to name.</summary>
        Public Property Signees As Dictionary(Of Guid, String)
        ''' <summary>Language of the text, e.g. "ENGL".</summary>
        Public Property LanguageCd As String
        ''' <summary>The form: "FI  " (FI receipt) or "LOST" (lost or stolen FIs).</summary>
        Public Property SignatureType As String
    End Class

End Namespace
