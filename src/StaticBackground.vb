''' <summary>
''' Stretches a named image asset over the canvas display area before the base background drawing
''' runs.
''' </summary>
Public Class StaticBackground
    Inherits GameBackground


    Protected Friend Overrides Sub OnDraw(e As DrawEventArgs)
        If _BackgroundImage.Length > 0 Then
            'Draw the image as the background
            Dim img As Image = e.Engine.CurrentScene.GetImageAsset(_BackgroundImage)
            Dim rect As Rectangle = e.Engine.Canvas.DisplayRectangle
            ' The full source image is scaled to fill the rectangle, so its aspect ratio is not
            ' kept.
            e.PaintEventArgs.Graphics.DrawImage(img, rect, 0, 0, img.Width, img.Height, GraphicsUnit.Pixel)

        End If
        MyBase.OnDraw(e)
    End Sub

End Class
