Namespace Infrastructure.Interface.BusinessEntities

    ''' <summary>
    ''' The signatures of a family sent to or read from the signature services.
    ''' </summary>
    <Serializable()> _
    Public Class cSignatureCaptureDataSetEntity

        Public Sub New()
            cSignatureImageList = New ClientList(Of cSignatureImage)
            cSignatureImageDeletedList = New ClientList(Of cSignatureImage)
            cServiceMessages = New ClientList(Of String)
        End Sub

        ''' <summary>Signatures to insert or update.</summary>
        Public Property cSignatureImageList() As ClientList(Of cSignatureImage)
        ''' <summary>Signatures to delete.</summary>
        Public Property cSignatureImageDeletedList() As ClientList(Of cSignatureImage)
        ''' <summary>Messages the service sent back.</summary>
        Public Property cServiceMessages() As ClientList(Of String)

    End Class

End Namespace
