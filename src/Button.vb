' A clickable control whose tint follows a three-way state, and whose Click test checks whether
' the mouse sprite's rectangle overlaps its own. On a hit it asks the ControlHandler for focus.
' Outside code sets ClickState, and Color reads it to pick the tint.
Imports Microsoft.Xna.Framework.Graphics
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Input

Public Class Button
    Inherits Control

    Public Enum ButtonState
        Normal
        Clicked
        Hovered
    End Enum

    Private _Name As String
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Private _buttonState As ButtonState
    Public Property ClickState As ButtonState
        Get
            Return _buttonState
        End Get
        Set(ByVal value As ButtonState)
            _buttonState = value
        End Set
    End Property


    Public ReadOnly Property Color As Color
        Get
            Dim MyColor As Color = Color.White
            ' Normal has no case, so it keeps the White default. Clicked is the darkest tint
            ' (Gray) and Hovered is lighter (LightGray).
            Select Case ClickState
                Case ButtonState.Clicked
                    MyColor = Color.Gray
                Case ButtonState.Hovered
                    MyColor = Color.LightGray
            End Select
            Return MyColor
        End Get
    End Property


    Public Sub New(ByVal Texture As Texture2D, ByVal width As Integer, ByVal height As Integer, ByVal position As Vector2)
        MyBase.New(Texture, width, height, position)
    End Sub


    ''' <summary>
    ''' does the button wants a focus?
    ''' </summary>
    ''' <param name="AppMouse">needed for checking the bounds of the Button</param>
    Public Function Click(ByVal ControlHandler As ControlHandler, Optional AppMouse As AppMouse = Nothing) As Boolean
        If IsNothing(AppMouse) = False Then
            ' CInt rounds the float positions to the nearest integer with ties going to even, so a
            ' position of 10.5 becomes 10 and 11.5 becomes 12.
            Dim MouseRec As New Rectangle(CInt(AppMouse.Position.X), CInt(AppMouse.Position.Y), AppMouse.Width, AppMouse.Height)
            Dim ButtonRec As New Rectangle(CInt(Me.Position.X), CInt(Me.Position.Y), Me.Width, Me.Height)

            ' The whole mouse sprite's area is used, not only the cursor point, so a hit registers
            ' as soon as any part of the sprite overlaps the button.
            If MouseRec.Intersects(ButtonRec) Then
                Focus(ControlHandler)
                Return True
            Else
                Return False
            End If
        Else
            ' With no mouse given, the result is the control's current focus, so focus gained some
            ' other way still counts as a click.
            If Focused Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

End Class
