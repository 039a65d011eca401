Namespace SystemAdminProxyService

    ''' <summary>The system administration web service (the Food Benefits screens only ask for it).</summary>
    Public Interface ISystemAdminProxyService
    End Interface

End Namespace
