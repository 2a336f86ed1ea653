' Shared helpers with no state of their own. Compress and DeCompress are a matched pair around one
' byte format. setValue and getValue read and replace fields in a separator-joined string. The
' numeric, random and vector helpers each stand alone.
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Linq
Imports Microsoft.Xna.Framework

Public Class Functions
    ''' <summary>
    ''' Result is Base64 of a 4-byte UTF-8 length (in BitConverter's byte order) followed by the
    ''' gzip data; DeCompress relies on that prefix.
    ''' </summary>
    Shared Function Compress(ByVal input As String) As String
        Dim inputBytes() As Byte = Encoding.UTF8.GetBytes(input)

        ' Get ready for compression  
        Dim ms As New MemoryStream()
        ' leaveOpen True keeps ms usable after the stream is disposed, and disposing it writes the
        ' gzip trailer, so ms must be read only after End Using.
        Using gs As New GZipStream(ms, CompressionMode.Compress, True)
            gs.Write(inputBytes, 0, inputBytes.Length)
        End Using

        ms.Position = 0
        ' read the result into a new array  
        Dim outBuffer(ms.Length - 1) As Byte
        ms.Read(outBuffer, 0, outBuffer.Length)

        ' The upper bound Length+3 gives Length+4 elements, which leaves 4 bytes in front for the
        ' length prefix.
        Dim compressedBytes(outBuffer.Length + 3) As Byte
        Buffer.BlockCopy(outBuffer, 0, compressedBytes, 4, outBuffer.Length)

        Buffer.BlockCopy(BitConverter.GetBytes(inputBytes.Length), 0, compressedBytes, 0, 4)

        ' Return now compressed string.  
        Return Convert.ToBase64String(compressedBytes)
    End Function

    Shared Function DeCompress(ByVal input As String) As String
        Dim gzipBuffer() As Byte = Convert.FromBase64String(input)
        Using ms As New MemoryStream()
            ' The prefix sets the exact size of the output buffer, so input that did not come from
            ' Compress can give the wrong size.
            Dim msgLength As Integer = BitConverter.ToInt32(gzipBuffer, 0)
            ms.Write(gzipBuffer, 4, gzipBuffer.Length - 4)

            Dim buffer(msgLength - 1) As Byte

            ms.Position = 0
            Using gs As New GZipStream(ms, CompressionMode.Decompress)
                ' Throws if the gzip data ends before msgLength bytes have been read.
                gs.ReadExactly(buffer, 0, buffer.Length)
            End Using
            Return Encoding.UTF8.GetString(buffer)
        End Using
    End Function

    Shared Function setValue(ByRef fullString As String, ByVal valueIndex As Integer, ByVal newValue As String) As String
        Return setValue(fullString, valueIndex, newValue, ",")
    End Function
    ''' <summary>
    ''' Splits, swaps the field at valueIndex and joins again, and also writes the result back
    ''' through ByRef: "a,b,c", 1, "x" gives "a,x,c". An index past the last field leaves the text
    ''' unchanged.
    ''' </summary>
    Shared Function setValue(ByRef fullString As String, ByVal valueIndex As Integer, ByVal newValue As String, ByVal seperator As String) As String
        Dim values() As String = fullString.Split(seperator)
        fullString = ""
        For c = 0 To values.Count - 1
            If c = valueIndex Then
                fullString += newValue
            Else
                fullString += values(c)
            End If

            If c <> values.Count - 1 Then
                fullString += seperator
            End If
        Next

        Return fullString
    End Function
    Shared Function getValue(ByVal fullString As String, ByVal valueIndex As Integer) As String
        Return getValue(fullString, valueIndex, ",")
    End Function
    ''' <summary>
    ''' Index 0 returns the text up to the first separator, or the whole text if there is none.
    ''' </summary>
    Shared Function getValue(ByVal fullString As String, ByVal valueIndex As Integer, ByVal seperator As String) As String
        If valueIndex = 0 Then
            If Not fullString.Contains(seperator) Then Return fullString
            Return fullString.Remove(fullString.IndexOf(seperator))
        End If

        ' Drops one leading field per pass: "a,b,c" with index 1 becomes "b,c", then truncation
        ' gives "b". Past the end, IndexOf gives -1, so a one-character separator removes nothing
        ' and the last field is returned ("a,b" with index 5 gives "b").
        For d = 0 To valueIndex - 1
            fullString = fullString.Remove(0, fullString.IndexOf(seperator) + seperator.Length)
        Next
        If fullString.Contains(seperator) Then
            While fullString.Contains(seperator)
                fullString = fullString.Remove(fullString.IndexOf(seperator))
            End While
        End If

        Return fullString
    End Function

    Shared ReadOnly Property Lines(ByVal Data As String) As String()
        Get
            ' Each line loses at most one leading separator character, such as a space. A blank
            ' line stays "".
            Dim theLines() As String = Data.Split(vbCrLf)
            For c = 0 To theLines.Count - 1
                If theLines(c) <> "" AndAlso Char.IsSeparator(theLines(c)(0)) Then
                    theLines(c) = theLines(c).Remove(0, 1)
                End If
            Next
            Return theLines
        End Get
    End Property
    Shared Function vbNewLines(ByVal Amount As Integer) As String
        Dim n As String = ""
        For i = 1 To Amount
            n += vbNewLine
        Next
        Return n
    End Function

    ''' <summary>
    ''' The three helpers solve value = base * percent / 100 for each unknown: (200, 15) gives 30,
    ''' (30, 200) gives 15, and (30, 15) gives 200.
    ''' </summary>
    Shared Function GetPercentageValue(ByVal G As Single, ByVal p As Single) As Single
        Return G * (p / 100)
    End Function
    Shared Function GetPercentageAmount(ByVal W As Single, ByVal G As Single) As Single
        Return W / G * 100
    End Function
    Shared Function GetPercentageBase(ByVal W As Single, ByVal p As Single) As Single
        Return W / p * 100
    End Function

    Shared Function NegateNumber(ByVal Number As Integer) As Integer
        Return -Number
    End Function

    Shared Function ToPositive(ByVal Number As Integer) As Integer
        If Number < 0 Then
            Return -Number
        End If
        Return Number
    End Function
    Shared Function ToPositive(ByVal Number As Single) As Single
        If Number < 0 Then
            Return -Number
        End If
        Return Number
    End Function
    Shared Function ToNegative(ByVal Number As Integer) As Integer
        If Number > 0 Then
            Return -Number
        End If
        Return Number
    End Function
    Shared Function ToNegative(ByVal Number As Single) As Single
        If Number > 0 Then
            Return -Number
        End If
        Return Number
    End Function

    ''' <summary>
    ''' maxValue is exclusive. decimalDigits scales the range by ten, giving steps of 0.1: (1, 3)
    ''' gives values from 1.0 to 2.9. negative flips the sign half the time.
    ''' </summary>
    Shared Function GetRandom(ByVal minValue As Integer, ByVal maxValue As Integer, Optional ByVal decimalDigits As Boolean = False, Optional ByVal negative As Boolean = False) As Single
        Dim theRandom As Single = 0
        Dim Random As New Random

        If decimalDigits Then
            theRandom = Random.Next(minValue * 10, maxValue * 10) / 10
        Else
            theRandom = Random.Next(minValue, maxValue)
        End If

        If negative Then
            If Random.Next(0, 2) = 0 Then
                theRandom *= -1
            End If
        End If

        Return theRandom
    End Function

    Shared Function ReverseBool(ByVal bool As Boolean) As Boolean
        Select Case bool
            Case False
                Return True
            Case True
                Return False
        End Select
        Return True
    End Function

    Shared Function LinkVector2(Vector1 As Microsoft.Xna.Framework.Vector2, Vector2 As Microsoft.Xna.Framework.Vector2, factor As Single) As Microsoft.Xna.Framework.Vector2
        ' Adds Vector2 scaled by factor: (1,2), (3,4) and 0.5 give (2.5, 4).
        Return New Microsoft.Xna.Framework.Vector2(Vector1.X + factor * Vector2.X, Vector1.Y + factor * Vector2.Y)
    End Function

    Shared Function getCenter(Rectangle As Microsoft.Xna.Framework.Rectangle) As Microsoft.Xna.Framework.Vector2
        ' The division gives a Double, so odd sizes keep the half: width 5 at X 10 gives 12.5.
        Return New Microsoft.Xna.Framework.Vector2(CSng(Rectangle.Width / 2) + Rectangle.X, CSng(Rectangle.Height / 2) + Rectangle.Y)
    End Function
    ''' <summary>
    ''' Returns -1, 0 or 1 on each axis to step toward the target. If the target overlaps the column
    ''' under this object, X becomes 0; otherwise, if it overlaps the row, Y becomes 0. The ElseIf
    ''' means at most one axis is cleared.
    ''' </summary>
    Shared Function GetXY(OwnPosition As Microsoft.Xna.Framework.Vector2, TargetPosition As Microsoft.Xna.Framework.Vector2, OwnRectangle As Microsoft.Xna.Framework.Rectangle, TargetRectangle As Microsoft.Xna.Framework.Rectangle) As Microsoft.Xna.Framework.Vector2
        Dim IncX As Integer = 0, IncY As Integer = 0
        If OwnPosition.X < TargetPosition.X Then
            IncX = 1
        ElseIf OwnPosition.X > TargetPosition.X Then
            IncX = -1
        End If
        If OwnPosition.Y < TargetPosition.Y Then
            IncY = 1
        ElseIf OwnPosition.Y > TargetPosition.Y Then
            IncY = -1
        End If

        ' The column is this object's width wide, starts at y 0 and is 480 tall; the row starts at
        ' x 0, is 800 wide and is this object's height tall.
        If TargetRectangle.Intersects(New Rectangle(OwnPosition.X, 0, OwnRectangle.Width, 480)) Then
            IncX = 0
        ElseIf TargetRectangle.Intersects(New Rectangle(0, OwnPosition.Y, 800, OwnRectangle.Height)) Then
            IncY = 0
        End If

        Return New Vector2(IncX, IncY)
    End Function
End Class
