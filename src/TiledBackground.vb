''' <summary>
''' A background drawn as a grid of cells, each showing the tile whose TileId it holds.
''' </summary>
Public Class TiledBackground
    Inherits GameBackground
    Private _TileSize As Size
    Private _Tiles As New TiledBackgroundTileCollection
    Private _Map As Int32(,)

    ''' <summary>
    ''' The size of a cell on the canvas. Set it before the tiles are made, as each tile takes it
    ''' as its SourceTileSize.
    ''' </summary>
    Public Property TileSize As Size
        Get
            Return _TileSize
        End Get
        Set(value As Size)
            _TileSize = value
        End Set
    End Property

    Public ReadOnly Property Tiles As TiledBackgroundTileCollection
        Get
            Return _Tiles
        End Get
    End Property

    ''' <summary>
    ''' The TileId of each cell, as Map(mapX, mapY).
    ''' </summary>
    Public Property Map As Int32(,)
        Get
            Return _Map
        End Get
        Set(value As Int32(,))
            _Map = value
        End Set
    End Property

    Protected Friend Overrides Sub OnDraw(e As DrawEventArgs)
        If _Map IsNot Nothing Then
            For mapX As Integer = 0 To _Map.GetUpperBound(0)
                For mapY As Integer = 0 To _Map.GetUpperBound(1)
                    _Tiles(_Map(mapX, mapY)).OnDraw(e, mapX, mapY)
                Next
            Next
        End If
        MyBase.OnDraw(e)
    End Sub
End Class
