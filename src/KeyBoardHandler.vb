' Keeps two keyboard snapshots so callers can tell a key that went down this frame from one being
' held. Update either polls the keyboard, copies current into previous, or does both. The indexer
' compares the two snapshots.
Imports Microsoft.Xna.Framework.Input

Public Class KeyBoardHandler


    ''' <summary>
    ''' specifies which behavoir the updatemethod has
    ''' </summary>
    Public Enum KeyboardUpdate
        ''' <summary>
        ''' updates CurrentKeyboardState, writes newest data
        ''' </summary>
        Current
        ''' <summary>
        ''' updates PreviousKeyboardState, writes CurrentKeyboardState to PreviousKeyboardState
        ''' </summary>
        Previous
        ''' <summary>
        ''' updates both Properties
        ''' </summary>
        Both
    End Enum

    Private _PreviousKeyboardState As KeyboardState
    Public ReadOnly Property PreviousKeyboardState As KeyboardState
        Get
            Return _PreviousKeyboardState
        End Get
    End Property


    Private _CurrentKeyboardState As KeyboardState
    Public ReadOnly Property CurrentKeyboardState As KeyboardState
        Get
            Return _CurrentKeyboardState
        End Get
    End Property

    Default Public ReadOnly Property PressedKey(ByVal Key As Keys) As Boolean
        Get
            ' This is True only when the key is down now and was up in the previous snapshot. A
            ' held key reads False after the next Both update.
            If _CurrentKeyboardState.IsKeyDown(Key) And Not _PreviousKeyboardState.IsKeyDown(Key) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Sub Update(ByVal state As KeyboardUpdate)
        Select Case state
            Case KeyboardUpdate.Current
                _CurrentKeyboardState = Keyboard.GetState
            Case KeyboardUpdate.Previous
                ' This copies without polling, so afterwards both snapshots match and every
                ' PressedKey reads False until Current runs.
                _PreviousKeyboardState = _CurrentKeyboardState
            Case KeyboardUpdate.Both
                ' Copying before polling matters. In the other order, previous would equal current
                ' and no press would ever be reported.
                _PreviousKeyboardState = _CurrentKeyboardState
                _CurrentKeyboardState = Keyboard.GetState
        End Select
    End Sub


End Class
