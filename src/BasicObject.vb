' Holds the common state of a drawable object: a texture, integer width and height, a
' floating-point position, visibility and a disposal flag. Rectangle and Size are computed views
' over Position, Width and Height, so setting either writes those fields, and reading either
' builds a new value. Remove does not free anything; it sets DisposeReady and hides the object.
Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Graphics

Public MustInherit Class BasicObject
    Private _Texture As Texture2D
    Property Texture As Texture2D
        Get
            Return _Texture
        End Get
        Set(ByVal value As Texture2D)
            _Texture = value
        End Set
    End Property
    Private _Width, _Height As Integer
    Property Height As Integer
        Get
            Return _Height
        End Get
        Set(ByVal value As Integer)
            _Height = value
        End Set
    End Property
    Property Width As Integer
        Get
            Return _Width
        End Get
        Set(ByVal value As Integer)
            _Width = value
        End Set
    End Property
    Private _Position As Vector2
    Property Position As Vector2
        Get
            Return _Position
        End Get
        Set(ByVal value As Vector2)
            _Position = value
        End Set
    End Property
    Private _Visible As Boolean = True
    Property Visible As Boolean
        Get
            Return _Visible
        End Get
        Set(ByVal value As Boolean)
            _Visible = value
        End Set
    End Property
    Private _DisposeReady As Boolean = False
    Property DisposeReady As Boolean
        Get
            Return _DisposeReady
        End Get
        Set(ByVal value As Boolean)
            _DisposeReady = value
        End Set
    End Property
    Property Rectangle As Rectangle
        Get
            ' Position is Single, so its X and Y are converted to Integer by rounding to the
            ' nearest value: a position of (10.6, 3.2) gives a rectangle at (11, 3).
            Return New Rectangle(Position.X, Position.Y, Width, Height)
        End Get
        Set(ByVal value As Rectangle)
            Position = New Vector2(value.X, value.Y)
            Width = value.Width
            Height = value.Height
        End Set
    End Property
    Property Size As Size
        Get
            ' Returns a new Size each time, so changing Width on the result does not resize this
            ' object; assign the property instead.
            Return New Size(Width, Height)
        End Get
        Set(ByVal value As Size)
            Width = value.Width
            Height = value.Height
        End Set
    End Property
    Sub New(ByVal Texture As Texture2D, ByVal Width As Integer, ByVal Height As Integer, ByVal Position As Vector2)
        _Texture = Texture : _Width = Width : _Height = Height : _Position = Position
    End Sub
    Sub Remove()
        DisposeReady = True
        Visible = False
    End Sub
    Public Random As New Random
    Public Tag = New Object
End Class
