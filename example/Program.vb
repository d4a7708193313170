''' <summary>
''' A short game: a ship that the arrow keys move over a sky, under a HUD image.
''' Its art is drawn in code.
''' </summary>
Module Program
    ''' <summary>
    ''' The scene is set before Start, since a tick with no scene does nothing; Application.Run
    ''' shows the form and pumps the messages that drive the frame timer and the paints.
    ''' </summary>
    Sub Main()
        Dim form As New GameForm With {.Text = "GdiGaming example", .ClientSize = New Size(320, 240)}
        Dim engine As New GameEngine(form)
        Dim scene As New GameScene
        scene.ImageAssets.Add("sky", Painted(32, 24, Color.SkyBlue, Color.ForestGreen))
        scene.ImageAssets.Add("ship", Painted(32, 32, Color.OrangeRed, Color.DarkRed))
        scene.ImageAssets.Add("lives", Painted(96, 16, Color.Gold, Color.DarkGoldenrod))
        scene.Background = New StaticBackground With {.BackgroundImage = "sky"}
        ' This centres the ship on the 320 by 240 client area: (320 - 32) / 2 = 144 and (240 - 32)
        ' / 2 = 104.
        scene.GameObjects.Add(New Ship With {.ImageName = "ship", .Location = New Point(144, 104), .Size = New Size(32, 32)})
        scene.GameObjects.Add(New HudImage With {.ImageName = "lives", .Location = New Point(8, 8), .Size = New Size(96, 16)})
        engine.CurrentScene = scene
        engine.Start()
        Application.Run(form)
    End Sub

    ''' <summary>
    ''' An image of one colour with its lower quarter in another.
    ''' </summary>
    Private Function Painted(ByVal width As Integer, ByVal height As Integer, ByVal top As Color, ByVal bottom As Color) As Bitmap
        Dim bmp As New Bitmap(width, height)
        Using g As Graphics = Graphics.FromImage(bmp), brush As New SolidBrush(bottom)
            g.Clear(top)
            ' The band starts at height * 3 \ 4 and fills the rest, so for the 24-pixel sky it
            ' covers rows 18 to 23.
            g.FillRectangle(brush, 0, height * 3 \ 4, width, height - height * 3 \ 4)
        End Using
        Return bmp
    End Function
End Module

Public Class GameForm
    Inherits Form

    Public Sub New()
        DoubleBuffered = True
    End Sub
End Class

Public Class Ship
    Inherits GameObject

    Protected Overrides Sub OnInput(keyboard As KeyboardStateInfo, mouse As MouseStateInfo)
        ' Location returns a copy of the Point, so the 4-pixel steps go to a local and are written
        ' back once; opposite keys cancel out.
        Dim place As Point = Location
        If keyboard(Keys.Left) Then place.X -= 4
        If keyboard(Keys.Right) Then place.X += 4
        If keyboard(Keys.Up) Then place.Y -= 4
        If keyboard(Keys.Down) Then place.Y += 4
        Location = place
    End Sub
End Class
