''' <summary>
''' The layer through which a tile can be passed, as held by TiledBackgroundTile.Passable.
''' </summary>
Public Class TilePassageLayer
End Class
