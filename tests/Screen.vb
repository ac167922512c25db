Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Puts a control on a shown form, raises its mouse events as Windows Forms would and reads back
''' from the screen what it drew there.
''' </summary>
Module Screen

    Sub ShowOnForm(ctl As Control)
        Dim f As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(40, 40), .ClientSize = New Size(200, 100)}
        ctl.Location = New Point(20, 20)
        f.Controls.Add(ctl)
        f.Show()
        For i As Integer = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
    End Sub

    ''' <summary>Calls the control's protected On... method, e.g. "OnMouseDown".</summary>
    Sub Raise(ctl As Control, name As String, button As MouseButtons, x As Integer, y As Integer)
        Dim method = GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        method.Invoke(ctl, {New MouseEventArgs(button, 1, x, y, 0)})
    End Sub

    Sub Click(ctl As Control, button As MouseButtons)
        For Each name In {"OnMouseDown", "OnMouseClick", "OnMouseUp"}
            Raise(ctl, name, button, 10, 10)
        Next
    End Sub

    ''' <summary>The colour shown at the control's x, y, as "#rrggbb".</summary>
    Function Pixel(ctl As Control, x As Integer, y As Integer) As String
        Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
            g.CopyFromScreen(ctl.PointToScreen(New Point(x, y)), Point.Empty, New Size(1, 1))
            Dim c = bmp.GetPixel(0, 0)
            Return String.Format("#{0:x2}{1:x2}{2:x2}", c.R, c.G, c.B)
        End Using
    End Function
End Module
