' Base for screens. Its overridable Draw, two Update overloads and Change do nothing until a
' subclass overrides them. It also holds a texture, a tag and a list of miscellaneous objects.
Imports Microsoft.Xna.Framework.Graphics

Public MustInherit Class GameScreen
    Private _MiscObjects As New List(Of Object)
    ''' <summary>
    ''' Only the list reference is fixed; callers can still add and remove items.
    ''' </summary>
    ReadOnly Property MiscObjects As List(Of Object)
        Get
            Return _MiscObjects
        End Get
    End Property
    Public Overridable Sub Draw()

    End Sub
    Public Overridable Sub Update(ByVal elapsed As Single)

    End Sub
    Public Overridable Sub Update()

    End Sub
    ''' <summary>
    ''' Returns the screen instance itself.
    ''' </summary>
    ReadOnly Property a As GameScreen
        Get
            Return Me
        End Get
    End Property
    Public Overridable Sub Change()

    End Sub
    Private _Texture As Texture2D
    Property Texture As Texture2D
        Get
            Return _Texture
        End Get
        Set(ByVal value As Texture2D)
            _Texture = value
        End Set
    End Property
    Public Tag = New Object
End Class
