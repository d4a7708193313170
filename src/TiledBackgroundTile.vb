''' <summary>
''' Describes one map tile: which rectangle of which named sprite sheet it copies, and its passage
''' layer. It draws that rectangle at a map cell, scaled to the owning background's tile size. The
''' sheet is looked up by name in the current scene on every draw. The source size starts equal to
''' the background's tile size but can be changed afterwards.
''' </summary>
Public Class TiledBackgroundTile
    Private _Background As TiledBackground
    Private _Passable As TilePassageLayer
    Private _TileId As Int32
    Private _TileSheetLocation As Point
    Private _TileSheetName As String
    Private _SourceTileSize As Size

    Public ReadOnly Property Background As TiledBackground
        Get
            Return _Background
        End Get
    End Property

    Public Property Passable As TilePassageLayer
        Get
            Return _Passable
        End Get
        Set(value As TilePassageLayer)
            _Passable = value
        End Set
    End Property
    Public Property TileId As Int32
        Get
            Return _TileId
        End Get
        Set(value As Int32)
            _TileId = value
        End Set
    End Property
    Public Property TileSheetLocation As Point
        Get
            Return _TileSheetLocation
        End Get
        Set(value As Point)
            _TileSheetLocation = value
        End Set
    End Property
    Public Property TileSheetName As String
        Get
            Return _TileSheetName
        End Get
        Set(value As String)
            _TileSheetName = value
        End Set
    End Property
    Public Property SourceTileSize As Size
        Get
            Return _SourceTileSize
        End Get
        Set(value As Size)
            _SourceTileSize = value
        End Set
    End Property

    Public Sub New(parent As TiledBackground)
        _Background = parent
        ' Starting the source size at the grid size makes the sheet copy one-to-one unless a
        ' different source size is set later.
        SourceTileSize = _Background.TileSize
    End Sub

    'DRAW YOURSELF
    Protected Friend Sub OnDraw(e As DrawEventArgs, mapX As Integer, mapY As Integer)
        'Get the position of the tile on the screen relative to the map X and Y

        Dim target As Rectangle
        Dim src As Rectangle
        Dim img As Bitmap

        'Draw the img to the canvas
        img = e.Engine.CurrentScene.GetImageAsset(TileSheetName)
        src = New Rectangle(TileSheetLocation, SourceTileSize)

        Dim tSize As Size = _Background.TileSize
        ' Cell to pixels: with 32x32 tiles, cell (3, 2) lands at (96, 64) and covers 32x32.
        target = New Rectangle(mapX * tSize.Width, mapY * tSize.Height, tSize.Width, tSize.Height)

        ' If SourceTileSize differs from TileSize, the source rectangle is stretched or shrunk to
        ' fill the cell.
        e.PaintEventArgs.Graphics.DrawImage(img, target, src, GraphicsUnit.Pixel)
    End Sub

End Class
