' Stand-in for the vendor management web service's FI data set (server side).
Namespace TALMEBEX.Services.VendorManagement.BusinessObjects

    ''' <summary>The FIs a vendor management request found.</summary>
    Public Class FIDatasetEntity
        Public Property FIList As FIDatasetFI() = New FIDatasetFI() {}
    End Class

    ''' <summary>One FI as the vendor management service sees it.</summary>
    Public Class FIDatasetFI
        Public Property isNew As Boolean
        Public Property isChanged As Boolean
        Public Property ID As Guid
        Public Property FI_Nr As String
        ''' <summary>The vendor that redeemed the FI (no rows when none).</summary>
        Public Property FIVendorInfoList As FIVendorInfo()
        ''' <summary>The participant the FI was issued to; Nothing when unknown.</summary>
        Public Property FIParticipantInfo As FIParticipantInfo
    End Class

End Namespace
