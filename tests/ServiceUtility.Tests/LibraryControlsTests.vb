' Exercises the braroTo.Windows.Forms controls through their protected input handlers, with no
' real mouse or keyboard. Small subclasses expose OnMouseDown, OnMouseUp, OnMouseWheel,
' ProcessDialogKey or ProcessDialogChar, so a test can press, click, wheel or type.
' ControlSnapshot renders a control into a bitmap so that colours and pixel counts can be checked.
' Each test class drives one control through state changes and checks its values, raised events
' and painted output. The Properties tests also put the grid on a shown form and pump messages,
' because its first paint selects a row.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms
Imports braroTo.Windows.Forms

''' <summary>
''' Paints a control through its own paint code into a bitmap.
''' </summary>
Friend Module ControlSnapshot
    ''' <summary>
    ''' DrawToBitmap runs the control's own paint code, and the bitmap takes the control's current
    ''' Width and Height.
    ''' </summary>
    Friend Function PaintedBitmap(ByVal C As Control) As Bitmap
        Dim Bmp As New Bitmap(C.Width, C.Height)
        C.DrawToBitmap(Bmp, New Rectangle(0, 0, C.Width, C.Height))
        Return Bmp
    End Function

    ''' <summary>
    ''' Counts only exact ARGB matches, so pixels in blended shades are not counted; the tests
    ''' therefore check only for zero or for more than zero.
    ''' </summary>
    Friend Function PixelsOfColour(ByVal Bmp As Bitmap, ByVal Colour As Color) As Integer
        For x As Integer = 0 To Bmp.Width - 1
            For y As Integer = 0 To Bmp.Height - 1
                If Bmp.GetPixel(x, y).ToArgb = Colour.ToArgb Then PixelsOfColour += 1
            Next
        Next
    End Function

    Friend Function LeftButtonAt(ByVal X As Integer, ByVal Y As Integer) As MouseEventArgs
        ' A single left press at the given point, with click count 1 and wheel delta 0.
        Return New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)
    End Function
End Module

Public Class ImageButtonTests
    Private Class Pressable
        Inherits ImageButton
        Public Sub Press()
            OnMouseDown(LeftButtonAt(5, 5))
        End Sub
        Public Sub Release()
            OnMouseUp(LeftButtonAt(5, 5))
        End Sub
    End Class

    <Fact>
    Public Sub PaintsTheColourOfItsStateAndLetsTheHostDropTheText()
        Dim B As New Pressable With {.Width = 60, .Height = 30, .NormalBackColor = Color.Red, .PushBackColor = Color.Blue}
        ' Pixel (3,3) lies in the background, away from the text. It shows the state colour:
        ' normal, then pushed while held, then normal again after release.
        Assert.Equal(Color.Red.ToArgb, PaintedBitmap(B).GetPixel(3, 3).ToArgb)
        B.Press()
        Assert.Equal(Color.Blue.ToArgb, PaintedBitmap(B).GetPixel(3, 3).ToArgb)
        B.Release()
        Assert.Equal(Color.Red.ToArgb, PaintedBitmap(B).GetPixel(3, 3).ToArgb)

        ' A large bold font gives strokes wide enough for some pixels to take exactly the text
        ' colour.
        B.Font = New Font(FontFamily.GenericSansSerif, 14, FontStyle.Bold)
        B.NormalTextColor = Color.Green
        B.Text = "WW"
        Assert.True(PixelsOfColour(PaintedBitmap(B), Color.Green) > 0)
        B.DrawText = ImageButton.DrawStyleEnum.OwnerDraw
        ' With OwnerDraw set, the host's handler clears TextBrush, and after that no pixel in the
        ' text colour is painted.
        AddHandler B.OwnerDrawText, Sub(s, e) e.TextBrush = Nothing
        Assert.Equal(0, PixelsOfColour(PaintedBitmap(B), Color.Green))
    End Sub
End Class

Public Class VScrollBarTests
    Private Class Track
        Inherits braroTo.Windows.Forms.VScrollBar
        Public Sub Click(ByVal Y As Integer)
            OnMouseDown(LeftButtonAt(5, Y))
            OnMouseUp(LeftButtonAt(5, Y))
        End Sub
    End Class

    <Fact>
    Public Sub ThumbFollowsValueAndATrackClickPagesOnce()
        ' The thumb's size and position are derived from the height of 186.
        Dim V As New Track With {.Height = 186}
        Dim Thumb As Control = V.Controls(0)
        V.Value = 45
        ' 186 - 2 * 17 - 2 = 150 px of track over 10 pages: a 15 px thumb, at 45 / 90 of the
        ' travel below the upper button.
        Assert.Equal(15, Thumb.Height)
        Assert.Equal(86, Thumb.Top)
        ' 95 is beyond what the bar accepts, so Value stays at 45.
        V.Value = 95
        Assert.Equal(45, V.Value)

        Dim Scrolls As New List(Of ScrollEventType)
        AddHandler V.Scroll, Sub(s, e) Scrolls.Add(e.Type)
        ' Y 150 lies below the thumb, which spans 86 to 101. The click pages down once, to 55, and
        ' raises LargeIncrement then EndScroll. Y 20 lies above the thumb and pages back to 45.
        V.Click(150)
        Assert.Equal(55, V.Value)
        V.Click(20)
        Assert.Equal(45, V.Value)
        Assert.Equal({ScrollEventType.LargeIncrement, ScrollEventType.EndScroll, ScrollEventType.LargeDecrement, ScrollEventType.EndScroll}, Scrolls.ToArray())
    End Sub
End Class

Public Class ButtonTests
    Private Class Clickable
        Inherits braroTo.Windows.Forms.Button
        Public Sub Press()
            OnMouseDown(LeftButtonAt(5, 5))
        End Sub
        Public Sub Release()
            OnMouseUp(LeftButtonAt(5, 5))
        End Sub
    End Class

    <Fact>
    Public Sub PlainButtonIsCheckedWhileHeldAndATriggerToggles()
        Dim B As New Clickable
        Assert.True(B.Enabled)
        ' A plain button reports Checked only while the mouse is held down.
        B.Press()
        Assert.True(B.Checked)
        B.Release()
        Assert.False(B.Checked)

        ' With Trigger set, each full press and release flips Checked.
        B.Trigger = True
        B.Press()
        B.Release()
        Assert.True(B.Checked)
        B.Press()
        B.Release()
        Assert.False(B.Checked)

        ' With Frize set, a press and release leaves Checked at False.
        B.Frize = True
        B.Press()
        B.Release()
        Assert.False(B.Checked)
    End Sub
End Class

Public Class NumericUpDownTests
    Private Class Wheelable
        Inherits braroTo.Windows.Forms.NumericUpDown
        Public Sub Wheel(ByVal Delta As Integer)
            OnMouseWheel(New MouseEventArgs(MouseButtons.None, 0, 0, 0, Delta))
        End Sub
    End Class

    <Fact>
    Public Sub WheelStepsStayWithinMinAndMaxAndNotWhileLocked()
        Dim N As New Wheelable
        Dim Values As New List(Of Integer)
        AddHandler N.ChangeValue, Sub(s, v) Values.Add(v)
        ' Twelve notches up stop at 10, and ChangeValue fires only for the ten actual changes,
        ' carrying 1 to 10.
        For i As Integer = 1 To 12
            N.Wheel(120)
        Next
        Assert.Equal("10", N.Value)
        Assert.Equal({1, 2, 3, 4, 5, 6, 7, 8, 9, 10}, Values.ToArray())

        ' After Min is raised to 3, five notches down from 10 stop at 3, which is shown padded as
        ' "03".
        N.Min = 3
        For i As Integer = 1 To 5
            N.Wheel(-120)
        Next
        Assert.Equal("03", N.Value)

        ' A value of 99 set directly is kept, and a notch up leaves it at 99.
        N.Value = "99"
        N.Wheel(120)
        Assert.Equal("99", N.Value)
        ' A one-digit value is padded to two digits.
        N.Value = "7"
        Assert.Equal("07", N.Value)
    End Sub
End Class

Public Class ProgressBarTests
    <Fact>
    Public Sub BarFillsTheShareOfMaximum()
        Dim P As New braroTo.Windows.Forms.ProgressBar
        ' The bar redraws once per RefreshInterval (10) sets of Value.
        For i As Integer = 1 To 11
            P.Value = 50
        Next
        Dim Bmp As Bitmap = PaintedBitmap(P)
        ' Value 50 fills part of the width: x 20 lies in the blue fill and x 180 lies beyond it.
        Assert.Equal(Color.Blue.ToArgb, Bmp.GetPixel(20, 10).ToArgb)
        Assert.NotEqual(Color.Blue.ToArgb, Bmp.GetPixel(180, 10).ToArgb)
    End Sub
End Class

Public Class InformationFieldTests
    ''' <summary>
    ''' Shared, so the owner-draw handler can hand the label rectangle back to the test.
    ''' </summary>
    Private Shared Seen As RectangleF

    ''' <summary>
    ''' Records the rectangle offered for the value and sets NotToDrawString, so the control leaves
    ''' the text undrawn.
    ''' </summary>
    Private Shared Sub OwnerDraw(ByVal sender As Object, ByRef e As InformationFieldOwnerDrawStyle)
        Seen = e.LabelRectangle
        e.NotToDrawString = True
    End Sub

    <Fact>
    Public Sub TitleBandAndValueAreaSplitTheField()
        Dim F As New InformationField With {.TitleText = "Title", .Text = "WWW", .ForeColor = Color.Green}
        F.Font = New Font(FontFamily.GenericSansSerif, 14, FontStyle.Bold)
        Dim Bmp As Bitmap = PaintedBitmap(F)
        ' The top-left pixel lies in the title band, which is painted PeachPuff.
        Assert.Equal(Color.PeachPuff.ToArgb, Bmp.GetPixel(3, 3).ToArgb)
        Assert.True(PixelsOfColour(Bmp, Color.Green) > 0)

        AddHandler F.OwnerDrawLabel, AddressOf OwnerDraw
        F.DrawStyle = InformationField.DrawStyleEnum.OwnerDraw
        Assert.Equal(0, PixelsOfColour(PaintedBitmap(F), Color.Green))
        ' The handler receives the same area that GetLabelRectangle returns, which is 137 by 35 at
        ' (1,21) for this field's default size.
        Assert.Equal(New RectangleF(1, 21, 137, 35), Seen)
        Assert.Equal(Seen, F.GetLabelRectangle)
    End Sub
End Class

Public Class TimePickerTests
    <Fact>
    Public Sub ValueIsSecondsOfTheDayWithinMinAndMaxTime()
        Dim T As New TimePicker
        ' 3725 seconds is 01:02:05, which lies within the default limits and is kept.
        T.Value = 3725
        Assert.Equal(3725, T.Value)
        ' MaxTime and MinTime take the time as text in the long time format; ToLongTimeString
        ' drops the date part.
        T.MaxTime = New Date(2000, 1, 1, 12, 0, 0).ToLongTimeString
        ' 13:00 is above the 12:00 maximum and is clamped to 43200. Later, 60 seconds is below
        ' 8:00 and becomes 28800.
        T.Value = 13 * 3600
        Assert.Equal(12 * 3600, T.Value)
        T.MinTime = New Date(2000, 1, 1, 8, 0, 0).ToLongTimeString
        T.Value = 60
        Assert.Equal(8 * 3600, T.Value)
    End Sub
End Class

Public Class TextBoxLightTests
    Private Class Typing
        Inherits TextBoxLight
        Public Sub Key(ByVal K As Keys)
            ' Calls the protected key handling directly, as a key press would reach it.
            ProcessDialogKey(K)
        End Sub
        Public Sub Type(ByVal C As Char)
            ProcessDialogChar(C)
        End Sub
    End Class

    <Fact>
    Public Sub KeysEditTheTextAtTheCaret()
        Dim T As New Typing
        T.Text = "ac"
        ' The caret starts after the last character.
        T.Key(Keys.Left)
        T.Type("b"c)
        Assert.Equal("abc", T.Text)
        ' Back removes the character before the caret, the b just typed. Delete then removes the
        ' one after it, the c.
        T.Key(Keys.Back)
        Assert.Equal("ac", T.Text)
        T.Key(Keys.Delete)
        Assert.Equal("a", T.Text)
        ' The exclamation mark is not taken into the text.
        T.Type("!"c)
        Assert.Equal("a", T.Text)
    End Sub
End Class

Public Class ListViewExTests
    <Fact>
    Public Sub ItemsKeepTheirTextColourAndSelection()
        Dim L As New ListViewEx
        L.Items.Add("Red", Color.Red)
        L.Items.Add("Plain")
        Assert.Equal(2, L.Items.Count)
        Assert.Equal(1, L.FindString("Plain"))
        L.SelectedIndex = 0
        Assert.Equal(Color.Red, L.SelectedColor)
        Assert.Equal("Red", L.Text)
        ' An index past the last item is refused, and the selection stays at 0.
        L.SelectedIndex = 5
        Assert.Equal(0, L.SelectedIndex)
        L.SelectedIndex = 1
        ' An item added without a colour reports Color.Transparent.
        Assert.Equal(Color.Transparent, L.SelectedColor)
    End Sub
End Class

Public Class PropertiesTests
    Private Class Grid
        Inherits braroTo.Windows.Forms.Properties
        Public Sub Key(ByVal K As Keys)
            ProcessDialogKey(K)
        End Sub
    End Class

    ''' <summary>
    ''' Shows the grid on a form: its first paint selects row 0 and shows that row's editor.
    ''' </summary>
    Private Shared Function Shown(ByVal P As Grid) As System.Windows.Forms.Form
        ' The form has to be shown and its messages pumped for the grid's first paint to run and
        ' select row 0.
        Dim F As New System.Windows.Forms.Form With {.Size = New Size(400, 400)}
        F.Controls.Add(P)
        F.Show()
        For i As Integer = 1 To 5
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
        Return F
    End Function

    <Fact>
    Public Sub EnterCyclesTheSelectedRowsValueAndReportsIt()
        Dim P As New Grid
        P.Items.Add("Flag", True)
        P.Items.Add("List", 1, New String() {"a", "b", "c"})
        P.Items.Add("Colour", Color.Red, Color.Blue)
        Dim Changes As New List(Of String)
        AddHandler P.ChangeValue, Sub(s, e) Changes.Add(e.Index & "=" & e.SelectedItem.Value.ToString)
        Using F As System.Windows.Forms.Form = Shown(P)
            Assert.Equal(0, P.SelectedIndex)
            ' Enter on a Boolean row flips True to False and raises ChangeValue for index 0.
            P.Key(Keys.Enter)
            Assert.Equal(False, P.Items(0).Value)
            P.Key(Keys.Down)
            Assert.Equal(1, P.SelectedIndex)
            ' Two Enters on the list row step from index 1 to 2, then wrap to 0; each step is
            ' reported.
            P.Key(Keys.Enter)
            P.Key(Keys.Enter)
            Assert.Equal(0, P.Items(1).Value)
            ' A colour row has no quick change.
            P.Key(Keys.Down)
            P.Key(Keys.Enter)
            Assert.Equal(Color.Red, P.Items(2).Value)
            Assert.Equal({"0=False", "1=2", "1=0"}, Changes.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub RemovingTheSelectedLastRowSelectsTheNewLastRow()
        Dim P As New Grid
        P.Items.Add("One", "1")
        P.Items.Add("Two", 2, 0, 10)
        P.Items.Add("Three", Color.Red, Color.Blue)
        Using F As System.Windows.Forms.Form = Shown(P)
            P.SelectedIndex = 2
            ' Removing the selected last row moves the selection to the new last row, index 1.
            P.Items.RemoveAt(2)
            Assert.Equal(1, P.SelectedIndex)
            Assert.Equal("Two", P.SelectedItem.Text)
            ' Items(7) returns the last row, so an index past the end reads the last row.
            Assert.Equal("Two", P.Items(7).Text)
            ' RemoveAt(5) with only two rows removes nothing, and the count stays 2.
            P.Items.RemoveAt(5)
            Assert.Equal(2, P.Items.Count)
        End Using
    End Sub
End Class
