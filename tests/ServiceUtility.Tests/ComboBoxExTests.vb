' Tests ComboBoxEx items: adding, finding, selection read-back and owner drawing. The subclass
' draws one item into a 100x15 bitmap, and the test samples two pixels. (90,7) lies right of the
' swatch area and shows the item's background. (10,7) lies inside PlaceRectangle and shows the
' colour swatch.
Imports System.Drawing
Imports System.Windows.Forms
Imports braroTo.Windows.Forms

<Collection("Windows")>
Public Class ComboBoxExTests
    Private Class DrawnComboBox
        Inherits ComboBoxEx
        Public Function DrawItemTo(ByVal Index As Integer, ByVal State As DrawItemState) As Bitmap
            Dim b As New Bitmap(100, 15)
            Using g As Graphics = Graphics.FromImage(b)
                OnDrawItem(New DrawItemEventArgs(g, Font, New Rectangle(0, 0, 100, 15), Index, State))
            End Using
            Return b
        End Function
    End Class

    ''' <summary>
    ''' Items added as ServiceUtility adds its image points: listed in the box, found by whole
    ''' text, the selected one's colour read back; each drawn with its own back colour, its
    ''' colour swatch, and the cursor colour when selected.
    ''' </summary>
    <Fact>
    Public Sub ItemsAreListedFoundAndDrawnWithTheirColours()
        Using CB As New DrawnComboBox()
            CB.DropDownStyle = ComboBoxStyle.DropDownList
            ' The swatch area covers x from 5 to 20 and y from 0 to 14, so pixel (10,7) falls
            ' inside it and pixel (90,7) does not.
            CB.PlaceRectangle = New Rectangle(5, 0, 16, 15)
            CB.ShowPlaceRectangle = True
            CB.CursorColor = Color.Blue
            ' With nothing selected, SelectedColor reads Transparent.
            Assert.Equal(Color.Transparent, CB.SelectedColor)
            Dim Item As ComboBoxExItem = CB.Items.Add("► Manual")
            Item.BackColor = Color.Red
            Item.Tag = "/tmp/a.suip"
            CB.Items.Add("Swatch", Color.Lime)
            Assert.Equal(2, CB.Items.Count)
            ' Counting through the base ComboBox gives the same 2, so the base list stays in step
            ' with the wrapper's item list.
            Assert.Equal(2, DirectCast(CB, ComboBox).Items.Count)
            Assert.Equal(1, CB.FindString("Swatch"))
            ' FindString matches the whole text only; the prefix "Swa" gives -1.
            Assert.Equal(-1, CB.FindString("Swa"))
            ' An index of -1 returns Nothing rather than throwing.
            Assert.Null(CB.Items(-1))

            CB.SelectedIndex = 1
            Assert.Equal(Color.Lime.ToArgb(), CB.SelectedColor.ToArgb())
            Assert.Equal("Swatch", CB.Text)
            CB.SelectedIndex = 0
            Assert.Equal("/tmp/a.suip", CB.SelectedItem.Tag)

            Assert.Equal(Color.Red.ToArgb(), CB.DrawItemTo(0, DrawItemState.None).GetPixel(90, 7).ToArgb())
            Assert.Equal(Color.Lime.ToArgb(), CB.DrawItemTo(1, DrawItemState.None).GetPixel(10, 7).ToArgb())
            ' When the item is selected, the cursor colour (blue) replaces the item's red
            ' background at the same pixel.
            Assert.Equal(Color.Blue.ToArgb(), CB.DrawItemTo(0, DrawItemState.Selected Or DrawItemState.NoAccelerator).GetPixel(90, 7).ToArgb())
        End Using
    End Sub
End Class
