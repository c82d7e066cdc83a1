Imports System.Drawing
Imports System.Windows.Forms
Imports braroTo.Windows.Forms

<Collection("Windows")>
Public Class SpecTextBoxTests
    ''' <summary>
    ''' The edit menu is built with the library's icons, separators at 1 and 6, and its commands
    ''' act on the box.
    ''' </summary>
    <Fact>
    Public Sub EditMenuHasIconsAndActsOnTheText()
        Using Box As New SpecTextBox()
            Assert.Equal(8, Box.MenuItems.Count)
            Assert.IsType(Of ToolStripSeparator)(Box.MenuItems(1))
            Assert.IsType(Of ToolStripSeparator)(Box.MenuItems(6))
            Assert.Equal(New Size(16, 16), Box.MenuItems(7).Image.Size)
            Box.Text = "one two"
            Box.Select(0, 4)
            Box.MenuItems(5).PerformClick()
            Assert.Equal("two", Box.Text)
        End Using
    End Sub
End Class
