' Keeps the ordered rows of a Properties object in an ArrayList and keeps the owner's display in
' step with it. Every Add and Insert overload builds or accepts a PropertiesItem and then calls
' RefreshAfterAdded. RemoveAt and Clear call RefreshAfterRemoved, which repairs selection, scroll
' position and scrollbar before redrawing. The indexer is where each item gets its owner reference
' and index, so refProperties must be assigned before any item is added, read or removed.
Namespace Windows.Forms

Public Class PropertiesItemsCollection
    Implements IEnumerable

#Region "Declarations"

    ''' <summary>
    ''' Must be set by the owner before use. The refresh helpers and Clear dereference it, and Item
    ''' copies it into each item it returns.
    ''' </summary>
    Friend refProperties As Properties
    ''' <summary>
    ''' Stores PropertiesItem objects untyped; the indexer converts them on read.
    ''' </summary>
    Private Col As New ArrayList

#End Region

#Region "Methods"

#Region "Add"

    ''' <summary>
    ''' Each typed overload maps its value type to an editor kind the same way PropertiesItem's
    ''' constructors do. Unused bounds are passed as Nothing, which arrives as 0.
    ''' </summary>
    Public Sub Add(ByVal Text As String, ByVal Value As Boolean, Optional ByVal DefaultValue As Boolean = False)
        PropertiesAdd(Text, Properties.TypeEnum.ComboBox, Value, Nothing, Nothing, Nothing, DefaultValue)
    End Sub

    Public Sub Add(ByVal Text As String, ByVal SelectedIndex As Integer, ByVal ListItems As String(), Optional ByVal DefaultValue As Integer = 0)
        PropertiesAdd(Text, Properties.TypeEnum.ComboBoxList, SelectedIndex, ListItems, Nothing, Nothing, DefaultValue)
    End Sub

    Public Sub Add(ByVal Text As String, ByVal Value As String, Optional ByVal DefaultValue As String = Nothing)
        PropertiesAdd(Text, Properties.TypeEnum.TextBox, Value, Nothing, Nothing, Nothing, DefaultValue)
    End Sub

    Public Sub Add(ByVal Text As String, ByVal Value As Integer, ByVal Minimum As Integer, ByVal Maximum As Integer, Optional ByVal DefaultValue As Integer = 0)
        PropertiesAdd(Text, Properties.TypeEnum.NumericUpDown, Value, Nothing, Minimum, Maximum, DefaultValue)
    End Sub

    Public Sub Add(ByVal Text As String, ByVal Image As System.Drawing.Image, Optional ByVal DefaultValue As Image = Nothing)
        PropertiesAdd(Text, Properties.TypeEnum.Image, Image, Nothing, Nothing, Nothing, DefaultValue)
    End Sub

    Public Sub Add(ByVal Text As String, ByVal Color As System.Drawing.Color, ByVal DefaultValue As System.Drawing.Color)
        PropertiesAdd(Text, Properties.TypeEnum.ColorSelect, Color, Nothing, Nothing, Nothing, DefaultValue)
    End Sub

    Public Sub Add(ByVal Text As String, ByVal Font As System.Drawing.Font, Optional ByVal DefaultValue As Font = Nothing)
        PropertiesAdd(Text, Properties.TypeEnum.Font, Font, Nothing, Nothing, Nothing, DefaultValue)
    End Sub

    Public Sub Add(ByVal Text As String, ByVal Value As Object, ByVal TypeValue As Properties.TypeEnum, Optional ByVal ListItems As String() = Nothing, Optional ByVal Minimum As Integer = 0, Optional ByVal Maximum As Integer = 0, Optional ByVal DefaultValue As Object = Nothing)
        PropertiesAdd(Text, TypeValue, Value, ListItems, Minimum, Maximum, DefaultValue)
    End Sub

    ''' <summary>
    ''' Appends the caller's object as is. Its owner and index are filled in only when it is later
    ''' read through Item.
    ''' </summary>
    Public Sub Add(ByVal PropertiesItem As PropertiesItem)
        Col.Add(PropertiesItem)
        RefreshAfterAdded()
    End Sub

    ''' <summary>
    ''' Builds the item through its property setters, appends it at the end and then triggers the
    ''' redraw.
    ''' </summary>
    Private Sub PropertiesAdd(ByVal Text As String, ByVal Type As Properties.TypeEnum, ByVal Value As Object, Optional ByVal ListItems As String() = Nothing, Optional ByVal MinValue As Integer = Nothing, Optional ByVal MaxValue As Integer = Nothing, Optional ByVal DefaultValue As Object = Nothing)
        Dim a As New PropertiesItem
        With a
            .Text = Text
            .Type = Type
            .ListItems = ListItems
            .Value = Value
            .MaxValue = MaxValue
            .MinValue = MinValue
            .DefaultValue = DefaultValue
        End With
        Col.Add(a)
        RefreshAfterAdded()
    End Sub

#End Region

#Region "Appearance"

    ''' <summary>
    ''' Negative indexes and indexes past the last row return without error. For example,
    ''' RemoveAt(5) on 5 rows does nothing.
    ''' </summary>
    Public Sub RemoveAt(ByVal Index As Integer)
        If Col IsNot Nothing AndAlso Index < 0 Then Exit Sub
        If Index > Me.Col.Count - 1 Then Exit Sub
        Col.RemoveAt(Index)

        RefreshAfterRemoved()
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return Col.Count
        End Get
    End Property

    ''' <summary>
    ''' Indexes above the end are clamped to the last row, so Item(10) on 3 rows returns row 2 with
    ''' _Index 2. Negative indexes go straight to ArrayList. Each read stamps the row's current
    ''' position and owner, which keeps them right after inserts and removals.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As PropertiesItem
        Get
            If Index > Me.Col.Count - 1 Then Index = Me.Col.Count - 1
            Dim a As PropertiesItem = Col.Item(Index)
            a._Index = Index
            a.refProperties = Me.refProperties
            Return a
        End Get
    End Property

    Public Sub Clear()
        Col.Clear()
        ' The cursor is reset before the removal refresh, so the refresh starts from row 0 rather
        ' than an index from the old list.
        refProperties._CursorIndex = 0
        RefreshAfterRemoved()
    End Sub

#End Region

#Region "Insert"

    Public Sub Insert(ByVal Index As Integer, ByVal Text As String, ByVal Value As Boolean, Optional ByVal DefaultValue As Boolean = False)
        PropertiesInsert(Index, Text, Properties.TypeEnum.ComboBox, Value, Nothing, Nothing, Nothing, DefaultValue)
    End Sub

    Public Sub Insert(ByVal Index As Integer, ByVal Text As String, ByVal SelectedIndex As Integer, ByVal ListItems As String(), Optional ByVal DefaultValue As Integer = 0)
        PropertiesInsert(Index, Text, Properties.TypeEnum.ComboBoxList, SelectedIndex, ListItems, Nothing, Nothing, DefaultValue)
    End Sub

    Public Sub Insert(ByVal Index As Integer, ByVal Text As String, ByVal Value As String, Optional ByVal DefaultValue As String = Nothing)
        PropertiesInsert(Index, Text, Properties.TypeEnum.TextBox, Value, Nothing, Nothing, Nothing, DefaultValue)
    End Sub

    Public Sub Insert(ByVal Index As Integer, ByVal Text As String, ByVal Value As Integer, ByVal Minimum As Integer, ByVal Maximum As Integer, Optional ByVal DefaultValue As Integer = 0)
        PropertiesInsert(Index, Text, Properties.TypeEnum.NumericUpDown, Value, Nothing, Minimum, Maximum, DefaultValue)
    End Sub

    Public Sub Insert(ByVal Index As Integer, ByVal Text As String, ByVal Image As System.Drawing.Image, Optional ByVal DefaultValue As Image = Nothing)
        PropertiesInsert(Index, Text, Properties.TypeEnum.Image, Image, Nothing, Nothing, Nothing, DefaultValue)
    End Sub

    Public Sub Insert(ByVal Index As Integer, ByVal Text As String, ByVal Color As System.Drawing.Color, ByVal DefaultValue As System.Drawing.Color)
        PropertiesInsert(Index, Text, Properties.TypeEnum.ColorSelect, Color, Nothing, Nothing, Nothing, DefaultValue)
    End Sub

    Public Sub Insert(ByVal Index As Integer, ByVal Text As String, ByVal Font As System.Drawing.Font, Optional ByVal DefaultValue As Font = Nothing)
        PropertiesInsert(Index, Text, Properties.TypeEnum.Font, Font, Nothing, Nothing, Nothing, DefaultValue)
    End Sub

    Public Sub Insert(ByVal Index As Integer, ByVal Text As String, ByVal Value As Object, ByVal TypeValue As Properties.TypeEnum, Optional ByVal ListItems As String() = Nothing, Optional ByVal Minimum As Integer = 0, Optional ByVal Maximum As Integer = 0, Optional ByVal DefaultValue As Object = Nothing)
        PropertiesInsert(Index, Text, TypeValue, Value, ListItems, Minimum, Maximum, DefaultValue)
    End Sub

    Public Sub Insert(ByVal Index As Integer, ByVal PropertiesItem As PropertiesItem)
        ' ArrayList.Insert shifts every later row up by one. Index values read earlier from those
        ' rows are stale until they are fetched again.
        Col.Insert(Index, PropertiesItem)
        RefreshAfterAdded()
    End Sub

    Private Sub PropertiesInsert(ByVal Index As Integer, ByVal Text As String, ByVal Type As Properties.TypeEnum, ByVal Value As Object, Optional ByVal ListItems As String() = Nothing, Optional ByVal MinValue As Integer = Nothing, Optional ByVal MaxValue As Integer = Nothing, Optional ByVal DefaultValue As Object = Nothing)
        Dim a As New PropertiesItem
        With a
            .Text = Text
            .Type = Type
            .ListItems = ListItems
            .Value = Value
            .MaxValue = MaxValue
            .MinValue = MinValue
            .DefaultValue = DefaultValue
        End With
        Col.Insert(Index, a)
        RefreshAfterAdded()
    End Sub

#End Region

#Region "Other"

    ''' <summary>
    ''' Matches by reference, since PropertiesItem does not override Equals. A separately built item
    ''' with the same text returns -1.
    ''' </summary>
    Public Function IndexOf(ByVal Value As PropertiesItem) As Integer
        Return Col.IndexOf(Value)
    End Function

    Public Function IndexOf(ByVal Value As PropertiesItem, ByVal StartIndex As Integer) As Integer
        Return Col.IndexOf(Value, StartIndex)
    End Function

    Public Function IndexOf(ByVal Value As PropertiesItem, ByVal StartIndex As Integer, ByVal Count As Integer) As Integer
        Return Col.IndexOf(Value, StartIndex, Count)
    End Function

    ''' <summary>
    ''' Hands out the ArrayList's own enumerator, so rows reached through For Each do not get their
    ''' owner or index refreshed the way Item does.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Col.GetEnumerator
    End Function

#End Region

#Region "Change"

    ''' <summary>
    ''' Repaints the whole owner when its UpdateItems flag is False. When it is True, nothing is
    ''' redrawn here.
    ''' </summary>
    Private Sub RefreshAfterAdded()
        If Not refProperties.UpdateItems Then refProperties.Refresh()
    End Sub

    ''' <summary>
    ''' Runs after every removal. It hides TextBox2, moves the selection back into range, pulls the
    ''' scroll position in, hides the scrollbar when all rows fit, and redraws.
    ''' </summary>
    Private Sub RefreshAfterRemoved()
        refProperties.TextBox2.Visible = False
        ' Integer division drops any partial row, so a height of 200 gives 200 \ 18 = 11.
        Dim PropertiesVisible As Integer = refProperties.Height \ 18
        ' If the cursor now points past the end, it moves to the new last row: cursor 4 after
        ' going from 5 rows to 4 becomes 3. Otherwise the same index is reselected, landing on
        ' whatever row moved into that slot.
        If refProperties._CursorIndex > Me.Col.Count - 1 Then
            refProperties.SelectItem(Me.Col.Count - 1)
        Else
            refProperties.SelectItem(refProperties._CursorIndex)
        End If

        ' Pulls the scroll value back so the last page is full. With 20 rows, 11 visible, scroll
        ' 15 and cursor 12, 12 >= 20 - 26 holds, so scroll becomes 9. This is skipped when fewer
        ' rows remain than fit.
        If refProperties._CursorIndex >= Me.Col.Count - (refProperties.VScrollBar1.Value + PropertiesVisible) AndAlso Me.Col.Count >= PropertiesVisible Then
            refProperties.VScrollBar1.Value = Me.Col.Count - PropertiesVisible
        End If
        If refProperties.VScrollBar1.Visible Then
            If Me.Col.Count <= PropertiesVisible Then
                refProperties.VScrollBar1.Visible = False
            End If
        End If
        refProperties.PanelsResize()
        ' With no rows left, AllVisibleFalse runs after the panels are resized.
        If Me.Col.Count = 0 Then refProperties.AllVisibleFalse()
        ' Same UpdateItems switch as RefreshAfterAdded: both panels are repainted when it is
        ' False, and only DrawText runs when it is True.
        If Not refProperties.UpdateItems Then
            refProperties.Panel1.Refresh()
            refProperties.Panel2.Refresh()
        Else
            refProperties.DrawText()
        End If
    End Sub

#End Region

#End Region

End Class
End Namespace
