''' <summary>
''' Keeps named sounds in insertion order and plays them by name. While IsMuted is True, nothing
''' plays.
''' </summary>
Public Class SoundPlayer

#Region "Field"

    ''' <summary>
    ''' List containing all game sounds
    ''' </summary>
    Private soundList As New List(Of Sound)


    Private _muted As Boolean = False
    ''' <summary>
    ''' It True no sound will be played.
    ''' </summary>
    Public Property IsMuted As Boolean
        Get
            Return _muted
        End Get
        Set(ByVal value As Boolean)
            _muted = value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' can save anything
    ''' </summary>
    Public Tag As Object = New Object

#Region "Property"

    Public ReadOnly Property Count As Integer
        Get
            Return soundList.Count
        End Get
    End Property

    ''' <summary>
    ''' Index is zero-based. Outside 0 to Count-1, the List throws ArgumentOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property Sound(ByVal Index As Integer) As Sound
        Get
            Return soundList(Index)
        End Get
    End Property

#End Region


#Region "Play"


    ''' <summary>
    ''' plays a sound witch is specific with a name
    ''' </summary>
    ''' <param name="Name">name of the sound</param>
    Public Function Play(ByVal Name As String, Optional ByVal ToLower As Boolean = False) As Boolean
        ' When muted, this returns False without searching, the same result as an unknown name.
        If IsMuted = False Then
            ' Only the first sound with a matching name plays. The search is linear over the list.
            For Each snd As Sound In soundList

                Dim myName As String = Name
                ' With ToLower, both names are lowercased, so "Jump" matches "jump". Otherwise the
                ' names must match exactly.
                If ToLower Then
                    myName = myName.ToLower
                    If myName = snd.Name.ToLower Then
                        snd.Play()
                        Return True
                    End If
                Else
                    If myName = snd.Name Then
                        snd.Play()
                        Return True
                    End If
                End If

            Next
            Return False
        Else
            Return False
        End If


    End Function

#End Region

#Region "Add"


    ''' <summary>
    ''' adds sound object to the list
    ''' </summary>
    ''' <param name="Sound">Sound Object</param>
    Public Sub Add(ByVal Sound As Sound, Optional Replace As Boolean = True)
        Dim exist_already As Boolean = False

        For i = 0 To soundList.Count - 1
            If soundList(i).Name = Sound.Name Then
                If Replace Then
                    soundList(i) = Sound
                    exist_already = True
                Else
                    ' With Replace False, an existing name throws and this sound is not added.
                    Throw New Exception("Object already in this list. Change the ""Replace""-Statement to ""TRUE""")
                End If
            End If

        Next

        If exist_already = False Then
            soundList.Add(Sound)
        End If

    End Sub


    ''' <summary>
    ''' adds a range of sound objects to the list
    ''' </summary>
    ''' <param name="Sounds">Sounds Objects</param>
    Public Sub AddRange(ByVal Sounds As Array, Optional ByVal Replace As Boolean = True)
        ' Every element must be a Sound or the cast throws. Elements handled before a throw stay
        ' in the list.
        For Each sound_object As Sound In Sounds
            Add(sound_object, Replace)
        Next

    End Sub

#End Region


End Class
