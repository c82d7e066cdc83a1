' Draws a clickable Windows Forms control whose indicator, background or text color switches
' between two colors according to a pressed or checked state. Mouse and Space key handlers route
' into DownEvent and UpEvent. These update the shared _Checked, _TypeEvent and _SaveCustomStyle
' fields and then invalidate. OnPaint reads those fields, uses ColorOffMode when checked and
' ColorOnMode otherwise, draws the chosen style, then the text and an optional centred image. With
' the Custom style, drawing is handed to CustomStyle subscribers through one reused
' ButtonCusomStyle object, whose flags are read back after the event; Frize stops all input
' handling.
#Region " Imports "

Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Drawing.Drawing2D

Imports braroTo.HelperClasses

#End Region

Namespace Windows.Forms

    ''' <summary>
    ''' Click is the default event, so double-clicking the control in the designer creates a Click
    ''' handler.
    ''' </summary>
    <DefaultEvent("Click")> Public Class Button

#Region " Variables "

        ' Two colors that will swap upon Click if Checkable is set
        Private _ColorOffMode As Color
        ''' <summary>
        ''' _BackColor and _ForeColor hold the values set through the shadowed BackColor and
        ''' ForeColor properties; OnPaint copies them, or a state color, into the base properties on
        ''' every paint.
        ''' </summary>
        Private _BackColor As Color
        Private _ColorOnMode As Color
        Private _ForeColor As Color

        ' Checkable button (Stays pushed when clicked)
        Private _Checkable As Boolean

        ' GraphicsMode
        Private _GraphicsMode As Boolean

        ' Border color set?
        Private _SetColorBorder As Boolean

        ' Button checked?
        Private _Checked As Boolean

        ' Background warning... For open / close databases etc..
        Private _BackWarning As Boolean

        ' Frize the component...
        Private _Frize As Boolean

        ' Style of the button
        Private _TextAlign As ContentAlignment
        Private _Picture As Image
        Private _StyleConstants As DrawStyleEnum
        ''' <summary>
        ''' Takes only 0 or 1. DownEvent sets 0, or 1 when Border.NotChangeByClick is set; UpEvent
        ''' sets 1 unless Border.NotChangeByClick is set; Leave resets it to 0. In the code shown it
        ''' is read only when it is handed to custom painters as GetTypeEvent.
        ''' </summary>
        Private _TypeEvent As Byte
        ''' <summary>
        ''' Starts as a default StringFormat and is replaced from the TextAlign value in the
        ''' TextAlign setter and in the Load handler.
        ''' </summary>
        Private _Format As New StringFormat()
        Private _TextOffset As Point
        ''' <summary>
        ''' A single instance is reused for every Custom paint, and the code does not reset its
        ''' flags, so flags a handler sets stay in effect on later paints until a handler changes
        ''' them.
        ''' </summary>
        Private _Custom As New ButtonCusomStyle()
        ''' <summary>
        ''' Width and Height give the drawn image size, while X and Y shift it away from the centred
        ''' position computed in OnPaint.
        ''' </summary>
        Private _ImageRectangle As Rectangle

        ' Draw enum
        Public Enum DrawStyleEnum As Byte
            Rectangle
            Circle
            BackColor
            TextColor
            Custom
        End Enum

        Public Event BorderColorChenged(ByVal sender As Object, ByVal BorderColor As System.Drawing.Color)
        Public Event CustomStyle(ByVal sender As Object, ByVal e As ButtonCusomStyle)
        Public Enum CustomEventEnum As Byte
            ChangeStyle
            Paint
            [Event]
            ChangeBackColor
            ChangeTriggerValue
            ChangeForeColor
        End Enum
        ''' <summary>
        ''' Records the last kind of change; OnPaint sets it to Paint before the Custom case copies
        ''' it into _Custom.
        ''' </summary>
        Private _SaveCustomStyle As CustomEventEnum

#End Region

#Region " Default Constructor "

        ''' <summary>
        ''' The values set here match the DefaultValue attributes on the properties, so the designer
        ''' serializes only values that differ from them.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            ' Switch colors...
            _ColorOnMode = Color.Lime
            _ColorOffMode = Color.Red

            ' Don't Trigger component...
            _TypeEvent = 0
            _TextAlign = ContentAlignment.MiddleCenter

            ' Draw style...
            _StyleConstants = DrawStyleEnum.Rectangle

            ' Foreground color...
            _ForeColor = Color.Black
            _BackColor = SystemColors.Control

            _TextOffset = New Point(0, 0)
            _ImageRectangle = New Rectangle(0, 0, 16, 16)

            InitializeComponent()

        End Sub

        ''' <summary>
        ''' The indicator shapes and the text rectangle are computed from Width and Height, so a
        ''' resize needs a full repaint.
        ''' </summary>
        Private Sub Button_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
            Invalidate()
        End Sub

#End Region

#Region " Properties "

        ' Returns \ sets last two colors
        <DefaultValue(GetType(Drawing.Color), "Red")> _
        Public Property ColorOffMode() As System.Drawing.Color
            Get
                Return _ColorOffMode
            End Get
            Set(ByVal Value As System.Drawing.Color)
                _ColorOffMode = Value
                Invalidate()
            End Set
        End Property
        <DefaultValue(GetType(Drawing.Color), "Lime")> _
        Public Property ColorOnMode() As System.Drawing.Color
            Get
                Return _ColorOnMode
            End Get
            Set(ByVal Value As System.Drawing.Color)
                _ColorOnMode = Value
                Invalidate()
            End Set
        End Property

        ' Returns \ sets if it's visual checkable
        <DefaultValue(False)> _
        Public Property Trigger() As Boolean
            Get
                Return _Checkable
            End Get
            Set(ByVal Value As Boolean)
                _Checkable = Value
                ' Turning Trigger off also clears Checked, so the button is no longer painted in
                ' ColorOffMode once it stops being checkable.
                _SaveCustomStyle = CustomEventEnum.ChangeTriggerValue
                If Not Value Then _Checked = False
                Invalidate()
            End Set
        End Property

        ' Returns \ sets GraphicsMode
        <DefaultValue(False)> _
        Public Property GraphicsMode() As Boolean
            Get
                Return _GraphicsMode
            End Get
            Set(ByVal Value As Boolean)
                _GraphicsMode = Value
                Invalidate()

            End Set
        End Property

#End Region

#Region " BackColor Bug Fix "

        Private Sub Button_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave

            ' Focus leaving puts _TypeEvent back to 0, the same value the constructor starts with.
            _TypeEvent = 0

        End Sub

#End Region

#Region " Properties "

        ' Returns \ sets the icon to draw
        <DefaultValue(GetType(Image), "Nothing")> _
        Public Property Image() As Image

            Get
                Return _Picture
            End Get
            Set(ByVal Value As Image)
                _Picture = Value
                Invalidate()

            End Set
        End Property

        <DefaultValue(GetType(Rectangle), "0,0,16,16")> _
        Public Property ImageRectangle() As Rectangle
            Get
                Return _ImageRectangle
            End Get
            Set(ByVal Value As Rectangle)
                _ImageRectangle = Value
                Invalidate()
            End Set
        End Property

        ' Form feature....
        ' Draw style
        <DefaultValue(GetType(DrawStyleEnum), "Rectangle")> _
        Public Property Style() As DrawStyleEnum
            Get
                Return _StyleConstants
            End Get
            Set(ByVal Value As DrawStyleEnum)
                _StyleConstants = Value
                _SaveCustomStyle = CustomEventEnum.ChangeStyle
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Shadows the base property. The value is kept in _BackColor and reaches MyBase.BackColor
        ''' only during OnPaint, where the BackColor and Custom styles may substitute the state
        ''' color.
        ''' </summary>
        <DefaultValue(GetType(Drawing.Color), "Control")> _
         Public Overridable Shadows Property BackColor() As System.Drawing.Color
            Get
                Return _BackColor
            End Get
            Set(ByVal Value As System.Drawing.Color)
                _BackColor = Value
                Invalidate()
                _SaveCustomStyle = CustomEventEnum.ChangeBackColor
            End Set
        End Property

        Private Sub Button_FontChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.FontChanged

            Invalidate()

        End Sub

#End Region

#Region " EventType Up, Down "

        Private Sub UpEvent()

            ' On release, a checkable button flips its state and any other button returns to
            ' unchecked, undoing the True set by DownEvent. Non-checkable example: press sets
            ' Checked True (painted in ColorOffMode), release sets False (ColorOnMode). Checkable
            ' example: press leaves the state alone and release flips it.
            If _Checkable Then _Checked = Not _Checked Else _Checked = False

            If Not Border.NotChangeByClick Then _TypeEvent = 1

            If Not Border.NotChangeByClick Then
                _SetColorBorder = False
                _SaveCustomStyle = CustomEventEnum.Event
            End If

            Invalidate()
        End Sub

        Private Sub DownEvent()
            ' A non-checkable button shows the checked colors only while it is held down.
            If Not _Checkable Then _Checked = True
            ' _TypeEvent becomes 0 normally and 1 when Border.NotChangeByClick is set.
            If Not Border.NotChangeByClick Then _TypeEvent = 0 Else _TypeEvent = 1
            If Not Border.NotChangeByClick Then
                _SetColorBorder = True
                _SaveCustomStyle = CustomEventEnum.Event
            End If
            Invalidate()
        End Sub

#End Region

#Region " Hide Constructor "

        ' Hides Text based constructors
        <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
        Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal Newval As String)
                MyBase.Text = Newval
                Invalidate()
            End Set
        End Property

#End Region

#Region " Untilized Constructor "

        ' Trigger values
        <Browsable(True)> _
        <DefaultValue(False)> _
        Public Property Checked() As Boolean
            Get
                Return _Checked
            End Get
            Set(ByVal Value As Boolean)
                _Checked = Value
                Invalidate()
            End Set
        End Property

        <DefaultValue(GetType(ContentAlignment), "MiddleCenter")> _
        Public Property TextAlign() As System.Drawing.ContentAlignment
            Get
                Return _TextAlign
            End Get
            Set(ByVal Value As System.Drawing.ContentAlignment)
                _TextAlign = Value
                ' The helper turns the ContentAlignment into the StringFormat that OnPaint passes
                ' to DrawString.
                _Format = HelperClasses.Helper.AnaliseContentAligment(Value)
                Invalidate()
            End Set
        End Property

        Private Sub Button_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

            _SetColorBorder = True
            ' Rebuilds _Format from _TextAlign, so a TextAlign left at MiddleCenter still gets a
            ' matching format instead of the default StringFormat.
            _Format = HelperClasses.Helper.AnaliseContentAligment(_TextAlign)

        End Sub

        <DefaultValue(GetType(Point), "0,0")> _
        Public Property TextOffset() As Point
            Get
                Return _TextOffset
            End Get
            Set(ByVal Value As Point)
                _TextOffset = Value
                Invalidate()
            End Set
        End Property

        <DefaultValue(False)> _
        Public Property BackWarning() As Boolean
            Get
                Return _BackWarning
            End Get
            Set(ByVal Value As Boolean)
                _BackWarning = Value
                Invalidate()
            End Set
        End Property

        <DefaultValue(GetType(Color), "Black")> _
         Public Overridable Shadows Property ForeColor() As System.Drawing.Color
            Get
                Return _ForeColor
            End Get
            Set(ByVal Value As System.Drawing.Color)
                _ForeColor = Value
                _SaveCustomStyle = CustomEventEnum.ChangeForeColor
                Invalidate()
            End Set
        End Property

        <DefaultValue(False)> _
        Public Property Frize() As Boolean
            Get
                Return _Frize
            End Get
            Set(ByVal Value As Boolean)
                ' Only input handling depends on this flag, so no repaint is requested.
                _Frize = Value
            End Set
        End Property

#End Region

#Region " User Events "

        Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

            ' When frozen, the handler returns before calling the base, so MouseDown subscribers
            ' are not notified either; the other input overrides below follow the same rule.
            If _Frize Then Exit Sub

            ' Only the left button starts a press, but the base handler still runs for every
            ' button.
            If e.Button = MouseButtons.Left Then DownEvent()
            MyBase.OnMouseDown(e)

        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)

            If _Frize Then Exit Sub
            ' Any mouse button release runs UpEvent, which flips a checkable button's state.
            UpEvent()
            MyBase.OnMouseUp(e)

        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

            If _Frize Then Exit Sub
            If e.KeyCode = Keys.Space Then DownEvent()
            MyBase.OnKeyDown(e)

        End Sub

        Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)

            If _Frize Then Exit Sub

            ' Releasing Space acts as a click: it runs UpEvent and raises Click through the base
            ' OnClick, because keyboard input produces no mouse click.
            If e.KeyCode = Keys.Space Then
                UpEvent()
                MyBase.OnClick(e)
            End If
            MyBase.OnKeyUp(e)

        End Sub

        Protected Overrides Sub OnClick(ByVal e As System.EventArgs)

            If _Frize Then Exit Sub
            MyBase.OnClick(e)

        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)

            If _Frize Then Exit Sub

            MyBase.OnDoubleClick(e)

        End Sub

        <Browsable(False)> _
        Public ReadOnly Property GetBorderColor() As Color
            Get
                ' Read-only view of the base class's border color, hidden from the property grid.
                Return MyBase.GetBorderColor()
            End Get
        End Property

#End Region

#Region " Protected hide Constructors "

        ''' <summary>
        ''' These members hide inherited scrolling, dock-padding and IME properties from the
        ''' designer and IntelliSense. Each getter returns the type's default value and each setter
        ''' discards its value.
        ''' </summary>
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

            ' Draw warning    background
            If _BackWarning Then
                ' The hatched warning fill covers the whole control first, so the indicator, text
                ' and image are drawn on top of it.
                Dim MyBrush As New HatchBrush(HatchStyle.WideDownwardDiagonal, Color.Silver, Color.Yellow)
                e.Graphics.FillRectangle(MyBrush, 0, 0, Width, Height)
            End If

            ' Used to make Client Custom Code more easy...
            _SaveCustomStyle = CustomEventEnum.Paint

            ' Main draw code
            Dim Graph As Graphics = e.Graphics
            ' This local BackColor hides the property within OnPaint; it holds the state color for
            ' the BackColor and Custom styles.
            Dim FirstShapeColor, BackColor, SecondShapeColor As Drawing.Color

            ' Determine colors we need (Two switch color)
            If _Checked Then
                ' Checked selects ColorOffMode and unchecked selects ColorOnMode, so with the
                ' defaults a checked button shows red and an unchecked one lime.
                FirstShapeColor = _ColorOffMode
                BackColor = _ColorOffMode
                SecondShapeColor = _ColorOffMode
            Else
                FirstShapeColor = _ColorOnMode
                BackColor = _ColorOnMode
                SecondShapeColor = _ColorOnMode
            End If

            Dim FirstShapeBrush As New SolidBrush(FirstShapeColor)

            ' Somme effect...
            Graph.SmoothingMode = SmoothingMode.AntiAlias

            ' Switch tipe
            Select Case _StyleConstants

                Case DrawStyleEnum.Rectangle

                    ' The indicator is placed and sized from the control's size. For example, at
                    ' Width 90 and Height 24 the rectangle is at (10, 10) and is 15 wide and 4
                    ' high.
                    Graph.FillRectangle(FirstShapeBrush, CSng(Me.Width \ 9), _
                                        CSng(Me.Height / 2.4), CSng(Me.Width \ 6), _
                                        CSng(Me.Height \ 6))

                    ' Styles that do not recolor put the stored colors back into the base
                    ' properties, undoing an earlier BackColor or TextColor paint.
                    MyBase.BackColor = _BackColor
                    MyBase.ForeColor = _ForeColor

                Case DrawStyleEnum.Circle

                    ' For example, at Width 90 and Height 36 the ellipse is at (10, 10) and is 7
                    ' wide and 14.4 high.
                    Graph.FillEllipse(FirstShapeBrush, CSng(Me.Width \ 9), _
                                      CSng(Me.Height / 3.6), CSng(Me.Width \ 12), _
                                      CSng(Me.Height / 2.5))
                    MyBase.BackColor = _BackColor
                    MyBase.ForeColor = _ForeColor

                Case DrawStyleEnum.BackColor

                    ' The whole background takes the state color while the text keeps _ForeColor;
                    ' the TextColor case below does the reverse.
                    MyBase.BackColor = BackColor
                    MyBase.ForeColor = _ForeColor

                Case DrawStyleEnum.TextColor

                    MyBase.BackColor = _BackColor
                    MyBase.ForeColor = SecondShapeColor

                Case DrawStyleEnum.Custom

                    With _Custom

                        ' This is the paint event's surface, usable only while this paint runs;
                        ' each Custom paint replaces it.
                        ._Graphics = Graph
                        ._ColorOffMode = _ColorOffMode
                        ._ColorOnMode = _ColorOnMode
                        ._Checked = _Checked
                        ._TypeEvent = _TypeEvent
                        ._GetEventName = _SaveCustomStyle
                        ' The rectangle is one pixel smaller than the control, so outlines drawn
                        ' on it stay inside the client area.
                        ._Rectangle = New Rectangle(0, 0, Width - 1, Height - 1)

                    End With

                    ' Handlers run synchronously, so the ChangeBackColor and ChangeForeColor flags
                    ' read just below are the ones they set.
                    RaiseEvent CustomStyle(Me, _Custom)

                    If _Custom.ChangeBackColor Then
                        MyBase.BackColor = BackColor
                    Else
                        MyBase.BackColor = _BackColor
                    End If

                    If _Custom.ChangeForeColor Then
                        MyBase.ForeColor = SecondShapeColor
                    Else
                        MyBase.ForeColor = _ForeColor
                    End If

            End Select

            ' Draw Text
            Dim StrColor As Drawing.Color
            ' The text color is read after the style switch, so the TextColor and Custom styles
            ' can put the state color on the text.
            If Me.Enabled Then StrColor = MyBase.ForeColor Else StrColor = Color.Gray

            Dim NewWidth, NewHeight As Integer
            ' TextOffset moves the text rectangle's origin. With Near alignment the size shrinks
            ' by the offset so the rectangle still ends at the control's edge: offset (5,3) on
            ' 100x30 gives (5,3,95,27). With Far alignment the size grows by the offset instead,
            ' and Center keeps the full size.
            If _Format.LineAlignment = StringAlignment.Near Then
                NewWidth = Me.Width - _TextOffset.X
                NewHeight = Me.Height - _TextOffset.Y
            ElseIf _Format.LineAlignment = StringAlignment.Far Then
                NewWidth = Me.Width + _TextOffset.X
                NewHeight = Me.Height + _TextOffset.Y
            Else
                NewWidth = Me.Width
                NewHeight = Me.Height
            End If

            e.Graphics.DrawString(MyBase.Text, Me.Font, New SolidBrush(StrColor), New RectangleF(_TextOffset.X, _TextOffset.Y, _
                                  NewWidth, NewHeight), _Format)


            ' Draw icon if Graphics Mode
            If _GraphicsMode Then
                If Not _Picture Is Nothing Then
                    ' The image is centred and then shifted by ImageRectangle.X and Y. For
                    ' example, a 100x40 control with a 0,0,16,16 rectangle draws the image at (42,
                    ' 12).
                    e.Graphics.DrawImage(_Picture, _ImageRectangle.X + ((Width \ 2) - (_ImageRectangle.Width \ 2)), _ImageRectangle.Y + ((Height \ 2) - (_ImageRectangle.Height \ 2)), _
                    _ImageRectangle.Width, _ImageRectangle.Height)
                End If
            End If

        End Sub

        Private Sub Button_ChangeBorderColor(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ChangeBorderColor

            ' Passes the base ChangeBorderColor notification on to users as BorderColorChenged,
            ' together with the current border color.
            RaiseEvent BorderColorChenged(Me, MyBase.GetBorderColor())

        End Sub

#End Region

#Region " End of Class "

    End Class

    ''' <summary>
    ''' Carries paint state from Button to CustomStyle handlers. Button fills the Friend fields
    ''' before raising the event, and handlers read them through the read-only properties. Handlers
    ''' set ChangeBackColor and ChangeForeColor to tell Button whether to apply the state color.
    ''' </summary>
    Public Class ButtonCusomStyle

        Private _ChangeForeColor As Boolean
        Private _ChangeBackColor As Boolean

        Public Sub New()

        End Sub

        ' Proprietà
        ' Internal
        Friend _ColorOnMode As Color
        Friend _ColorOffMode As Color
        Friend _Checked As Boolean
        Friend _TypeEvent As Byte
        Friend _GetEventName As Button.CustomEventEnum
        Friend _Graphics As Graphics
        Friend _Rectangle As Rectangle

        ' Public

        Public ReadOnly Property GetEventName() As Button.CustomEventEnum
            Get
                Return _GetEventName
            End Get
        End Property

#Region " Change calors before Graphics draw... "

        ''' <summary>
        ''' When True after the handlers return, Button paints its background in the current state
        ''' color instead of BackColor.
        ''' </summary>
        Public Property ChangeBackColor() As Boolean
            Get
                Return _ChangeBackColor
            End Get
            Set(ByVal Value As Boolean)
                _ChangeBackColor = Value
            End Set
        End Property

        ''' <summary>
        ''' When True after the handlers return, Button paints its text in the current state color
        ''' instead of ForeColor.
        ''' </summary>
        Public Property ChangeForeColor() As Boolean
            Get
                Return _ChangeForeColor
            End Get
            Set(ByVal Value As Boolean)
                _ChangeForeColor = Value
            End Set
        End Property

#End Region

        Public ReadOnly Property Graphics() As Graphics

            Get
                Return _Graphics
            End Get

        End Property

        Public ReadOnly Property GetColorOnMode() As Color

            Get
                Return _ColorOnMode
            End Get

        End Property

        Public ReadOnly Property GetColorOffMode() As Color

            Get
                Return _ColorOffMode
            End Get

        End Property

        Public ReadOnly Property Checked() As Boolean

            Get
                Return _Checked
            End Get

        End Property

        Public ReadOnly Property GetTypeEvent() As Byte

            Get
                Return _TypeEvent
            End Get

        End Property

        Public ReadOnly Property GetRectangle() As Rectangle

            Get
                Return _Rectangle
            End Get

        End Property


    End Class


#End Region

End Namespace
