' Wraps a ContextMenuStripEx with a list-based item model: callers add texts to MenuItems.Items,
' and Show turns that list into fresh ToolStrip items each time the menu opens. Each created menu
' item keeps a closure over its own MenuItem, so a click reaches OnPick with the right entry.
' Visibility is read only when Show runs.
Namespace sydarioContextMenu

    ''' <summary>
    ''' Context menu built from a list of texts; "-" stands for a separator. An item's Index is
    ''' its place in the list, separators included. A pick calls the item's handler, then raises
    ''' SelectedItem with the item.
    ''' </summary>
    Public Class ContextMenu
        Inherits Windows.Forms.ContextMenuStripEx

        Private _MenuItems As New MenuItemsProperties

        Public Event Popup(ByVal sender As Object, ByVal e As System.EventArgs)
        Public Event SelectedItem(ByVal sender As Object, ByVal e As MenuItem)

        Public ReadOnly Property MenuItems() As MenuItemsProperties
            Get
                Return _MenuItems
            End Get
        End Property

        ''' <summary>
        ''' Opens the menu at a screen point. Popup comes first, so its handlers can still hide
        ''' or show items.
        ''' </summary>
        Public Overloads Sub Show(ByVal control As System.Windows.Forms.Control, ByVal position As Point)
            RaiseEvent Popup(Me, System.EventArgs.Empty)
            ' The items are rebuilt on every Show, so entries added or Visible flags changed
            ' between openings take effect the next time the menu opens.
            Items.Clear()
            For Each mi As MenuItem In _MenuItems.Items
                Dim tsi As System.Windows.Forms.ToolStripItem
                If mi.Text = "-" Then
                    tsi = New System.Windows.Forms.ToolStripSeparator
                Else
                    tsi = New System.Windows.Forms.ToolStripMenuItem(mi.Text)
                    tsi.AutoSize = False
                    ' AutoSize is off so the height can be forced to DefaultHeight; the width
                    ' still comes from the text's preferred size.
                    tsi.Size = New Size(tsi.GetPreferredSize(Size.Empty).Width, _MenuItems.DefaultHeight)
                    ' Each lambda captures its own copy of the entry, so every menu item reports
                    ' the entry it was built from.
                    Dim picked As MenuItem = mi
                    AddHandler tsi.Click, Sub(s As Object, e As System.EventArgs) OnPick(picked)
                End If
                ' Available also applies to separators, so a hidden "-" entry takes no space in
                ' the menu.
                tsi.Available = mi.Visible
                Items.Add(tsi)
            Next
            MyBase.Show(position)
        End Sub

        Private Sub OnPick(ByVal mi As MenuItem)
            ' The item's own handler runs first, with the MenuItem as sender; SelectedItem follows
            ' even when no handler was given.
            If mi.Click IsNot Nothing Then mi.Click.Invoke(mi, System.EventArgs.Empty)
            RaiseEvent SelectedItem(Me, mi)
        End Sub

    End Class

    Public Class MenuItemsProperties

        Private _Items As New MenuItemsCollection
        ''' <summary>Height of each item that is no separator.</summary>
        Public Property DefaultHeight As Integer = 22

        Public ReadOnly Property Items() As MenuItemsCollection
            Get
                Return _Items
            End Get
        End Property

    End Class

    Public Class MenuItemsCollection
        Implements IEnumerable

        Private List As New List(Of MenuItem)

        Public Function Add(ByVal text As String) As MenuItem
            Return Add(text, Nothing)
        End Function

        Public Function Add(ByVal text As String, ByVal handler As System.EventHandler) As MenuItem
            ' List.Count before the add becomes the Index, so indices run 0, 1, 2 in insertion
            ' order. Example: Add("Open"), Add("-"), Add("Exit") gives Exit the Index 2.
            Dim mi As New MenuItem(text, List.Count, handler)
            List.Add(mi)
            Return mi
        End Function

        Default Public ReadOnly Property Item(ByVal index As Integer) As MenuItem
            Get
                Return List(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function

    End Class

    Public Class MenuItem

        Public ReadOnly Text As String
        Public ReadOnly Index As Integer
        ''' <summary>
        ''' Only Show reads this flag, so changing it while the menu is open has no effect until the
        ''' menu is shown again.
        ''' </summary>
        Public Visible As Boolean = True
        Friend ReadOnly Click As System.EventHandler

        Friend Sub New(ByVal text As String, ByVal index As Integer, ByVal click As System.EventHandler)
            Me.Text = text
            Me.Index = index
            Me.Click = click
        End Sub

    End Class

End Namespace
