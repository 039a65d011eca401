Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities

    ''' <summary>
    ''' The vendor (store) that redeemed an FI, with its address and phone, as the FI Detail popup
    ''' shows it.
    ''' </summary>
    Public Class cFIVendorInfo
        Inherits cWICBusinessObject

        Public Property Vend_ID As Guid
        ''' <summary>The vendor number shown first in the vendor block.</summary>
        Public Property FFVendorId As Integer
        Public Property StoreName As String
        ''' <summary>True when the vendor is paid by ACH.</summary>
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
        ''' <summary>Digits only; ten digits are grouped as (555) 123-4567 when shown.</summary>
        Public Property PhoneNumber As String

    End Class

End Namespace
