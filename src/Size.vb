''' <summary>
''' Mutable width and height pair. Input overwrites both, as the constructor does, so an existing
''' instance can be reused; BasicObject.Size hands out fresh instances instead.
''' </summary>
Public Class Size
    Private _Width, _Height As Integer
    Property Width As Integer
        Get
            Return _Width
        End Get
        Set(ByVal value As Integer)
            _Width = value
        End Set
    End Property
    Property Height As Integer
        Get
            Return _Height
        End Get
        Set(ByVal value As Integer)
            _Height = value
        End Set
    End Property
    Sub New(ByVal Width As Integer, ByVal Height As Integer)
        _Width = Width : _Height = Height
    End Sub
    Sub Input(ByVal Width As Integer, ByVal Height As Integer)
        _Width = Width : _Height = Height
    End Sub
End Class
