' Owner-drawn combo box that keeps its items in its own ComboBoxExCollection; each item can show a
' colour swatch or a small image before its text. The constructor switches to OwnerDrawFixed, so
' every item passes through ComboBoxEx_DrawItem. That handler paints the background, the selection
' highlight, the swatch or image, and then the text. The selection properties are shadowed so that
' they read and write the ComboBoxExItem at SelectedIndex instead of the base control's own
' values. Appearance setters store their value and invalidate.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Namespace Windows.Forms
Public Class ComboBoxEx
    Inherits ComboBox
    Private _PlaceRectangle As Rectangle
    Private _BorderColor As System.Drawing.Color
    Private _CursorColor As System.Drawing.Color
    Private _FocusableBorderColor As System.Drawing.Color
    Private _FocusableTextColor As System.Drawing.Color
    Private Collection As ComboBoxExCollection
    Private SF As StringFormat
    Private _ShowPlaceRectangle As Boolean
    Private _ShowPlaceRoundRectangleForImage As Boolean

    Sub New()
        MyBase.New()
        Collection = New ComboBoxExCollection(Me)
        SF = New StringFormat
        ' Centres item text vertically in its row; horizontal alignment stays at the near edge.
        SF.LineAlignment = StringAlignment.Center
        DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        ' Default swatch area, matching the DefaultValue of PlaceRectangle: 5 pixels from the left
        ' and 2 pixels below each row's top, 25 by 10.
        _PlaceRectangle = New Rectangle(5, 2, 25, 10)
        _BorderColor = Color.Black
        _CursorColor = Color.FromArgb(235, 235, 235)
        _FocusableBorderColor = Color.White
        _FocusableTextColor = Color.White
    End Sub

    ''' <summary>
    ''' Draws one row per call. Index -1 means there is no item to draw, so only the highlight is
    ''' painted. For a real item, its colours fall back to the control's colours when set to
    ''' Transparent, and the highlight replaces them when the row is selected; the swatch or image
    ''' and then the text follow.
    ''' </summary>
    Private Sub ComboBoxEx_DrawItem(ByVal sender As Object, _
                ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles MyBase.DrawItem
        Dim Pen As Pen = New Pen(_BorderColor)
        Dim Item As ComboBoxExItem
        Dim brush As SolidBrush
        Dim CursorBrush As SolidBrush = New SolidBrush(_CursorColor)
        If e.Index = -1 Then
            ' Selected is 1 and NoAccelerator is 256, so OR-ing 257 into the state leaves it
            ' unchanged only when both flags are set. A state of 273 (Selected, Focus and
            ' NoAccelerator) passes, while a plain Selected state of 1 becomes 257 and fails.
            If CInt(e.State) = CInt(e.State Or DrawItemState.Selected + DrawItemState.NoAccelerator) Then
                e.Graphics.FillRectangle(CursorBrush, e.Bounds)

            End If
        Else
            Item = Items.Item(e.Index)
            Dim PriceRect As Rectangle
            If _ShowPlaceRectangle Then
                PriceRect = _PlaceRectangle
            Else
                ' With no swatch area, PriceRect is empty and the text starts 5 pixels from the
                ' left edge.
                PriceRect = New Rectangle(0, 0, 0, 0)
            End If

            If Item._ForeColor = System.Drawing.Color.Transparent Then
                brush = New SolidBrush(Me.ForeColor)
            Else
                brush = New SolidBrush(Item._ForeColor)
            End If
            If Item._BackColor = System.Drawing.Color.Transparent Then
                e.Graphics.FillRectangle(New SolidBrush(Me.BackColor), e.Bounds)
            Else
                e.Graphics.FillRectangle(New SolidBrush(Item._BackColor), e.Bounds)

            End If
            ' Same two-flag test as above. A selected row gets the cursor colour, and its text and
            ' outline switch to the focusable colours.
            If CInt(e.State) = CInt(e.State Or DrawItemState.Selected + DrawItemState.NoAccelerator) Then
                e.Graphics.FillRectangle(CursorBrush, e.Bounds)
                brush = New SolidBrush(_FocusableTextColor)
                Pen = New Pen(_FocusableBorderColor)
            End If
            If Not Item._Value Is Nothing Then
                If _ShowPlaceRectangle Then
                    ' The value is recognised as a colour by its type name. Any other value goes
                    ' to DirectCast as an Image, so a value that is neither a Color nor an Image
                    ' throws InvalidCastException.
                    If Items.Item(e.Index)._Value.GetType.Name = "Color" Then
                        Dim clr As Color = CType(Item._Value, Color)
                        CursorBrush = New SolidBrush(clr)
                        ' X comes straight from PriceRect while Y is offset by the row's top, so
                        ' the swatch sits at the same place in every row. One pixel is added to
                        ' the width and height for both the fill and the outline.
                        e.Graphics.FillRectangle(CursorBrush, PriceRect.X, e.Bounds.Y + PriceRect.Y, PriceRect.Width + 1, PriceRect.Height + 1)
                        e.Graphics.DrawRectangle(Pen, PriceRect.X, e.Bounds.Y + PriceRect.Y, PriceRect.Width + 1, PriceRect.Height + 1)


                    Else
                        ' With the frame option, the image is inset by one pixel and drawn at
                        ' PriceRect's size, so the outline drawn next surrounds it. Without the
                        ' option, the image fills the enlarged area with no frame.
                        If _ShowPlaceRoundRectangleForImage Then
                            e.Graphics.DrawImage(DirectCast(Item._Value, Image), PriceRect.X + 1, e.Bounds.Y + PriceRect.Y + 1, PriceRect.Width, PriceRect.Height)

                            e.Graphics.DrawRectangle(Pen, PriceRect.X, e.Bounds.Y + PriceRect.Y, PriceRect.Width + 1, PriceRect.Height + 1)
                        Else
                            e.Graphics.DrawImage(DirectCast(Item._Value, Image), PriceRect.X, e.Bounds.Y + PriceRect.Y, PriceRect.Width + 1, PriceRect.Height + 1)
                        End If

                    End If
                End If
            End If
            ' Text starts 5 pixels after the swatch area. With the default 5,2,25,10 and the
            ' swatch shown, X is 35 and the width is the row width minus 36.
            Dim X As RectangleF = New RectangleF(PriceRect.X + PriceRect.Width + 5, e.Bounds.Y, e.Bounds.Width - (PriceRect.X + PriceRect.Width + 5) - 1, e.Bounds.Height)
            e.Graphics.DrawString(Item._Text, Me.Font, brush, X, SF)

        End If

    End Sub

    <DefaultValue(GetType(Rectangle), "5,2,25,10")> _
    Public Property PlaceRectangle() As Rectangle
        Get
            Return _PlaceRectangle
        End Get
        Set(ByVal Value As Rectangle)
            _PlaceRectangle = Value
            Me.Invalidate()
        End Set
    End Property
    <DefaultValue(GetType(Color), "Black")> _
    Public Property BorderColor() As Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal Value As Color)
            _BorderColor = Value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Hides the base Items, so callers get the ComboBoxExCollection instead of the base
    ''' ObjectCollection.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property Items() As ComboBoxExCollection
        Get
            Return Collection
        End Get

    End Property

    ''' <summary>
    ''' With an empty list, a fresh ComboBoxExItem is created on every call, so a value written
    ''' through it is not returned by the next read.
    ''' </summary>
    <Browsable(False)> _
    Public Shadows ReadOnly Property SelectedItem() As ComboBoxExItem
        Get
            If Items.Count = 0 Then
                Return New ComboBoxExItem(Me)
            Else
                Return Items.Item(SelectedIndex)
            End If

        End Get

    End Property
    <DefaultValue(GetType(Color), "235,235,235")> _
    Public Property CursorColor() As Drawing.Color
        Get
            Return _CursorColor
        End Get
        Set(ByVal Value As Drawing.Color)
            _CursorColor = Value
            Me.Invalidate()
        End Set
    End Property
    <DefaultValue(GetType(Color), "White")> _
    Public Property FocusableBorderColor() As Drawing.Color
        Get
            Return _FocusableBorderColor
        End Get
        Set(ByVal Value As Drawing.Color)
            _FocusableBorderColor = Value
            Me.Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(Color), "White")> _
    Public Property FocusableTextColor() As Drawing.Color
        Get
            Return _FocusableTextColor
        End Get
        Set(ByVal Value As Drawing.Color)
            _FocusableTextColor = Value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Get returns the selected ComboBoxExItem itself, while Set passes the value on to the base
    ''' ComboBox.
    ''' </summary>
    <Browsable(False)> _
    Public Shadows Property SelectedValue() As Object
        Get
            Return Me.SelectedItem
        End Get
        Set(ByVal Value As Object)
            MyBase.SelectedValue = Value
        End Set
    End Property
    ''' <summary>
    ''' Get returns the selected item's value when its type name is Color, and Color.Transparent
    ''' when there is no value or it has another type. Set overwrites the value of whatever
    ''' SelectedItem returns.
    ''' </summary>
    <Browsable(False)> _
    Public Property SelectedColor() As Drawing.Color
        Get
            If SelectedItem IsNot Nothing Then
                If Not SelectedItem._Value Is Nothing Then
                    If SelectedItem._Value.GetType.Name = "Color" Then
                        Dim lk As Object = SelectedItem._Value
                        If lk Is Nothing Then
                            Return Nothing
                        End If
                        Return DirectCast(lk, Color)
                    Else
                        Return Color.Transparent
                    End If
                Else
                    Return Color.Transparent
                End If
            Else
                Return Color.Transparent
            End If
        End Get
        Set(ByVal Value As Drawing.Color)
            Me.SelectedItem._Value = Value

        End Set
    End Property
    ''' <summary>
    ''' Unlike SelectedColor, this uses a TypeOf test, so any Image subclass such as Bitmap is
    ''' accepted; any other value gives Nothing.
    ''' </summary>
    <Browsable(False)> _
   Public Property SelectedImage() As Image
        Get
            If SelectedItem IsNot Nothing Then
                If Not SelectedItem._Value Is Nothing Then
                    If TypeOf SelectedItem._Value Is Image Then
                        Dim lk As Object = SelectedItem._Value
                        Return DirectCast(lk, Image)
                    Else
                        Return Nothing
                    End If
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If

        End Get
        Set(ByVal Value As Image)
            Me.SelectedItem._Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the selected item's text rather than the edit-box text of the base control.
    ''' </summary>
    Public Shadows Property Text() As String
        Get
            Return Me.SelectedItem._Text
        End Get
        Set(ByVal Value As String)
            Me.SelectedItem._Text = Value
        End Set
    End Property
    ''' <summary>
    ''' Hides ComboBox.FindString, which matches a prefix. This version returns the index of the
    ''' first item whose whole text equals Name under VB's = comparison, or -1 when no item does.
    ''' </summary>
    Public Function FindString(ByVal Name As String) As Int32
        For i As Int32 = 0 To Items.Count - 1
            If Items(i)._Text = Name Then
                Return i
            End If
        Next
        Return -1
    End Function

    <Browsable(True), DefaultValue(False)> _
   Public Property ShowPlaceRectangle() As Boolean
        Get
            Return _ShowPlaceRectangle
        End Get
        Set(ByVal Value As Boolean)
            _ShowPlaceRectangle = Value
            Me.Invalidate()
        End Set
    End Property
    <Browsable(True), DefaultValue(False)> _
   Public Property ShowPlaceRoundRectangleForImage() As Boolean
        Get
            Return _ShowPlaceRoundRectangleForImage
        End Get
        Set(ByVal Value As Boolean)
            _ShowPlaceRoundRectangleForImage = Value
            Me.Invalidate()
        End Set
    End Property
End Class

End Namespace
