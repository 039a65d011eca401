Imports TALMEBEX.Services.VendorManagement
Imports TALMEBEX.Services.VendorManagement.BusinessObjects

Namespace VendorManagementProxyService

    ''' <summary>Calls the vendor management server.</summary>
    Public Class VendorManagementProxyService
        Implements IVendorManagementProxyService

        Public Function GetFI(ByVal fiNumber As Integer) As FIDatasetEntity Implements IVendorManagementProxyService.GetFI
            ' The number goes straight to the server and the reply comes back unmapped as the
            ' service-side FIDatasetEntity. FIDatasetTranslator can turn it into cFIDatasetEntity.
            Return VendorManagementServer.GetFI(fiNumber)
        End Function

    End Class

End Namespace
