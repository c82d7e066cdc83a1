Imports System.Drawing
Imports System.Windows.Forms
Imports CM = braroTo.sydarioContextMenu

<Collection("Windows")>
Public Class ContextMenuTests
    ''' <summary>
    ''' Built as Properties and Watching build their menus: separators keep their place in the
    ''' indices, a pick calls the item's handler and reports the item, and Popup can hide items.
    ''' </summary>
    <Fact>
    Public Sub PickReportsTheItemsIndexCountingSeparators()
        Dim Handled As New List(Of String)
        Dim Reported As New List(Of Integer)
        Using Owner As New Form(), Menu As New CM.ContextMenu()
            Owner.Show()
            With Menu.MenuItems
                .DefaultHeight = 19
                .Items.Add("Settings", Sub(s As Object, e As EventArgs) Handled.Add(DirectCast(s, CM.MenuItem).Text))
                .Items.Add("-")
                .Items.Add("Rename")
                .Items.Add("Exit")
            End With
            AddHandler Menu.SelectedItem, Sub(s As Object, e As CM.MenuItem) Reported.Add(e.Index)
            AddHandler Menu.Popup, Sub(s As Object, e As EventArgs) Menu.MenuItems.Items.Item(2).Visible = False

            Menu.Show(Owner, Control.MousePosition)
            Assert.Equal(4, Menu.Items.Count)
            Assert.IsType(Of ToolStripSeparator)(Menu.Items(1))
            Assert.False(Menu.Items(2).Available)
            Assert.Equal(19, Menu.Items(3).Height)
            Menu.Items(3).PerformClick()
            Menu.Items(0).PerformClick()
            Assert.Equal({3, 0}, Reported.ToArray())
            Assert.Equal({"Settings"}, Handled.ToArray())
        End Using
    End Sub
End Class
