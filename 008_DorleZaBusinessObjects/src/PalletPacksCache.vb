''' <summary>
''' Packs of pallets kept in memory, by pallet id, while caching is enabled. StopCaching empties
''' the cache and turns caching off.
''' </summary>
Public Class PalletPacksCache

    Private ReadOnly _packsByPalletId As New Dictionary(Of Integer, List(Of Pack))

    Public Property CachingEnabled As Boolean

    Public Function IsPalletCached(ByVal palletId As Integer) As Boolean
        Return _packsByPalletId.ContainsKey(palletId)
    End Function

    Public Function GetPacksForPallet(ByVal palletId As Integer) As List(Of Pack)
        Return _packsByPalletId(palletId)
    End Function

    Public Sub CachePallet(ByVal palletId As Integer, ByVal packs As List(Of Pack))
        _packsByPalletId(palletId) = packs
    End Sub

    Public Sub StopCaching()
        CachingEnabled = False
        _packsByPalletId.Clear()
    End Sub

End Class
