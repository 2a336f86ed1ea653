Imports Microsoft.Xna.Framework.Audio
Imports Xunit

Public Class SoundTests

    ''' <summary>
    ''' This builds 2205 samples, 0.1 s at 22050 Hz, of the same 16-bit mono sine as the example
    ''' game.
    ''' </summary>
    Private Shared Function Tone() As SoundEffect
        Dim samples(2205 * 2 - 1) As Byte
        For i = 0 To 2205 - 1
            Dim value = CShort(Math.Sin(i * 2 * Math.PI * 440 / 22050) * 8000)
            BitConverter.GetBytes(value).CopyTo(samples, i * 2)
        Next
        Return New SoundEffect(samples, 22050, AudioChannels.Mono)
    End Function

    <Fact>
    Public Sub SoundClampsPitchAndPanAndPlays()
        ' Pitch 5 is clamped to 1 and pan -3 to -1, the range SoundEffect accepts.
        Dim snd As New Sound("beep", Tone(), 1, 5, -3)
        Assert.Equal(1.0F, snd.Pitch)
        Assert.Equal(-1.0F, snd.Pan)
        ' Playing must not throw once the values have been clamped.
        snd.Play()
    End Sub

    <Fact>
    Public Sub PlayFindsTheSoundByName()
        Dim player As New SoundPlayer
        player.Add(New Sound("Jump", Tone()))
        Assert.True(player.Play("Jump"))
        ' Names are matched case-sensitively unless the second argument is True. A name that is
        ' not found, or a muted player, makes Play return False.
        Assert.False(player.Play("jump"))
        Assert.True(player.Play("jump", True))
        Assert.False(player.Play("run", True))
        player.IsMuted = True
        Assert.False(player.Play("Jump"))
    End Sub

    <Fact>
    Public Sub AddAndAddRangeReplaceOrRefuseAnExistingName()
        Dim player As New SoundPlayer
        player.Add(New Sound("jump", Tone()))
        player.Add(New Sound("land", Tone()))
        Dim newJump As New Sound("jump", Tone())
        ' Adding a name that already exists replaces the sound in place, so the count stays 2 and
        ' the new sound keeps index 0.
        player.Add(newJump)
        Assert.Equal(2, player.Count)
        Assert.Same(newJump, player(0))

        ' With the second argument False, a duplicate name throws instead, and the list is left
        ' untouched.
        Assert.ThrowsAny(Of Exception)(Sub() player.Add(New Sound("jump", Tone()), False))
        Assert.Equal(2, player.Count)
        Assert.Same(newJump, player(0))

        Dim newLand As New Sound("land", Tone())
        Dim run As New Sound("run", Tone())
        ' AddRange follows the same rule: land is replaced at index 1 and run is appended at index
        ' 2.
        player.AddRange({newLand, run})
        Assert.Equal(3, player.Count)
        Assert.Same(newLand, player(1))
        Assert.Same(run, player(2))
    End Sub

End Class
