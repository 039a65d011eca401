Namespace SystemAdminProxyService

    ''' <summary>The system administration web service proxy.</summary>
    Public Class SystemAdminProxyService
        Implements ISystemAdminProxyService
    End Class

End Namespace
