' Tests the library check box's border drawing through BaseControl. The nested subclass renders
' the control to a bitmap and simulates mouse entry, and the test reads one border pixel after
' each change. It runs in a fixed order: focus, then hover, then the Custom style, then the border
' switched off. A list records every ChangeBorderColor event so the last step can check which of
' these changes raised it.
Imports System.Drawing
Imports System.Windows.Forms

<Collection("Windows")>
Public Class BaseControlTests
    Private Class PaintedCheckBox
        Inherits braroTo.Windows.Forms.CheckBox
        Public Function Paint() As Bitmap
            ' The bitmap matches the control's own size, so pixel (0,10) is on the left edge
            ' column, halfway down a 20-pixel-high box.
            Dim b As New Bitmap(Width, Height)
            Using g As Graphics = Graphics.FromImage(b)
                ' A white background means any border pixel the control does not paint reads back
                ' as white.
                g.Clear(Color.White)
                ' Calls OnPaint directly, so the control draws off-screen without waiting for the
                ' message loop.
                OnPaint(New PaintEventArgs(g, ClientRectangle))
            End Using
            Return b
        End Function
        Public Sub Enter()
            OnMouseEnter(EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>
    ''' The library's check box draws its border through BaseControl: the focus colour with
    ''' focus, the hover colour with the mouse over it (reported by ChangeBorderColor), the
    ''' caller's drawing for the Custom style, and none with the border off.
    ''' </summary>
    <Fact>
    Public Sub BorderFollowsStateStyleAndSwitch()
        Using F As New Form(), Box As New PaintedCheckBox()
            Box.Bounds = New Rectangle(10, 10, 104, 20)
            F.Controls.Add(Box)
            F.Show()
            Application.DoEvents()
            Dim Reported As New List(Of Color)
            AddHandler Box.ChangeBorderColor, Sub(s As Object, e As EventArgs) Reported.Add(Box.GetBorderColor())
            ' Moves the real cursor away from the box, so the first check sees focus and not
            ' hover.
            Cursor.Position = New Point(0, 0)
            Assert.True(Box.Focused)
            Assert.Equal(Color.DodgerBlue.ToArgb(), Box.Paint().GetPixel(0, 10).ToArgb())

            ' Puts the real cursor inside the box before entry is simulated, in case the control
            ' checks Cursor.Position.
            Cursor.Position = Box.PointToScreen(New Point(50, 10))
            Box.Enter()
            Assert.Equal(Color.Magenta, Box.GetBorderColor())
            Assert.Equal(Color.Magenta.ToArgb(), Box.Paint().GetPixel(0, 10).ToArgb())

            Dim Custom As Rectangle
            AddHandler Box.DrawCustomBorder, Sub(s As Object, e As braroTo.Windows.Forms.BorderControlDrawCustomBorder) Custom = e.Rectangle
            Box.Border.Style = braroTo.Windows.Forms.BaseControl.BorderStyleEnum.Custom
            Assert.Equal(Color.White.ToArgb(), Box.Paint().GetPixel(0, 10).ToArgb())
            ' The rectangle passed to the handler is one pixel smaller than the 104x20 bounds in
            ' each direction, giving 103x19.
            Assert.Equal(New Rectangle(0, 0, 103, 19), Custom)

            Box.Border.Style = braroTo.Windows.Forms.BaseControl.BorderStyleEnum.Flat
            Box.Border.Enabled = False
            Assert.Equal(Color.White.ToArgb(), Box.Paint().GetPixel(0, 10).ToArgb())
            ' Only the hover change raised ChangeBorderColor; the style and switch changes raised
            ' none.
            Assert.Equal({Color.Magenta}, Reported.ToArray())
        End Using
    End Sub
End Class
