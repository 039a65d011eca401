Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' Client side of the vendor management FI data set: the FIs the service returned for an FI
    ''' number lookup, each with its vendor rows.
    ''' </summary>
    Public Class cFIDatasetEntity

        ''' <summary>
        ''' The FIs of the data set; empty, not Nothing, for a new data set.
        ''' </summary>
        Public Property cFIList As New ClientList(Of cFIDatasetFI)

    End Class

End Namespace
