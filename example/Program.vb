Imports DorbeDex
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework.Input

''' <summary>
''' A short game that sets the library going: two buttons, a cursor, a sound and the frame count.
''' </summary>
Module Program
    Sub Main()
        Using game As New ExampleGame
            game.Run()
        End Using
    End Sub
End Module

Public Class ExampleGame : Inherits Game
    Public Batch As SpriteBatch
    Public Handler As ControlHandler
    Public Cursor As AppMouse
    Public Sounds As SoundPlayer
    Public Fps As FpsCounter
    Public Keyboard As KeyBoardHandler
    Private Menu As MenuScreen

    Public Sub New()
        ' The GraphicsDeviceManager constructor registers the manager with the game, so the local
        ' variable does not need to be kept. The 800×480 back buffer is the viewport that the
        ' cursor is kept inside later.
        Dim graphics As New GraphicsDeviceManager(Me) With {.PreferredBackBufferWidth = 800, .PreferredBackBufferHeight = 480}
        ' The system pointer is hidden because Draw paints the AppMouse square in its place.
        IsMouseVisible = False
    End Sub

    Protected Overrides Sub LoadContent()
        ' A single 1×1 white pixel is shared by both buttons and the cursor. Because it is white,
        ' the tint passed to Batch.Draw becomes the drawn colour: black for the cursor and the
        ' click-state tint for each button.
        Dim Pixel As New Texture2D(GraphicsDevice, 1, 1)
        Pixel.SetData({Color.White})
        Batch = New SpriteBatch(GraphicsDevice)
        ' Controls is given a list before any AddControl call.
        Handler = New ControlHandler With {.Controls = New List(Of Control)}
        ' A width of 200 at x = 300 centres each button on the 800-pixel width, since its midpoint
        ' is at x = 400. The Name is what Act switches on: "Beep" plays the tone and any other
        ' name toggles mute.
        Handler.AddControl(New Button(Pixel, 200, 60, New Vector2(300, 150)) With {.Name = "Beep"})
        ' Starting 120 pixels below the first button leaves a 60-pixel gap, because the first
        ' button ends at y = 210.
        Handler.AddControl(New Button(Pixel, 200, 60, New Vector2(300, 270)) With {.Name = "Mute"})
        Cursor = New AppMouse(Pixel, 8, 8, Vector2.Zero)
        Sounds = New SoundPlayer
        ' The sound is registered under "beep", the exact name that Act later passes to
        ' Sounds.Play.
        Sounds.Add(New Sound("beep", Tone()))
        Fps = New FpsCounter(Me)
        ' Adding the counter to Components lets MyBase.Update drive it each frame, which keeps
        ' Fps.FPS current for the title.
        Components.Add(Fps)
        Keyboard = New KeyBoardHandler
        Menu = New MenuScreen(Me)
    End Sub

    ''' <summary>
    ''' A 0.2 s sine tone at 440 Hz, 16-bit mono PCM.
    ''' </summary>
    Private Shared Function Tone() As SoundEffect
        ' Each 16-bit sample takes two bytes, so 4410 samples need 8820 bytes; at 22050 samples
        ' per second they last 0.2 s.
        Dim samples(4410 * 2 - 1) As Byte
        For i = 0 To 4410 - 1
            ' One cycle spans about 50 samples (22050 / 440). Amplitude 8000 stays well inside the
            ' Short range, and sample i is written at byte offset i*2.
            BitConverter.GetBytes(CShort(Math.Sin(i * 2 * Math.PI * 440 / 22050) * 8000)).CopyTo(samples, i * 2)
        Next
        Return New SoundEffect(samples, 22050, AudioChannels.Mono)
    End Function

    Protected Overrides Sub Update(gameTime As GameTime)
        ' The menu reads input and reacts before MyBase.Update runs the components for the frame.
        Menu.Update()
        MyBase.Update(gameTime)
        Window.Title = "DorbeDex example - FPS " & Fps.FPS
    End Sub

    Protected Overrides Sub Draw(gameTime As GameTime)
        GraphicsDevice.Clear(Color.CornflowerBlue)
        Menu.Draw()
        MyBase.Draw(gameTime)
    End Sub
End Class

Public Class MenuScreen : Inherits GameScreen
    Private ReadOnly Game As ExampleGame
    ''' <summary>
    ''' This holds the left button state from the previous Update, so a click fires only on the
    ''' frame the button goes down.
    ''' </summary>
    Private LeftWasDown As Boolean

    Public Sub New(game As ExampleGame)
        Me.Game = game
    End Sub

    Public Overrides Sub Update()
        Game.Keyboard.Update(KeyBoardHandler.KeyboardUpdate.Both)
        ' The cursor follows the mouse only within the viewport bounds; the window test shows that
        ' a mouse outside them leaves the cursor where it was.
        Game.Cursor.Update(Game.GraphicsDevice.Viewport.Bounds)

        Dim leftDown = Game.Cursor.MouseState.LeftButton = ButtonState.Pressed
        ' The loop casts every control to Button, so the list must hold only Buttons, as it does
        ' here.
        For Each button As Button In Game.Handler.Controls
            ' There are three cases. A button under the cursor becomes Clicked only on the press
            ' edge, when Click also succeeds. It becomes Hovered while the button is up. While the
            ' mouse is held, its state is left alone. For example: press gives Clicked, holding
            ' keeps Clicked, releasing gives Hovered. Because AndAlso short-circuits, Click is
            ' only called on the press frame.
            If Not Game.Cursor.Rectangle.Intersects(button.Rectangle) Then
                button.ClickState = Button.ButtonState.Normal
            ElseIf leftDown And Not LeftWasDown AndAlso button.Click(Game.Handler, Game.Cursor) Then
                button.ClickState = Button.ButtonState.Clicked
                Act(button.Name)
            ElseIf Not leftDown Then
                button.ClickState = Button.ButtonState.Hovered
            End If
        Next
        ' This is saved after the loop so that every button compares against the same previous
        ' state.
        LeftWasDown = leftDown

        ' The keys repeat the button actions; PressedKey relies on the Keyboard.Update call at the
        ' top.
        If Game.Keyboard.PressedKey(Keys.Space) Then Act("Beep")
        If Game.Keyboard.PressedKey(Keys.M) Then Act("Mute")
        If Game.Keyboard.PressedKey(Keys.Escape) Then Game.Exit()
    End Sub

    Private Sub Act(name As String)
        If name = "Beep" Then
            ' Play returns False when the player is muted or the name is not found, as the sound
            ' tests show.
            Console.WriteLine("Beep: played " & Game.Sounds.Play("beep"))
        Else
            Game.Sounds.IsMuted = Functions.ReverseBool(Game.Sounds.IsMuted)
            Console.WriteLine("Mute: muted " & Game.Sounds.IsMuted)
        End If
    End Sub

    Public Overrides Sub Draw()
        Game.Batch.Begin()
        For Each button As Button In Game.Handler.Controls
            ' The white pixel is stretched over each button's rectangle and tinted by its click
            ' state.
            Game.Batch.Draw(button.Texture, button.Rectangle, button.Color)
        Next
        ' The cursor is drawn after the buttons so that it stays on top.
        Game.Batch.Draw(Game.Cursor.Texture, Game.Cursor.Rectangle, Color.Black)
        Game.Batch.End()
    End Sub
End Class
