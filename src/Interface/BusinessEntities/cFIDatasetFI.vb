Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' One FI as the vendor management service returns it: its key, the vendor that redeemed it and
    ''' the participant it was issued to. Not the clinic's cFI, which the data module holds.
    ''' </summary>
    Public Class cFIDatasetFI
        Inherits cWICBusinessObject

        Public Property ID As Guid
        Public Property FI_Nr As String

        ''' <summary>
        ''' The vendor rows of the FI; Nothing when the service sent none.
        ''' </summary>
        Public Property cFIVendorInfoList As ClientList(Of cFIVendorInfo)

        ''' <summary>
        ''' The participant the FI was issued to; Nothing when the service sent none.
        ''' </summary>
        Public Property cFIParticipantInfo As cFIParticipantInfo

    End Class

End Namespace
