' Implements a vertical scroll bar as a user control built from three child ImageButtons.
' ImageButton1 and ImageButton2 are the upper and lower arrows, ImageButton3 is the draggable
' thumb, and the control's own surface is the track. Range properties and the scroll paths write
' _Value, then CalculateScrollButtonHeightAndTop sizes and places the thumb; dragging the thumb
' runs that mapping in reverse. Two 50 ms timers drive press-and-hold repetition and share
' DelayLoop and ValueVector with the mouse handlers, which reset them on release. In OwnerDraw
' mode most paint and mouse steps raise OwnerDraw with one reused argument object, and the handler
' can clear its _BaseDraw flag to suppress the built-in drawing.
Option Strict On
Imports System.ComponentModel

Namespace Windows.Forms
<DefaultEvent("ValueChanged")> _
Partial Public Class VScrollBar

#Region "Begin declares for multi-form events"
    '----------------------
    Public Enum DrawStyleEnum
        ''' <summary>
        ''' Normal raises no OwnerDraw events. OwnerDraw raises OwnerDraw before the built-in
        ''' painting and on mouse events.
        ''' </summary>
        Normal
        OwnerDraw
    End Enum
    '----------------------
    Public Enum OwnerDrawButtonEventEnum
        ''' <summary>
        ''' Names the part that an OwnerDraw raise concerns: Upper is ImageButton1, Lower is
        ''' ImageButton2, Thumb is ImageButton3, and Background is the track surface.
        ''' </summary>
        Upper
        Lower
        Thumb
        Background
    End Enum
    '----------------------
    Public Enum OwnerDrawEventEnum
        Paint
        MouseDown
        MouseUp
        MouseEnter
        MouseLeave
    End Enum
    '----------------------
    Public Enum RotateEnum
        ''' <summary>
        ''' NoRotate is 0 and the others follow in declaration order; a CType to another enum type
        ''' keeps that integer.
        ''' </summary>
        NoRotate
        GoOnTo_90
        GoOnTo_180
        GoOnTo_270
    End Enum
    '----------------------
    Public Shadows Event Scroll As System.Windows.Forms.ScrollEventHandler
    ''' <summary>
    ''' Shadows hides the base control's events of the same name, so handlers attached through a
    ''' base-type reference do not receive these.
    ''' </summary>
    Public Shadows Event ValueChanged As System.EventHandler
    Public Delegate Sub OwnerDrawEventHandler(ByVal sender As Object, ByVal e As VScrollBarOwnerDraw)
    Public Shadows Event OwnerDraw As OwnerDrawEventHandler
#End Region
#Region "vars for scrollbar code"
    ''' <summary>
    ''' The Value setter accepts only Minimum to Maximum - LargeChange, and the timer and mouse
    ''' paths clamp to the same bounds. The highest reachable value is therefore one page below
    ''' Maximum: with the defaults 0, 100 and 10 it is 90.
    ''' </summary>
    Private _Maximum As Integer = 100
    Private _Minimum As Integer
    Private _Value As Integer
    Private _SmallChange As Integer = 1
    Private _LargeChange As Integer = 10
#End Region
#Region "vars for speedcode"
    ''' <summary>
    ''' Scratch integers shared by most methods. Each method sets them before reading them, so they
    ''' carry nothing from one call to the next.
    ''' </summary>
    Private tempInt As Integer
    Private tempInt2 As Integer
    ''' <summary>
    ''' Y offset of the press inside the thumb, kept from mouse-down so the drag can use it.
    ''' </summary>
    Private saveClientY As Integer
    ''' <summary>
    ''' Counts timer ticks since a press. While it is under 8 the repeat has not started, and the
    ''' mouse-up handlers then apply one step themselves.
    ''' </summary>
    Private DelayLoop As Integer
    ''' <summary>
    ''' Step for the active press. For the arrow buttons it is plus or minus SmallChange. For track
    ''' paging it is only the direction 1 or -1, which LargeValueTimer_Elapsed multiplies by
    ''' LargeChange.
    ''' </summary>
    Private ValueVector As Integer
    ''' <summary>
    ''' Target value for track paging, computed from where the track was pressed.
    ''' </summary>
    Private LargeChangeLocate As Integer
#End Region
#Region "vars for graphic property`s"
    Private _ColorCenterLines As Color
    Private _BackColorUnderLargeChange As Color
    Private _DrawStyle As DrawStyleEnum
    Private _Buttons As VScrollBarButtonsStyle
    Private _ScrollButton As VScrollBarScrollButtonStyle
#End Region
#Region "Timer variables"
    ''' <summary>
    ''' Drives repeated paging while the track is held.
    ''' </summary>
    Private LargeValueTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Drives repeated small steps while an arrow button is held.
    ''' </summary>
    Private SmallLargeValueTimer As System.Windows.Forms.Timer
#End Region
    '
    ' =======================================================================
    ' Graphic Elements
    ' =======================================================================
    '
    Private LinesPen As Pen
    ''' <summary>
    ''' Fill for the track highlight, rebuilt whenever BackColorUnderLargeChange is set. LinesPen
    ''' above is likewise rebuilt from ScrollButton's line colour.
    ''' </summary>
    Private LargeChangeBrush As SolidBrush
    '
    ' Declare passed to other classes
    '
    Private _OD As VScrollBarOwnerDraw
    ''' <summary>
    ''' Result of the latest owner-draw query. It starts True, and the handler may clear _BaseDraw
    ''' on _OD. _OD is a single args object refilled before each OwnerDraw raise, so its fields only
    ''' describe the current raise while the handler runs.
    ''' </summary>
    Private tempBaseDraw As Boolean
    ''' <summary>
    ''' Graphics used by the built-in drawing. In OwnerDraw mode it is whatever the handler left in
    ''' _Graphics.
    ''' </summary>
    Private tempG As Graphics

    ''' <summary>
    ''' Sizes the control to 17 x 80, creates both repeat timers and the style objects, and applies
    ''' the styles once. Only after that does it hook its own mouse and paint events.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Width = 17
        Me.Height = 80

        ' Both timers tick every 50 ms. Combined with the 8-tick DelayLoop wait, this gives
        ' roughly 400 ms before a held button starts repeating.
        LargeValueTimer = New System.Windows.Forms.Timer
        AddHandler LargeValueTimer.Tick, AddressOf LargeValueTimer_Elapsed
        LargeValueTimer.Interval = 50


        SmallLargeValueTimer = New System.Windows.Forms.Timer
        AddHandler SmallLargeValueTimer.Tick, AddressOf SmallValueTimer_Elapsed
        SmallLargeValueTimer.Interval = 50

        _ColorCenterLines = Color.White

        _Buttons = New VScrollBarButtonsStyle
        _ScrollButton = New VScrollBarScrollButtonStyle
        _BackColorUnderLargeChange = Color.FromArgb(232, 229, 218)
        ' The arrow height of 17 is set before the first Buttons_ChangeValue, so the thumb
        ' calculation inside it sees the final arrow size.
        _Buttons._Height = 17
        _OD = New VScrollBarOwnerDraw
        LargeChangeBrush = New SolidBrush(_BackColorUnderLargeChange)
        LinesPen = New Pen(_ScrollButton._LinesColor)

        ' When the style objects raise ChangeValue, their settings are copied onto the child
        ' buttons again.
        AddHandler _Buttons.ChangeValue, AddressOf Buttons_ChangeValue
        AddHandler _ScrollButton.ChangeValue, AddressOf ScrollButton_ChangeValue

        _DrawStyle = DrawStyleEnum.Normal

        ' Buttons_ChangeValue runs first because it also positions the lower arrow and recomputes
        ' the thumb.
        Buttons_ChangeValue()
        ScrollButton_ChangeValue()

        ' The control's own events are wired here with AddHandler; the child buttons' events use
        ' Handles clauses below.
        AddHandler Me.MouseDown, AddressOf VScrollBar_MouseDown
        AddHandler Me.MouseUp, AddressOf VScrollBar_MouseUp
        AddHandler Me.Paint, AddressOf VScrollBar_Paint
        AddHandler Me.MouseEnter, AddressOf VScrollBar_MouseEnter
        AddHandler Me.MouseLeave, AddressOf VScrollBar_MouseLeave
    End Sub

#Region "Begin Main control events"

    ''' <summary>
    ''' Keeps all three children as wide as the control and re-anchors the lower arrow to the
    ''' bottom. The thumb is then recomputed, because its height and top depend on the control
    ''' height.
    ''' </summary>
    Private Sub VScrollBar_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ImageButton1.Width = Me.Width
        ImageButton2.Width = Me.Width
        ImageButton2.Top = Me.Height - ImageButton2.Height
        ImageButton3.Width = Me.Width

        CalculateScrollButtonHeightAndTop()
    End Sub

#End Region
#Region "Begin declare scrollbar code"

    '----------------------
    <DefaultValue(100)> _
   <RefreshProperties(RefreshProperties.Repaint)> _
  Public Property Maximum() As Integer
        Get
            Return _Maximum
        End Get
        Set(ByVal Value As Integer)
            'NOTE. By me, but It says in MSDN that one should Set Minimum First
            If Value <= _Minimum Then _Minimum = Value
            ' If the new Maximum is at or below Minimum, the line above has already pulled Minimum
            ' down to it. Here Value is cut to the new Maximum, then LargeChange is capped at the
            ' new range. Example: with Minimum 0 and LargeChange 10, setting Maximum to 5 makes
            ' LargeChange 5.
            If _Value > Value Then _Value = Value
            _Maximum = Value
            If _LargeChange > _Maximum - _Minimum Then _LargeChange = _Maximum - _Minimum
            CalculateScrollButtonHeightAndTop()
        End Set
    End Property

    '----------------------
    <DefaultValue(0)> _
   <RefreshProperties(RefreshProperties.Repaint)> _
Public Overloads Property Minimum() As Integer
        Get
            Return _Minimum
        End Get
        Set(ByVal Value As Integer)
            'NOTE. By me, but It says in MSDN That one should Set Maximum First
            If Value >= _Maximum Then Value = _Maximum
            ' A Minimum at or above Maximum is lowered to Maximum. Value is raised to the new
            ' Minimum if it lies below it, then LargeChange is capped at the remaining range.
            If _Value < Value Then _Value = Value
            _Minimum = Value
            If _LargeChange > _Maximum - _Minimum Then _LargeChange = _Maximum - _Minimum
            CalculateScrollButtonHeightAndTop()
        End Set
    End Property

    '----------------------
    <DefaultValue(0)> _
Public Overloads Property Value() As Integer
        Get
            Return _Value
        End Get
        Set(ByVal Value As Integer)
            ' Values below Minimum or above Maximum - LargeChange are ignored without error. With
            ' 0 to 100 and LargeChange 10, setting 95 leaves Value unchanged.
            If Value >= _Minimum Then
                If Value <= _Maximum - _LargeChange Then
                    _Value = Value
                    CalculateScrollButtonHeightAndTop()
                    ' ValueChanged fires for each accepted set, including one that repeats the
                    ' current value.
                    RaiseEvent ValueChanged(Me, EventArgs.Empty)
                End If
            End If
        End Set
    End Property

    '----------------------
    <DefaultValue(1)> _
Public Property SmallChange() As Integer
        Get
            Return _SmallChange
        End Get
        Set(ByVal Value As Integer)
            ' Negative values are ignored and larger ones are capped at the current range. Later
            ' range changes do not re-cap SmallChange.
            If Value < 0 Then Exit Property
            If Value > _Maximum - _Minimum Then Value = _Maximum - _Minimum
            _SmallChange = Value
            CalculateScrollButtonHeightAndTop()
        End Set
    End Property

    '----------------------
    <DefaultValue(10)> _
   <RefreshProperties(RefreshProperties.Repaint)> _
Public Property LargeChange() As Integer
        Get
            Return _LargeChange
        End Get
        Set(ByVal Value As Integer)
            ' Negative values are ignored and larger ones are capped at the range. Zero is
            ' allowed; CalculateScrollButtonHeightAndTop then uses a fixed 17 px thumb.
            If Value < 0 Then Exit Property
            If Value > _Maximum - _Minimum Then Value = _Maximum - _Minimum
            _LargeChange = Value
            CalculateScrollButtonHeightAndTop()
        End Set
    End Property

#End Region
#Region "Begin declare graphic property`s"

    '----------------------
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content), _
 TypeConverterAttribute(GetType(AllConverter))> _
  Public ReadOnly Property Buttons() As VScrollBarButtonsStyle
        Get
            ' Read-only and serialized as content, so the designer edits the style object in place
            ' rather than replacing it.
            Return _Buttons
        End Get
    End Property
    '----------------------
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content), _
 TypeConverterAttribute(GetType(AllConverter))> _
  Public ReadOnly Property ScrollButton() As VScrollBarScrollButtonStyle
        Get
            Return _ScrollButton
        End Get
    End Property
    '----------------------
    <DefaultValue(GetType(Color), "White")> _
   Public Property ColorCenterLines() As Color
        Get
            Return _ColorCenterLines
        End Get
        Set(ByVal Value As Color)
            _ColorCenterLines = Value
        End Set
    End Property
    '----------------------
    <DefaultValue(GetType(DrawStyleEnum), "Normal")> _
Public Property DrawStyle() As DrawStyleEnum
        Get
            Return _DrawStyle
        End Get
        Set(ByVal Value As DrawStyleEnum)
            ' No repaint is requested here; the new mode applies from the next paint or mouse
            ' event.
            _DrawStyle = Value
        End Set
    End Property
    '----------------------
    <DefaultValue(GetType(Color), "245,244,239")> _
    Public Overrides Property BackColor() As Color
        Get
            ' The override only passes through to the base class; it exists to carry the designer
            ' DefaultValue above.
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As Color)
            MyBase.BackColor = Value
        End Set
    End Property
#End Region
#Region "begin hide and Unnecessary property`s"
    ''' <summary>
    ''' The properties below are hidden from the designer and from IntelliSense. Empty getters
    ''' return the type's default (False, an empty Size or Nothing), and each setter discards its
    ''' value.
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
 Public Overloads Property AutoScroll() As Boolean
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overloads Property AutoScrollMargin() As Size
        Get
        End Get
        Set(ByVal Value As Size)
        End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overloads Property AutoScrollMinSize() As Size
        Get
        End Get
        Set(ByVal Value As Size)
        End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
  Public Overloads Property Font() As System.Drawing.Font
        Get
        End Get
        Set(ByVal Value As System.Drawing.Font)
        End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overloads Property ForeColor() As System.Drawing.Color
        Get
            ' Always reports Gray, whatever is assigned.
            Return Color.Gray
        End Get
        Set(ByVal Value As System.Drawing.Color)
        End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overloads Property ImeMode() As System.Windows.Forms.ImeMode
        Get
            Return System.Windows.Forms.ImeMode.Alpha
        End Get
        Set(ByVal Value As System.Windows.Forms.ImeMode)
        End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overloads Property DockPadding() As System.Windows.Forms.DockStyle
        Get
            Return DockStyle.Bottom
        End Get
        Set(ByVal Value As System.Windows.Forms.DockStyle)
        End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property RightToLeft() As Boolean
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

#End Region
#Region "Begin Buttons graphic property`s"

    '----------------------
    Private Sub Buttons_ChangeValue()
        ' Copies the arrow-button settings from _Buttons onto both arrows; the two differ only in
        ' their rotation setting. The lower arrow is then re-anchored and the thumb recomputed,
        ' because both depend on the arrow height.
        With ImageButton1
            .Border.Color = _Buttons._ColorBorders
            .Border.Enabled = _Buttons._DrawBorder
            .NormalBackColor = _Buttons._NormalBackColor
            .NormalBackgroundImage = _Buttons._NormalImage
            .NormalTextColor = _Buttons._NormalArrowsColor
            .PushBackColor = _Buttons._PushBackColor
            .PushBackgroundImage = _Buttons._PushImage
            .PushTextColor = _Buttons._PushArrowsColor
            .CutColorInBackgroundImage = _Buttons._CutColorInBackgroundImage
            .NewColorInBackgroundImage = _Buttons._NewColorInBackgroundImage
            .OldColorInBackgroundImage = _Buttons._OldColorInBackgroundImage
            ' The rotation setting crosses to ImageButton.RotateEnum through CType, which keeps
            ' its integer value.
            .BackgroundImageRotateCanvas = CType(_Buttons._UpperButtonRotateBackgroundImage, ImageButton.RotateEnum)
            .MouseEnterBackColor = _Buttons._MouseEnterBackColor
            .MouseEnterBackgroundImage = _Buttons._MouseEnterBackgroundImage
            .Height = _Buttons._Height
            .MouseEnterTextColor = _Buttons._MouseEnterArrowsColor
        End With

        ' _DrawArrows chooses between the fixed captions and empty text for both arrow buttons.
        If _Buttons._DrawArrows Then
            ImageButton1.Text = "5"
            ImageButton2.Text = "6"
        Else
            ImageButton1.Text = ""
            ImageButton2.Text = ""
        End If
        With ImageButton2
            .Border.Color = _Buttons._ColorBorders
            .Border.Enabled = _Buttons._DrawBorder
            .NormalBackColor = _Buttons._NormalBackColor
            .NormalBackgroundImage = _Buttons._NormalImage
            .NormalTextColor = _Buttons._NormalArrowsColor
            .PushBackColor = _Buttons._PushBackColor
            .PushBackgroundImage = _Buttons._PushImage
            .PushTextColor = _Buttons._PushArrowsColor
            .CutColorInBackgroundImage = _Buttons._CutColorInBackgroundImage
            .NewColorInBackgroundImage = _Buttons._NewColorInBackgroundImage
            .OldColorInBackgroundImage = _Buttons._OldColorInBackgroundImage
            .BackgroundImageRotateCanvas = CType(_Buttons._LowerButtonRotateBackgroundImage, ImageButton.RotateEnum)
            .MouseEnterBackColor = _Buttons._MouseEnterBackColor
            .MouseEnterBackgroundImage = _Buttons._MouseEnterBackgroundImage
            .Height = _Buttons._Height
            .MouseEnterTextColor = _Buttons._MouseEnterArrowsColor
        End With
        ImageButton2.Top = Me.Height - ImageButton2.Height
        CalculateScrollButtonHeightAndTop()
        ImageButton2.Invalidate()
        ImageButton1.Invalidate()
    End Sub
#End Region
#Region "Begin ScrollButton graphic property`s"

    '----------------------
    Private Sub ScrollButton_ChangeValue()
        ' Copies the thumb settings from _ScrollButton onto ImageButton3. Unlike the arrows, the
        ' thumb gets no text colours and keeps the height that CalculateScrollButtonHeightAndTop
        ' gives it.
        With ImageButton3
            .Border.Color = _ScrollButton._ColorBorders
            .Border.Enabled = _ScrollButton._DrawBorder
            .NormalBackColor = _ScrollButton._NormalBackColor
            .NormalBackgroundImage = _ScrollButton._NormalImage
            .PushBackColor = _ScrollButton._PushBackColor
            .PushBackgroundImage = _ScrollButton._PushImage
            .CutColorInBackgroundImage = _ScrollButton._CutColorInBackgroundImage
            .NewColorInBackgroundImage = _ScrollButton._NewColorInBackgroundImage
            .OldColorInBackgroundImage = _ScrollButton._OldColorInBackgroundImage
            .BackgroundImageRotateCanvas = CType(_ScrollButton._RotateBackgroundImage, ImageButton.RotateEnum)
            .MouseEnterBackColor = _ScrollButton._MouseEnterBackColor
            .MouseEnterBackgroundImage = _ScrollButton._MouseEnterBackgroundImage
        End With
        ' Rebuilt on each change so ImageButton3_Paint draws the grip lines in the current line
        ' colour.
        LinesPen = New Pen(_ScrollButton._LinesColor)
        ImageButton3.Invalidate()
    End Sub
#End Region
#Region "begin Speedcode"

    '----------------------
    Private Sub CalculateScrollButtonHeightAndTop()
        ' Sizes and places the thumb from the range and the control height. It is called after
        ' each range, size or style change. A LargeChange of 0 gives a fixed 17 px thumb.
        If _LargeChange = 0 Then
            tempInt = 17
        Else
            ' The track (Height minus twice the arrow height minus 2) is divided by how many pages
            ' fit the range; / is floating division and CInt rounds to nearest. With Height 80,
            ' arrows 17, range 100 and LargeChange 10: 44 / 10 = 4.4 gives 4, which the next line
            ' raises to 8.
            tempInt = CInt((Me.Height - ImageButton1.Height * 2 - 2) / ((_Maximum - _Minimum) / _LargeChange))
            If tempInt < 8 Then tempInt = 8
            ' If the track is 8 px or less, the thumb gets height 0, overriding the 8 px floor.
            If (Me.Height - ImageButton1.Height * 2 - 1) <= 8 Then tempInt = 0
        End If
        ImageButton3.Height = tempInt
        ' The base taken off _Value is _Minimum when it is negative and 0 otherwise. The thumb
        ' drag and the track press use the same base, so the three mappings stay consistent with
        ' one another.
        If _Minimum < 0 Then
            tempInt = _Minimum
        Else
            tempInt = 0
        End If
        tempInt2 = _Maximum - _Minimum - _LargeChange
        ' A range exactly one page wide would divide by zero, so the divisor becomes 1.
        If tempInt2 = 0 Then tempInt2 = 1
        ' The value's share of Maximum - Minimum - LargeChange is applied to the free track (track
        ' minus thumb height), then offset past the upper arrow and a 1 px gap. Example above with
        ' thumb 8: free 36, divisor 90; Value 45 gives 45 * 36 / 90 = 18, plus 18, so the top is
        ' 36.
        tempInt = CInt(((_Value - tempInt) * (Me.Height - ImageButton1.Height * 2 - ImageButton3.Height - 2)) / tempInt2 + ImageButton1.Height + 1)
        ' Keeps the thumb above the lower arrow with a 1 px gap. In the example the limit is 80 -
        ' 17 - 1 - 8 = 54, which Value 90 reaches exactly.
        If tempInt > (Me.Height - ImageButton2.Height - 1 - ImageButton3.Height) Then tempInt = Me.Height - ImageButton2.Height - 1 - ImageButton3.Height
        ImageButton3.Top = tempInt
    End Sub

    '----------------------
    Private Sub ImageButton3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageButton3.MouseMove
        ' While the left button drags, the pointer Y in this control minus saveClientY becomes the
        ' new thumb top, so the grabbed point stays under the pointer. The top is clamped between
        ' the arrows with 1 px gaps.
        If e.Button = MouseButtons.Left Then
            tempInt = PointToClient(MousePosition).Y - saveClientY
            If tempInt < ImageButton1.Height + 1 Then tempInt = ImageButton1.Height + 1
            If tempInt > ImageButton2.Top - ImageButton3.Height - 1 Then tempInt = ImageButton2.Top - ImageButton3.Height - 1
            ImageButton3.Top = tempInt
            If _Minimum < 0 Then
                tempInt2 = _Minimum
            Else
                tempInt2 = 0
            End If
            ' A free track of zero would divide by zero, so the value falls back to the base.
            ' ImageButton2.Height stands where the placement uses ImageButton1.Height;
            ' Buttons_ChangeValue gives both the same height.
            If Me.Height - ImageButton2.Height * 2 - 2 - ImageButton3.Height = 0 Then
                _Value = tempInt2
            Else
                ' This reverses the placement: with free track 36 and 90 as Maximum - Minimum -
                ' LargeChange, a top of 36 gives 90 * 18 / 36 = 45. The thumb top is set directly
                ' rather than recalculated, and ValueChanged and a ThumbTrack Scroll follow each
                ' drag move.
                _Value = CInt(((_Maximum - _Minimum - _LargeChange) * (ImageButton3.Top - ImageButton1.Height - 1)) / (Me.Height - ImageButton2.Height * 2 - 2 - ImageButton3.Height) + tempInt2)
            End If
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
            RaiseEvent Scroll(Me, New ScrollEventArgs(ScrollEventType.ThumbTrack, Me._Value))
        End If
    End Sub

    '----------------------
    Private Sub ImageButton3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageButton3.MouseDown
        ' e.Y is relative to ImageButton3, so it records where inside the thumb the press landed.
        ' The start of tracking is then reported at the unchanged value.
        saveClientY = e.Y
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
        RaiseEvent Scroll(Me, New ScrollEventArgs(ScrollEventType.ThumbTrack, Me._Value))
        tempBaseDraw = True
        If _DrawStyle = DrawStyleEnum.OwnerDraw Then
            With _OD
                ._BaseDraw = tempBaseDraw
                ._ButtonEvent = OwnerDrawButtonEventEnum.Thumb
                ._Event = OwnerDrawEventEnum.MouseDown
                ._Graphics = ImageButton3.CreateGraphics
                ._Rectangle = ImageButton3.ClientRectangle
            End With
            RaiseEvent OwnerDraw(Me, _OD)
            tempBaseDraw = _OD._BaseDraw
        End If
        ' The grip lines follow the owner-draw answer; ImageButton3_Paint reads _DrawLines.
        ScrollButton._DrawLines = tempBaseDraw
    End Sub
#End Region
#Region "Begin SmallScrollTimer"

    '----------------------
    Private Sub SmallValueTimer_Elapsed(ByVal sender As Object, ByVal e As System.EventArgs)
        ' For the first 8 ticks the timer only counts, so a short click changes nothing here;
        ' ImageButton1_2_MouseUp applies the single step instead.
        If DelayLoop < 8 Then
            DelayLoop += 1
            Exit Sub
        End If
        ' Once an end is reached the timer stops and _Value is pinned there, without raising
        ' ValueChanged or Scroll.
        If ValueVector > 0 Then
            If _Value >= _Maximum - _LargeChange Then
                SmallLargeValueTimer.Stop()
                _Value = _Maximum - _LargeChange
                Exit Sub
            End If
        ElseIf ValueVector < 0 Then
            If _Value <= _Minimum Then
                SmallLargeValueTimer.Stop()
                _Value = _Minimum
                Exit Sub
            End If
        End If
        ' The signed SmallChange step is applied, then clamped to Minimum through Maximum -
        ' LargeChange. Example: Value 88, SmallChange 5, Maximum 100 and LargeChange 10 gives 93,
        ' clamped to 90.
        _Value += ValueVector
        If _Value > _Maximum - _LargeChange Then _Value = _Maximum - _LargeChange
        If _Value < _Minimum Then _Value = _Minimum
        CalculateScrollButtonHeightAndTop()
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
        ' The Scroll kind follows the sign of the step.
        If ValueVector > 0 Then
            RaiseEvent Scroll(Me, New ScrollEventArgs(ScrollEventType.SmallIncrement, Me._Value))
        ElseIf ValueVector < 0 Then
            RaiseEvent Scroll(Me, New ScrollEventArgs(ScrollEventType.SmallDecrement, Me._Value))
        End If
    End Sub

    '----------------------
    Private Sub ImageButton1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageButton1.MouseDown
        ' Pressing the upper arrow only arms the repeat with a negative step and announces
        ' SmallDecrement. The value changes later, on a timer tick or on release. DelayLoop is not
        ' reset here; the mouse-up handlers leave it at 0.
        ValueVector = -(_SmallChange)
        SmallLargeValueTimer.Start()
        RaiseEvent Scroll(Me, New ScrollEventArgs(ScrollEventType.SmallDecrement, Me._Value))
        If _DrawStyle = DrawStyleEnum.OwnerDraw Then
            With _OD
                ._BaseDraw = True
                ._ButtonEvent = OwnerDrawButtonEventEnum.Upper
                ._Event = OwnerDrawEventEnum.MouseDown
                ._Graphics = ImageButton1.CreateGraphics
                ._Rectangle = ImageButton1.ClientRectangle
            End With
            RaiseEvent OwnerDraw(Me, _OD)
        End If
    End Sub

    '----------------------
    Private Sub ImageButton2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageButton2.MouseDown
        ' Mirror of the upper arrow: a positive step, announced as SmallIncrement.
        ValueVector = _SmallChange
        SmallLargeValueTimer.Start()
        RaiseEvent Scroll(Me, New ScrollEventArgs(ScrollEventType.SmallIncrement, Me._Value))
        If _DrawStyle = DrawStyleEnum.OwnerDraw Then
            With _OD
                ._BaseDraw = True
                ._ButtonEvent = OwnerDrawButtonEventEnum.Lower
                ._Event = OwnerDrawEventEnum.MouseDown
                ._Graphics = ImageButton2.CreateGraphics
                ._Rectangle = ImageButton2.ClientRectangle
            End With
            RaiseEvent OwnerDraw(Me, _OD)
        End If
    End Sub

    '----------------------
    Private Sub ImageButton1_2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageButton1.MouseUp, ImageButton2.MouseUp
        ' A DelayLoop under 8 means the button was released before repetition began, so one step
        ' is applied here. If the value is already at that end the step becomes 0, and
        ' ValueChanged is still raised.
        SmallLargeValueTimer.Stop()
        If DelayLoop < 8 Then
            DelayLoop = 0
            If ValueVector > 0 Then
                If _Value >= _Maximum - _LargeChange Then
                    ValueVector = 0
                End If
            ElseIf ValueVector < 0 Then
                If _Value <= _Minimum Then
                    ValueVector = 0
                End If
            End If
            _Value += ValueVector
            If _Value > _Maximum - _LargeChange Then _Value = _Maximum - _LargeChange
            If _Value < _Minimum Then _Value = _Minimum
            CalculateScrollButtonHeightAndTop()
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End If
        ' Reset for the next press; track paging shares this counter.
        DelayLoop = 0
        RaiseEvent Scroll(Me, New ScrollEventArgs(ScrollEventType.EndScroll, Me._Value))
        ' sender tells which arrow was released, so the OwnerDraw args name the matching part.
        If sender Is ImageButton1 Then
            If _DrawStyle = DrawStyleEnum.OwnerDraw Then
                With _OD
                    ._BaseDraw = True
                    ._ButtonEvent = OwnerDrawButtonEventEnum.Upper
                    ._Event = OwnerDrawEventEnum.MouseUp
                    ._Graphics = ImageButton1.CreateGraphics
                    ._Rectangle = ImageButton1.ClientRectangle
                End With
                RaiseEvent OwnerDraw(Me, _OD)
                tempBaseDraw = _OD._BaseDraw
            End If
        Else
            If _DrawStyle = DrawStyleEnum.OwnerDraw Then
                With _OD
                    ._BaseDraw = True
                    ._ButtonEvent = OwnerDrawButtonEventEnum.Lower
                    ._Event = OwnerDrawEventEnum.MouseUp
                    ._Graphics = ImageButton2.CreateGraphics
                    ._Rectangle = ImageButton2.ClientRectangle
                End With
                RaiseEvent OwnerDraw(Me, _OD)
                tempBaseDraw = _OD._BaseDraw
            End If
        End If
    End Sub
#End Region
#Region "begin Draw Lines"
    ''' <summary>
    ''' Draws the grip lines on the thumb. In OwnerDraw mode the handler runs first. It can suppress
    ''' the lines through _BaseDraw, or hand back a different Graphics in _Graphics for the lines to
    ''' be drawn on.
    ''' </summary>
    Private Sub ImageButton3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ImageButton3.Paint
        '
        ' IMPORTANT !
        ' NOTE. This draw method could be heavy in the future for resize Controls.
        '
        tempBaseDraw = True
        tempG = e.Graphics
        '
        ' Progress OwnerDraw
        '
        If _DrawStyle = DrawStyleEnum.OwnerDraw Then
            With _OD
                ._BaseDraw = tempBaseDraw
                ._ButtonEvent = OwnerDrawButtonEventEnum.Thumb
                ._Event = OwnerDrawEventEnum.Paint
                ._Graphics = e.Graphics
                ._Rectangle = ImageButton3.ClientRectangle
            End With
            RaiseEvent OwnerDraw(Me, _OD)
            tempBaseDraw = _OD._BaseDraw
            tempG = _OD._Graphics
        End If
        ' _________________
        '
        If (_ScrollButton._DrawLines AndAlso ImageButton3.Height > 16 AndAlso tempBaseDraw) Then
            ' Three lines run from the centre x - 4 to x + 4, at the centre row and 3 px above and
            ' below it. For a 17 x 40 thumb they span x 4 to 12 at y 17, 20 and 23. Thumbs 16 px
            ' or shorter get no lines.
            tempInt = ImageButton3.Width \ 2
            tempInt2 = ImageButton3.Height \ 2
            tempG.DrawLine(LinesPen, tempInt - 4, tempInt2, tempInt + 4, tempInt2)
            tempG.DrawLine(LinesPen, tempInt - 4, tempInt2 + 3, tempInt + 4, tempInt2 + 3)
            tempG.DrawLine(LinesPen, tempInt - 4, tempInt2 - 3, tempInt + 4, tempInt2 - 3)
        End If
    End Sub
#End Region
#Region "Begin LargeScrollTimer"

    '----------------------
    Private Sub LargeValueTimer_Elapsed(ByVal sender As Object, ByVal e As System.EventArgs)
        ' After the same 8-tick wait as the arrows, each tick moves one LargeChange toward
        ' LargeChangeLocate. Paging stops once _Value reaches or passes the target, so it can end
        ' beyond it. Example: from 0 toward 45 with LargeChange 10, the ticks give 10, 20, 30, 40
        ' and 50, then stop.
        If DelayLoop < 8 Then ' Delay LargeAmountScroll
            DelayLoop += 1
            Exit Sub
        End If
        ' ValueVector here is the direction 1 or -1 from VScrollBar_MouseDown. Reaching the target
        ' stops the timer and repaints, which removes the track highlight.
        If ValueVector = 1 Then
            If _Value >= LargeChangeLocate Then
                LargeValueTimer.Stop()
                Me.Invalidate()
                Exit Sub
            End If
        ElseIf _Value <= LargeChangeLocate Then
            LargeValueTimer.Stop()
            Me.Invalidate()
            Exit Sub
        End If
        ' The page step is clamped to the usual bounds. Invalidate then redraws the highlight
        ' between the thumb and the pointer in VScrollBar_Paint.
        _Value += (_LargeChange * ValueVector)
        If _Value > _Maximum - _LargeChange Then _Value = _Maximum - _LargeChange
        If _Value < _Minimum Then _Value = _Minimum
        CalculateScrollButtonHeightAndTop()
        Me.Invalidate()
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
        If ValueVector = 1 Then
            RaiseEvent Scroll(Me, New ScrollEventArgs(ScrollEventType.LargeIncrement, Me._Value))
        ElseIf ValueVector = -1 Then
            RaiseEvent Scroll(Me, New ScrollEventArgs(ScrollEventType.LargeDecrement, Me._Value))
        End If
    End Sub
#End Region
#Region "Begin largescrolltimer Drawcode and Events"

    '----------------------
    <DefaultValue(GetType(Color), "232,229,218")> _
   Public Property BackColorUnderLargeChange() As Color
        Get
            Return _BackColorUnderLargeChange
        End Get
        Set(ByVal Value As Color)
            _BackColorUnderLargeChange = Value
            ' A new brush is made on each set, so the next paint uses the new colour.
            LargeChangeBrush = New SolidBrush(Value)
        End Set
    End Property

    '----------------------
    Private Sub VScrollBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A press on the track pages toward the pointer until the thumb covers it; ValueVector is
        ' the direction only (see LargeValueTimer_Elapsed).
        If e.Button <> MouseButtons.Left Then Exit Sub
        If e.Y < ImageButton3.Top Then
            ValueVector = -1
        ElseIf e.Y >= ImageButton3.Top + ImageButton3.Height Then
            ValueVector = 1
        Else
            Exit Sub
        End If
        ' The value that centres the thumb on the pointer, by the same mapping as the thumb drag.
        If _Minimum < 0 Then
            tempInt2 = _Minimum
        Else
            tempInt2 = 0
        End If
        tempInt = Me.Height - ImageButton1.Height * 2 - 2 - ImageButton3.Height
        If tempInt <= 0 Then
            LargeChangeLocate = tempInt2
        Else
            ' Example: Height 80, arrows 17, thumb 8, range 100, LargeChange 10, so the free track
            ' is 36. A press at y 40 gives 90 * (40 - 4 - 18) / 36 = 45. A press at y 60 gives 95,
            ' which the next line clamps to 90.
            LargeChangeLocate = CInt(((_Maximum - _Minimum - _LargeChange) * (e.Y - ImageButton3.Height \ 2 - ImageButton1.Height - 1)) / tempInt + tempInt2)
        End If
        If LargeChangeLocate > _Maximum - _LargeChange Then LargeChangeLocate = _Maximum - _LargeChange
        If LargeChangeLocate < _Minimum Then LargeChangeLocate = _Minimum
        ' DelayLoop starts at 0, so the first 8 ticks only wait; an earlier release is handled in
        ' VScrollBar_MouseUp.
        DelayLoop = 0
        LargeValueTimer.Start()
        ' Owner-draw handlers see the press before the repaint that draws the highlight.
        RaiseOwnerDrawBackground(OwnerDrawEventEnum.MouseDown)
        Me.Invalidate()
    End Sub

    '----------------------
    Private Sub VScrollBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' Released before the repeat started: one page, as the arrow buttons take one step.
        If LargeValueTimer.Enabled AndAlso DelayLoop < 8 Then
            ' With DelayLoop at 8, the direct call skips its wait and applies exactly one page
            ' step, or stops if the target is already reached.
            DelayLoop = 8
            LargeValueTimer_Elapsed(Me, EventArgs.Empty)
        End If
        ' The timer stops before Invalidate, so the repaint finds it disabled and draws no
        ' highlight.
        LargeValueTimer.Stop()
        DelayLoop = 0
        RaiseEvent Scroll(Me, New ScrollEventArgs(ScrollEventType.EndScroll, Me._Value))
        RaiseOwnerDrawBackground(OwnerDrawEventEnum.MouseUp)
        Me.Invalidate()
    End Sub

    '----------------------
    Private Sub VScrollBar_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Paints the track highlight while paging is active. In OwnerDraw mode the handler may
        ' cancel it or substitute the Graphics.
        tempBaseDraw = True
        tempG = e.Graphics
        If _DrawStyle = DrawStyleEnum.OwnerDraw Then
            With _OD
                ._BaseDraw = tempBaseDraw
                ._ButtonEvent = OwnerDrawButtonEventEnum.Background
                ._Event = OwnerDrawEventEnum.Paint
                ._Graphics = e.Graphics
                ._Rectangle = Me.ClientRectangle
            End With
            RaiseEvent OwnerDraw(Me, _OD)
            tempBaseDraw = _OD._BaseDraw
            tempG = _OD._Graphics
        End If
        ' While the track is held, the stretch between the thumb and the pointer shows in
        ' BackColorUnderLargeChange.
        If tempBaseDraw AndAlso LargeValueTimer.Enabled Then
            ' The pointer is read live on each repaint. Downward, with the thumb bottom at 44 and
            ' the pointer at 60, y 44 to 60 is filled. Upward, a pointer at 10 is raised to the
            ' arrow bottom, 17, and the fill runs down to the thumb top.
            tempInt = PointToClient(MousePosition).Y
            If ValueVector = 1 Then
                tempInt2 = ImageButton3.Top + ImageButton3.Height
                If tempInt > ImageButton2.Top Then tempInt = ImageButton2.Top
            Else
                tempInt2 = tempInt
                If tempInt2 < ImageButton1.Height Then tempInt2 = ImageButton1.Height
                tempInt = ImageButton3.Top
            End If
            ' Nothing is filled once the thumb has reached or passed the pointer.
            If tempInt > tempInt2 Then tempG.FillRectangle(LargeChangeBrush, 0, tempInt2, Me.Width, tempInt - tempInt2)
        End If
    End Sub

    '----------------------
    Private Sub VScrollBar_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseOwnerDrawBackground(OwnerDrawEventEnum.MouseEnter)
    End Sub

    '----------------------
    Private Sub VScrollBar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseOwnerDrawBackground(OwnerDrawEventEnum.MouseLeave)
    End Sub

    '----------------------
    Private Sub RaiseOwnerDrawBackground(ByVal DrawEvent As OwnerDrawEventEnum)
        ' Background events use the whole client area and a Graphics created from the control. The
        ' handler's answer goes to tempBaseDraw, which the next paint resets to True.
        If _DrawStyle = DrawStyleEnum.OwnerDraw Then
            With _OD
                ._BaseDraw = True
                ._ButtonEvent = OwnerDrawButtonEventEnum.Background
                ._Event = DrawEvent
                ._Graphics = Me.CreateGraphics
                ._Rectangle = Me.ClientRectangle
            End With
            RaiseEvent OwnerDraw(Me, _OD)
            tempBaseDraw = _OD._BaseDraw
        End If
    End Sub

    '----------------------
    Private Sub ImageButton1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageButton1.MouseEnter
        ' Reports the hover to the owner-draw handler only. The built-in hover look comes from the
        ' MouseEnter settings copied onto ImageButton1.
        If _DrawStyle = DrawStyleEnum.OwnerDraw Then
            With _OD
                ._BaseDraw = True
                ._ButtonEvent = OwnerDrawButtonEventEnum.Upper
                ._Event = OwnerDrawEventEnum.MouseEnter
                ._Graphics = ImageButton1.CreateGraphics
                ._Rectangle = ImageButton1.ClientRectangle
            End With
            RaiseEvent OwnerDraw(Me, _OD)
            tempBaseDraw = _OD._BaseDraw
        End If
    End Sub

    '----------------------
    Private Sub ImageButton1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageButton1.MouseLeave
        If _DrawStyle = DrawStyleEnum.OwnerDraw Then
            With _OD
                ._BaseDraw = True
                ._ButtonEvent = OwnerDrawButtonEventEnum.Upper
                ._Event = OwnerDrawEventEnum.MouseLeave
                ._Graphics = ImageButton1.CreateGraphics
                ._Rectangle = ImageButton1.ClientRectangle
            End With
            RaiseEvent OwnerDraw(Me, _OD)
            tempBaseDraw = _OD._BaseDraw
        End If
    End Sub

    '----------------------
    Private Sub ImageButton2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageButton2.MouseEnter
        If _DrawStyle = DrawStyleEnum.OwnerDraw Then
            With _OD
                ._BaseDraw = True
                ._ButtonEvent = OwnerDrawButtonEventEnum.Lower
                ._Event = OwnerDrawEventEnum.MouseEnter
                ._Graphics = ImageButton2.CreateGraphics
                ._Rectangle = ImageButton2.ClientRectangle
            End With
            RaiseEvent OwnerDraw(Me, _OD)
        End If
    End Sub

    '----------------------
    Private Sub ImageButton2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageButton2.MouseLeave
        tempBaseDraw = True
        If _DrawStyle = DrawStyleEnum.OwnerDraw Then
            With _OD
                ._BaseDraw = True
                ._ButtonEvent = OwnerDrawButtonEventEnum.Lower
                ._Event = OwnerDrawEventEnum.MouseLeave
                ._Graphics = ImageButton2.CreateGraphics
                ._Rectangle = ImageButton2.ClientRectangle
            End With
            RaiseEvent OwnerDraw(Me, _OD)
        End If
    End Sub

    '----------------------
    Private Sub ImageButton3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageButton3.MouseUp
        ' Thumb release reports ThumbPosition and then EndScroll, both with the value left by the
        ' last drag move.
        RaiseEvent Scroll(Me, New ScrollEventArgs(ScrollEventType.ThumbPosition, Me._Value))
        RaiseEvent Scroll(Me, New ScrollEventArgs(ScrollEventType.EndScroll, Me._Value))
        tempBaseDraw = True
        If _DrawStyle = DrawStyleEnum.OwnerDraw Then
            With _OD
                ._BaseDraw = tempBaseDraw
                ._ButtonEvent = OwnerDrawButtonEventEnum.Thumb
                ._Event = OwnerDrawEventEnum.MouseUp
                ._Graphics = ImageButton3.CreateGraphics
                ._Rectangle = ImageButton3.ClientRectangle
            End With
            RaiseEvent OwnerDraw(Me, _OD)
            tempBaseDraw = _OD._BaseDraw
        End If
        ' The grip lines follow the owner-draw answer for this release.
        ScrollButton._DrawLines = tempBaseDraw
    End Sub

    '----------------------
    Private Sub ImageButton3_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageButton3.MouseEnter
        ' Entering or leaving the thumb also sets _DrawLines from the owner-draw answer, which is
        ' True in Normal mode.
        tempBaseDraw = True
        If _DrawStyle = DrawStyleEnum.OwnerDraw Then
            With _OD
                ._BaseDraw = tempBaseDraw
                ._ButtonEvent = OwnerDrawButtonEventEnum.Thumb
                ._Event = OwnerDrawEventEnum.MouseEnter
                ._Graphics = ImageButton3.CreateGraphics
                ._Rectangle = ImageButton3.ClientRectangle
            End With
            RaiseEvent OwnerDraw(Me, _OD)
            tempBaseDraw = _OD._BaseDraw
        End If
        ScrollButton._DrawLines = tempBaseDraw
    End Sub

    '----------------------
    Private Sub ImageButton3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageButton3.MouseLeave
        tempBaseDraw = True
        If _DrawStyle = DrawStyleEnum.OwnerDraw Then
            With _OD
                ._BaseDraw = tempBaseDraw
                ._ButtonEvent = OwnerDrawButtonEventEnum.Thumb
                ._Event = OwnerDrawEventEnum.MouseLeave
                ._Graphics = ImageButton3.CreateGraphics
                ._Rectangle = ImageButton3.ClientRectangle
            End With
            RaiseEvent OwnerDraw(Me, _OD)
            tempBaseDraw = _OD._BaseDraw
        End If
        ScrollButton._DrawLines = tempBaseDraw
    End Sub

    '----------------------
    Private Sub ImageButton1_OwnerDraw(ByVal sender As Object, ByVal e As ImageButtonOwnerDrawTextEvent) Handles ImageButton1.OwnerDrawText
        ' Runs when ImageButton1 raises OwnerDrawText. If the owner-draw handler clears _BaseDraw,
        ' the caption brush is set to Nothing.
        tempBaseDraw = True
        If _DrawStyle = DrawStyleEnum.OwnerDraw Then
            With _OD
                ._BaseDraw = tempBaseDraw
                ._ButtonEvent = OwnerDrawButtonEventEnum.Upper
                ._Event = OwnerDrawEventEnum.Paint
                ._Graphics = e.Graphics
                ._Rectangle = ImageButton1.ClientRectangle
            End With
            RaiseEvent OwnerDraw(Me, _OD)
            tempBaseDraw = _OD._BaseDraw
        End If
        If tempBaseDraw = False Then
            e.TextBrush = Nothing
        End If
    End Sub

    '----------------------
    Private Sub ImageButton2_OwnerDraw(ByVal sender As Object, ByVal e As ImageButtonOwnerDrawTextEvent) Handles ImageButton2.OwnerDrawText
        tempBaseDraw = True
        If _DrawStyle = DrawStyleEnum.OwnerDraw Then
            With _OD
                ._BaseDraw = tempBaseDraw
                ._ButtonEvent = OwnerDrawButtonEventEnum.Lower
                ._Event = OwnerDrawEventEnum.Paint
                ._Graphics = e.Graphics
                ._Rectangle = ImageButton2.ClientRectangle
            End With
            RaiseEvent OwnerDraw(Me, _OD)
            tempBaseDraw = _OD._BaseDraw
        End If
        If tempBaseDraw = False Then
            e.TextBrush = Nothing
        End If
    End Sub

#End Region
#Region "begin load events"

    '----------------------
    Private Sub VScrollBar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Copies both style objects onto the child buttons again at load, after the hosting form
        ' has had the chance to assign their properties.
        Buttons_ChangeValue()
        ScrollButton_ChangeValue()
    End Sub

#End Region

End Class
End Namespace
