' Draws a check box control entirely in OnPaint: text in a rectangle formatted from TextAlign, an
' 11-pixel square placed by CheckBoxLineAlignment, and the character "a" in the Webdings font when
' checked. Mouse down flips _CheckTrigger and marks the box pressed, so it fills with
' FillCheckBoxPushColor. Mouse up restores the normal fill and raises CheckedChanged. Checked
' reads _CheckTrigger, while _Checked keeps the value last assigned through the property, which
' Load copies into _CheckTrigger.
#Region " Imports "

Imports System.ComponentModel

Imports braroTo.HelperClasses

#End Region

Namespace Windows.Forms

    ''' <summary>
    ''' CheckedChanged is the default event, so double-clicking the control in the designer creates
    ''' a CheckedChanged handler.
    ''' </summary>
    <DefaultEvent("CheckedChanged")> Public Class CheckBox
        Inherits BaseControl

#Region " Variables "

        ' Checkde
        Private _Checked As Boolean
        Public Event CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Text color disable
        Private _DisabledTextColor As System.Drawing.Color

        ' CheckBox fillcolor
        Private _FillCheckBoxDefaultColor As Color
        Private _FillCheckBoxPushColor As Color
        ''' <summary>
        ''' Scratch values reused by OnPaint on each paint for the current fill color, brush and
        ''' pixel coordinate.
        ''' </summary>
        Private tempColor As Color

        ' Variables for text....
        Private _TextAlign As ContentAlignment
        Private _TextFormat As New StringFormat()

        ' CheckBox variables
        Private _CheckTrigger As Boolean
        ''' <summary>
        ''' Is False between mouse down and mouse up, and selects the push fill color for the box.
        ''' </summary>
        Private IsMouseUp As Boolean
        Private CheckedCharFont As Font
        Private CheckedCharBrush As SolidBrush
        Private TempBrush As SolidBrush
        Private tempInt As Integer

        ' Form variable
        Private _CheckBoxLineAlignment As StringAlignment

#End Region

#Region " Default Constructor "

        Public Sub New()
            MyBase.New()

            ' Set DefaultSize
            Width = 104
            Height = 20

            ' Set DefaultColor
            _DisabledTextColor = Color.Gray
            _TextAlign = ContentAlignment.MiddleLeft

            ' Runs here so _TextFormat already matches the MiddleLeft default before any paint.
            AnaliseContentAligment()

            _FillCheckBoxDefaultColor = Color.White
            _FillCheckBoxPushColor = SystemColors.ControlLight

            _CheckBoxLineAlignment = StringAlignment.Center

            ' Set MouseUp as default
            IsMouseUp = True

        End Sub

        Private Sub CheckBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
            Invalidate()
        End Sub

#End Region

#Region " Properties "

        <DefaultValue(False)> _
        Public Shadows Property Checked() As Boolean
            Get
                ' Returns the live state, which mouse clicks flip, not the last value assigned.
                Return _CheckTrigger
            End Get
            Set(ByVal Value As Boolean)
                _Checked = Value
                ' Both fields are set so that the copy made in Load does not undo an assignment
                ' made before it.
                _CheckTrigger = Value
                Invalidate()
            End Set
        End Property

        <DefaultValue(GetType(Drawing.Color), "Gray")> _
        Public Property DisabledTextColor() As System.Drawing.Color
            Get
                Return _DisabledTextColor
            End Get
            Set(ByVal Value As System.Drawing.Color)
                _DisabledTextColor = Value
                Invalidate()
            End Set
        End Property

        Private Sub CheckBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

            ' User painting, painting only in WM_PAINT and double buffering together cut flicker
            ' when the control repaints.
            Me.SetStyle(ControlStyles.UserPaint, True)
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            Me.SetStyle(ControlStyles.DoubleBuffer, True)

            ' Default value of the CheckBox...
            _CheckTrigger = _Checked
            ' OnPaint uses this font and brush for the checked character.
            CheckedCharFont = New Font("Webdings", 12)
            CheckedCharBrush = New SolidBrush(Color.Black)

        End Sub

        Private Sub CheckBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp

            IsMouseUp = True
            Invalidate()
            ' Raised on every mouse-up, after the flip made on mouse-down, with the MouseEventArgs
            ' passed as plain EventArgs.
            RaiseEvent CheckedChanged(Me, e)

        End Sub

        Private Sub CheckBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

            IsMouseUp = False
            Invalidate()
            ' Any mouse button flips the state on press, before the release raises CheckedChanged.
            _CheckTrigger = Not _CheckTrigger

        End Sub

#End Region

#Region " Untilized properties "

        ' Text to render
        <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
        Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal NewValue As String)
                MyBase.Text = NewValue
                Invalidate()
            End Set
        End Property

        <DefaultValue(GetType(Color), "White")> _
        Public Property FillCheckBoxDefaultColor() As System.Drawing.Color
            Get
                Return _FillCheckBoxDefaultColor
            End Get
            Set(ByVal Value As System.Drawing.Color)

                _FillCheckBoxDefaultColor = Value
                Invalidate()
                Invalidate()

            End Set
        End Property

        <DefaultValue(GetType(Color), "ControlLight")> _
        Public Property FillCheckBoxPushColor() As System.Drawing.Color

            Get
                Return _FillCheckBoxPushColor
            End Get
            Set(ByVal Value As System.Drawing.Color)
                _FillCheckBoxPushColor = Value
                Invalidate()
            End Set
        End Property

        <DefaultValue(GetType(ContentAlignment), "MiddleLeft")> _
        Public Property TextAlign() As System.Drawing.ContentAlignment

            Get
                Return _TextAlign
            End Get
            Set(ByVal Value As System.Drawing.ContentAlignment)
                _TextAlign = Value
                AnaliseContentAligment()
                Invalidate()
            End Set
        End Property

        <DefaultValue(GetType(StringAlignment), "Center")> _
        Public Property CheckBoxLineAlignment() As StringAlignment
            Get
                Return _CheckBoxLineAlignment
            End Get
            Set(ByVal Value As StringAlignment)
                _CheckBoxLineAlignment = Value
                Invalidate()
            End Set
        End Property

        Private Sub AnaliseContentAligment()
            ' ContentAlignment values are hexadecimal powers of two. The first hex digit gives the
            ' column and the digit count gives the row. For example, MiddleLeft is &H10, so Hex
            ' gives "10": its first digit 1 \ 2 = 0 gives Near, and its length 2 − 1 = 1 gives
            ' Center. BottomRight is &H400, which gives Far and Far.
            Dim ContentAligmentHex As String = Hex(_TextAlign)
            _TextFormat.Alignment = CInt(Strings.Left(ContentAligmentHex, 1)) \ 2
            _TextFormat.LineAlignment = CInt(Len(ContentAligmentHex)) - 1
        End Sub

        Private Sub CheckBox_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
            ' Text and fill colors depend on Enabled, so the control repaints when it changes.
            Invalidate()
        End Sub
#End Region

#Region " Protected hide Constructors "

        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Overloads Property AutoScroll() As Boolean
            Get
                Return Nothing
            End Get
            Set(ByVal Value As Boolean)

            End Set
        End Property

        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Overloads Property AutoScrollMargin() As Size
            Get
                Return Nothing
            End Get
            Set(ByVal Value As Size)

            End Set
        End Property

        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Overloads Property AutoScrollMinSize() As Size
            Get

                Return Nothing
            End Get
            Set(ByVal Value As Size)

            End Set
        End Property

        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Overloads Property DockPadding() As DockStyle
            Get
                Return Nothing
            End Get
            Set(ByVal Value As DockStyle)

            End Set
        End Property

        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Overloads Property ImeMode() As ImeMode
            Get
                Return Nothing
            End Get
            Set(ByVal Value As ImeMode)

            End Set
        End Property

#End Region

#Region " Painting Code "

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)

            ' ForeColor
            If Me.Enabled Then
                TempBrush = New SolidBrush(Me.ForeColor)
            Else
                TempBrush = New SolidBrush(_DisabledTextColor)
            End If

            ' Render Text
            If _TextFormat.Alignment = StringAlignment.Near Then tempInt = 20 Else tempInt = 0
            e.Graphics.DrawString(Text, Me.Font, TempBrush, New RectangleF(tempInt, 2, CSng(Width), CSng(Height - 3)), _TextFormat)

            ' Render CheckBox
            If IsMouseUp Then tempColor = _FillCheckBoxDefaultColor Else tempColor = _FillCheckBoxPushColor
            ' A disabled box is filled with the control's BackColor, so it shows only its outline.
            If Me.Enabled Then TempBrush = New SolidBrush(tempColor) Else TempBrush = New SolidBrush(Me.BackColor)
            ' tempInt is the top of the box fill. For Height 20: Far gives 3, Center gives 20 \ 2
            ' − 5 = 5, and Near gives 20 − 13 = 7.
            Select Case _CheckBoxLineAlignment
                Case StringAlignment.Far : tempInt = 3
                Case StringAlignment.Center : tempInt = Height \ 2 - 5
                Case StringAlignment.Near : tempInt = Height - 13
            End Select

            ' The 11x11 outline starts one pixel above and left of the 10x10 fill, so the fill
            ' sits inside it.
            e.Graphics.DrawRectangle(New Pen(Color.Black), 5, tempInt - 1, 11, 11)
            e.Graphics.FillRectangle(TempBrush, 6, tempInt, 10, 10)

            If _CheckTrigger = True Then
                ' The character is drawn 4 pixels left of and 5 pixels above the fill's corner, to
                ' position the larger 12-point glyph over the box.
                e.Graphics.DrawString("a", CheckedCharFont, CheckedCharBrush, 1, tempInt - 5)
            End If

            ' The border is drawn last, so it lies over the text and box wherever they overlap.
            BaseControl_DrawBorder(Nothing, e.Graphics)
        End Sub

#End Region

#Region " End of Class "
    End Class
#End Region

End Namespace
