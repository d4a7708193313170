''' <summary>
''' The background of a scene, drawn by the engine before the game objects.
''' </summary>
Public MustInherit Class GameBackground
    ''' <summary>
    ''' The name of the scene's image asset to draw, empty when there is none.
    ''' </summary>
    Protected _BackgroundImage As String = ""

    Public Property BackgroundImage As String
        Get
            Return _BackgroundImage
        End Get
        Set(value As String)
            _BackgroundImage = value
        End Set
    End Property

    Protected Friend Overridable Sub OnDraw(e As DrawEventArgs)
    End Sub
End Class
