Namespace Infrastructure.Interface.BusinessEntities

    ''' <summary>
    ''' A signature (or the reason for its absence) captured for a benefit family.
    ''' </summary>
    <Serializable()> _
    Public Class cSignatureImage
        Inherits cWICBusinessObject

        ''' <summary>A signature made here is new until it is saved; loaders set isNew = False.</summary>
        Public Sub New()
            isNew = True
        End Sub

        Public Property ID() As Guid
        Public Property BFam_ID() As Guid
        ''' <summary>The family member who signed (Guid.Empty when not known).</summary>
        Public Property FMem_ID() As Guid
        Public Property InsertStfpId() As Guid
        ''' <summary>The signature pad prompt the signature answered.</summary>
        Public Property SPP_ID() As Guid?
        ''' <summary>The captured image (image file bytes), or Nothing.</summary>
        Public Property CapturedImage() As Byte()
        ''' <summary>Time of insert, in UTC.</summary>
        Public Property InsertDt() As DateTime
        ''' <summary>InsertDt in local time, for display.</summary>
        Public Property LocalInsertDt() As DateTime
        ''' <summary>Time of capture as shown on screen (local offset).</summary>
        Public Property CaptureDt() As DateTimeOffset?
        ''' <summary>Time of capture as it came from the server.</summary>
        Public Property CaptureDtAsSaved() As DateTimeOffset?
        Public Property CaptureDtDate() As Date?
        Public Property NoSignatureReasonCd() As String
        Public Property UserText() As String
        Public Property PersonType() As String
        Public Property ProofofIdentityCd() As String

    End Class

End Namespace
