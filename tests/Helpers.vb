<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A canvas that raises the events a real one gets from the system.
''' </summary>
Public Class TestCanvas
    Inherits Control

    Public Function Render() As Bitmap
        Dim bmp As New Bitmap(Width, Height)
        Using g As Graphics = Graphics.FromImage(bmp)
            OnPaint(New PaintEventArgs(g, ClientRectangle))
        End Using
        Return bmp
    End Function

    Public Sub Key(ByVal k As Keys, ByVal down As Boolean)
        If down Then OnKeyDown(New KeyEventArgs(k)) Else OnKeyUp(New KeyEventArgs(k))
    End Sub

    Public Sub Mouse(ByVal button As MouseButtons, ByVal down As Boolean, ByVal x As Integer, ByVal y As Integer)
        Dim e As New MouseEventArgs(button, 1, x, y, 0)
        OnMouseMove(e)
        If down Then OnMouseDown(e) Else OnMouseUp(e)
    End Sub
End Class

''' <summary>
''' Records what the engine tells it.
''' </summary>
Public Class Recorder
    Inherits GameObject
    Public Collisions As New List(Of GameObject)
    Public Inputs As New List(Of KeyboardStateInfo)
    ' When set, the recorder leaves this scene on its first collision.
    Public Scene As GameScene

    Protected Overrides Sub OnCollision(other As GameObject)
        Collisions.Add(other)
        If Scene IsNot Nothing Then Scene.GameObjects.Remove(Me)
    End Sub

    Protected Overrides Sub OnInput(keyboard As KeyboardStateInfo, mouse As MouseStateInfo)
        Inputs.Add(keyboard)
    End Sub
End Class

Public Class RecordingHud
    Inherits HudImage
    Public Told As Integer

    Protected Overrides Sub OnCollision(other As GameObject)
        Told += 1
    End Sub

    Protected Overrides Sub OnInput(keyboard As KeyboardStateInfo, mouse As MouseStateInfo)
        Told += 1
    End Sub
End Class

Public Module Helpers
    Public Function SolidImage(ByVal width As Integer, ByVal height As Integer, ByVal color As Color) As Bitmap
        Dim bmp As New Bitmap(width, height)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(color)
        End Using
        Return bmp
    End Function

    Public Sub AssertColor(ByVal expected As Color, ByVal actual As Color)
        Assert.Equal(expected.ToArgb(), actual.ToArgb())
    End Sub

    ''' <summary>
    ''' Shows the canvas in a form, starts the engine and lets its timer run until done says so.
    ''' </summary>
    Public Sub RunFrames(ByVal engine As GameEngine, ByVal done As Func(Of Boolean))
        Using form As New Form
            form.Controls.Add(engine.Canvas)
            form.Show()
            engine.Start()
            Dim watch As Stopwatch = Stopwatch.StartNew()
            While Not done() AndAlso watch.ElapsedMilliseconds < 5000
                Application.DoEvents()
                Threading.Thread.Sleep(5)
            End While
        End Using
    End Sub
End Module
