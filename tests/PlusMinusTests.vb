Imports MacPlusMinusButton

Public Class PlusMinusTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit constructs this class anew for every test, so each test starts with a fresh PlusMinus
    ''' and both counters at zero.
    ''' </summary>
    Private pm As New PlusMinus
    Private plus, minus As Integer

    Public Sub New()
        AddHandler pm.Plus_Click, Sub() plus += 1
        AddHandler pm.Minus_Click, Sub() minus += 1
        ' Showing the control must come before any Pixel call, because Pixel reads the colour back
        ' from the screen.
        ShowOnForm(pm)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The host form is found through the control and closed, so no window outlives its test.
        pm.FindForm().Close()
    End Sub

    <Fact>
    Public Sub DrawsRingFaceDividerAndSigns()
        ' x 0 and x 43 are the two ends of the 44-pixel-wide control, and x 22 is its middle. (12,
        ' 8) and (9, 10) lie on the plus half, while (30, 10) lies on the minus half.
        Assert.Equal("#7e7e7e", Pixel(pm, 0, 5))
        Assert.Equal("#7e7e7e", Pixel(pm, 43, 5))
        Assert.Equal("#fbfbfb", Pixel(pm, 4, 4))
        Assert.Equal("#979797", Pixel(pm, 22, 5))
        Assert.Equal("#4d4d4d", Pixel(pm, 12, 8))
        Assert.Equal("#4d4d4d", Pixel(pm, 9, 10))
        Assert.Equal("#4d4d4d", Pixel(pm, 30, 10))
    End Sub

    ''' <summary>
    ''' x 5 presses the plus half and x 30 the minus half. pressedX should turn the pressed colour,
    ''' and otherX should keep the face colour.
    ''' </summary>
    <Theory>
    <InlineData(5, 1, 0, 4, 30)>
    <InlineData(30, 0, 1, 30, 4)>
    Public Sub PressDrawsPressedHalfAndRaisesItsEventOnce(x As Integer, plusCount As Integer, minusCount As Integer, pressedX As Integer, otherX As Integer)
        Raise(pm, "OnMouseDown", MouseButtons.Left, x, 5)
        Assert.Equal(plusCount, plus)
        Assert.Equal(minusCount, minus)
        Assert.Equal("#afafaf", Pixel(pm, pressedX, 4))
        Assert.Equal("#fbfbfb", Pixel(pm, otherX, 4))

        ' After release the counters are unchanged, so each event fires once, on press and not on
        ' release.
        Raise(pm, "OnMouseUp", MouseButtons.Left, x, 5)
        Assert.Equal("#fbfbfb", Pixel(pm, pressedX, 4))
        Assert.Equal("#4d4d4d", Pixel(pm, 12, 8))
        Assert.Equal("#4d4d4d", Pixel(pm, 30, 10))
        Assert.Equal(plusCount, plus)
        Assert.Equal(minusCount, minus)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub DisabledHalfIsGreyAndIgnoresPresses(disablePlus As Boolean)
        Dim off = If(disablePlus, New Point(12, 8), New Point(30, 10))
        Dim onSign = If(disablePlus, New Point(30, 10), New Point(12, 8))
        If disablePlus Then pm.ButtonPlusEnable = False Else pm.ButtinMinusEnable = False
        Assert.Equal("#9c9c9c", Pixel(pm, off.X, off.Y))
        Assert.Equal("#4d4d4d", Pixel(pm, onSign.X, onSign.Y))

        ' A press on the disabled half neither darkens it nor raises either event.
        Raise(pm, "OnMouseDown", MouseButtons.Left, off.X, 5)
        Assert.Equal("#fbfbfb", Pixel(pm, off.X, 4))
        Assert.Equal(0, plus + minus)
        Raise(pm, "OnMouseUp", MouseButtons.Left, off.X, 5)

        Raise(pm, "OnMouseDown", MouseButtons.Left, onSign.X, 5)
        Assert.Equal(1, If(disablePlus, minus, plus))
        Raise(pm, "OnMouseUp", MouseButtons.Left, onSign.X, 5)
        Assert.Equal("#9c9c9c", Pixel(pm, off.X, off.Y))
        ' A full repaint must still draw the disabled sign grey, so the grey comes from the
        ' control's state and not from leftover pixels.
        pm.Refresh()
        Assert.Equal("#9c9c9c", Pixel(pm, off.X, off.Y))
        Assert.Equal("#4d4d4d", Pixel(pm, onSign.X, onSign.Y))

        ' The dark sign must return at once, since nothing repaints between this setter and the
        ' next read.
        If disablePlus Then pm.ButtonPlusEnable = True Else pm.ButtinMinusEnable = True
        Assert.Equal("#4d4d4d", Pixel(pm, off.X, off.Y))
    End Sub

    <Fact>
    Public Sub AnyResizeKeeps44By23()
        ' Neither a larger size nor a width alone gets past 44 by 23.
        pm.Size = New Size(100, 50)
        Assert.Equal(New Size(44, 23), pm.Size)
        pm.Width = 10
        Assert.Equal(New Size(44, 23), pm.Size)
    End Sub
End Class
