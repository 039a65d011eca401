' Stand-in for the vendor management web service's vendor object (server side).
Namespace TALMEBEX.Services.VendorManagement.BusinessObjects

    ''' <summary>A vendor (store) with its address.</summary>
    Public Class FIVendorInfo
        Public Property isNew As Boolean
        Public Property isChanged As Boolean
        Public Property Vend_ID As Guid
        Public Property FFVendorId As Integer
        Public Property StoreName As String
        Public Property VendorAchIn As Boolean
        Public Property StreetAddrLine1 As String
        Public Property StreetAddrLine2 As String
        Public Property Location As String
        Public Property Suite As String
        Public Property PoBox As String
        Public Property City As String
        Public Property State As String
        Public Property ZipCode As String
        Public Property ZipPlus4 As String
        Public Property CountyNm As String
        Public Property PhoneNumber As String
    End Class

End Namespace
