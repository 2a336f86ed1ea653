''' <summary>
''' Keeps a list of controls and their focus state. Focus walks the list and sets only the given
''' control's flag. The one-argument AddControl focuses the control only when the list is empty;
''' doFocus True focuses it among the others. The list is never created here, so Controls must be
''' assigned before any add or focus call.
''' </summary>
Public Class ControlHandler

    Private controlList As List(Of Control)
    Property Controls As List(Of Control)
        Get
            Return controlList
        End Get
        Set(ByVal value As List(Of Control))
            controlList = value
        End Set
    End Property
    Public Sub Focus(ByVal Control As Control)
        For Each c In controlList
            If Control Is c Then
                c.Focused = True
            Else
                c.Focused = False
            End If
        Next
    End Sub
    Public Sub AddControl(ByVal Control As Control)
        If controlList.Count = 0 Then
            Control.Focused = True
        End If
        AddControl(Control, False)
    End Sub
    Public Sub AddControl(ByVal Control As Control, ByVal doFocus As Boolean)
        controlList.Add(Control)
        ' doFocus focuses the new control and unfocuses the others, unless it is focused already.
        If Not Control.Focused Then
            If doFocus Then
                Focus(Control)
            End If
        End If
    End Sub

End Class
