Namespace ApplicationBlocks.Caching

    ''' <summary>An in-memory cache of values by key.</summary>
    Public Class CacheManager

        Private ReadOnly _items As New Dictionary(Of String, Object)

        Public Function Contains(ByVal key As String) As Boolean
            SyncLock _items
                Return _items.ContainsKey(key)
            End SyncLock
        End Function

        ''' <summary>Stores the value under the key, replacing any value there.</summary>
        Public Sub Add(ByVal key As String, ByVal value As Object)
            SyncLock _items
                _items(key) = value
            End SyncLock
        End Sub

        ''' <summary>The value under the key, or Nothing.</summary>
        Public Function GetData(ByVal key As String) As Object
            SyncLock _items
                Dim value As Object = Nothing
                _items.TryGetValue(key, value)
                Return value
            End SyncLock
        End Function

        ''' <summary>Removes every value.</summary>
        Public Sub Flush()
            SyncLock _items
                _items.Clear()
            End SyncLock
        End Sub

    End Class

End Namespace
