''' <summary>
''' Exercises the running engine: repaints on its timer, collision and input dispatch through
''' RunFrames, and the keyboard and mouse state fed by the canvas events.
''' </summary>
Public Class EngineTests
    <Fact>
    Public Sub StartedEngineRepaintsTheCanvasFrameAfterFrame()
        Dim canvas As New TestCanvas With {.Size = New Size(20, 20)}
        Dim engine As New GameEngine(canvas) With {.CurrentScene = New GameScene}
        Dim paints As Integer = 0
        ' This counts the canvas Paint events that follow each tick's Invalidate.
        AddHandler canvas.Paint, Sub() paints += 1
        Assert.Same(engine, engine.ResourceFactory.Engine)
        Assert.NotNull(engine.ResourceFactory.SpriteFactory)

        RunFrames(engine, Function() paints >= 3)
        Assert.True(paints >= 3)
    End Sub

    <Fact>
    Public Sub OverlappingCollidersAreToldOfEachOtherAndHudNever()
        Dim engine As New GameEngine(New TestCanvas) With {.CurrentScene = New GameScene}
        Dim a As New Recorder With {.Size = New Size(10, 10)}
        Dim b As New Recorder With {.Location = New Point(5, 5), .Size = New Size(10, 10)}
        Dim c As New Recorder With {.Location = New Point(30, 30), .Size = New Size(5, 5)}
        ' d leaves the scene when it is told of its collision with c.
        Dim d As New Recorder With {.Location = New Point(32, 32), .Size = New Size(5, 5), .Scene = engine.CurrentScene}
        Dim hud As New RecordingHud With {.Size = New Size(40, 40)}
        ' a and b overlap, as do c and d; the list puts c before d, so c is told first and d then
        ' leaves the scene, but only after that frame's copy was taken, so c gets d exactly once.
        ' The hud overlaps all four yet is expected never to be told.
        engine.CurrentScene.GameObjects.AddRange({a, hud, c, d, b})

        RunFrames(engine, Function() a.Collisions.Count >= 2)
        ' Take(2) is used because further frames may run before the loop checks its condition
        ' again.
        Assert.Equal({b, b}, a.Collisions.Take(2))
        Assert.Equal({a, a}, b.Collisions.Take(2))
        Assert.Equal({d}, c.Collisions)
        Assert.Equal(0, hud.Told)
    End Sub

    <Fact>
    Public Sub ObjectsThatProcessInputAreHandedItAndHudIsNot()
        Dim canvas As New TestCanvas
        Dim engine As New GameEngine(canvas) With {.CurrentScene = New GameScene}
        Dim player As New Recorder
        Dim hud As New RecordingHud
        engine.CurrentScene.GameObjects.AddRange({hud, player})
        ' The key is pressed before the frames start, so the first input handed to the player
        ' should already show it down.
        canvas.Key(Keys.Left, True)

        RunFrames(engine, Function() player.Inputs.Count >= 2)
        Assert.True(player.Inputs(0)(Keys.Left))
        Assert.Equal(0, hud.Told)
    End Sub

    <Fact>
    Public Sub EveryKeyPressedOnTheCanvasReadsAsDownUntilReleased()
        Dim canvas As New TestCanvas
        Dim engine As New GameEngine(canvas)
        For Each k As Keys In [Enum].GetValues(GetType(Keys))
            ' Values with modifier bits, such as Shift or Control, are skipped; each other key is
            ' pressed and released on its own, and its name labels any failure.
            If (k And Keys.Modifiers) <> 0 Then Continue For
            canvas.Key(k, True)
            Assert.True(engine.KeyboardState(k), k.ToString())
            canvas.Key(k, False)
            Assert.False(engine.KeyboardState(k), k.ToString())
        Next
    End Sub

    <Fact>
    Public Sub MouseButtonsAndPlaceOnTheCanvasAreRecorded()
        Dim canvas As New TestCanvas
        Dim engine As New GameEngine(canvas)
        ' TestCanvas.Mouse raises MouseMove before the button event, so the place is recorded
        ' along with the button.
        canvas.Mouse(MouseButtons.Left, True, 5, 6)
        Assert.True(engine.MouseState(MouseButtons.Left))
        Assert.False(engine.MouseState(MouseButtons.Right))
        Assert.Equal(New Point(5, 6), engine.MouseState.MouseLocation)
        canvas.Mouse(MouseButtons.Left, False, 7, 8)
        Assert.False(engine.MouseState(MouseButtons.Left))
        Assert.Equal(New Point(7, 8), engine.MouseState.MouseLocation)
    End Sub
End Class
