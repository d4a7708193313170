''' <summary>
''' Runs a game on a Windows Forms control, its Canvas: once started, each frame hands the
''' input to the objects that process it, tells colliders of each other and repaints the canvas
''' with the CurrentScene.
''' </summary>
Public Class GameEngine
    Private WithEvents _Canvas As Control
    Private WithEvents _FrameTimer As New Timer With {.Interval = 16}
    Private _ResourceFactory As ResourceFactory
    Private _CurrentScene As GameScene
    ' Fields, not properties, so that the canvas handlers change the stored state, not a copy.
    Private _KeyboardState As KeyboardStateInfo
    Private _MouseState As MouseStateInfo

    Public Sub New(ByVal canvas As Control)
        _Canvas = canvas
        _ResourceFactory = New ResourceFactory(Me)
    End Sub

    Public ReadOnly Property Canvas As Control
        Get
            Return _Canvas
        End Get
    End Property

    Public ReadOnly Property ResourceFactory As ResourceFactory
        Get
            Return _ResourceFactory
        End Get
    End Property

    Public Property CurrentScene As GameScene
        Get
            Return _CurrentScene
        End Get
        Set(value As GameScene)
            _CurrentScene = value
        End Set
    End Property

    Public ReadOnly Property KeyboardState As KeyboardStateInfo
        Get
            Return _KeyboardState
        End Get
    End Property

    Public ReadOnly Property MouseState As MouseStateInfo
        Get
            Return _MouseState
        End Get
    End Property

    ''' <summary>
    ''' Starts the frames, about sixty a second.
    ''' </summary>
    Public Sub Start()
        _FrameTimer.Start()
    End Sub

    Private Sub _FrameTimer_Tick(sender As Object, e As EventArgs) Handles _FrameTimer.Tick
        If _CurrentScene Is Nothing Then Return
        ' A copy, so that objects may leave or join the scene while they are told of the frame.
        Dim objects As New List(Of GameObject)(_CurrentScene.GameObjects)
        For Each obj As GameObject In objects
            If obj.ProcessInput Then obj.OnInput(_KeyboardState, _MouseState)
        Next
        For i As Integer = 0 To objects.Count - 1
            For j As Integer = i + 1 To objects.Count - 1
                If objects(i).IsCollider AndAlso objects(j).IsCollider AndAlso objects(i).Bounds.IntersectsWith(objects(j).Bounds) Then
                    objects(i).OnCollision(objects(j))
                    objects(j).OnCollision(objects(i))
                End If
            Next
        Next
        _Canvas.Invalidate()
    End Sub

    Private Sub _Canvas_Paint(sender As Object, e As PaintEventArgs) Handles _Canvas.Paint
        If _CurrentScene Is Nothing Then Return
        Dim args As New DrawEventArgs(Me, e)
        If _CurrentScene.Background IsNot Nothing Then _CurrentScene.Background.OnDraw(args)
        For Each obj As GameObject In _CurrentScene.GameObjects
            obj.OnDraw(args)
        Next
    End Sub

    Private Sub _Canvas_KeyDown(sender As Object, e As KeyEventArgs) Handles _Canvas.KeyDown
        _KeyboardState.SetKey(e.KeyCode, True)
    End Sub

    Private Sub _Canvas_KeyUp(sender As Object, e As KeyEventArgs) Handles _Canvas.KeyUp
        _KeyboardState.SetKey(e.KeyCode, False)
    End Sub

    Private Sub _Canvas_MouseDown(sender As Object, e As MouseEventArgs) Handles _Canvas.MouseDown
        _MouseState.SetButton(e.Button, True)
    End Sub

    Private Sub _Canvas_MouseUp(sender As Object, e As MouseEventArgs) Handles _Canvas.MouseUp
        _MouseState.SetButton(e.Button, False)
    End Sub

    Private Sub _Canvas_MouseMove(sender As Object, e As MouseEventArgs) Handles _Canvas.MouseMove
        _MouseState.SetLocation(e.Location)
    End Sub
End Class
