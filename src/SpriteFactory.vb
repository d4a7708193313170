''' <summary>
''' Creates Sprites for the resources of its ResourceFactory.
''' </summary>
Public Class SpriteFactory
    Private _ResourceFactory As ResourceFactory

    Protected Friend Sub New(ByVal withFactory As ResourceFactory)
        _ResourceFactory = withFactory
    End Sub
End Class
