''' <summary>
''' Renders scenes on a TestCanvas without starting the engine and checks pixel colours for a static
''' background, objects and HUD images stretched to their bounds, and a tiled map.
''' </summary>
Public Class DrawingTests
    <Fact>
    Public Sub PaintDrawsTheScaledBackgroundThenObjectsAndHud()
        Dim canvas As New TestCanvas With {.Size = New Size(40, 40)}
        Dim engine As New GameEngine(canvas)
        engine.CurrentScene = New GameScene
        engine.CurrentScene.ImageAssets.Add("sky", SolidImage(20, 20, Color.Red))
        engine.CurrentScene.ImageAssets.Add("ship", SolidImage(2, 2, Color.Blue))
        engine.CurrentScene.ImageAssets.Add("score", SolidImage(2, 2, Color.Lime))
        engine.CurrentScene.Background = New StaticBackground With {.BackgroundImage = "sky"}
        engine.CurrentScene.GameObjects.Add(New GameObject With {.ImageName = "ship", .Location = New Point(5, 5), .Size = New Size(10, 10)})
        engine.CurrentScene.GameObjects.Add(New HudImage With {.ImageName = "score", .Location = New Point(25, 25), .Size = New Size(10, 10)})

        Using bmp As Bitmap = canvas.Render()
            AssertColor(Color.Red, bmp.GetPixel(2, 2))
            ' The 20-pixel sky reaching pixel (37, 37) of the 40-pixel canvas shows the background
            ' stretched to fill it.
            AssertColor(Color.Red, bmp.GetPixel(37, 37))
            ' The ship's bounds run from (5, 5) to (14, 14), so its 2-pixel image must be
            ' stretched to cover (10, 10).
            AssertColor(Color.Blue, bmp.GetPixel(10, 10))
            AssertColor(Color.Lime, bmp.GetPixel(30, 30))
        End Using
    End Sub

    <Fact>
    Public Sub StaticBackgroundWithNoImageDrawsNothing()
        Dim canvas As New TestCanvas With {.Size = New Size(10, 10)}
        Dim engine As New GameEngine(canvas)
        engine.CurrentScene = New GameScene With {.Background = New StaticBackground}
        Using bmp As Bitmap = canvas.Render()
            ' A new Bitmap starts fully transparent, so alpha 0 means nothing was painted there.
            Assert.Equal(0, bmp.GetPixel(5, 5).A)
        End Using
    End Sub

    <Fact>
    Public Sub TiledBackgroundDrawsEachCellFromItsTile()
        Dim sheet As New Bitmap(8, 4)
        Using g As Graphics = Graphics.FromImage(sheet)
            g.Clear(Color.Red)
            g.FillRectangle(Brushes.Blue, 4, 0, 4, 4)
        End Using
        Dim canvas As New TestCanvas With {.Size = New Size(20, 20)}
        Dim engine As New GameEngine(canvas)
        ' TileSize is set here, before the tiles are made; Map(0, 1) and Map(1, 0) hold tile 2 and
        ' the diagonal holds tile 1.
        Dim tiles As New TiledBackground With {.TileSize = New Size(10, 10), .Map = {{1, 2}, {2, 1}}}
        For Each id As Integer In {1, 2}
            ' Tile 1 takes the red left half of the sheet at x 0 and tile 2 the blue right half at
            ' x 4.
            tiles.Tiles.Add(New TiledBackgroundTile(tiles) With {.TileId = id, .TileSheetName = "sheet",
                            .TileSheetLocation = New Point((id - 1) * 4, 0), .SourceTileSize = New Size(4, 4)})
        Next
        engine.CurrentScene = New GameScene With {.Background = tiles}
        engine.CurrentScene.ImageAssets.Add("sheet", sheet)

        Using bmp As Bitmap = canvas.Render()
            AssertColor(Color.Red, bmp.GetPixel(5, 5))
            ' (5, 15) lies in cell mapX 0, mapY 1 of the 10-pixel grid, which holds tile 2, hence
            ' blue.
            AssertColor(Color.Blue, bmp.GetPixel(5, 15))
            AssertColor(Color.Blue, bmp.GetPixel(15, 5))
            AssertColor(Color.Red, bmp.GetPixel(15, 15))
        End Using
    End Sub
End Class
