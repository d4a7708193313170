''' <summary>
''' A thing in the scene, drawn from its image asset at its place. The engine tells it of the
''' colliders it overlaps while IsCollider is True, and hands it the input while ProcessInput
''' is True.
''' </summary>
Public Class GameObject
    Private _IsCollider As Boolean = True
    Private _ProcessInput As Boolean = True
    Private _Location As Point
    Private _Size As Size
    Private _ImageName As String = ""

    Public Property IsCollider As Boolean
        Get
            Return _IsCollider
        End Get
        Set(value As Boolean)
            _IsCollider = value
        End Set
    End Property

    Public Property ProcessInput As Boolean
        Get
            Return _ProcessInput
        End Get
        Set(value As Boolean)
            _ProcessInput = value
        End Set
    End Property

    Public Property Location As Point
        Get
            Return _Location
        End Get
        Set(value As Point)
            _Location = value
        End Set
    End Property

    Public Property Size As Size
        Get
            Return _Size
        End Get
        Set(value As Size)
            _Size = value
        End Set
    End Property

    ''' <summary>
    ''' The name of the scene's image asset to draw, empty when there is none.
    ''' </summary>
    Public Property ImageName As String
        Get
            Return _ImageName
        End Get
        Set(value As String)
            _ImageName = value
        End Set
    End Property

    Public ReadOnly Property Bounds As Rectangle
        Get
            Return New Rectangle(_Location, _Size)
        End Get
    End Property

    Protected Friend Overridable Sub OnDraw(e As DrawEventArgs)
        If _ImageName.Length > 0 Then
            e.PaintEventArgs.Graphics.DrawImage(e.Engine.CurrentScene.GetImageAsset(_ImageName), Bounds)
        End If
    End Sub

    ''' <summary>
    ''' Called each frame for every other collider whose bounds overlap this one's.
    ''' </summary>
    Protected Friend Overridable Sub OnCollision(other As GameObject)
    End Sub

    ''' <summary>
    ''' Called each frame with the engine's input while ProcessInput is True.
    ''' </summary>
    Protected Friend Overridable Sub OnInput(keyboard As KeyboardStateInfo, mouse As MouseStateInfo)
    End Sub
End Class
