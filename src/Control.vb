' Base for focusable objects; each control keeps its own focus flag, and ControlHandler decides
' which flag is set.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Public MustInherit Class Control : Inherits BasicObject
    Sub New(ByVal Texture As Texture2D, ByVal Width As Integer, ByVal Height As Integer, ByVal Position As Vector2)
        MyBase.New(Texture, Width, Height, Position)
    End Sub
    ''' <summary>
    ''' Defaults to False. ControlHandler.AddControl focuses the first control added; Focus moves it.
    ''' </summary>
    Private isFocused As Boolean = False
    Property Focused As Boolean
        Get
            Return isFocused
        End Get
        Set(ByVal value As Boolean)
            isFocused = value
        End Set
    End Property
    ''' <summary>
    ''' Delegates to the handler so every other control in its list loses focus; if this control is
    ''' not in that list, all listed controls are unfocused and this flag stays unchanged.
    ''' </summary>
    Sub Focus(ByVal controlHandler As ControlHandler)
        controlHandler.Focus(Me)
    End Sub
End Class
