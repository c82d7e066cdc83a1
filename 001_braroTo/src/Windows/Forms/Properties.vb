' Implements a two-column property grid control: the label panel (Panel1) lists item labels, the
' value panel (Panel2) shows their values, both in fixed 18-pixel rows, with a draggable splitter
' between them. Items live in a PropertiesItemsCollection. The cursor row is held in _CursorIndex
' and refItem, and ShowControl overlays the editor that fits the item's type. Rows are painted
' directly through CreateGraphics in DrawText, which is called by the paint handlers, selection
' changes and property setters. User changes are reported through ChangeValue and related events
' whose payload GetButtonEvent builds from refItem, _CursorIndex and refReceivedFromEvent, so each
' path sets refReceivedFromEvent before it raises an event.
Namespace Windows.Forms
<System.ComponentModel.DefaultEvent("ChangeValue")> _
Partial Public Class Properties

#Region " Events"
    ''' <summary>
    ''' Click, MouseUp, MouseDown and DoubleClick shadow the inherited events so that panel and
    ''' tooltip mouse activity is re-raised with the control itself as sender. ButtonUp, ButtonDown,
    ''' DefaultSet and ChangeValue carry a PropertiesButtonEvent from GetButtonEvent. The two
    ''' label-edit events carry a PropertiesLabelEditEvent whose cancel flag the handler can set.
    ''' </summary>
    Public Shadows Event Click As System.EventHandler
    Public Event ButtonUp(ByVal sender As Object, ByVal e As PropertiesButtonEvent)
    Public Shadows Event MouseUp As System.Windows.Forms.MouseEventHandler
    Public Shadows Event DoubleClick As System.EventHandler
    Public Event DefaultSet(ByVal sender As Object, ByVal e As PropertiesButtonEvent)
    Public Event SelectedIndexChanged As System.EventHandler
    Public Shadows Event MouseDown As System.Windows.Forms.MouseEventHandler
    Public Event BeforeLabelEdit(ByVal sender As Object, ByVal e As PropertiesLabelEditEvent)
    Public Event AfterLabelEdit(ByVal sender As Object, ByVal e As PropertiesLabelEditEvent)
    Public Event ChangeValue(ByVal sender As Object, ByVal e As PropertiesButtonEvent)
    Public Event ButtonDown(ByVal sender As Object, ByVal e As PropertiesButtonEvent)
#End Region

#Region " Variables"
    ''' <summary>
    ''' Backing collection of rows. Row n is drawn at y = n * 18 in both panels, so the mouse
    ''' handlers turn a y coordinate into a row with y \ 18.
    ''' </summary>
    Private _Col As PropertiesItemsCollection
    ''' <summary>
    ''' 1 when the current item's value may not be typed into TextBox1 (boolean, list and dialog
    ''' types); TextBox1_KeyPress swallows every key while it is 1.
    ''' </summary>
    Private _ReadOnly As Byte
    ''' <summary>
    ''' Which column took the last selecting click: 1 for the label panel, 2 for the value panel. A
    ''' click on the already selected row is ignored only when it comes from the same column.
    ''' </summary>
    Private _SelectPanel As Byte
    ''' <summary>
    ''' 0 until the first paint that finds items; Panel1_Paint then selects row 0 and sets it to 1.
    ''' Items and LanguageStrings reset it to 0, so the next paint selects row 0 again.
    ''' </summary>
    Private _OnlyFistDrawControl As Byte
    ''' <summary>
    ''' 1 while the control holds focus; DrawText uses it to choose between the full cursor color
    ''' and a slightly darker one.
    ''' </summary>
    Private _Focus As Byte
    ''' <summary>
    ''' 1 while TextBox1 has focus; only then does the mouse wheel change the current value instead
    ''' of scrolling.
    ''' </summary>
    Private _TextBoxIsFocused As Byte
    ''' <summary>
    ''' Counts Timer1 ticks while a step button is held; repeating starts on the tenth tick and
    ''' speeds up after that.
    ''' </summary>
    Private _GeneratedValue As Byte
    Private _ImageDialog As New OpenFileDialog
    Private _FontDialog As New FontDialog
    Private _TempString As String
    ''' <summary>
    ''' Eight UI strings indexed by use: 0 and 1 are the true and false captions, 2 is shown for an
    ''' empty image, font or color, 3 is the image dialog title, and 4 to 7 are context menu
    ''' captions.
    ''' </summary>
    Private _LanguageStrings(7) As String
    Private _ColorDialog As New ColorDialog
    Private _CursorColor As Color
    Private _SelectedValueColor As Color
    Private _CursorTextColor As Color
    Private _SeparateLinesColor As Color
    ''' <summary>
    ''' Item at _CursorIndex. Editors, dialogs and event payloads all read or write through this
    ''' reference, so it must be reassigned whenever _CursorIndex changes.
    ''' </summary>
    Private refItem As PropertiesItem
    ''' <summary>
    ''' Step multiplier for auto-repeat. It grows by 4% per tick after the tenth and returns to 1
    ''' when the button is released.
    ''' </summary>
    Private _GiperValue As Double
    Private DefMenu As New sydarioContextMenu.ContextMenu
    ''' <summary>
    ''' Tag that GetButtonEvent copies into the next payload, telling handlers which action raised
    ''' the event.
    ''' </summary>
    Private refReceivedFromEvent As ReceivedFromEventEnum
    Private _LabelEdit As Boolean
    Private _SelectedIndex As Integer
    ''' <summary>
    ''' Last row that got a label tooltip (p1) or a value tooltip (p2). -1 means none, so a tooltip
    ''' is recomputed only on entering a new row, or the same row again after the pointer has left
    ''' the panel.
    ''' </summary>
    Private p1SaveIndex, p2SaveIndex As Integer
    Private p1Index, p2Index As Integer
    ''' <summary>
    ''' 1 while the splitter is being dragged. While it is 1, value changes and the label-edit delay
    ''' are blocked; mouse up resets it.
    ''' </summary>
    Private _MouseMoveAllow As Integer
    Private _SplitterPos As Integer
    ''' <summary>
    ''' Direction of the last numeric step, +1 or -1. Timer1_Tick uses it for auto-repeat and
    ''' Compare uses it to check the bound.
    ''' </summary>
    Private _MemoryDirectionValue As Integer
    Private tempInt, tempInt2 As Integer
    ''' <summary>
    ''' Tooltip window that shows a label or value too wide for its column. Because it covers the
    ''' row, its mouse events are routed back to the panel handlers.
    ''' </summary>
    Private TT As ToolTip
    ''' <summary>
    ''' Set by BeginUpdate and cleared by EndUpdate, which then refreshes.
    ''' </summary>
    Friend UpdateItems As Boolean
    ''' <summary>
    ''' Cursor row as a 0-based index into the whole collection, not relative to the scrolled view.
    ''' </summary>
    Friend _CursorIndex As Integer
#End Region

#Region " Constructor for class"

    Public Sub New()

        'VS will return an error if you do not call
        'this method.

        'Required by the Form Designer
        InitializeComponent()

        ' The tooltip sits over the row it describes, so presses, releases and moves on it reuse
        ' the Panel1 handlers to keep selection and splitter dragging working.
        TT = New ToolTip(Me)
        AddHandler TT.MouseLeave, AddressOf TT_MouseLeave
        AddHandler TT.MouseDown, AddressOf Panel1_TT_MouseDown
        AddHandler TT.MouseUp, AddressOf Panel1_TT_MouseUp
        AddHandler TT.MouseMove, AddressOf TT_MouseMove

        ' new Items Collection
        _Col = New PropertiesItemsCollection()
        _CursorTextColor = System.Drawing.Color.White
        _CursorColor = System.Drawing.Color.DodgerBlue
        _SelectedValueColor = System.Drawing.Color.Blue
        _SeparateLinesColor = System.Drawing.Color.LightGray
        SplitterPos = 80
        Width = 100
        Height = 100


        ' Default captions for the eight slots described at _LanguageStrings; LanguageStrings can
        ' replace the whole set.
        _LanguageStrings(0) = "ДА"
        _LanguageStrings(1) = "НЕТ"
        _LanguageStrings(2) = "(нет)"
        _LanguageStrings(3) = "Открыть графический файл"
        _LanguageStrings(4) = "По умолчанию"
        _LanguageStrings(5) = "Выйти"
        _LanguageStrings(6) = "Обновить"
        _LanguageStrings(7) = "Переименовать"
        ' Accepts only existing files of the listed image types; Button2_MouseUp loads the chosen
        ' file with Image.FromFile.
        With _ImageDialog
            .AddExtension = True
            .CheckFileExists = True
            .CheckPathExists = True
            .DefaultExt = "ico"
            .Filter = "Bitmap files(*.bmp,*.gif,*.jpg,*.png,*.ico)|*.bmp;*.gif;*.jpg;*.png;*.ico"
        End With
        With _ColorDialog
            .AnyColor = True
            .FullOpen = True
        End With

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region " Private procedure ( Resize, RefreshUnderMenu )"
    ''' <summary>
    ''' Keeps the control at least 180 by 80 pixels, recentres the splitter if it has been pushed
    ''' off the right edge, and decides whether the scroll bar shows. It then scrolls back to the
    ''' top and re-shows the editor for the cursor row.
    ''' </summary>
    Private Sub Properties_Resize( _
        ByVal sender As Object, _
        ByVal e As EventArgs) _
        Handles Me.Resize, Panel3.Resize
        ' A width below 1 is skipped, so the minimum-size rule below is not applied while there is
        ' no width.
        If Width < 1 Then Exit Sub
        ' Assigning Width or Height here raises Resize again, which re-runs this handler at the
        ' enlarged size.
        If Width <= 180 Then Width = 180
        If Height <= 80 Then Height = 80
        ' If the splitter ends up within 20 pixels of the right edge, it moves to the middle; for
        ' example, a width of 180 puts the value column at x = 90.
        If Panel2.Left > Width - 20 Then
            Panel2.Left = Width \ 2
            _SplitterPos = Me.Width \ 2
            ListBox1.Width = Panel2.Width + 9
            ListBox1.Left = Panel2.Left - 10
            If VScrollBar1.Visible _
            Then Panel2.Width = Width - VScrollBar1.Width - Panel2.Left _
            Else Panel2.Width = Width - Panel2.Left
        End If
        ' The bar appears when the rows exceed the whole rows that fit. A height of 100 holds 100
        ' \ 18 = 5 rows, so a sixth item shows the bar.
        If Not _Col Is Nothing AndAlso _Col.Count > Height \ 18 _
        Then VScrollBar1.Visible = True _
        Else VScrollBar1.Visible = False

        Panel3.Size = Size
        Panel1.Width = Panel2.Left + 1
        ' Returning to the top avoids a scroll position that no longer fits the new height; the
        ' cursor keeps its index.
        VScrollBar1.Value = 0
        PanelsResize()
        ' Editors are placed relative to the cursor row, so they are hidden and placed again for
        ' the new geometry.
        If Not _Col Is Nothing AndAlso _Col.Count > 0 Then
            AllVisibleFalse()
            refItem = _Col(_CursorIndex)
            ShowControl()
        End If
    End Sub

    Public Sub BeginUpdate()
        UpdateItems = True
    End Sub

    Public Sub EndUpdate()
        UpdateItems = False
        Refresh()
    End Sub

    ''' <summary>
    ''' Besides drawing, the first paint that finds items makes the initial selection: row 0 becomes
    ''' the cursor, its editor is shown and the label panel gets focus. Design mode is excluded so
    ''' the designer shows no editors.
    ''' </summary>
    Private Sub Panel1_Paint( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.PaintEventArgs) _
        Handles Panel1.Paint
        If _OnlyFistDrawControl = 0 AndAlso Not DesignMode _
        AndAlso Not _Col Is Nothing AndAlso _Col.Count > 0 Then
            _OnlyFistDrawControl = 1
            _CursorIndex = 0
            refItem = _Col(0)
            ShowControl()
            _SelectPanel = 1
            PanelsResize()
            Panel1.Focus()
        End If
        DrawText()
    End Sub

    ''' <summary>
    ''' Draws all rows, then a one-pixel separator along the value column's left edge, which is also
    ''' where the splitter is grabbed.
    ''' </summary>
    Private Sub Panel2_Paint( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.PaintEventArgs) _
        Handles Panel2.Paint
        DrawText()
        e.Graphics.DrawLine(New Pen(_SeparateLinesColor), 0, 0, 0, Panel2.Height)
    End Sub

    ''' <summary>
    ''' Shows the full label in a tooltip when it is wider than the label column. It also cancels a
    ''' pending label edit once the pointer leaves the cursor row.
    ''' </summary>
    Private Sub Panel1_MouseMove( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles Panel1.MouseMove
        If _Col.Count = 0 Then Exit Sub


        ' Timer2 starts a label edit some time after a click on the cursor row; moving off that
        ' row before it fires cancels the edit.
        If Timer2.Enabled AndAlso Not New Rectangle(0, _CursorIndex * 18, Panel1.Width, 18).Contains(e.X, e.Y) Then Timer2.Enabled = False

        ' Row under the pointer; for example, y = 40 gives row 2. The panel is already shifted by
        ' the scroll offset, so this is a collection index.
        p1Index = e.Y \ 18
        ' Nothing to do while the pointer stays in the row handled last time.
        If p1Index = p1SaveIndex Then Exit Sub
        If TextBox2.Visible AndAlso p1Index = _CursorIndex Then Exit Sub

        Dim refGraphics As Graphics = Me.Panel1.CreateGraphics
        Dim refItem As PropertiesItem = _Col(p1Index)
        Dim refSize As Size = refGraphics.MeasureString(refItem.Text, Font, 10000).ToSize

        ' Panel2.Left is the label column width, so only clipped labels get a tooltip. Measuring
        ' with a 10000 width keeps the text on one line.
        If refSize.Width > Panel2.Left Then
            TT.Text = refItem.Text
            TT.AddSize = New Size(0, -1)
            TT.ShowWindow(Me.PointToScreen(New Point(Me.ClientRectangle.Left + 2, Panel1.Top + (p1Index * 18) + 1)))
        End If

        p1SaveIndex = p1Index
    End Sub

    Private Sub Panel1_MouseLeave( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles Panel1.MouseLeave
        Timer2.Enabled = False
        p1SaveIndex = -1
    End Sub

    ''' <summary>
    ''' Gives access to the rows and links the collection back to this control. An empty collection
    ''' resets the first-paint flag and the scroll position, so the first paint after items are
    ''' added selects row 0 at the top.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Items() As PropertiesItemsCollection
        Get
            _Col.refProperties = Me
            If _Col Is Nothing OrElse _Col.Count = 0 Then
                _OnlyFistDrawControl = 0
                VScrollBar1.Value = 0
            End If
            Return _Col
        End Get
    End Property

    ''' <summary>
    ''' Paints each visible row by hand on both panels: a grid line, the label, and the value
    ''' formatted for the item's type, with the cursor label highlighted. It draws immediately
    ''' rather than through invalidation, and SyncLock makes concurrent calls on this instance take
    ''' turns.
    ''' </summary>
    Friend Sub DrawText()
        If _Col Is Nothing Then Exit Sub
        SyncLock Me
            Dim refGraphics1 As Graphics, refGraphics2 As Graphics
            Dim refItem As PropertiesItem
            Dim refBrushTextCursor As SolidBrush, refBrushDefault As SolidBrush, refBrushSelectedValue As SolidBrush
            Dim refPen As Pen
            Dim refStringFormat As New StringFormat
            Dim refSolidBrush As SolidBrush
            refPen = New Pen(_SeparateLinesColor)
            refBrushDefault = New SolidBrush(Me.ForeColor)
            refBrushTextCursor = New SolidBrush(_CursorTextColor)
            refBrushSelectedValue = New SolidBrush(_SelectedValueColor)
            refGraphics1 = Panel1.CreateGraphics
            refGraphics2 = Panel2.CreateGraphics
            ' Number of whole rows that fit. The loop runs one past it, so a partly visible last
            ' row is drawn too.
            Dim VisibleRows As Integer = Me.Height \ 18
            Dim refRect2 As New Rectangle(0, _CursorIndex * 18, Panel1.Width, 18)
            refStringFormat.FormatFlags = StringFormatFlags.NoWrap
            ' The panels are moved up by VScrollBar1.Value * 18, so drawing row n at n * 18 lands
            ' in view. With a scroll value of 3 and a height of 100, rows 3 to 8 are drawn.
            For Rows As Integer = VScrollBar1.Value To VScrollBar1.Value + VisibleRows
                'draw the lines ============================================================================================================
                refGraphics1.DrawLine(refPen, 0, Rows * 18, Panel1.Width, Rows * 18)
                refGraphics2.DrawLine(refPen, 0, Rows * 18, Panel2.Width, Rows * 18)
                'draw properties values ===================================================================================================
                If DesignMode OrElse Rows >= _Col.Count Then Continue For
                refItem = _Col(Rows)
                Dim refRectF As New RectangleF(2, Rows * 18 + 3, Me.Width, 18)
                ' Box for a swatch or thumbnail, 20 by 14 pixels, inset in the value cell; text
                ' for these types starts at x = 30.
                Dim refRectFPicture As New Rectangle(3, Rows * 18 + 2, 20, 14)

                If Rows = _CursorIndex Then
                    ' Only the label column carries the cursor fill; the cursor row's value is
                    ' drawn in SelectedValueColor instead.
                    If _Focus = 1 _
                    Then refGraphics1.FillRectangle(New SolidBrush(_CursorColor), refRect2) _
                    Else refGraphics1.FillRectangle(New SolidBrush(ControlPaint.Dark(_CursorColor, 0.02)), refRect2)
                    refGraphics1.DrawString(refItem.Text, Font, refBrushTextCursor, refRectF.Left, refRectF.Top)
                    refSolidBrush = refBrushSelectedValue
                Else
                    refGraphics1.DrawString(refItem.Text, Font, refBrushDefault, refRectF.Left, refRectF.Top)
                    refSolidBrush = refBrushDefault
                End If
                ' Turns the stored value into display text. Booleans become the caption pair,
                ' lists show the entry at the stored index, and images show a file or type name.
                ' Fonts show name, size and any non-regular style. Colors show a known color name
                ' or three semicolon-separated numbers. Other types show the value as text.
                Select Case refItem.Type
                    Case Properties.TypeEnum.ComboBox
                        _TempString = GetValueName(refItem.Value)
                    Case Properties.TypeEnum.ComboBoxList
                        ' ComboBoxList stores a position, not text, so the value must be a valid
                        ' index into ListItems.
                        _TempString = refItem.ListItems(CInt(refItem.Value))
                    Case Properties.TypeEnum.Image
                        ' Only Bitmap values are drawn as thumbnails; anything else, including
                        ' Nothing, shows caption 2.
                        If Not refItem.Value Is Nothing AndAlso refItem.Value.GetType.Name = "Bitmap" Then
                            If refItem.FileName = Nothing _
                            Then _TempString = refItem.Value.GetType.Name _
                            Else _TempString = refItem.FileName
                            refGraphics2.DrawImage(refItem.Value, refRectFPicture)
                        Else
                            _TempString = _LanguageStrings(2)
                        End If
                        refGraphics2.DrawRectangle(New Pen(Color.Black), refRectFPicture)
                    Case Properties.TypeEnum.Font
                        If Not refItem.Value Is Nothing AndAlso refItem.Value.GetType.Name = "Font" Then
                            Dim refFontItem As Font = DirectCast(refItem.Value, Font)
                            _TempString = refFontItem.Name & ";" & refFontItem.Size & "pt"
                            If refFontItem.Style <> FontStyle.Regular Then _TempString &= ";Style=" & refFontItem.Style.ToString
                        Else
                            _TempString = _LanguageStrings(2)
                        End If
                    Case Properties.TypeEnum.ColorSelect
                        If Not refItem.Value Is Nothing AndAlso refItem.Value.GetType Is GetType(Color) Then
                            Dim refColor As Color = DirectCast(refItem.Value, Color)
                            ' The round trip through an OLE color drops alpha and any name, so
                            ' ToKnownColor finds a name only when one matches the plain RGB value.
                            ' A result of 0 means no match, and the numeric form is shown instead.
                            Dim TmpColor As Color = ColorTranslator.FromOle(ColorTranslator.ToOle(refColor))
                            Dim refKnownColor As KnownColor = TmpColor.ToKnownColor
                            If refKnownColor = 0 Then
                                Dim OleColor As Integer = ColorTranslator.ToWin32(refColor)
                                _TempString = OleColor Mod 256 & ";" & ((OleColor And &HFF00FF00) / &H100I) & ";" & ((OleColor And &HFF0000) / &H10000)
                            Else
                                _TempString = refKnownColor.ToString
                            End If
                            refGraphics2.FillRectangle(New SolidBrush(refColor), refRectFPicture)
                        Else
                            _TempString = _LanguageStrings(2)
                        End If
                        refGraphics2.DrawRectangle(New Pen(Color.Black), refRectFPicture)
                    Case Else
                        _TempString = refItem.Value
                End Select
                'Draw the value for properties ============================================================================================
                If refItem.Type = Properties.TypeEnum.ColorSelect OrElse refItem.Type = Properties.TypeEnum.Image Then
                    refGraphics2.DrawString(_TempString, Font, refSolidBrush, New RectangleF(30.0F, refRectF.Y, refRectF.Width, refRectF.Height), refStringFormat)
                Else
                    refGraphics2.DrawString(_TempString, Font, refSolidBrush, refRectF, refStringFormat)
                End If
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Shows or hides the scroll bar for the current item count, lays out the panels again and
    ''' invalidates both so their paint handlers redraw. Properties_Paint and the context menu also
    ''' call it.
    ''' </summary>
    Public Shadows Sub Refresh()
        'For redraw all elements of properties and hide or display the scrollbar===============================
        If _Col Is Nothing OrElse _Col.Count = 0 Then
            VScrollBar1.Visible = False
        Else
            If _Col.Count > Height \ 18 _
            Then VScrollBar1.Visible = True _
            Else VScrollBar1.Visible = False
        End If

        PanelsResize()
        Panel1.Invalidate()
        Panel2.Invalidate()
    End Sub
    ''' <summary>
    ''' Maps a value through CBool: True gives caption 0, False gives caption 1. A value CBool
    ''' cannot convert throws.
    ''' </summary>
    Private Function GetValueName(ByVal Value As Object) As String
        If CBool(Value) Then Return _LanguageStrings(0)
        Return _LanguageStrings(1)
    End Function

    ''' <summary>
    ''' Sizes the panels to hold every row and places the scroll bar and editor buttons. With the
    ''' bar visible, the value column ends at the bar and the buttons sit 42 pixels from the right;
    ''' without it, they sit 24 pixels from the right.
    ''' </summary>
    Friend Sub PanelsResize()
        If _Col Is Nothing Then Exit Sub
        ' The panels are at least as tall as the control; with more rows they are one row taller
        ' than needed, so 10 items give 10 * 18 + 18 = 198 pixels.
        If _Col.Count < Height \ 18 _
        Then Panel1.Height = Height _
        Else Panel1.Height = (_Col.Count * 18) + 18
        Panel2.Height = Panel1.Height
        With VScrollBar1
            If .Visible Then
                Panel2.Width = Width - Panel2.Left - VScrollBar1.Width
                With VScrollBar1
                    .Height = Height - 4
                    .Left = Width - 20
                    .Maximum = _Col.Count
                    .LargeChange = Height \ 18
                End With
                Button1.Left = Panel3.Width - 42
                Button2.Left = Button1.Left
            Else
                Button1.Left = Panel3.Width - 24
                Button2.Left = Button1.Left
                Panel1.Top = 0
                Panel2.Width = Width - Panel2.Left
            End If
        End With
        Button3.Left = Button1.Left
        Button4.Left = Button1.Left
        Panel1.Width = Panel2.Left
        Panel2.Top = Panel1.Top
        TextBox1.Width = Panel2.Width
    End Sub

    ''' <summary>
    ''' Scrolls by moving both panels up by whole rows and moves the editor buttons along with the
    ''' cursor row. A button that would fall outside the control is hidden, and shown again when its
    ''' row comes back into view.
    ''' </summary>
    Private Sub VScrollBar1_ValueChanged( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles VScrollBar1.ValueChanged
        If _Col Is Nothing OrElse _Col.Count = 0 Then Exit Sub
        Panel1.Focus()
        TT.Close()
        ' A scroll value of 3 puts the panels at y = -54, so row 3 is at the top.
        Panel1.Top = -VScrollBar1.Value * 18
        Panel2.Top = Panel1.Top
        Button1.Top = Panel2.Top + (_CursorIndex * 18)
        Button2.Top = Button1.Top
        Button3.Top = Button1.Top
        Button4.Top = Button3.Top + 9
        ' A button whose top is within 10 pixels of the bottom counts as out of view.
        If Button1.Top < Panel3.Top OrElse Button2.Top < Panel3.Top _
        OrElse Button1.Top + 10 >= Me.Height OrElse Button2.Top + 10 >= Me.Height Then
            Select Case refItem.Type
                Case Properties.TypeEnum.ComboBox, TypeEnum.ComboBoxList
                    Button1.Visible = False
                Case Properties.TypeEnum.NumericUpDown
                    Button3.Visible = False
                    Button4.Visible = False
                Case Else
                    Button2.Visible = False
            End Select
        Else
            Select Case refItem.Type
                Case Properties.TypeEnum.ComboBox, TypeEnum.ComboBoxList
                    Button1.Visible = True
                Case Properties.TypeEnum.NumericUpDown
                    Button3.Visible = True
                    Button4.Visible = True
                Case Properties.TypeEnum.TextBox
                    Button2.Visible = False
                Case Else
                    Button2.Visible = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Selects the clicked value row, or arms a splitter drag when the press lands on the left 3
    ''' pixels of the value panel.
    ''' </summary>
    Private Sub Panel2_MouseDown( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles Panel2.MouseDown

        If e.X < 3 Then
            _MouseMoveAllow = 1
            Cursor = Cursors.VSplit
            Exit Sub
        Else
            _MouseMoveAllow = 0
            Cursor = Cursors.Hand
        End If

        ' A pending label edit is committed before the selection moves.
        If TextBox2.Visible Then
            TextBox2.Visible = False
            refItem.Text = TextBox2.Text
        End If

        If e.Y \ 18 > _Col.Count - 1 Then Exit Sub

        Panel2.Focus()
        ListBox1.Visible = False

        ' Clicking the selected row again from the value column leaves the open editor as it is.
        If e.Y \ 18 = _CursorIndex AndAlso _SelectPanel = 2 Then Exit Sub
        p1Index = e.Y \ 18
        _SelectPanel = 2
        SelectItem(e.Y \ 18)

        RaiseEvent MouseDown(Me, e)
    End Sub

    ''' <summary>
    ''' Places and shows the editor for refItem at the cursor row and loads its value into TextBox1.
    ''' Callers set refItem to the cursor item and hide the old editors first.
    ''' </summary>
    Private Sub ShowControl()

        If _Col Is Nothing Then Exit Sub
        If _Col.Count = 0 Then Exit Sub

        ' The buttons are placed with Panel2's scroll offset applied, while TextBox1 below is
        ' placed without it.
        Dim YLoc As Integer = Panel2.Top + (_CursorIndex * 18)
        Select Case refItem.Type
            Case Properties.TypeEnum.ComboBox
                With Button1
                    .Top = YLoc
                    .Visible = True
                End With
                TextBox1.Text = GetValueName(refItem.Value)
                ' Booleans and list entries change only through the drop-down, the wheel, Enter or
                ' a double click, so typing is blocked.
                _ReadOnly = 1
                TextBox1.Visible = True
            Case Properties.TypeEnum.ComboBoxList
                With Button1
                    .Top = YLoc
                    .Visible = True
                End With
                TextBox1.Text = refItem.ListItems(CInt(refItem.Value))
                _ReadOnly = 1
                TextBox1.Visible = True
            Case Properties.TypeEnum.TextBox
                With Me.TextBox1
                    .Text = refItem.Value
                End With
                _ReadOnly = 0
                TextBox1.Visible = True
            Case Properties.TypeEnum.NumericUpDown
                With Button3
                    .Top = YLoc
                    .Visible = True
                End With
                With Button4
                    .Top = Button3.Top + 9
                    .Visible = True
                End With
                TextBox1.Text = refItem.Value
                TextBox1.Visible = True
                _ReadOnly = 0
                Button1.Visible = False
            ' These types are edited through Button2, either in a dialog or by the host, so no
            ' text box is shown.
            Case Properties.TypeEnum.ColorSelect, Properties.TypeEnum.FileDialog, _
                Properties.TypeEnum.Font, Properties.TypeEnum.Image
                With Button2
                    .Top = YLoc
                    .Visible = True
                End With
                _ReadOnly = 1
                TextBox1.Visible = False
        End Select
        With Me.TextBox1
            .Top = _CursorIndex * 18 + 3
            .SelectionStart = Len(TextBox1.Text)
        End With
    End Sub

    ''' <summary>
    ''' Handles presses on the label column and on the tooltip that covers it. It selects the
    ''' pressed row, starts the label-edit delay on a left press when LabelEdit is on, and from the
    ''' tooltip may arm a splitter drag.
    ''' </summary>
    Private Sub Panel1_TT_MouseDown( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles Panel1.MouseDown
        If _Col Is Nothing OrElse _Col.Count = 0 Then Exit Sub
        ListBox1.Visible = False
        Dim xPanel1, YVisible As Integer
        ' The tooltip's coordinates do not match Panel1, so the position is taken from the screen
        ' pointer converted into Panel1 coordinates.
        If sender Is TT Then
            With Panel1.PointToClient(Control.MousePosition)
                xPanel1 = .X
                YVisible = .Y
            End With
            tempInt = TT.GetMousePosition.X
            tempInt2 = Me.PointToScreen(New Point(Panel2.Left, 0)).X
            ' On the tooltip, the splitter zone is the 3 pixels just right of Panel2's left edge,
            ' in screen coordinates.
            If tempInt > tempInt2 AndAlso tempInt < tempInt2 + 4 Then
                _MouseMoveAllow = 1
                TT.Cursor = Cursors.VSplit
            Else
                TT.Cursor = Cursors.Hand
            End If
        Else
            xPanel1 = e.X
            YVisible = e.Y
            Panel1.Focus()
        End If

        ' The edit starts later through Timer2, so a double click can stop it first; a splitter
        ' drag never starts it.
        If _LabelEdit AndAlso e.Button = MouseButtons.Left AndAlso Timer2.Enabled = False AndAlso _MouseMoveAllow = 0 Then
            Timer2.Enabled = True
        End If
        ' Pressing the selected label again does not reselect, but the timer above may already be
        ' running to start the edit.
        If YVisible \ 18 = _CursorIndex AndAlso _SelectPanel = 1 Then Exit Sub
        If YVisible \ 18 > _Col.Count - 1 Then Exit Sub
        ' Rejects presses below the fully shown rows, counted from the scroll position. With a
        ' height of 100, (100 - 18) \ 18 = 4, so a press on the partly shown sixth row is ignored.
        If (YVisible - (VScrollBar1.Value * 18)) \ 18 > (Height - 18) \ 18 Then Exit Sub

        If TextBox2.Visible Then
            TextBox2.Visible = False
            refItem.Text = TextBox2.Text
        End If

        _SelectPanel = 1
        SelectItem(YVisible \ 18)

        RaiseEvent MouseDown(Me, e)
    End Sub

    Friend Sub AllVisibleFalse()
        ListBox1.Visible = False
        TextBox1.Visible = False
        Button1.Visible = False
        Button2.Visible = False
        Button3.Visible = False
        Button4.Visible = False
    End Sub

    Private Sub Properties_BackColorChanged( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles MyBase.BackColorChanged
        TextBox1.BackColor = BackColor
        ListBox1.BackColor = BackColor
    End Sub

    ''' <summary>
    ''' Button1 toggles the drop-down for boolean and list items. It fills ListBox1 with the
    ''' choices, preselects the current one and places the list below or above the row. It then
    ''' raises ButtonUp tagged MouseUp for any item type.
    ''' </summary>
    Private Sub Buttons1_MouseUp( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles Button1.MouseUp
        Select Case refItem.Type
            Case Properties.TypeEnum.ComboBoxList
                If ListBox1.Visible Then
                    ListBox1.Visible = False
                Else
                    ' Entries that are Nothing are left out, in line with ChangeValueOneMoving,
                    ' which treats a Nothing entry as the end of the list.
                    ListBox1.Items.Clear()
                    For Each str As String In refItem.ListItems
                        If Not str Is Nothing Then ListBox1.Items.Add(str)
                    Next
                    TextBox1.Text = refItem.ListItems(CInt(refItem.Value))
                    CalculateTopAndHeightForListBox()
                    With ListBox1
                        .Left = Panel2.Left - 10
                        .Width = Button1.Left - Panel2.Left + 31
                        .SelectedIndex = ListBox1.FindString(TextBox1.Text)
                        .Visible = True
                        .Focus()
                    End With
                End If
            Case Properties.TypeEnum.ComboBox
                If ListBox1.Visible Then
                    ListBox1.Visible = False
                Else
                    ListBox1.Items.Clear()
                    ListBox1.Items.Add(GetValueName(True))
                    ListBox1.Items.Add(GetValueName(False))
                    CalculateTopAndHeightForListBox()
                    With ListBox1
                        .Left = Panel2.Left - 10
                        .Width = Button1.Left - Panel2.Left + 31
                        .SelectedIndex = ListBox1.FindString(GetValueName(refItem.Value))
                        .Visible = True
                        .Focus()
                    End With
                End If
        End Select
        Button1.Focus()
        refReceivedFromEvent = ReceivedFromEventEnum.MouseUp
        RaiseEvent ButtonUp(Me, GetButtonEvent())
    End Sub

    ''' <summary>
    ''' Places ListBox1 3 pixels below the cursor row and flips it above the row if it would run
    ''' past the bottom; if even that fails, it pins the list to the top with a height that reaches
    ''' the row. Example: with no scroll, cursor row 4, two items of font height 13 and a height of
    ''' 100, the list would span 93 to 121, so it moves to 72 - 28 + 2 = 46.
    ''' </summary>
    Private Sub CalculateTopAndHeightForListBox()
        Dim refY, RefHeigth As Integer
        refY = Panel2.Top + _CursorIndex * 18 + 21
        RefHeigth = ListBox1.Items.Count * ListBox1.Font.Height + 2
        If refY + RefHeigth > Height Then _
            refY = Panel2.Top + _CursorIndex * 18 - RefHeigth + 2
        If refY < ClientRectangle.Top Then
            refY = 0
            RefHeigth = Panel2.Top + _CursorIndex * 18 + 2
        End If
        With ListBox1
            .Top = refY
            .Height = RefHeigth
        End With
    End Sub

    Private Sub TextBox1_KeyPress( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles TextBox1.KeyPress
        ' Blocks every key for read-only types and always blocks Enter and Tab. For numeric items
        ' it lets through only backspace, digits and the minus sign. Text that still fails to
        ' parse is restored to the stored value by SetValueForNumericUpDown.
        If (_ReadOnly = 1 OrElse e.KeyChar = Chr(13) OrElse e.KeyChar = Chr(9)) OrElse (refItem.Type = Properties.TypeEnum.NumericUpDown AndAlso Not (e.KeyChar = Chr(8) Or Char.IsDigit(e.KeyChar) Or e.KeyChar = "-")) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Finishes setup when the control loads: it builds the context menu from the current
    ''' LanguageStrings, hides the editor buttons, clears the hover memory and gives the tooltip the
    ''' control's font.
    ''' </summary>
    Private Sub Properties_Load( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles MyBase.Load
        _SelectPanel = 1
        _GiperValue = 1.0
        With DefMenu
            .MenuItems.DefaultHeight = 19
            ' Menu captions are read from LanguageStrings at load, and the order matters because
            ' CheckMenuItemLabelEdit addresses the rename entry as index 2.
            .MenuItems.Items.Add(LanguageStrings(4), AddressOf DefaultValue)
            .MenuItems.Items.Add(LanguageStrings(6), AddressOf RefreshUnderMenu)
            .MenuItems.Items.Add(LanguageStrings(7), AddressOf LabelEditByPopupMenu)
            .MenuItems.Items.Add("-")
            ' The last entry is added without a handler.
            .MenuItems.Items.Add(LanguageStrings(5))
            .Cursor = Cursors.Hand
        End With
        Button1.Visible = False
        Button2.Visible = False
        Button3.Visible = False
        Button4.Visible = False
        p1SaveIndex = -1
        p2SaveIndex = -1

        With TT
            .Font = Font
            .AddHeight = 5
            .OffsetText = New Point(2, 0)
            .AddWidth = 2
            .Cursor = Cursors.Hand
        End With
        AddHandler Me.DefMenu.Popup, AddressOf CheckMenuItemLabelEdit
    End Sub

    Private Sub LabelEditByPopupMenu( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs)
        LabelEditBegin()
    End Sub
    Private Sub RefreshUnderMenu( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs)
        Refresh()
    End Sub

    ''' <summary>
    ''' A double click changes the value the same way Enter does, and stops the label-edit delay
    ''' started by the first click.
    ''' </summary>
    Private Sub Panel1_DoubleClick( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles Panel1.DoubleClick
        Call ChangeValueOneMoving()
        Timer2.Enabled = False
        RaiseEvent DoubleClick(Me, e)
    End Sub
    ''' <summary>
    ''' Advances the cursor item's value one step: a boolean flips, a list moves to its next entry
    ''' and wraps, and a text item gets focus with all its text selected. Other types return without
    ''' an event; the handled types raise ChangeValue tagged DblClickForChengeValue. Nothing happens
    ''' during a splitter drag.
    ''' </summary>
    Private Sub ChangeValueOneMoving()
        If _CursorIndex > _Col.Count - 1 Then Exit Sub
        If _MouseMoveAllow = 1 Then Exit Sub
        Select Case refItem.Type
            Case Properties.TypeEnum.ComboBox
                With refItem
                    .Value = Not CBool(.Value)
                    TextBox1.Text = GetValueName(.Value)
                End With
                TextBox1.SelectionStart = Len(TextBox1.Text)
            Case Properties.TypeEnum.TextBox
                TextBox1.Focus()
                TextBox1.Select(0, Len(TextBox1.Text))
            Case Properties.TypeEnum.ComboBoxList
                ' Wraps at the end of the array or at the first Nothing entry: with three entries
                ' and value 2, the next value 3 is out of range and becomes 0.
                refItem.Value = CInt(refItem.Value) + 1
                If CInt(refItem.Value) >= refItem.ListItems.Length OrElse _
                refItem.ListItems(CInt(refItem.Value)) Is Nothing Then refItem.Value = 0
                TextBox1.Text = refItem.ListItems(CInt(refItem.Value))
            Case Else
                Exit Sub
        End Select
        refReceivedFromEvent = ReceivedFromEventEnum.DblClickForChengeValue
        RaiseChangeEvent()
    End Sub

    ''' <summary>
    ''' Opens the dialog for image, font or color items. After OK it raises ChangeValue tagged
    ''' DialogShow, and the handler can set CancelUsingDialogValue to keep the old value; otherwise
    ''' the value is stored, the rows are redrawn and ChangeValue is raised tagged ChangeValue.
    ''' DialogClose follows either way, and ButtonUp is raised on every release.
    ''' </summary>
    Private Sub Button2_MouseUp( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles Button2.MouseUp
        Dim refPropertiesButtonEvent As PropertiesButtonEvent
        Select Case refItem.Type
            Case Properties.TypeEnum.Image
                ' Set the control properties.
                With _ImageDialog
                    .Title = _LanguageStrings(3)
                    If .ShowDialog = DialogResult.OK Then
                        refReceivedFromEvent = ReceivedFromEventEnum.DialogShow
                        refPropertiesButtonEvent = GetButtonEvent()
                        RaiseEvent ChangeValue(Me, refPropertiesButtonEvent)
                        ' The same payload object that the handler received is checked, so the
                        ' handler's flag decides whether the dialog value is applied.
                        If Not refPropertiesButtonEvent.CancelUsingDialogValue Then
                            refItem.Value = Image.FromFile(_ImageDialog.FileName)
                            ' Only the file name without its folder is kept, and it is what the
                            ' value column shows.
                            refItem.FileName = IO.Path.GetFileName(_ImageDialog.FileName)
                            Me.Refresh()
                            Me.DrawText()
                            refReceivedFromEvent = ReceivedFromEventEnum.ChangeValue
                            RaiseChangeEvent()
                        End If
                        refReceivedFromEvent = ReceivedFromEventEnum.DialogClose
                        RaiseChangeEvent()
                    End If
                End With
            Case Properties.TypeEnum.Font
                If _FontDialog.ShowDialog = DialogResult.OK Then
                    refReceivedFromEvent = ReceivedFromEventEnum.DialogShow
                    refPropertiesButtonEvent = GetButtonEvent()
                    RaiseEvent ChangeValue(Me, refPropertiesButtonEvent)
                    If Not refPropertiesButtonEvent.CancelUsingDialogValue Then
                        refItem.Value = _FontDialog.Font
                        Me.Refresh()
                        Me.DrawText()
                        refReceivedFromEvent = ReceivedFromEventEnum.ChangeValue
                        RaiseChangeEvent()
                    End If
                    refReceivedFromEvent = ReceivedFromEventEnum.DialogClose
                    RaiseChangeEvent()
                End If
            Case Properties.TypeEnum.ColorSelect
                If _ColorDialog.ShowDialog = DialogResult.OK Then
                    refReceivedFromEvent = ReceivedFromEventEnum.DialogShow
                    refPropertiesButtonEvent = GetButtonEvent()
                    RaiseEvent ChangeValue(Me, refPropertiesButtonEvent)
                    If Not refPropertiesButtonEvent.CancelUsingDialogValue Then
                        refItem.Value = _ColorDialog.Color
                        Me.Refresh()
                        Me.DrawText()
                        refReceivedFromEvent = ReceivedFromEventEnum.ChangeValue
                        RaiseChangeEvent()
                    End If
                    refReceivedFromEvent = ReceivedFromEventEnum.DialogClose
                    RaiseChangeEvent()
                End If
        End Select
        ' No case above matches FileDialog items, so for them only this ButtonUp is raised,
        ' leaving the action to the host.
        refReceivedFromEvent = ReceivedFromEventEnum.MouseUp
        RaiseEvent ButtonUp(Me, GetButtonEvent())
    End Sub

    ''' <summary>
    ''' Releasing the right button opens the default menu at the pointer, using the tooltip's
    ''' pointer position when the release came from the tooltip. Any release also ends a splitter
    ''' drag.
    ''' </summary>
    Private Sub Panel1_TT_MouseUp( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles Panel1.MouseUp
        _MouseMoveAllow = 0
        If e.Button = MouseButtons.Right Then
            If sender Is Panel1 Then
                DefMenu.Show(Panel1, Control.MousePosition)
            Else
                DefMenu.Show(Panel1, TT.GetMousePosition)
            End If
        End If
        RaiseEvent MouseUp(Me, e)
    End Sub

    Private Sub Panel1_Click( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles Panel1.Click, Panel2.Click
        RaiseEvent Click(Me, e)
    End Sub

    ''' <summary>
    ''' Ends a splitter drag and records where the splitter stopped, so SplitterPos reports the
    ''' dragged position.
    ''' </summary>
    Private Sub Panel2_MouseUp( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles Panel2.MouseUp
        _MouseMoveAllow = 0
        _SplitterPos = Panel2.Left
        RaiseEvent MouseUp(Me, e)
    End Sub

    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "White")> _
    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor()
        End Get
        Set(ByVal Value As System.Drawing.Color)
            MyBase.BackColor() = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "DodgerBlue")> _
    Public Property CursorColor() As Color
        Get
            Return _CursorColor
        End Get
        Set(ByVal Value As Color)
            _CursorColor = Value
            DrawText()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "White")> _
    Public Property CursorTextColor() As Color
        Get
            Return _CursorTextColor
        End Get
        Set(ByVal Value As Color)
            _CursorTextColor = Value
            DrawText()
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other color properties, this one does not redraw; the new line color appears at
    ''' the next paint.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "LightGray")> _
    Public Property SeparateLinesColor() As Color
        Get
            Return _SeparateLinesColor
        End Get
        Set(ByVal Value As Color)
            _SeparateLinesColor = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Blue")> _
    Public Property SelectedValueColor() As Color
        Get
            Return _SelectedValueColor
        End Get
        Set(ByVal Value As Color)
            _SelectedValueColor = Value
            TextBox1.ForeColor = Value
            DrawText()
        End Set
    End Property

    ''' <summary>
    ''' Splitter position in pixels from the left; a rejected value leaves it unchanged.
    ''' </summary>
    <System.ComponentModel.DefaultValue(80)> _
    Public Property SplitterPos() As Integer
        Get
            Return _SplitterPos
        End Get
        Set(ByVal Value As Integer)
            ' Accepted only from 21 to Width - 23; with a width of 180, that is 21 to 157.
            If Value <= 20 Then Exit Property
            If Value >= Width - 22 Then Exit Property
            _SplitterPos = Value
            Panel2.Left = Value
            Call PanelsResize()
        End Set
    End Property

#End Region

#Region "NumericUpDown"

    ''' <summary>
    ''' On losing focus, the drop-down and the label editor close without committing the label text,
    ''' and the cursor is redrawn in its unfocused color.
    ''' </summary>
    Private Sub Properties_Leave( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles MyBase.Leave
        ListBox1.Visible = False
        _Focus = 0
        TextBox2.Visible = False
        DrawText()
    End Sub

    ''' <summary>
    ''' Builds the payload at the moment of raising, so refReceivedFromEvent must already hold the
    ''' right tag.
    ''' </summary>
    Private Sub RaiseChangeEvent()
        RaiseEvent ChangeValue(Me, GetButtonEvent())
    End Sub


    ''' <summary>
    ''' Auto-repeat while Button3 or Button4 is held. Ticks 1 to 9 only check the bound and tick 10
    ''' adds one step. Every later tick grows the multiplier by 4% and adds the rounded step, so
    ''' from tick 21 the step is 2, since 1.04^11 is about 1.54.
    ''' </summary>
    Private Sub Timer1_Tick( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles Timer1.Tick
        Dim valueInteger As Integer = CInt(TextBox1.Text)
        If Compare(valueInteger) Then Exit Sub
        _GeneratedValue += 1
        If _GeneratedValue < 10 Then Exit Sub
        If _GeneratedValue > 10 Then _GiperValue *= 1.04
        valueInteger += CInt(_MemoryDirectionValue * _GiperValue)
        If Compare(valueInteger) Then Exit Sub
        SetValue(valueInteger)
    End Sub

    <System.ComponentModel.DefaultValue(False)> _
    Public Property LabelEdit() As Boolean
        Get
            Return _LabelEdit
        End Get
        Set(ByVal Value As Boolean)
            _LabelEdit = Value
        End Set
    End Property

    ''' <summary>
    ''' Clamps at the bound in the current direction: with MaxValue 10 and direction +1, a value of
    ''' 10 or more sets 10, stops Timer1 and returns True. It raises ChangeValue tagged ChangeValue
    ''' whether or not it clamps.
    ''' </summary>
    Private Function Compare(ByVal Value As Integer) As Boolean
        If (_MemoryDirectionValue = 1) And (refItem.MaxValue < Value + 1) Then
            Call SetValue(refItem.MaxValue)
            Timer1.Enabled = False
            Compare = True
        ElseIf (_MemoryDirectionValue = -1) And (refItem.MinValue > Value - 1) Then
            Call SetValue(refItem.MinValue)
            Timer1.Enabled = False
            Compare = True
        End If
        refReceivedFromEvent = ReceivedFromEventEnum.ChangeValue
        RaiseEvent ChangeValue(Me, GetButtonEvent())
    End Function
    Private Sub SetValue(ByVal Value As Integer)
        TextBox1.Text = Value
        refItem.Value = Value
    End Sub

    ''' <summary>
    ''' Steps the numeric value by Up (+1 or -1) unless that would pass MaxValue or MinValue, stores
    ''' it through SetValue and raises ChangeValue. With Trigger set it also starts Timer1 for
    ''' auto-repeat; the wheel passes False.
    ''' </summary>
    Private Sub ChangeValueForNumericUpDown(ByVal Up As Integer, ByVal Trigger As Boolean)
        Dim valueInteger As Integer = CInt(TextBox1.Text)
        ' At a bound nothing happens and no timer starts; for example, value 10 with MaxValue 10
        ' refuses +1.
        If ((Up = 1) And (refItem.MaxValue < valueInteger + 1)) Or _
        ((Up = -1) And (refItem.MinValue > valueInteger - 1)) _
        Then Exit Sub
        valueInteger += Up
        _MemoryDirectionValue = Up
        If Trigger Then Timer1.Enabled = True
        SetValue(valueInteger)
        refReceivedFromEvent = ReceivedFromEventEnum.ChangeValue
        RaiseEvent ChangeValue(Me, GetButtonEvent())
    End Sub

    Private Sub Button3_MouseDown( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles Button3.MouseDown
        ChangeValueForNumericUpDown(1, True)
    End Sub

    Private Sub Button4_MouseDown( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles Button4.MouseDown
        ChangeValueForNumericUpDown(-1, True)
    End Sub


    ''' <summary>
    ''' When TextBox1 has focus on a boolean, list or numeric item, one wheel notch changes the
    ''' value and raises ChangeValue; otherwise it scrolls one row. Only deltas of exactly 120 or
    ''' -120 are acted on.
    ''' </summary>
    Private Sub Properties_MouseWheel( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles MyBase.MouseWheel

        If refItem.Type = Properties.TypeEnum.NumericUpDown OrElse refItem.Type = Properties.TypeEnum.ComboBox OrElse refItem.Type = Properties.TypeEnum.ComboBoxList Then
            If _TextBoxIsFocused = 1 Then
                Dim refIntegerMem As Integer
                Select Case refItem.Type
                    Case Properties.TypeEnum.ComboBox
                        If e.Delta = 120 _
                        Then refItem.Value = True _
                        Else If e.Delta = -120 Then refItem.Value = False
                        TextBox1.Text = GetValueName(refItem.Value)
                        TextBox1.SelectionStart = Len(TextBox1.Text)
                    Case Properties.TypeEnum.ComboBoxList
                        refIntegerMem = CInt(refItem.Value)
                        ' Wheel up moves to the previous entry and wheel down to the next,
                        ' stopping at either end without wrapping.
                        If e.Delta = 120 Then
                            If refIntegerMem > 0 Then refIntegerMem -= 1
                        ElseIf e.Delta = -120 AndAlso refIntegerMem < refItem.ListItems.Length - 1 Then
                            refIntegerMem += 1
                        End If
                        TextBox1.Text = refItem.ListItems(refIntegerMem)
                        refItem.Value = refIntegerMem
                    Case Properties.TypeEnum.NumericUpDown
                        If e.Delta = 120 _
                        Then ChangeValueForNumericUpDown(1, False) _
                        Else If e.Delta = -120 Then ChangeValueForNumericUpDown(-1, False)
                End Select
                refReceivedFromEvent = ReceivedFromEventEnum.ChangeValue
                RaiseChangeEvent()
                Exit Sub
            End If
        End If

        ' Wheel down stops once the last rows are in view: with 8 items and 5 visible rows, the
        ' scroll value goes no higher than 3, which shows rows 3 to 7.
        If VScrollBar1.Visible Then
            If e.Delta = 120 Then
                If VScrollBar1.Value > 0 Then VScrollBar1.Value -= 1
            Else
                If e.Delta = -120 AndAlso _
                VScrollBar1.Value + (Me.Height \ 18) < VScrollBar1.Maximum _
                Then VScrollBar1.Value += 1
            End If
        End If
    End Sub

    Private Sub Properties_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        _Focus = 1
        DrawText()
    End Sub


    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Enter
        _TextBoxIsFocused = 1
        ListBox1.Visible = False
        TextBox2.Visible = False
    End Sub

    Private Sub TextBox1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Leave
        _TextBoxIsFocused = 0
        SetValueForNumericUpDown()
    End Sub

    ''' <summary>
    ''' For numeric items, parses TextBox1, clamps the number to MinValue..MaxValue and stores it.
    ''' Text that is not an integer brings back the last stored value. With a range of 0 to 100,
    ''' typing 250 stores 100. No ChangeValue is raised here.
    ''' </summary>
    Private Sub SetValueForNumericUpDown()
        If refItem.Type = Properties.TypeEnum.NumericUpDown Then
            TextBox2.Visible = False
            Try
                Dim RefInteger As Integer = CInt(TextBox1.Text)
                If RefInteger > refItem.MaxValue Then RefInteger = refItem.MaxValue
                If RefInteger < refItem.MinValue Then RefInteger = refItem.MinValue
                SetValue(RefInteger)
            Catch
                TextBox1.Text = CInt(refItem.Value)
            End Try

            TextBox1.SelectionStart = Len(TextBox1.Text)
        End If
    End Sub

    ''' <summary>
    ''' Applies the drop-down choice, raises ChangeValue tagged ChangeValue and closes the list.
    ''' </summary>
    Private Sub ListBox1_MouseUp( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles ListBox1.MouseUp

        Select Case refItem.Type
            Case Properties.TypeEnum.ComboBox
                ' The list holds the true caption first, so position 0 means True and any other
                ' position means False.
                refItem.Value = Not (ListBox1.SelectedIndex <> 0)
                TextBox1.Text = GetValueName(refItem.Value)
            Case Properties.TypeEnum.ComboBoxList
                TextBox1.Text = refItem.ListItems(ListBox1.SelectedIndex)
                refItem.Value = ListBox1.SelectedIndex
            Case Else
                TextBox1.Text = refItem.Value
        End Select

        refReceivedFromEvent = ReceivedFromEventEnum.ChangeValue
        RaiseChangeEvent()

        ListBox1.Visible = False
    End Sub

    ''' <summary>
    ''' Releasing either step button stops auto-repeat and resets the tick count and multiplier for
    ''' the next press.
    ''' </summary>
    Private Sub Button3_4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button3.MouseUp, Button4.MouseUp
        Timer1.Enabled = False
        _GeneratedValue = 0
        _GiperValue = 1.0
    End Sub
    ''' <summary>
    ''' The getter returns the field's own array, so changing its elements alters the captions
    ''' without the checks in the setter.
    ''' </summary>
    Public Property LanguageStrings() As String()
        Get
            Return _LanguageStrings
        End Get
        Set(ByVal Value As String())
            ' Anything other than exactly eight non-empty strings is rejected with
            ' ArgumentOutOfRangeException.
            If Value Is Nothing OrElse Value.Length <> 8 OrElse Len(Value(0)) = 0 OrElse Len(Value(1)) = 0 OrElse Len(Value(2)) = 0 _
            OrElse Len(Value(3)) = 0 OrElse Len(Value(4)) = 0 OrElse Len(Value(5)) = 0 OrElse Len(Value(6)) = 0 OrElse Len(Value(7)) = 0 Then Throw New ArgumentOutOfRangeException()
            _LanguageStrings = Value
            ' Resetting the first-paint flag makes the next paint select row 0 again. Menu
            ' captions built at load keep their old text.
            _OnlyFistDrawControl = 0
            Refresh()
        End Set
    End Property

    Private Sub Properties_FontChanged( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles MyBase.FontChanged
        TextBox1.Font = Font
        ListBox1.Font = Font
    End Sub

    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Font), "Microsoft Sans Serif")> _
    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            ' Fonts larger than 10 points are ignored and the current font stays; rows are a fixed
            ' 18 pixels high.
            If Value.Size > 10 Then Exit Property
            MyBase.Font = Value
        End Set
    End Property


    Private Sub Button1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseDown
        refReceivedFromEvent = ReceivedFromEventEnum.MouseDown
        RaiseEvent ButtonDown(Me, GetButtonEvent)
    End Sub

    ''' <summary>
    ''' Lets the host set up every row: ChangeValue is raised once per item in collection order. A
    ''' single payload object serves all items, with its index and item replaced before each raise,
    ''' so handlers should not keep it.
    ''' </summary>
    Public Sub InitializeAllItems()
        Dim RefPropertiesButtonEvent As PropertiesButtonEvent = GetButtonEvent()
        refReceivedFromEvent = ReceivedFromEventEnum.InitializeValue
        For Index As Integer = 0 To _Col.Count - 1
            RefPropertiesButtonEvent._Index = Index
            RefPropertiesButtonEvent._RefPropertiesItem = _Col.Item(Index)
            RaiseEvent ChangeValue(Me, RefPropertiesButtonEvent)
        Next
    End Sub

    Private Sub Properties_Paint( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.PaintEventArgs) _
        Handles MyBase.Paint
        Refresh()
    End Sub

#End Region

#Region "KeyProcess"
    ''' <summary>
    ''' Keyboard navigation. Up and Down move the cursor one row, erase the old highlight and scroll
    ''' when the new row would leave the view. Enter changes the value the way a double click does.
    ''' After a move or Enter, the cursor item's editor is shown and the rows are redrawn.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim refGraphics As Graphics = Panel1.CreateGraphics
        Select Case keyData
            Case Keys.Up
                If _Col.Count <> 0 AndAlso _CursorIndex > 0 Then
                    refGraphics.FillRectangle( _
                    New SolidBrush(BackColor), _
                    New Rectangle(0, _CursorIndex * 18, Panel2.Left, 18))
                    ' Scrolls up when the cursor is on the top visible row and the view is not
                    ' already at the top.
                    If _CursorIndex - VScrollBar1.Value = 0 And VScrollBar1.Value > 0 Then _
                        VScrollBar1.Value -= 1
                    AllVisibleFalse()
                    _CursorIndex -= 1
                Else
                    Exit Function
                End If
            Case Keys.Down
                If _CursorIndex + 1 <= _Col.Count - 1 Then
                    refGraphics.FillRectangle( _
                    New SolidBrush(BackColor), _
                    New Rectangle(0, _CursorIndex * 18, Panel2.Left, 18))
                    ' Scrolls down when the new row would be at or past the visible count: with 5
                    ' visible rows, cursor 4 and scroll 0, the new row 5 moves the scroll value to
                    ' 1.
                    If ((_CursorIndex + 1 - VScrollBar1.Value) * 18 >= (Me.Height \ 18) * 18) And (VScrollBar1.Value <= VScrollBar1.Maximum - (Me.Height \ 18)) Then _
                        VScrollBar1.Value += 1
                    AllVisibleFalse()
                    _CursorIndex += 1
                Else
                    Exit Function
                End If
            Case Keys.Enter
                ' Numeric items skip the value change here; their Enter reaches TextBox1_KeyUp,
                ' which commits and clamps the typed number.
                If _Col.Count = 0 OrElse refItem.Type = TypeEnum.NumericUpDown Then Exit Function
                ChangeValueOneMoving()
            ' Because the base method is not called, Left and Right do not move focus between the
            ' child controls.
            Case Keys.Left, Keys.Right
                Exit Function
            Case Else
                ' Other keys get the default dialog-key handling, but this function still returns
                ' False.
                MyBase.ProcessDialogKey(keyData)
                Exit Function
        End Select
        refItem = _Col(_CursorIndex)
        ShowControl()
        DrawText()
    End Function

#End Region

#Region "---HideProperties---"
    ' These properties is hide but they continue publics for derivated classes
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), _
     System.ComponentModel.Browsable(False)> _
    Public Overrides Property BackgroundImage() As System.Drawing.Image
        Get
        End Get
        Set(ByVal Value As System.Drawing.Image)
        End Set
    End Property

    ''' <summary>
    ''' For these hidden settings the getter returns the type's default and the setter discards the
    ''' value, so setting them has no effect on this control.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), _
     System.ComponentModel.Browsable(False)> _
    Public Shadows Property AutoScroll() As Boolean
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), _
     System.ComponentModel.Browsable(False)> _
    Public Shadows Property AutoScrollMargin() As System.Drawing.Size
        Get
        End Get
        Set(ByVal Value As System.Drawing.Size)
        End Set
    End Property

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), _
     System.ComponentModel.Browsable(False)> _
    Public Shadows Property AutoScrollMinSize() As System.Drawing.Size
        Get
        End Get
        Set(ByVal Value As System.Drawing.Size)
        End Set
    End Property

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), _
     System.ComponentModel.Browsable(False)> _
    Public Shadows Property DockPadding() As DockStyle
        Get
        End Get
        Set(ByVal Value As DockStyle)
        End Set
    End Property

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), _
     System.ComponentModel.Browsable(False)> _
    Public Shadows Property ImeMode() As System.Windows.Forms.ImeMode
        Get
        End Get
        Set(ByVal Value As System.Windows.Forms.ImeMode)
        End Set
    End Property

#End Region

#Region " --Internal Routines-- "
    ''' <summary>
    ''' Builds a new payload from the current cursor index, item, the three shared dialogs and the
    ''' tag in refReceivedFromEvent, all read at the time of the call.
    ''' </summary>
    Private Function GetButtonEvent() As PropertiesButtonEvent
        Dim refPropEv As New PropertiesButtonEvent
        refPropEv._Index = _CursorIndex
        refPropEv._RefPropertiesItem = refItem
        refPropEv._RefColorDialog = _ColorDialog
        refPropEv._RefFontDialog = _FontDialog
        refPropEv._RefImageDialog = _ImageDialog
        refPropEv._ReceivedFromEvent = refReceivedFromEvent
        Return refPropEv
    End Function

    ''' <summary>
    ''' Context menu action: restores the cursor item's DefaultValue, updates TextBox1 or redraws as
    ''' its type needs, then raises ChangeValue and DefaultSet tagged DefaultSetValue.
    ''' </summary>
    Private Sub DefaultValue(ByVal sender As Object, ByVal e As System.EventArgs)
        refItem.Value = refItem.DefaultValue
        Select Case refItem.Type
            Case Properties.TypeEnum.ComboBox
                If CBool(refItem.Value) Then
                    TextBox1.Text = LanguageStrings(0)
                Else
                    TextBox1.Text = LanguageStrings(1)
                End If
            Case Properties.TypeEnum.ComboBoxList
                ' If the default list index is past the last entry, it returns here, before the
                ' text box update and before either event.
                If CInt(refItem.DefaultValue) > refItem.ListItems.Length - 1 Then Exit Sub
                TextBox1.Text = refItem.ListItems(CInt(refItem.DefaultValue))
            Case Properties.TypeEnum.ColorSelect, Properties.TypeEnum.Image, Properties.TypeEnum.Font
                Me.Refresh()
            Case Properties.TypeEnum.NumericUpDown, Properties.TypeEnum.TextBox
                TextBox1.Text = refItem.Value
        End Select
        refReceivedFromEvent = ReceivedFromEventEnum.DefaultSetValue
        RaiseChangeEvent() : RaiseEvent DefaultSet(Me, GetButtonEvent)
    End Sub

    ''' <summary>
    ''' Text items copy every keystroke into the value at once, without an event; Enter on a numeric
    ''' item commits and clamps the number.
    ''' </summary>
    Private Sub TextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyUp
        If refItem.Type = Properties.TypeEnum.TextBox AndAlso TextBox1.Text IsNot Nothing Then refItem.Value = TextBox1.Text
        If e.KeyCode = Keys.Enter AndAlso TextBox1.Text IsNot Nothing Then SetValueForNumericUpDown()
    End Sub


    ''' <summary>
    ''' One-shot timer: the delay after a click on the selected label has passed without a double
    ''' click or the pointer leaving the row, so the label edit starts.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Timer2.Enabled = False
        LabelEditBegin()
    End Sub

    ''' <summary>
    ''' Opens the inline label editor, TextBox2, over the cursor row in the cursor colors after
    ''' BeforeLabelEdit has had the chance to cancel. Enter commits the text, and so does selecting
    ''' or clicking another row. Losing focus from the control hides the editor without committing.
    ''' </summary>
    Public Sub LabelEditBegin()
        If _Col Is Nothing OrElse _Col.Count = 0 Then Exit Sub
        TT.Close()

        Dim RefPropLabelEvnt As New PropertiesLabelEditEvent
        RefPropLabelEvnt._Index = _CursorIndex
        RefPropLabelEvnt._LabelOldName = refItem.Text
        RaiseEvent BeforeLabelEdit(Me, RefPropLabelEvnt)
        ' If a handler sets the cancel flag, the editor stays closed.
        If RefPropLabelEvnt._Cancel Then Exit Sub

        With TextBox2
            .ForeColor = _CursorTextColor
            .Top = _CursorIndex * 18 + 3
            .Width = Me.Panel1.Width
            .BackColor = _CursorColor
            .Font = Font
            .Text = refItem.Text
            .Visible = True
            .SelectionStart = 0
            .Focus()
        End With

    End Sub

    ''' <summary>
    ''' Enter raises AfterLabelEdit with the old and new names. A cancel hides the editor and keeps
    ''' the old label; otherwise the new text is stored and focus returns to the label panel.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim refEvntBE As New PropertiesLabelEditEvent
            refEvntBE._Index = _CursorIndex
            refEvntBE._LabelOldName = refItem.Text
            refEvntBE._LabelNewName = TextBox2.Text
            RaiseEvent AfterLabelEdit(Me, refEvntBE)
            If refEvntBE._Cancel Then TextBox2.Visible = False : Exit Sub
            refItem.Text = TextBox2.Text
            Panel1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Marks the carriage return as handled so Enter does not reach the box as a character.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        If e.KeyChar = vbCr Then e.Handled = True
    End Sub

    Private Sub CheckMenuItemLabelEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        DefMenu.MenuItems.Items.Item(2).Visible = _LabelEdit
    End Sub
#End Region

#Region " --Select Item-- "
    ''' <summary>
    ''' Reads the index stored on the cursor item itself; setting it goes through SelectItem.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property SelectedIndex() As Integer
        Get
            Return refItem.Index
        End Get
        Set(ByVal Value As Integer)
            SelectItem(Value)
        End Set
    End Property

    ''' <summary>
    ''' Moves the cursor to Index, which must be a valid row: it commits an open label edit, hides
    ''' the editors, erases the old highlight, shows the new editor and redraws. It does not scroll.
    ''' SelectedIndexChanged is raised only when the index really changed.
    ''' </summary>
    Friend Sub SelectItem(ByVal Index As Integer)
        If _Col Is Nothing OrElse _Col.Count = 0 Then Exit Sub
        Dim MemoryCursorIndex As Integer = _CursorIndex
        If TextBox2.Visible Then
            TextBox2.Visible = False
            refItem.Text = TextBox2.Text
        End If

        AllVisibleFalse()
        Dim refGraphics As Graphics = Panel1.CreateGraphics
        ' DrawText paints over whatever is already there, so the old label cell is filled with the
        ' back color first to remove its highlight.
        refGraphics.FillRectangle( _
        New SolidBrush(BackColor), _
        New Rectangle(0, _CursorIndex * 18, Panel2.Left, 18))
        _CursorIndex = Index
        refItem = _Col(_CursorIndex)
        ShowControl()
        DrawText()

        If Index <> MemoryCursorIndex Then
            RaiseEvent SelectedIndexChanged(Me, System.EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Scrolls so the given row becomes the bottom visible row when it lies beyond the first
    ''' screen: with 5 visible rows, row 7 sets the scroll value to 3. Rows within the first screen
    ''' leave the scroll unchanged.
    ''' </summary>
    Public Sub EnsureVisible(ByVal p1Index As Integer)
        If _Col Is Nothing OrElse _Col.Count = 0 Then Exit Sub
        Dim refInt As Integer = Me.Height \ 18
        If p1Index >= refInt Then VScrollBar1.Value = p1Index - refInt + 1
    End Sub

    <System.ComponentModel.Browsable(False)> _
    Public Property SelectedItem() As PropertiesItem
        Get
            Return refItem
        End Get
        Set(ByVal Value As PropertiesItem)
            If Value Is Nothing Then Exit Property
            SelectItem(Value.Index)
        End Set
    End Property

    ''' <summary>
    ''' Has two roles. With the left button held after a press in the splitter zone, it drags the
    ''' splitter. Otherwise it switches the cursor between the splitter and hand shapes and shows a
    ''' tooltip with the full value text when it does not fit the value column.
    ''' </summary>
    Private Sub Panel2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseMove
        If e.Button = MouseButtons.Left AndAlso _MouseMoveAllow = 1 Then
            'Move Panel2
            TT.Close()
            tempInt = Me.PointToClient(Control.MousePosition).X
            If VScrollBar1.Visible Then
                ' The splitter stops 42 pixels from the right edge when the scroll bar shows and
                ' 26 pixels when it does not, and it stays at least 15 pixels from the label
                ' panel's left edge.
                If tempInt >= Me.Width - 42 Then tempInt = Me.Width - 42
            Else
                If tempInt >= Me.Width - 26 Then tempInt = Me.Width - 26
            End If
            If tempInt < Panel1.Left + 15 Then tempInt = Panel1.Left + 15
            Panel2.Left = tempInt
            ListBox1.Width = Panel2.Width + 9
            ListBox1.Left = Panel2.Left - 10
            Panel1.Width = Panel2.Left + 1
            If VScrollBar1.Visible _
            Then Panel2.Width = Me.Width - VScrollBar1.Width - Panel2.Left _
            Else Panel2.Width = Me.Width - Panel2.Left
        Else
            'Display cell if string not visible
            p2Index = e.Y \ 18
            If e.X < 3 Then
                Me.Cursor = Cursors.VSplit
                Exit Sub
            End If

            'Change Split Cursor if needed
            Me.Cursor = Cursors.Hand

            If _Col.Count = 0 Then Exit Sub

            If p2Index = p2SaveIndex Then Exit Sub

            ' The value text is built the same way as in DrawText; color and image rows move the
            ' text start 30 pixels right, past the swatch.
            Dim hoverItem As PropertiesItem = _Col(p2Index)
            tempInt = Panel2.Left

            Select Case hoverItem.Type
                Case Properties.TypeEnum.ComboBox
                    _TempString = GetValueName(hoverItem.Value)
                Case Properties.TypeEnum.ComboBoxList
                    _TempString = hoverItem.ListItems(CInt(hoverItem.Value))
                Case Properties.TypeEnum.ColorSelect
                    If Not hoverItem.Value Is Nothing AndAlso hoverItem.Value.GetType Is GetType(Color) Then
                        Dim refColor As Color = DirectCast(hoverItem.Value, Color)
                        Dim TmpColor As Color = ColorTranslator.FromOle(ColorTranslator.ToOle(refColor))
                        Dim refKnownColor As KnownColor = TmpColor.ToKnownColor
                        If refKnownColor = 0 Then
                            Dim OleColor As Integer = ColorTranslator.ToWin32(refColor)
                            _TempString = OleColor Mod 256 & ";" & ((OleColor And &HFF00FF00) / &H100I) & ";" & ((OleColor And &HFF0000) / &H10000)
                        Else
                            _TempString = refKnownColor.ToString
                        End If
                    Else
                        _TempString = _LanguageStrings(2)
                    End If
                    tempInt += 30
                Case Properties.TypeEnum.Image
                    If Not hoverItem.Value Is Nothing AndAlso hoverItem.Value.GetType.Name = "Bitmap" Then
                        If hoverItem.FileName = Nothing _
                        Then _TempString = hoverItem.Value.GetType.Name _
                        Else _TempString = hoverItem.FileName
                    Else
                        _TempString = _LanguageStrings(2)
                    End If
                    tempInt += 30
                Case Properties.TypeEnum.Font
                    If Not hoverItem.Value Is Nothing AndAlso hoverItem.Value.GetType.Name = "Font" Then
                        Dim refFontItem As Font = DirectCast(hoverItem.Value, Font)
                        _TempString = refFontItem.Name & ";" & refFontItem.Size & "pt"
                        If refFontItem.Style <> FontStyle.Regular Then _TempString &= ";Style=" & refFontItem.Style.ToString
                    Else
                        _TempString = _LanguageStrings(2)
                    End If
                Case Else
                    _TempString = hoverItem.Value
            End Select
            Dim refTempInt As Integer
            ' Space reserved on the right: 17 pixels for the scroll bar, plus 22 on the cursor row
            ' while an editor button shows. With a width of 200, the splitter at 80 and both
            ' present, 200 - 39 - 80 - 4 = 77 pixels fit before a tooltip is needed.
            If VScrollBar1.Visible Then refTempInt = 17
            If Button1.Visible OrElse Button2.Visible OrElse Button3.Visible Then
                If _CursorIndex = p2Index Then refTempInt += 22
            End If
            p2SaveIndex = p2Index
            TT.Close()
            Dim refSize As Size = _
            Panel2.CreateGraphics.MeasureString(_TempString, Font, 10000).ToSize
            If refSize.Width >= (Me.Width - refTempInt) - tempInt - 4 Then
                TT.Text = _TempString
                TT.AddSize = New Size(0, -1)
                TT.ShowWindow(Me.PointToScreen(New Point(tempInt - 1, Panel2.Top + (p2Index * 18) + 1)))
            End If
        End If
    End Sub


    Private Sub Panel2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.MouseLeave
        p2SaveIndex = -1
    End Sub

    ''' <summary>
    ''' Handles mouse moves over the tooltip. Without a drag, it shows the splitter cursor within 3
    ''' pixels right of the splitter. During a drag with the left button, it moves the splitter,
    ''' stopping 22 pixels from the right edge, 39 with the scroll bar, and 15 from the left.
    ''' </summary>
    Private Sub TT_MouseMove( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.MouseEventArgs)
        tempInt = TT.GetMousePosition.X
        If _MouseMoveAllow = 0 Then
            tempInt2 = Me.PointToScreen(New Point(Panel2.Left, 0)).X
            If tempInt > tempInt2 AndAlso tempInt < tempInt2 + 4 Then
                TT.Cursor = Cursors.VSplit
            Else
                TT.Cursor = Cursors.Hand
            End If
        Else
            tempInt2 = Me.PointToScreen(New Point(Me.Width + Panel1.Left, 0)).X
            If tempInt >= tempInt2 - 22 AndAlso Not VScrollBar1.Visible Then Exit Sub
            If tempInt >= tempInt2 - 39 AndAlso VScrollBar1.Visible Then Exit Sub
            If tempInt < Me.PointToScreen(New Point(Panel1.Left, 0)).X + 15 Then Exit Sub
            If e.Button = MouseButtons.Left Then
                'Move Panel2
                Panel2.Left = Me.PointToClient(New Point(tempInt, 0)).X - 1
                ListBox1.Width = Panel2.Width + 9
                ListBox1.Left = Panel2.Left - 10
                Panel1.Width = Panel2.Left + 1
                If VScrollBar1.Visible _
                Then Panel2.Width = Me.Width - VScrollBar1.Width - Panel2.Left _
                Else Panel2.Width = Me.Width - Panel2.Left
            End If
        End If
    End Sub


    Private Sub Button1_2_3_4_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.MouseEnter, Button2.MouseEnter, Button3.MouseEnter, Button4.MouseEnter
        TT.Close()
    End Sub

    Private Sub TT_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        TT.Close()
    End Sub

    Private Sub Panel1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.MouseEnter
        TT.Close()
    End Sub
#End Region

#Region " Enums"
    ''' <summary>
    ''' Tag carried in every PropertiesButtonEvent to say which action raised it; GetButtonEvent
    ''' copies it from refReceivedFromEvent.
    ''' </summary>
    Public Enum ReceivedFromEventEnum As Integer
        Other = 0
        DefaultSetValue = 1
        InitializeValue = 2
        MouseDown = 3
        MouseUp = 4
        ChangeValue = 5
        DblClickForChengeValue = 6
        DialogClose = 7
        DialogShow = 8
    End Enum

    ''' <summary>
    ''' Item kinds; each one chooses an editor in ShowControl and a display format in DrawText.
    ''' ComboBox holds a Boolean, ComboBoxList an index into ListItems, and NumericUpDown an integer
    ''' bounded by MinValue and MaxValue.
    ''' </summary>
    Public Enum TypeEnum As Integer
        ColorSelect = 0
        ComboBox = 1
        ComboBoxList = 2
        FileDialog = 3
        Image = 4
        NumericUpDown = 5
        TextBox = 6
        Font = 7
    End Enum
#End Region

End Class
End Namespace
