Imports System.Text
Imports Microsoft.Xna.Framework
Imports Xunit

Public Class FunctionsTests

    <Fact>
    Public Sub DeCompressRestoresALongText()
        Dim text As New StringBuilder
        ' The 20001 lines mix accented Latin and CJK characters, so the round trip has to preserve
        ' characters outside ASCII across a long input.
        For i = 0 To 20000
            text.Append("Zeile ").Append(i).Append(" äöü é 漢字 ").Append(vbCrLf)
        Next
        Dim original = text.ToString()
        Assert.Equal(original, Functions.DeCompress(Functions.Compress(original)))
    End Sub

    <Fact>
    Public Sub GetValueAndSetValueReadAndWriteOneField()
        ' Field indexes start at zero and the default separator is a comma. Text without a
        ' separator is field 0 as a whole, and the separator can be several characters long.
        Assert.Equal("b", Functions.getValue("a,b,c", 1))
        Assert.Equal("abc", Functions.getValue("abc", 0))
        Assert.Equal("b", Functions.getValue("a;;b;;c", 1, ";;"))

        Dim fields = "a,b,c"
        ' setValue changes the caller's variable in place.
        Functions.setValue(fields, 1, "x")
        Assert.Equal("a,x,c", fields)
        ' An index past the last field leaves the text unchanged.
        Functions.setValue(fields, 5, "y")
        Assert.Equal("a,x,c", fields)
    End Sub

    <Fact>
    Public Sub LinesDropOneLeadingSpaceAndKeepBlankLines()
        ' "  a" loses one of its two spaces, the empty line stays as "", " b" becomes "b", and the
        ' trailing CrLf yields a final "".
        Assert.Equal({" a", "", "b", ""}, Functions.Lines("  a" & vbCrLf & vbCrLf & " b" & vbCrLf))
        Assert.Equal(vbCrLf & vbCrLf & vbCrLf, Functions.vbNewLines(3))
    End Sub

    <Fact>
    Public Sub NumberHelpersFollowTheirArithmetic()
        ' 15 % of 200 is 30; the next two lines solve for the percentage (30 of 200 is 15 %) and
        ' for the base (30 is 15 % of 200).
        Assert.Equal(30.0F, Functions.GetPercentageValue(200, 15), 3)
        Assert.Equal(15.0F, Functions.GetPercentageAmount(30, 200), 3)
        Assert.Equal(200.0F, Functions.GetPercentageBase(30, 15), 3)
        Assert.Equal(-5, Functions.NegateNumber(5))
        Assert.Equal(5, Functions.ToPositive(-5))
        Assert.Equal(2.5F, Functions.ToPositive(-2.5F))
        ' Unlike NegateNumber, ToNegative leaves a value that is already negative as it is, so -3
        ' stays -3.
        Assert.Equal(-5, Functions.ToNegative(5))
        Assert.Equal(-2.5F, Functions.ToNegative(2.5F))
        Assert.Equal(-3, Functions.ToNegative(-3))
        Assert.False(Functions.ReverseBool(True))
        Assert.True(Functions.ReverseBool(False))
    End Sub

    <Fact>
    Public Sub GetRandomStaysInRange()
        Dim sawNegative = False, sawPositive = False
        For i = 1 To 200
            Dim whole = Functions.GetRandom(1, 5)
            ' Without flags the result is a whole number from 1 to 4, so the upper bound 5 is
            ' never returned.
            Assert.InRange(whole, 1.0F, 4.0F)
            Assert.Equal(whole, CSng(Math.Floor(whole)))

            Dim tenths = Functions.GetRandom(1, 5, True)
            ' With the third argument set, results carry one decimal place and can reach 4.9.
            Assert.InRange(tenths, 1.0F, 4.9F)
            Assert.Equal(CSng(Math.Round(tenths, 1)), tenths)

            ' With the fourth argument set, the sign may be flipped, and the loop checks that both
            ' signs occur.
            Dim signed = Functions.GetRandom(1, 5, False, True)
            Assert.InRange(Math.Abs(signed), 1.0F, 4.0F)
            If signed < 0 Then sawNegative = True Else sawPositive = True
        Next
        Assert.True(sawNegative And sawPositive)
    End Sub

    <Fact>
    Public Sub VectorHelpers()
        ' The result is first + second × amount, not a blend of the two: 1 + 3×0.5 = 2.5 and 2 +
        ' 4×0.5 = 4.
        Assert.Equal(New Vector2(2.5F, 4), Functions.LinkVector2(New Vector2(1, 2), New Vector2(3, 4), 0.5F))
        ' The centre is the position plus half the size: 10 + 5/2 = 12.5 and 20 + 8/2 = 24.
        Assert.Equal(New Vector2(12.5F, 24), Functions.getCenter(New Rectangle(10, 20, 5, 8)))

        Dim own As New Rectangle(100, 100, 10, 10)
        ' A target to the right and above gives (1,-1). When the rectangles overlap horizontally
        ' (100–110 and 105–115) and the target is below, the result is (0,1).
        Assert.Equal(New Vector2(1, -1), Functions.GetXY(New Vector2(100, 100), New Vector2(200, 50), own, New Rectangle(200, 50, 10, 10)))
        Assert.Equal(New Vector2(0, 1), Functions.GetXY(New Vector2(100, 100), New Vector2(105, 300), own, New Rectangle(105, 300, 10, 10)))
    End Sub

End Class
