' Draws a fixed-size two-part button, with a plus sign in the left half and a minus sign in the
' right, and reports a press on either half through Plus_Click or Minus_Click. Two flags,
' plusenable and minusenable, are shared by the property setters and by the paint and mouse
' handlers. They decide whether each sign is drawn dark or light grey, and whether that half
' reacts to a press. Mouse down on an enabled half repaints it in a darker pressed look and raises
' its event, and mouse up restores the resting look of both halves. All drawing uses fixed pixel
' positions, which the resize handler keeps valid by pinning the control at 44 by 23.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

''' <summary>
''' DefaultEvent makes Click the event the designer wires up by default, and ToolboxBitmap reuses
''' the standard Button icon in the toolbox.
''' </summary>
<System.ComponentModel.DefaultEvent("Click")> _
<System.Drawing.ToolboxBitmap(GetType(System.Windows.Forms.Button))> Public Class PlusMinus

    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Neither event carries arguments. Each is raised only from the mouse-down handler, and only
    ''' when its half is enabled.
    ''' </summary>
    Public Event Plus_Click()
    Public Event Minus_Click()
    ''' <summary>
    ''' Both flags start True. When a flag is False its sign is drawn light grey and its half
    ''' ignores presses.
    ''' </summary>
    Private plusenable As Boolean = True
    Private minusenable As Boolean = True

    ''' <summary>
    ''' The setter stores the flag and at once repaints only the three sign rectangles over whatever
    ''' face is already there. The new look shows without waiting for a Paint, and the background is
    ''' left alone.
    ''' </summary>
    Public Property ButtonPlusEnable As Boolean
        Get
            Return plusenable
        End Get
        Set(value As Boolean)
            plusenable = value
            Dim ghdc As Graphics = Graphics.FromHwnd(Me.Handle)
            ' Both flags must be read here, because each sign's colour depends on its own flag.
            ' For example, plus False and minus True takes the second branch: a light plus and a
            ' dark minus.
            If minusenable = True And plusenable = True Then
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 8, 10, 8, 2) ' Minus-sign.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 11, 7, 2, 8) ' Plus-sign.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 29, 10, 8, 2) ' Minus-sign.
            ElseIf minusenable = True Then
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 8, 10, 8, 2) ' Minus-sign.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 11, 7, 2, 8) ' Plus-sign.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 29, 10, 8, 2) ' Minus-sign.
            ElseIf plusenable = True Then
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 8, 10, 8, 2) ' Minus-sign.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 11, 7, 2, 8) ' Plus-sign.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 29, 10, 8, 2) ' Minus-sign.
            Else
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 8, 10, 8, 2) ' Minus-sign.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 11, 7, 2, 8) ' Plus-sign.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 29, 10, 8, 2) ' Minus-sign.
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mirrors ButtonPlusEnable for the right (minus) half and redraws with the same four-way
    ''' choice.
    ''' </summary>
    Public Property ButtinMinusEnable As Boolean
        Get
            Return minusenable
        End Get
        Set(value As Boolean)
            minusenable = value
            Dim ghdc As Graphics = Graphics.FromHwnd(Me.Handle)
            If minusenable = True And plusenable = True Then
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 8, 10, 8, 2) ' Minus-sign.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 11, 7, 2, 8) ' Plus-sign.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 29, 10, 8, 2) ' Minus-sign.
            ElseIf minusenable = True Then
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 8, 10, 8, 2) ' Minus-sign.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 11, 7, 2, 8) ' Plus-sign.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 29, 10, 8, 2) ' Minus-sign.
            ElseIf plusenable = True Then
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 8, 10, 8, 2) ' Minus-sign.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 11, 7, 2, 8) ' Plus-sign.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 29, 10, 8, 2) ' Minus-sign.
            Else
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 8, 10, 8, 2) ' Minus-sign.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 11, 7, 2, 8) ' Plus-sign.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 29, 10, 8, 2) ' Minus-sign.
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decides which half was pressed from the X position alone. The press is then shown and
    ''' reported immediately, rather than on release.
    ''' </summary>
    Private Sub PlusMinus_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown 'Klikk på knappen.
        ' Width is pinned at 44, so the split is at 22. X = 21 counts as the plus half, and X =
        ' 22, the divider column, counts as the minus half.
        If e.X < Me.Width / 2 Then
            If plusenable = True Then
                Dim ghdc As Graphics = Graphics.FromHwnd(Me.Handle)
                ' The pressed look is a flat mid-grey upper band (rows 2 to 10) over a slightly
                ' darker gradient lower band (rows 11 to 20). The plus sign is then redrawn dark
                ' on top of it.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#afafaf")), New Rectangle(1, 2, 21, 9))
                Dim outer2 = New LinearGradientBrush( _
                    New Rectangle(1, 11, 21, 10), _
                    ColorTranslator.FromHtml("#a5a5a5"), _
                    ColorTranslator.FromHtml("#aaaaaa"), _
                    LinearGradientMode.Vertical _
                )
                ghdc.FillRectangle(outer2, New Rectangle(1, 11, 21, 10))
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4c4c4c")), 8, 10, 8, 2) ' Minus-sign.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4c4c4c")), 11, 7, 2, 8) ' Plus-sign.
                ' The event is raised after the pressed look is drawn, so handlers run while the
                ' half appears held down.
                RaiseEvent Plus_Click()
            End If
        Else
            ' A press on a disabled half draws nothing and raises no event.
            If minusenable = True Then
                Dim ghdc As Graphics = Graphics.FromHwnd(Me.Handle)
                ' The right half starts at X = 23, just past the divider, so the divider line
                ' stays visible while this half is pressed.
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#afafaf")), New Rectangle(23, 2, 20, 9))
                Dim outer2 = New LinearGradientBrush( _
                    New Rectangle(22, 11, 20, 10), _
                    ColorTranslator.FromHtml("#a5a5a5"), _
                    ColorTranslator.FromHtml("#aaaaaa"), _
                    LinearGradientMode.Vertical _
                )
                ghdc.FillRectangle(outer2, New Rectangle(23, 11, 20, 10))
                ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4b4b4b")), 29, 10, 8, 2) ' Minus-sign.

                RaiseEvent Minus_Click()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the whole control in a fixed order: the light lines above and below, the dark outer
    ''' ring, then the face and the divider, and finally the signs on top.
    ''' </summary>
    Private Sub UserControl1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint 'Tegner kontrollen.
        Using ghdc As Graphics = Graphics.FromHwnd(Me.Handle), _
            top As New Pen(ColorTranslator.FromHtml("#d3d3d3")), bottom As New Pen(ColorTranslator.FromHtml("#f2f2f2")), _
            ring As New Pen(ColorTranslator.FromHtml("#7e7e7e")), divider As New Pen(ColorTranslator.FromHtml("#979797")), _
            face As New SolidBrush(ColorTranslator.FromHtml("#fbfbfb")), _
            sign As New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), greysign As New SolidBrush(ColorTranslator.FromHtml("#9c9c9c"))

            ' The top line (y = 0) and bottom line (y = 22) sit just outside the ring, which spans
            ' rows 1 to 21.
            ghdc.DrawLine(top, 0, 0, 43, 0) ' Top
            ghdc.DrawLine(bottom, 0, 22, 43, 22) ' Bottom
            ghdc.DrawRectangle(ring, 0, 1, 43, 20) ' outer ring.

            ' The face is split at row 11 into a flat near-white upper band, 9 rows tall, and a
            ' light vertical gradient, 10 rows tall, below it.
            ghdc.FillRectangle(face, New Rectangle(1, 2, 42, 9))
            Using outer1 As New LinearGradientBrush( _
                New Rectangle(1, 11, 42, 10), _
                ColorTranslator.FromHtml("#ececec"), _
                ColorTranslator.FromHtml("#f3f3f3"), _
                LinearGradientMode.Vertical _
            )
                ghdc.FillRectangle(outer1, New Rectangle(1, 11, 42, 10))
            End Using
            ' The divider is drawn after both face bands, because they cover column 22.
            ghdc.DrawLine(divider, 22, 2, 22, 20) ' divider
            ' Uses the same four-way choice as the setters and mouse-up. The Using block disposes
            ' the pens and brushes.
            If minusenable = True And plusenable = True Then
                ghdc.FillRectangle(sign, 8, 10, 8, 2) ' Minus-sign.
                ghdc.FillRectangle(sign, 11, 7, 2, 8) ' Plus-sign.
                ghdc.FillRectangle(sign, 29, 10, 8, 2) ' Minus-sign.
            ElseIf minusenable = True Then
                ghdc.FillRectangle(greysign, 8, 10, 8, 2) ' Minus-sign.
                ghdc.FillRectangle(greysign, 11, 7, 2, 8) ' Plus-sign.
                ghdc.FillRectangle(sign, 29, 10, 8, 2) ' Minus-sign.
            ElseIf plusenable = True Then
                ghdc.FillRectangle(sign, 8, 10, 8, 2) ' Minus-sign.
                ghdc.FillRectangle(sign, 11, 7, 2, 8) ' Plus-sign.
                ghdc.FillRectangle(greysign, 29, 10, 8, 2) ' Minus-sign.
            Else
                ghdc.FillRectangle(greysign, 8, 10, 8, 2) ' Minus-sign.
                ghdc.FillRectangle(greysign, 11, 7, 2, 8) ' Plus-sign.
                ghdc.FillRectangle(greysign, 29, 10, 8, 2) ' Minus-sign.
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Restores the resting look on release, whichever half was pressed and whether or not it was
    ''' enabled. Only the face, divider and signs are redrawn, and the fills stay inside the ring,
    ''' so the ring and outer lines are kept.
    ''' </summary>
    Private Sub UserControl1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp 'Slipper knappen. 
        Dim ghdc As Graphics = Graphics.FromHwnd(Me.Handle)
        ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#fbfbfb")), New Rectangle(1, 2, 42, 9))
        Dim outer1 = New LinearGradientBrush( _
            New Rectangle(1, 11, 42, 10), _
            ColorTranslator.FromHtml("#ececec"), _
            ColorTranslator.FromHtml("#f3f3f3"), _
            LinearGradientMode.Vertical _
        )
        ghdc.FillRectangle(outer1, New Rectangle(1, 11, 42, 10))
        ' The face fill just above covers column 22, so the divider has to be drawn again.
        ghdc.DrawLine(New Pen(ColorTranslator.FromHtml("#979797")), 22, 2, 22, 20) ' divider
        ' The signs are redrawn last so that each gets its colour from its current flag.
        If minusenable = True And plusenable = True Then
            ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 8, 10, 8, 2) ' Minus-sign.
            ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 11, 7, 2, 8) ' Plus-sign.
            ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 29, 10, 8, 2) ' Minus-sign.
        ElseIf minusenable = True Then
            ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 8, 10, 8, 2) ' Minus-sign.
            ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 11, 7, 2, 8) ' Plus-sign.
            ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 29, 10, 8, 2) ' Minus-sign.
        ElseIf plusenable = True Then
            ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 8, 10, 8, 2) ' Minus-sign.
            ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#4d4d4d")), 11, 7, 2, 8) ' Plus-sign.
            ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 29, 10, 8, 2) ' Minus-sign.
        Else
            ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 8, 10, 8, 2) ' Minus-sign.
            ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 11, 7, 2, 8) ' Plus-sign.
            ghdc.FillRectangle(New SolidBrush(ColorTranslator.FromHtml("#9c9c9c")), 29, 10, 8, 2) ' Minus-sign.
        End If

    End Sub

    Private Sub PlusMinus_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Pins the size at 44 by 23 after any resize, so every fixed coordinate in the drawing code
    ''' keeps landing inside the control.
    ''' </summary>
    Private Sub PlusMinus_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Me.Height = 23
        Me.Width = 44
    End Sub
End Class
