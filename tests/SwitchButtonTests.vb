Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports SwitchButton.SwitchButton

Public Class SwitchButtonTests
    Implements IDisposable

    Private sb As New SwitchButton.SwitchButton
    ''' <summary>
    ''' Every StatusChanged argument is recorded in order, so tests can check both how many events
    ''' fired and which ones.
    ''' </summary>
    Private raised As New List(Of State)

    Public Sub New()
        AddHandler sb.StatusChanged, Sub(e) raised.Add(e)
        ShowOnForm(sb)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        sb.FindForm().Close()
    End Sub

    <Fact>
    Public Sub DrawsTheGreyBorder()
        ' These points are the middles of the top, left, right (x 93 of 94) and bottom (y 26 of
        ' 27) edges, and each should show the border grey.
        For Each p In {New Point(46, 0), New Point(0, 13), New Point(93, 13), New Point(46, 26)}
            Assert.Equal("#727272", Pixel(sb, p.X, p.Y))
        Next
    End Sub

    <Fact>
    Public Sub EachCoverLoadsItsImage()
        ' The default switch is not white at its centre. Each Covers value set on a fresh, already
        ' shown switch must read back from the property and paint white there.
        Assert.NotEqual("#ffffff", Pixel(sb, 46, 13))
        For Each cover As Covers In [Enum].GetValues(GetType(Covers))
            Dim one As New SwitchButton.SwitchButton
            ShowOnForm(one)
            ' The cover is set after showing, so the setter itself has to cause the repaint.
            one.Cover = cover
            Assert.Equal(cover, one.Cover)
            Assert.Equal("#ffffff", Pixel(one, 46, 13))
            one.FindForm().Close()
        Next
    End Sub

    <Fact>
    Public Sub LeftClicksSwitchOnAndOffAndRightClicksDoNothing()
        ' Click sends down, click and up at (10, 10). The right click changes nothing and raises
        ' nothing, so exactly two events are expected.
        Click(sb, MouseButtons.Left)
        Assert.Equal(State.SwitchedOn, sb.SwitchStatus)
        Click(sb, MouseButtons.Right)
        Assert.Equal(State.SwitchedOn, sb.SwitchStatus)
        Click(sb, MouseButtons.Left)
        Assert.Equal(State.SwitchedOff, sb.SwitchStatus)
        Assert.Equal(New State() {State.SwitchedOn, State.SwitchedOff}, raised.ToArray())
    End Sub

    <Fact>
    Public Sub SettingSwitchStatusMovesTheKnobAndRaisesNothing()
        ' The placeholder art is all one colour, so a knob red on its left half and blue on its
        ' right shows where it stops: red under x 46 when on, blue when off.
        Dim knob As New Bitmap(146, 25)
        Using g As Graphics = Graphics.FromImage(knob)
            g.Clear(Color.Blue)
            g.FillRectangle(Brushes.Red, 0, 0, 73, 25)
        End Using
        ' Reflection swaps the private coverpic image for the two-colour knob, so drawing uses it.
        GetType(SwitchButton.SwitchButton).GetField("coverpic", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(sb, knob)
        ' Setting the property with no mouse input must still repaint the knob.
        sb.SwitchStatus = State.SwitchedOn
        Assert.Equal(State.SwitchedOn, sb.SwitchStatus)
        Assert.Equal("#ff0000", Pixel(sb, 46, 13))
        Click(sb, MouseButtons.Left)
        Assert.Equal(State.SwitchedOff, sb.SwitchStatus)
        sb.SwitchStatus = State.SwitchedOn
        ' Only the click's SwitchedOff appears, so both property assignments raised no event.
        Assert.Equal(New State() {State.SwitchedOff}, raised.ToArray())
    End Sub

    <Fact>
    Public Sub DrawsAndFillsRoundedRectangles()
        Using bmp As New Bitmap(30, 30), g As Graphics = Graphics.FromImage(bmp)
            ' With a 20-by-20 rectangle and radius 10, the outline passes through the edge
            ' midpoints. The centre and the corner at (0, 0) stay transparent.
            sb.DrawRoundedRectangle(g, New Rectangle(0, 0, 20, 20), 10, Pens.Black)
            Assert.Equal(255, bmp.GetPixel(10, 0).A)
            Assert.Equal(255, bmp.GetPixel(0, 10).A)
            Assert.Equal(0, bmp.GetPixel(10, 10).A)
            Assert.Equal(0, bmp.GetPixel(0, 0).A)
        End Using
        Using bmp As New Bitmap(30, 30), g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            ' The fill must cover the interior up to near the edges. It must leave the cut corner
            ' and the area outside the rectangle empty, and keep the caller's smoothing mode.
            sb.FillRoundedRectangle(g, New Rectangle(0, 0, 20, 20), 10, Brushes.Black)
            Assert.Equal(SmoothingMode.AntiAlias, g.SmoothingMode)
            For Each p In {New Point(10, 1), New Point(10, 10), New Point(1, 10), New Point(10, 19), New Point(18, 10)}
                Assert.Equal(255, bmp.GetPixel(p.X, p.Y).A)
            Next
            Assert.Equal(0, bmp.GetPixel(0, 0).A)
            Assert.Equal(0, bmp.GetPixel(25, 25).A)
        End Using
    End Sub

    <Fact>
    Public Sub AnyResizeKeeps94By27()
        ' Any requested size snaps back to 94 by 27.
        sb.Size = New Size(200, 10)
        Assert.Equal(New Size(94, 27), sb.Size)
    End Sub
End Class
