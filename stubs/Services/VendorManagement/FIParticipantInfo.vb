' Stand-in for the vendor management web service's participant object (server side).
Namespace TALMEBEX.Services.VendorManagement.BusinessObjects

    ''' <summary>The participant an FI was issued to.</summary>
    Public Class FIParticipantInfo
        Public Property isNew As Boolean
        Public Property isChanged As Boolean
        Public Property Part_ID As Guid
        Public Property PersonID As String
        Public Property FirstName As String
        Public Property LastName As String
    End Class

End Namespace
