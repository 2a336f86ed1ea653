Imports Microsoft.Xna.Framework
Imports Microsoft.Xna.Framework.Audio

''' <summary>
''' Pairs a SoundEffect with a name and fixed volume, pitch and pan, so it can be played by name
''' with the same settings each time.
''' </summary>
Public Class Sound
    ''' <summary>
    ''' Sound Name
    ''' </summary>
    Private _Name As String
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    ''' <summary>
    ''' object for storing data
    ''' </summary>
    Public Tag As Object = New Object

    Private _Effect As SoundEffect
    ''' <summary>
    ''' the XNA-SoundEffect class (SoundEffect)
    ''' </summary>
    Public Property Effect As SoundEffect
        Get
            Return _Effect
        End Get
        Set(ByVal value As SoundEffect)
            _Effect = value
        End Set
    End Property

    Private _Volume As Single
    ''' <summary>
    ''' Volume should be in range [0.0..1.0]
    ''' </summary>
    Public Property Volume As Single
        Get
            Return _Volume
        End Get
        Set(ByVal value As Single)
            ' Stored unchanged, unlike Pitch and Pan, so any value reaches SoundEffect.Play as
            ' given.
            _Volume = value
        End Set
    End Property

    Private _Pitch As Single
    ''' <summary>
    ''' Pitch should be in the range  [-1.0..1.0]
    ''' </summary>
    Public Property Pitch As Single
        Get
            Return _Pitch
        End Get
        Set(ByVal value As Single)
            ' Out-of-range values are clamped, not rejected. For example, 1.5 becomes 1.0 and -3
            ' becomes -1.0.
            If value < -1.0F Then
                _Pitch = -1.0F
            ElseIf value > 1.0F Then
                _Pitch = 1.0F
            Else
                _Pitch = value
            End If
        End Set
    End Property

    Private _Pan As Single
    ''' <summary>
    ''' Pan should be in the range [-1.0 (left).. 1.0 (right]
    ''' </summary>
    Public Property Pan As Single
        Get
            Return _Pan
        End Get
        Set(ByVal value As Single)
            ' Clamped the same way as Pitch, so 2 becomes 1.0 (full right).
            If value < -1.0F Then
                _Pan = -1.0F
            ElseIf value > 1.0F Then
                _Pan = 1.0F
            Else
                _Pan = value
            End If
        End Set
    End Property


''' <summary>
''' creates a new Sound-object
''' </summary>
''' <param name="Name">name of the new sound-object</param>
''' <param name="Effect">what SoundEffect</param>
''' <param name="Volume">Volume should be in range [0.0..1.0] defaultvalue is 1.0</param>
''' <param name="Pitch">Pitch should be in the range  [-1.0..1.0] defaultvalue is 0.0</param>
''' <param name="Pan">Pan should be in the range [-1.0 (left).. 1.0 (right]  defaultvalue is 0.0</param>
    Public Sub New(ByVal Name As String, ByVal Effect As SoundEffect, Optional ByVal Volume As Single = 1, _
                   Optional ByVal Pitch As Single = 0, Optional ByVal Pan As Single = 0)

        ' Setting through the properties rather than the fields applies the Pitch and Pan clamping
        ' to constructor arguments too.
        Me.Name = Name
        Me.Effect = Effect
        Me.Volume = Volume
        Me.Pitch = Pitch
        Me.Pan = Pan

    End Sub

    ''' <summary>
    ''' plays this sound
    ''' </summary>
    Public Sub Play()
        ' Each call starts a new playback without stopping earlier ones, so calls can overlap.
        ' Effect must be set first.
        Effect.Play(Volume, Pitch, Pan)
    End Sub

End Class
