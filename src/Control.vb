Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Public MustInherit Class Control : Inherits BasicObject
    Sub New(ByVal Texture As Texture2D, ByVal Width As Integer, ByVal Height As Integer, ByVal Position As Vector2)
        MyBase.New(Texture, Width, Height, Position)
    End Sub
    ''' <summary>
    ''' Defaults to True, so a new control reports focus until a handler clears it.
    ''' </summary>
    Private isFocused As Boolean = True
    Property Focused As Boolean
        Get
            Return isFocused
        End Get
        Set(ByVal value As Boolean)
            isFocused = value
        End Set
    End Property
    ''' <summary>
    ''' Focus is exclusive, so this goes through the handler to unfocus the others.
    ''' </summary>
    Sub Focus(ByVal controlHandler As ControlHandler)
        controlHandler.Focus(Me)
    End Sub
End Class
