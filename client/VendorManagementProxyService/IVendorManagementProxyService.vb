Imports TALMEBEX.Services.VendorManagement.BusinessObjects

Namespace VendorManagementProxyService

    ''' <summary>The vendor management web service.</summary>
    Public Interface IVendorManagementProxyService

        ''' <summary>The FI with that number, with its vendor and participant (an empty FIList when there is none).</summary>
        Function GetFI(ByVal fiNumber As Integer) As FIDatasetEntity

    End Interface

End Namespace
