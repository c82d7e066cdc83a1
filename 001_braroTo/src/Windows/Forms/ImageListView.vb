' A details-view ListView whose rows are painted from ListViewExItem objects stored in each row's
' Tag. ListViewExCollection's Add overloads create a blank ListViewItem per entry and attach the
' item to it. ListViewEx_DrawSubItem reads that item back to paint the background, selection
' highlight, colour swatch or image, and text. The selected row is tracked in
' ListViewExItem._SelectedIndex, which OnSelectedIndexChanged writes and SelectedItem,
' SelectedColor, SelectedImage and Text read through Items.
Option Explicit On 
Option Strict On


Imports System.IO

Namespace Windows.Forms

  Public Class ListViewEx
    Inherits ListView

#Region " Windows Form Designer generated code "

    Public Sub New()
      MyBase.New()
      ' The collection is bound to this list, so its Add, RemoveAt and Clear act on the inherited
      ' ListView.Items.
      Me.Collection = New ListViewExCollection(Me)
      Me._CursorColor = Color.FromArgb(235, 235, 235)
      Me._FocusableTextColor = Color.White
      Me._PlaceRectangle = New Rectangle(1, 2, 16, 12)
      ' Rows are drawn from their ListViewExItem in DrawSubItem, which the list raises in Details
      ' view with OwnerDraw on.
      Me.View = System.Windows.Forms.View.Details
      Me.OwnerDraw = True
      AddHandler Me.DrawSubItem, AddressOf ListViewEx_DrawSubItem
      AddHandler Me.DrawColumnHeader, AddressOf ListViewEx_DrawColumnHeader
    End Sub

    Private Sub ListViewEx_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs)
      ' Only the rows are custom-drawn; column headers keep the standard look.
      e.DrawDefault = True
    End Sub

#End Region


    Private Collection As ListViewExCollection

    ''' <summary>
    ''' Hides the inherited Items, so code using a ListViewEx reference gets the wrapper that
    ''' returns ListViewExItem objects.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    Public ReadOnly Property Items() As ListViewExCollection
      Get
        Return Me.Collection
      End Get

    End Property

    <ComponentModel.Browsable(False)> _
    Public ReadOnly Property SelectedItem() As ListViewExItem
      Get
        ' On an empty list a new unattached item is returned, so the selected-item setters then
        ' write to an item that is never shown.
        If Items.Count = 0 Then Return New ListViewExItem(Me)
        ' The collection returns Nothing for index -1.
        Return Items(SelectedIndex)

      End Get
    End Property

    Private _CursorColor As Color
    <ComponentModel.DefaultValue(GetType(Color), "235,235,235")> _
    Public Property CursorColor() As Color
      Get
        Return Me._CursorColor
      End Get
      Set(ByVal Value As Color)
        Me._CursorColor = Value
        Invalidate()
      End Set
    End Property

    Private _FocusableTextColor As Color
    <ComponentModel.DefaultValue(GetType(Color), "White")> _
    Public Property FocusableTextColor() As Color
      Get
        Return Me._FocusableTextColor
      End Get
      Set(ByVal Value As Color)
        Me._FocusableTextColor = Value
        Invalidate()
      End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property SelectedColor() As Color
      Get
        ' Color.Empty on an item means no swatch, and the getter reports Transparent for it.
        If SelectedItem IsNot Nothing AndAlso SelectedItem._Color <> Color.Empty Then
          Return SelectedItem._Color
        End If
        Return Color.Transparent
      End Get
      Set(ByVal Value As Color)
        SelectedItem._Color = Value
        Invalidate()
      End Set

    End Property


    <ComponentModel.Browsable(False)> _
    Public Property SelectedImage() As Image
      Get
        If SelectedItem IsNot Nothing AndAlso SelectedItem._Image IsNot Nothing Then
          Return SelectedItem._Image
        End If
        Return Nothing
      End Get
      Set(ByVal Value As Image)
        SelectedItem._Image = Value
        Invalidate()
      End Set

    End Property


    ''' <summary>
    ''' Reads and writes the selected item's text, not a caption of the list itself.
    ''' </summary>
    Property Text() As String
      Get
        Return SelectedItem._Text
      End Get
      Set(ByVal Value As String)
        SelectedItem._Text = Value
        Me.Invalidate()
      End Set
    End Property


    ''' <summary>
    '''  Определяет индекс элемента списка, соответствующего заданной строке
    ''' </summary>
    ''' <param name="Name">строка для поиска</param>
    ''' <remarks>Определяет индекс элемента списка, соответствующего заданной строке</remarks>
    Function FindString(ByVal Name As String) As Integer
      ' Linear scan that returns the first row whose text equals Name, or -1 when none does.
      For i As Integer = 0 To Items.Count - 1
        If Items(i)._Text = Name Then Return i
      Next
      Return -1
    End Function

    Private _ShowPlaceRectangle As Boolean
    <ComponentModel.DefaultValue(False), ComponentModel.Browsable(True)> _
    Public Property ShowPlaceRectangle() As Boolean
      Get
        Return Me._ShowPlaceRectangle
      End Get
      Set(ByVal Value As Boolean)
        Me._ShowPlaceRectangle = Value
        Invalidate()
      End Set
    End Property

    Private _ShowPlaceRoundRectangleForImage As Boolean
    <ComponentModel.DefaultValue(False), ComponentModel.Browsable(True)> _
    Public Property ShowPlaceRoundRectangleForImage() As Boolean
      Get
        Return Me._ShowPlaceRoundRectangleForImage
      End Get
      Set(ByVal Value As Boolean)
        Me._ShowPlaceRoundRectangleForImage = Value
        Invalidate()
      End Set
    End Property


    Public Property SelectedIndex() As Integer
      Get
        ' The index lives in a Shared field of ListViewExItem, written by OnSelectedIndexChanged,
        ' so one value serves every ListViewEx.
        Return ListViewExItem._SelectedIndex
      End Get
      Set(ByVal Value As Integer)
        ' Out-of-range values are ignored. An accepted value selects the row, and the stored index
        ' changes when the list then raises SelectedIndexChanged.
        If Value < 0 Then Exit Property
        If Value > Items.Count - 1 Then Exit Property
        Items(Value).Selected = True
      End Set
    End Property


    Private _PlaceRectangle As Rectangle
    <ComponentModel.DefaultValue(GetType(Rectangle), "1, 2, 16, 12"), ComponentModel.Browsable(True)> _
    Public Property PlaceRectangle() As Rectangle
      Get
        Return Me._PlaceRectangle
      End Get

      Set(ByVal Value As Rectangle)
        Me._PlaceRectangle = Value
        Invalidate()
      End Set
    End Property

  
    Private Sub ListViewEx_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs)
      ' Every row must carry a ListViewExItem in Tag, as each Add overload arranges.
      Dim LVEI As ListViewExItem = CType(e.Item.Tag, ListViewExItem)
      ' X comes straight from PlaceRectangle, while Y is taken relative to the row; with the
      ' default (1,2,16,12) and a row top of 40 this gives (1,42,16,12).
      Dim PlaceRect As Rectangle = New Rectangle(_PlaceRectangle.Left, e.Bounds.Top + _PlaceRectangle.Top, _PlaceRectangle.Width, _PlaceRectangle.Height)
      'using to drawing for image
      Dim ForeBrush As SolidBrush = New SolidBrush(LVEI._ForeColor)
      Dim sf As StringFormat = New StringFormat
      sf.LineAlignment = CType(e.Header.TextAlign, StringAlignment)
      Using BackBrush As SolidBrush = New SolidBrush(LVEI._BackColor)
        e.Graphics.FillRectangle(BackBrush, e.Bounds)
      End Using
      If LVEI.Selected Then
        Dim CursorBrush As SolidBrush
        ' True only when the Focused flag is set: focused selected rows use CursorColor with
        ' FocusableTextColor, unfocused selected rows use SystemColors.Control with the item's own
        ' fore colour.
        If (e.ItemState = (e.ItemState Or ListViewItemStates.Focused)) Then
          CursorBrush = New SolidBrush(Me._CursorColor)
          ForeBrush = New SolidBrush(Me._FocusableTextColor)
        Else
          CursorBrush = New SolidBrush(SystemColors.Control)
          ForeBrush = New SolidBrush(LVEI._ForeColor)
        End If
        e.Graphics.FillRectangle(CursorBrush, e.Bounds)
      Else
        ForeBrush = New SolidBrush(LVEI._ForeColor)
      End If

      ' A swatch is drawn only for items given a colour; Color.Empty means none.
      If LVEI._Color <> Color.Empty Then
        Dim ColorColorBrush As SolidBrush = New SolidBrush(LVEI._Color)
        e.Graphics.FillRectangle(ColorColorBrush, PlaceRect)
        If _ShowPlaceRectangle Then
          Dim penColor As Pen = New Pen(ForeBrush.Color)
          e.Graphics.DrawRectangle(penColor, PlaceRect)

        End If

      End If
      If LVEI._Image IsNot Nothing Then


        ' The frame is drawn before the image, so the image covers its inside and only the outline
        ' stays visible.
        If _ShowPlaceRoundRectangleForImage Then
          Dim penColor As Pen = New Pen(System.Drawing.Color.Black)
          e.Graphics.DrawRectangle(penColor, PlaceRect)

        End If
        e.Graphics.DrawImage(LVEI._Image, PlaceRect)

      End If

      Dim NewRectangleText As Rectangle
      ' With no swatch and no image the text starts at x 0; otherwise, by default, it starts at 1
      ' + 16 + 3 = 20 and its width shrinks by the same amount.
      If LVEI._Color = Color.Empty AndAlso LVEI._Image Is Nothing Then
        NewRectangleText = New Rectangle(0, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height)
      Else
        NewRectangleText = New Rectangle(_PlaceRectangle.Left + _PlaceRectangle.Width + 3, e.Bounds.Top, e.Bounds.Width - (_PlaceRectangle.Left + _PlaceRectangle.Width + 3), e.Bounds.Height)
      End If
      e.Graphics.DrawString(LVEI._Text, e.Item.Font, ForeBrush, NewRectangleText, sf)
    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)
      ' When the selection becomes empty the event is not passed on, and the stored index keeps
      ' its last value.
      If SelectedIndices.Count > 0 Then
        ListViewExItem._SelectedIndex = SelectedIndices.Item(0)
        MyBase.OnSelectedIndexChanged(e)
      End If
    End Sub
  End Class


  Public Class ListViewExCollection
    Implements IEnumerable

    ''' <summary>
    ''' Scratch reference reused by the Add overloads and the indexer.
    ''' </summary>
    Dim LVEI As ListViewExItem

    Dim refLV As ListView

    Sub New(ByVal LVE As ListViewEx)
      refLV = LVE
    End Sub

    ''' <summary>
    ''' Enumerates the underlying ListViewItem rows, not ListViewExItem objects; each row's Tag
    ''' holds the item.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
      Return refLV.Items.GetEnumerator

    End Function


    ''' <summary>
    ''' Each Add records the current row count as the new item's index (three existing rows give
    ''' index 3), then adds a blank row whose Tag holds the item.
    ''' </summary>
    Public Function Add(ByVal Text As String, ByVal Color As Color) As ListViewExItem

      LVEI = New ListViewExItem(refLV)
      LVEI._Color = Color
      LVEI._Text = Text
      LVEI._Index = Me.refLV.Items.Count
      Me.refLV.Items.Add("").Tag = LVEI
      Return LVEI
    End Function

    ''' <summary>
    ''' Text-only items get white background and black text.
    ''' </summary>
    Public Function Add(ByVal Text As String) As ListViewExItem
      LVEI = New ListViewExItem(refLV)
      LVEI._BackColor = Color.White
      LVEI._ForeColor = Color.Black
      LVEI._Text = Text
      LVEI._Index = Me.refLV.Items.Count
      Me.refLV.Items.Add("").Tag = LVEI

      Return LVEI
    End Function

    Public Function Add(ByVal Text As String, ByVal BackColor As Color, ByVal ForeColor As Color) As ListViewExItem
      LVEI = New ListViewExItem(refLV)
      LVEI._BackColor = BackColor
      LVEI._ForeColor = ForeColor
      LVEI._Text = Text
      LVEI._Index = Me.refLV.Items.Count
      Me.refLV.Items.Add("").Tag = LVEI

      Return LVEI
    End Function

    Public Function Add(ByVal Text As String, ByVal Image As Image) As ListViewExItem
      LVEI = New ListViewExItem(refLV)


      LVEI._Image = Image
      LVEI._Text = Text
      LVEI._Index = Me.refLV.Items.Count
      Me.refLV.Items.Add("").Tag = LVEI
      Return LVEI
    End Function

    Public Function Add(ByVal Text As String, ByVal ImageFilePath As String) As ListViewExItem
      LVEI = New ListViewExItem(refLV)

      ' A missing file gives a blank 32x32 bitmap instead of an exception.
      If File.Exists(ImageFilePath) Then
        LVEI._Image = System.Drawing.Bitmap.FromFile(ImageFilePath)
      Else
        LVEI._Image = New Bitmap(32, 32)
      End If

      LVEI._Text = Text
      LVEI._Index = Me.refLV.Items.Count
      Me.refLV.Items.Add("").Tag = LVEI
      Return LVEI
    End Function

    ''' <summary>
    ''' Attaches an existing item to a new row and sets its index to that row's position.
    ''' </summary>
    Public Function Add(ByVal Item As ListViewExItem) As ListViewExItem
      If Item IsNot Nothing Then LVEI = Item
      LVEI._Index = Me.refLV.Items.Count
      Me.refLV.Items.Add("").Tag = LVEI
      Return Item
    End Function


    Default ReadOnly Property Item(ByVal Index As Integer) As ListViewExItem
      Get
        If Index = -1 Then Return Nothing
        ' Indexes other than -1 go to ListView.Items, which throws ArgumentOutOfRangeException
        ' when out of range.
        LVEI = CType(refLV.Items.Item(Index).Tag, ListViewExItem)
        Return LVEI
      End Get
    End Property

    ReadOnly Property Count() As Integer
      Get
        Return Me.refLV.Items.Count
      End Get
    End Property

    Public Sub RemoveAt(ByVal Index As Integer)
      Me.refLV.Items.RemoveAt(Index)
    End Sub

    ReadOnly Property IsReadOnly() As Boolean
      Get
        Return False
      End Get
    End Property

    ''' <summary>
    ''' Copies the item of each row into Item starting at Index, so the array needs room for Count
    ''' entries from there.
    ''' </summary>
    Public Sub CopyTo(ByVal Item() As ListViewExItem, ByVal Index As Integer)
      For i As Integer = 0 To Me.refLV.Items.Count - 1
        Item(Index + i) = CType(Me.refLV.Items(i).Tag, ListViewExItem)
      Next
    End Sub
    ''' <summary>
    ''' Removes every row together with the items held in their Tags.
    ''' </summary>
    Public Sub Clear()
      Me.refLV.Items.Clear()
    End Sub

  End Class
End Namespace
