Imports Microsoft.Xna.Framework

''' <summary>
''' Counts frames per window of about one second and exposes the last completed count.
''' </summary>
Public Class FpsCounter : Inherits GameComponent

    Private _Elapsed As Single
    Private _FrameRate As Single
    Private _Frames As Single
    Public Sub New(ByVal game As Game)
        MyBase.New(game)
    End Sub

    Public Overrides Sub Initialize()
        MyBase.Initialize()
    End Sub
    Public Overrides Sub Update(ByVal gameTime As GameTime)
        _Elapsed += gameTime.ElapsedGameTime.TotalSeconds
        ' Subtracting 1 instead of resetting keeps the overshoot, so windows do not drift longer
        ' over time. The frame that closes a window is the first of the next.
        If _Elapsed > 1 Then
            _Elapsed -= 1
            _FrameRate = _Frames
            _Frames = 1
        Else
            _Frames += 1
        End If
    End Sub
    ReadOnly Property FPS As String
        Get
            ' Two decimals, for example 60 frames gives "60.00".
            Return _FrameRate.ToString("0.00")
        End Get
    End Property
    Public Tag = New Object
End Class
