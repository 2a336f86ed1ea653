' Tracks the hardware mouse as a drawable control. Each Update polls the mouse and moves the
' control to the cursor, so the sprite follows the pointer. The stored MouseState keeps the last
' polled button and coordinate data for other code to read between updates.
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input

Public Class AppMouse
    Inherits Control

    Private _MouseState As MouseState

    Public ReadOnly Property MouseState As MouseState
        Get
            Return _MouseState
        End Get
    End Property

    Public Sub New(ByVal Texture As Texture2D, ByVal width As Integer, ByVal height As Integer, ByVal position As Vector2)
        MyBase.New(Texture, width, height, position)
        Me.Position = New Vector2(100, 100)
    End Sub

    Public Sub Update(ByVal Boundings As Rectangle)
        _MouseState = Mouse.GetState
        If IsNothing(Boundings) = False Then
            ' The cursor is checked only against the width and height of Boundings, not its X and
            ' Y origin, and the edges count as inside. For example, with a width of 800 and the
            ' cursor at X 850, the sprite stays where it last was.
            If _MouseState.X >= 0 And _MouseState.Y >= 0 And _MouseState.X <= Boundings.Width And _MouseState.Y <= Boundings.Height Then
                Me.Position = New Vector2(_MouseState.X, _MouseState.Y)
            End If
        Else
            Me.Position = New Vector2(_MouseState.X, _MouseState.Y)
        End If

    End Sub

End Class
