''' <summary>
''' What the engine shows: the image assets by name, the background and the game objects,
''' drawn in their list order.
''' </summary>
Public Class GameScene
    Private _ImageAssets As New Dictionary(Of String, Bitmap)
    Private _Background As GameBackground
    Private _GameObjects As New List(Of GameObject)

    Public ReadOnly Property ImageAssets As Dictionary(Of String, Bitmap)
        Get
            Return _ImageAssets
        End Get
    End Property

    Public Property Background As GameBackground
        Get
            Return _Background
        End Get
        Set(value As GameBackground)
            _Background = value
        End Set
    End Property

    Public ReadOnly Property GameObjects As List(Of GameObject)
        Get
            Return _GameObjects
        End Get
    End Property

    Public Function GetImageAsset(ByVal name As String) As Bitmap
        Return _ImageAssets(name)
    End Function
End Class
