Imports System.Diagnostics
Imports System.Reflection
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input
Imports Xunit

' MonoGame runs one Game at a time, so the tests that need a window run alone.
<CollectionDefinition("Window", DisableParallelization:=True)>
Public Class WindowCollection
End Class

''' <summary>
''' This bare Game lets a test run real frames and inject per-frame code through OnUpdate.
''' </summary>
Public Class TestGame : Inherits Game
    Public ReadOnly Graphics As GraphicsDeviceManager
    Public OnUpdate As Action(Of TestGame)
    Public Frames As Integer

    Public Sub New()
        ' The 800×480 buffer matches the bounds rectangle and the centre point used by the tests.
        Graphics = New GraphicsDeviceManager(Me) With {.PreferredBackBufferWidth = 800, .PreferredBackBufferHeight = 480}
        ' MonoGame queues a disposed GL context and deletes it in the next Run loop, after SDL has
        ' been shut down and started again, which crashes. Delete it while this game's SDL lives.
        AddHandler Graphics.Disposed, Sub() GetType(GraphicsDevice).GetMethod("DisposeContexts", BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, Nothing)
    End Sub

    Protected Overrides Sub Update(gameTime As GameTime)
        ' Frames is incremented before OnUpdate runs, so the callback sees 1 on the first frame.
        Frames += 1
        If OnUpdate IsNot Nothing Then OnUpdate(Me)
        MyBase.Update(gameTime)
    End Sub
End Class

<Collection("Window")>
Public Class WindowTests

    <Fact>
    Public Sub AppMouseFollowsTheMouseInsideTheBounds()
        Using game As New TestGame
            ' Running one frame brings up the window and device before the mouse is moved.
            game.RunOneFrame()
            Dim cursor As New AppMouse(Nothing, 4, 4, Vector2.Zero)
            Dim bound As New Rectangle(0, 0, 800, 480)

            Mouse.SetPosition(120, 340)
            cursor.Update(bound)
            Assert.Equal(New Vector2(120, 340), cursor.Position)

            ' At x = 900, past the 800 width, the cursor keeps its last in-bounds position
            ' (120,340) rather than being clamped to the edge.
            Mouse.SetPosition(900, 340)
            cursor.Update(bound)
            Assert.Equal(New Vector2(120, 340), cursor.Position)
        End Using
    End Sub

    <Fact>
    Public Sub PressedKeyIsTrueOnOneFrameOfAPress()
        ' The handler is created outside the game so its state can still be checked after Run
        ' returns.
        Dim keyboard As New KeyBoardHandler
        Dim pressedFrames As New List(Of Integer)
        Dim clock = Stopwatch.StartNew()
        Using game As New TestGame
            game.OnUpdate =
                Sub(g)
                    keyboard.Update(KeyBoardHandler.KeyboardUpdate.Both)
                    If keyboard.PressedKey(Keys.Space) Then pressedFrames.Add(g.Frames)
                    Select Case g.Frames
                        Case 5
                            ' The pointer is centred in the 800×480 window before any keys are
                            ' sent.
                            Mouse.SetPosition(400, 240)
                        Case 20
                            ' xdotool holds space from frame 20 to frame 50; WaitForExit makes
                            ' sure the key event is sent before the frame goes on.
                            Process.Start("xdotool", "keydown space").WaitForExit()
                        Case 50
                            Process.Start("xdotool", "keyup space").WaitForExit()
                        Case 80
                            ' Frame 80 ends the run normally, and the 30-second check below ends
                            ' it even if frames stall.
                            g.Exit()
                    End Select
                    If clock.Elapsed.TotalSeconds > 30 Then g.Exit()
                End Sub
            game.Run()
        End Using
        ' The key was held for about 30 frames, yet PressedKey is true on exactly one of them.
        Assert.Single(pressedFrames)
        ' After the key is released, the key reads as neither newly pressed nor held down.
        Assert.False(keyboard.PressedKey(Keys.Space))
        Assert.False(keyboard.CurrentKeyboardState.IsKeyDown(Keys.Space))
    End Sub

    <Fact>
    Public Sub FpsCounterReportsTheLastWholeSecond()
        Using game As New TestGame
            ' The counter is not added to Components, so the test drives its Update by hand.
            Dim counter As New FpsCounter(game)
            ' Only the elapsed time, 0.25 s, is set; the total time stays zero.
            Dim fourthSecond As New GameTime(TimeSpan.Zero, TimeSpan.FromSeconds(0.25))
            For i = 1 To 4
                counter.Update(fourthSecond)
                ' After four updates the time adds up to exactly 1 s, yet the value still reads
                ' 0.00.
                Assert.Equal("0.00", counter.FPS)
            Next
            ' The fifth update (1.25 s) reports the four frames counted in that second, formatted
            ' with two decimals.
            counter.Update(fourthSecond)
            Assert.Equal("4.00", counter.FPS)
        End Using
    End Sub

End Class
