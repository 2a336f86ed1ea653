Imports Microsoft.Xna.Framework
Imports Xunit

Public Class ControlTests

    <Fact>
    Public Sub ClickFocusesOnlyTheButtonUnderTheMouse()
        Dim first As New Button(Nothing, 50, 20, New Vector2(0, 0))
        Dim second As New Button(Nothing, 50, 20, New Vector2(100, 0))
        Dim handler As New ControlHandler With {.Controls = New List(Of Control)}
        handler.AddControl(first)
        handler.AddControl(second)
        ' After AddControl, the first control added is focused and the second is not.
        Assert.True(first.Focused)
        Assert.False(second.Focused)
        ' Focus is moved to second, so the next check can show that a missed click leaves it
        ' there.
        handler.Focus(second)
        Dim mouse As New AppMouse(Nothing, 4, 4, Vector2.Zero)

        mouse.Position = New Vector2(300, 300)
        ' The 4×4 mouse at (300,300) misses the 50×20 rectangle at the origin, so Click returns
        ' False and focus does not move.
        Assert.False(first.Click(handler, mouse))
        Assert.False(first.Focused)
        Assert.True(second.Focused)

        mouse.Position = New Vector2(10, 10)
        ' At (10,10) the mouse lies inside first, so Click returns True and focus moves from
        ' second to first.
        Assert.True(first.Click(handler, mouse))
        Assert.True(first.Focused)
        Assert.False(second.Focused)

        ' Without a mouse, Click returns True here for first, which now has focus, and False for
        ' second.
        Assert.True(first.Click(handler))
        Assert.False(second.Click(handler))
    End Sub

    <Fact>
    Public Sub ColorTintsByClickState()
        Dim button As New Button(Nothing, 10, 10, Vector2.Zero)
        ' A new button is in the Normal state, which gives the White tint.
        Assert.Equal(Color.White, button.Color)
        button.ClickState = Button.ButtonState.Clicked
        Assert.Equal(Color.Gray, button.Color)
        button.ClickState = Button.ButtonState.Hovered
        Assert.Equal(Color.LightGray, button.Color)
    End Sub

    <Fact>
    Public Sub RemoveMarksForDisposalAndHides()
        Dim button As New Button(Nothing, 10, 10, Vector2.Zero)
        button.Remove()
        Assert.True(button.DisposeReady)
        Assert.False(button.Visible)
    End Sub

End Class
