Imports System.Drawing
Imports System.Windows.Forms
Imports TT = braroTo.Windows.Forms.ToolTip

<Collection("Windows")>
Public Class ToolTipTests
    ''' <summary>
    ''' ShowToolTip places the popup below the pointer, sized to the text (wrapped at
    ''' ClippingWidth) plus the extras, moves it above the pointer where the screen ends below and
    ''' left where it ends on the right; ShowWindow hands that place and size to ShowPopupWindow.
    ''' </summary>
    <Fact>
    Public Sub SizeAndPlaceFollowTextPointerAndScreen()
        Using Owner As New Form()
            Dim Tip As New TT(Owner)
            Dim Shown As TT.ShowPopupWindowClass = Nothing
            Dim Closed As Integer
            AddHandler Tip.ShowPopupWindow, Sub(s As Object, e As TT.ShowPopupWindowClass)
                                                Shown = e
                                                e.AllowShow = False
                                            End Sub
            AddHandler Tip.ClosePopupWindow, Sub(s As Object, e As EventArgs) Closed += 1
            Dim m As Point = Control.MousePosition
            Tip.AddWidth = 2
            Tip.AddHeight = 5
            Tip.OffsetText = New Point(2, 0)
            Tip.ScreenBounds = New Rectangle(m.X - 1000, m.Y - 1000, 2000, 2000)
            Tip.Text = "short"
            Tip.ShowToolTip(Owner)
            Dim Line As SizeF
            Using b As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(b)
                Line = g.MeasureString("short", Owner.Font, Integer.MaxValue, New StringFormat)
            End Using
            Assert.Equal(CInt(Math.Ceiling(Line.Width)) + 2 + 2, Tip.Width)
            Assert.Equal(CInt(Math.Ceiling(Line.Height)) + 5, Tip.Height)
            Assert.Equal(New Point(m.X, m.Y + 20), Tip.Position)

            Tip.ClippingWidth = 60
            Tip.Text = String.Join(" ", Enumerable.Repeat("word", 12))
            Tip.ShowToolTip(Owner)
            Assert.InRange(Tip.Width, 20, 60 + 4)
            Assert.True(Tip.Height > 3 * Line.Height, "wrapped text is several lines high")

            Tip.ScreenBounds = New Rectangle(m.X - 1000, m.Y - 1000, 1010, 1030)
            Tip.ShowToolTip(Owner)
            Assert.Equal(New Point(m.X + 10 - Tip.Width, m.Y - Tip.Height), Tip.Position)

            Tip.ShowWindow()
            Assert.NotNull(Shown)
            Assert.Equal(Tip.Position, Shown.Position)
            Assert.Equal(New Size(Tip.Width, Tip.Height), Shown.Size)
            Assert.False(Tip.IsShow)
            Tip.AbortShow()
            Assert.Equal(1, Closed)
        End Using
    End Sub

    ''' <summary>
    ''' Hovered as ServiceUtility's text boxes are, the tooltip opens its popup window after the
    ''' still delay, below the pointer, and a move of the pointer closes it again.
    ''' </summary>
    <Fact>
    Public Sub ShowsItsWindowBesideTheControlAfterTheDelay()
        Using Owner As New Form()
            Owner.Show()
            Cursor.Position = New Point(300, 300)
            Dim Tip As New TT(Owner)
            Tip.ShowToolTip("A text longer than its box", Owner)
            Dim Watch As Stopwatch = Stopwatch.StartNew()
            Do Until Tip.IsShow OrElse Watch.Elapsed.TotalSeconds > 5
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Assert.True(Tip.IsShow)
            Assert.InRange(Watch.Elapsed.TotalMilliseconds, 500, 5000)
            Dim Popup As Control = Tip.GetControl()
            Assert.True(Popup.Visible)
            Assert.Equal(New Rectangle(300, 320, Tip.Width, Tip.Height), Popup.Bounds)
            Assert.Equal(Popup.Bounds, Tip.GetPopupWindowRectangle)

            Cursor.Position = New Point(310, 300)
            Watch.Restart()
            Do While Tip.IsShow AndAlso Watch.Elapsed.TotalSeconds < 5
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Assert.False(Tip.IsShow)
        End Using
    End Sub
End Class
