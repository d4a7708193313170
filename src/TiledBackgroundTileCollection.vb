''' <summary>
''' Keeps tiles keyed by TileId, so each id is held once and can be fetched directly.
''' </summary>
Public Class TiledBackgroundTileCollection
    Inherits System.Collections.ObjectModel.KeyedCollection(Of Int32, TiledBackgroundTile)

    Protected Overrides Function GetKeyForItem(item As TiledBackgroundTile) As Int32
        Return item.TileId
    End Function
End Class
