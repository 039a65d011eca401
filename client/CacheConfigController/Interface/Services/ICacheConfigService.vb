Namespace CacheConfigController.Interface.Services

    ''' <summary>The cache configuration service; the Food Benefits screens only ask for it.</summary>
    Public Interface ICacheConfigService
    End Interface

End Namespace
