''' <summary>
''' What an object needs to draw itself: the engine that draws and the paint of its canvas.
''' </summary>
Public Class DrawEventArgs
    Inherits EventArgs
    Private _Engine As GameEngine
    Private _PaintEventArgs As PaintEventArgs

    Public ReadOnly Property Engine As GameEngine
        Get
            Return _Engine
        End Get
    End Property

    Public ReadOnly Property PaintEventArgs As PaintEventArgs
        Get
            Return _PaintEventArgs
        End Get
    End Property

    Public Sub New(ByVal engine As GameEngine, ByVal paintEventArgs As PaintEventArgs)
        _Engine = engine
        _PaintEventArgs = paintEventArgs
    End Sub
End Class
