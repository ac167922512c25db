' Implements an on/off toggle switch that the control draws itself. A 94 by 27 slider bitmap,
' chosen by Cover, is drawn into an off-screen bitmap at x 0 for on or at x -52 for off, and a
' rounded grey frame is drawn over it. Paint, the Cover setter and the two slide routines all
' build frames this way and copy them to the control. A left click or SwitchStatus slides the
' image across 53 frames drawn straight onto the window; a click then updates Status and raises
' StatusChanged. Load must run before Cover can repaint, because it caches the window Graphics
' that setter uses.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

<ToolboxBitmap(GetType(System.Windows.Forms.Button)), DefaultEvent("StatusChanged")> _
Public Class SwitchButton

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private gr As Graphics
    ''' <summary>
    ''' Starts at 0, which matches neither member, so the control paints as off and the first click
    ''' runs offtoon and ends in SwitchedOn.
    ''' </summary>
    Private Status As New State
    Public Enum Covers
        Blue = 1
        Orange = 2
        Red = 3
        Green = 4
        Lilla = 5
        Pink = 6
    End Enum
    Public Enum State
        SwitchedOn = 1
        SwitchedOff = 2
    End Enum
    Event StatusChanged(ByVal e As State)
    ''' <summary>
    ''' Stays blank until Cover is set, so only the frame shows until then; its size equals the size
    ''' Resize forces.
    ''' </summary>
    Dim coverpic As New Bitmap(94, 27)
    ''' <summary>
    ''' Starts at 0, which matches no Covers member, so the getter falls through every branch and
    ''' returns 0 until a colour is assigned.
    ''' </summary>
    Dim coverpics As New Covers
    Public Property Cover() As Covers
        Get
            Try
                If coverpics = Covers.Blue Then
                    Return Covers.Blue
                ElseIf coverpics = Covers.Orange Then
                    Return Covers.Orange
                ElseIf coverpics = Covers.Green Then
                    Return Covers.Green
                ElseIf coverpics = Covers.Red Then
                    Return Covers.Red
                ElseIf coverpics = Covers.Pink Then
                    Return Covers.Pink
                ElseIf coverpics = Covers.Lilla Then
                    Return Covers.Lilla
                End If

            Catch ex As Exception

            End Try

        End Get
        Set(ByVal value As Covers)
            Try
                If value = Covers.Blue Then
                    coverpic = My.Resources.Slider
                    coverpics = Covers.Blue
                ElseIf value = Covers.Orange Then
                    coverpic = My.Resources.SliderOrange
                    coverpics = Covers.Orange
                ElseIf value = Covers.Green Then
                    coverpic = My.Resources.SliderGreen
                    coverpics = Covers.Green
                ElseIf value = Covers.Red Then
                    coverpic = My.Resources.SliderRed
                    coverpics = Covers.Red
                ElseIf value = Covers.Pink Then
                    coverpic = My.Resources.SliderPink
                    coverpics = Covers.Pink
                ElseIf value = Covers.Lilla Then
                    coverpic = My.Resources.SliderLilla
                    coverpics = Covers.Lilla
                End If
                ' Repaints at once through the Graphics cached in Load; if Load has not run, Me.gr
                ' is Nothing and the exception is caught, so the new image appears at the next
                ' Paint.
                If Status = State.SwitchedOn Then
                    Dim bm As New Bitmap(Me.Width, Me.Height)
                    Dim gr As Graphics = Graphics.FromImage(bm)
                    DrawSlider(gr, New Point(0, 1))
                    DrawBackground(gr)
                    Me.gr.DrawImage(bm, 0, 0)
                Else
                    Dim bm As New Bitmap(Me.Width, Me.Height)
                    Dim gr As Graphics = Graphics.FromImage(bm)
                    DrawSlider(gr, New Point(-52, 1))
                    DrawBackground(gr)
                    Me.gr.DrawImage(bm, 0, 0)
                End If

            Catch ex As Exception

            End Try
        End Set
    End Property
    Public Property SwitchStatus() As State
        Get
            Return Status
        End Get
        Set(ByVal Value As State)
            ' The knob moves towards Value, and no StatusChanged event is raised here.
            Status = Value
            ' Any value other than SwitchedOn takes the off branch, and each slide starts from the
            ' opposite end. Setting SwitchedOn while already on therefore jumps to x -52 and
            ' slides back to 0.
            If Value = State.SwitchedOn Then
                offtoon()
            Else
                ontooff()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Outlines r with four quarter arcs of diameter d and four straight edges inset by d\2. With d
    ''' 10 and r at (0,0) sized 93 by 26, the top edge runs from x 5 to 88. The method leaves g in
    ''' HighQuality smoothing.
    ''' </summary>
    Public Sub DrawRoundedRectangle(ByVal g As Graphics, ByVal r As Rectangle, ByVal d As Integer, ByVal p As Pen)
        g.SmoothingMode = SmoothingMode.HighQuality
        g.DrawArc(p, r.X, r.Y, d, d, 180, 90)
        g.DrawLine(p, r.X + d \ 2, r.Y, r.X + r.Width - d \ 2, r.Y)

        g.DrawArc(p, r.X + r.Width - d, r.Y, d, d, 270, 90)
        g.DrawLine(p, r.X, r.Y + d \ 2, r.X, r.Y + r.Height - d \ 2)

        g.DrawLine(p, r.X + r.Width, r.Y + d \ 2, r.X + r.Width, r.Y + r.Height - d \ 2)

        g.DrawLine(p, r.X + d \ 2, r.Y + r.Height, r.X + r.Width - d \ 2, r.Y + r.Height)
        g.DrawArc(p, r.X, r.Y + r.Height - d, d, d, 90, 90)
        g.DrawArc(p, r.X + r.Width - d, r.Y + r.Height - d, d, d, 0, 90)
    End Sub

    ''' <summary>
    ''' Fills the same shape from four quarter pies and three strips: a top strip and a bottom
    ''' strip, each d\2 high and set between the corners, plus a full-width middle band of height
    ''' Height - d. The caller's smoothing mode is restored at the end.
    ''' </summary>
    Public Sub FillRoundedRectangle(ByVal g As Graphics, ByVal r As Rectangle, ByVal d As Integer, ByVal b As Brush)
        Dim old As SmoothingMode = g.SmoothingMode
        g.SmoothingMode = SmoothingMode.HighSpeed

        g.FillPie(b, r.X, r.Y, d, d, 180, 90)
        g.FillPie(b, r.X + r.Width - d, r.Y, d, d, 270, 90)
        g.FillPie(b, r.X, r.Y + r.Height - d, d, d, 90, 90)

        g.FillPie(b, r.X + r.Width - d, r.Y + r.Height - d, d, d, 0, 90)
        g.FillRectangle(b, r.X + d \ 2, r.Y, r.Width - d, d \ 2)
        g.FillRectangle(b, r.X, r.Y + d \ 2, r.Width, r.Height - d)

        g.FillRectangle(b, r.X + d \ 2, r.Y + r.Height - d \ 2, r.Width - d, d \ 2)
        g.SmoothingMode = old
    End Sub

    ''' <summary>
    ''' Set by ontooff and cleared by offtoon.
    ''' </summary>
    Dim off As Boolean = False
    Private Sub DrawBackground(ByVal gra As Graphics)
        gra.SmoothingMode = SmoothingMode.HighSpeed
        Using back As New Pen(Me.BackColor), border As New Pen(ColorTranslator.FromHtml("#727272"))
            ' The back-colour outlines at and just outside the edge paint over the slider corners
            ' that stick out past the rounded frame, so they must come after DrawSlider. The last
            ' call draws the visible grey border inside the client area.
            DrawRoundedRectangle(gra, New Rectangle(-1, -1, Me.Width + 1, Me.Height + 1), 10, back)
            DrawRoundedRectangle(gra, New Rectangle(-1, -1, Me.Width + 1, Me.Height + 1), 10, back)
            DrawRoundedRectangle(gra, New Rectangle(-1, -1, Me.Width + 1, Me.Height + 1), 10, back)
            DrawRoundedRectangle(gra, New Rectangle(-1, -1, Me.Width + 1, Me.Height + 1), 10, back)
            DrawRoundedRectangle(gra, New Rectangle(-2, -2, Me.Width + 4, Me.Height + 4), 10, back)
            DrawRoundedRectangle(gra, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1), 10, border)
        End Using
    End Sub

    Private Sub DrawSlider(ByVal gra As Graphics, ByVal point As Point)
        gra.SmoothingMode = SmoothingMode.HighSpeed
        ' Draws the image at its own size; a negative X such as -52 shifts it left, so only its
        ' right part falls within the 94-pixel control.
        gra.DrawImage(coverpic, New Rectangle(point, coverpic.Size))
    End Sub

    Private Sub ColourCheckBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Cached for the Cover setter, which draws outside of Paint.
            gr = Graphics.FromHwnd(Me.Handle)
            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ColourCheckBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The slide runs first, and only then are Status updated and StatusChanged raised, so
            ' handlers see the new state after the animation ends.
            If Status = State.SwitchedOn Then
                ontooff()
                Status = State.SwitchedOff
                RaiseEvent StatusChanged(State.SwitchedOff)
            Else
                offtoon()
                Status = State.SwitchedOn
                RaiseEvent StatusChanged(State.SwitchedOn)
            End If
        End If
    End Sub

    Private Sub ColourCheckBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Try
            If Status = State.SwitchedOn Then
                ' The frame is built off-screen and copied with one DrawImage, so slider and
                ' border reach the screen together. Any Status other than SwitchedOn, including
                ' the initial 0, paints at x -52.
                Using bm As New Bitmap(Me.Width, Me.Height), gr As Graphics = Graphics.FromImage(bm)
                    DrawSlider(gr, New Point(0, 1))
                    DrawBackground(gr)
                    e.Graphics.DrawImage(bm, 0, 0)
                End Using
            Else
                Using bm As New Bitmap(Me.Width, Me.Height), gr As Graphics = Graphics.FromImage(bm)
                    DrawSlider(gr, New Point(-52, 1))
                    DrawBackground(gr)
                    e.Graphics.DrawImage(bm, 0, 0)
                End Using
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ontooff()
        off = True
        Using gr As Graphics = Graphics.FromHwnd(Me.Handle)
            ' Runs 53 times, moving the slider one pixel per frame from x 0 to x -52, and draws
            ' each frame straight to the window without waiting for Paint.
            For i As Integer = 0 To 52
                Using bm As New Bitmap(Me.Width, Me.Height), grp As Graphics = Graphics.FromImage(bm)
                    DrawSlider(grp, New Point(0 - i, 1))
                    DrawBackground(grp)
                    gr.DrawImage(bm, 0, 0)
                End Using
            Next
        End Using
    End Sub
    Private Sub offtoon()
        off = False
        Using gr As Graphics = Graphics.FromHwnd(Me.Handle)
            ' Mirrors ontooff, with frames going from x -52 to x 0.
            For i As Integer = 0 To 52
                Using bm As New Bitmap(Me.Width, Me.Height), grp As Graphics = Graphics.FromImage(bm)
                    DrawSlider(grp, New Point(-52 + i, 1))
                    DrawBackground(grp)
                    gr.DrawImage(bm, 0, 0)
                End Using
            Next
        End Using
    End Sub

    Private Sub ColourCheckBox_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Pins the size to the slider bitmap so the 0 and -52 offsets line up with the frame.
        Me.Width = 94
        Me.Height = 27
    End Sub
End Class
