''' <summary>
''' Empty class with no members, state or behavior.
''' </summary>
Public Class MouseHandler

End Class
