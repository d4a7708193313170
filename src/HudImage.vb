Public Class HudImage
    Inherits GameObject

    'This is a piece of the HUD that does not respond to input.
    Public Sub New()
        ' HUD pieces start out ignoring both collisions and input.
        IsCollider = False
        ProcessInput = False
    End Sub


End Class
