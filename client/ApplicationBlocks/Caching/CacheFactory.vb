Namespace ApplicationBlocks.Caching

    ''' <summary>Hands out the program's named in-memory caches.</summary>
    Public NotInheritable Class CacheFactory

        Private Shared ReadOnly _managers As New Dictionary(Of String, CacheManager)(StringComparer.OrdinalIgnoreCase)

        Private Sub New()
        End Sub

        ''' <summary>The cache of that name; the same object for every call with the name.</summary>
        Public Shared Function GetCacheManager(ByVal name As String) As CacheManager
            SyncLock _managers
                Dim manager As CacheManager = Nothing
                If Not _managers.TryGetValue(name, manager) Then
                    manager = New CacheManager()
                    _managers.Add(name, manager)
                End If
                Return manager
            End SyncLock
        End Function

    End Class

End Namespace
