Imports TALMEBEX.CacheConfigController.Interface.Services

Namespace CacheConfigController.Services

    ''' <summary>The cache configuration service (nothing is asked of it).</summary>
    Public Class CacheConfigService
        Implements ICacheConfigService
    End Class

End Namespace
