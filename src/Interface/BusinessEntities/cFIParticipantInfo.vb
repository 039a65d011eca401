Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' The participant an FI of the vendor management data set was issued to.
    ''' </summary>
    Public Class cFIParticipantInfo
        Inherits cWICBusinessObject

        Public Property Part_ID As Guid
        Public Property PersonID As String
        Public Property FirstName As String
        Public Property LastName As String

    End Class

End Namespace
