' Supplies a user-painted base control with a configurable border and background, plus the
' settings objects behind them. BaseControlBorderStyleEnum and BaseControlLinerGradient raise a
' change event from their setters. The control subscribes to these in its constructor; it answers
' by invalidating and re-raising its own public events, and a border-width change also re-runs
' resize handling. Focus and mouse handlers track whether the control is focused and whether a
' coloured border is wanted, and they pass the matching colour to BaseControl_DrawBorder. Painting
' fills the background first, then OnPaint draws the border on top.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Namespace Windows.Forms
<ToolboxItem(True)> _
Partial Public Class BaseControl
    ''' <summary>
    ''' Stored as a Byte; Flat is the value BaseControlBorderStyleEnum starts with and declares as
    ''' its default.
    ''' </summary>
    Public Enum BorderStyleEnum As Byte
        A
        B
        C
        D
        E
        F
        G
        H
        I
        J
        Flat
        L
        M
        N
        Custom
    End Enum
    Public Event ChangeBorderColor As EventHandler
    Public Event ChangeBorderParameters As EventHandler
    Public Event ChangeBackLinerGradientSolid As EventHandler
    ''' <summary>
    ''' Handlers receive a BorderControlDrawCustomBorder, which exposes only read-only properties to
    ''' them.
    ''' </summary>
    Public Delegate Sub DrawCustomBorderEventHandler(ByVal sender As Object, ByVal e As BorderControlDrawCustomBorder)
    Public Event DrawCustomBorder As DrawCustomBorderEventHandler
    Private _Border As BaseControlBorderStyleEnum
    ''' <summary>
    ''' cIsFocused records focus gained through Enter or MouseUp, and cIsColorBorder says whether a
    ''' focus or hover colour is wanted for the border. MouseLeave and Leave recompute each flag
    ''' from the other one and from the cursor position.
    ''' </summary>
    Private cIsFocused As Boolean
    Private cIsColorBorder As Boolean
    Private _BackgroundImageEnabled As Boolean
    Private _AllowForceDrawBorder As Boolean
    Private _GetBorderColor As System.Drawing.Color
    Private DCB As BorderControlDrawCustomBorder
    Private _BackgroundLineGradiendSolid As BaseControlLinerGradient
    ''' <summary>
    ''' Colour from the last ForceDrawBorder call. Until a call is made it is Color.Empty, the
    ''' default of the structure, and OnPaint uses it only while AllowForceDrawBorder is True.
    ''' </summary>
    Private ForceDrawBorderColor As Color

    Public Sub New()
        InitializeComponent()
        ' The settings objects must exist before the AddHandler calls below subscribe to their
        ' events.
        _Border = New BaseControlBorderStyleEnum()
        _BackgroundLineGradiendSolid = New BaseControlLinerGradient()
        DCB = New BorderControlDrawCustomBorder()
        _BackgroundImageEnabled = True
        'Set the optimized double buffer to reduce flickering
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' UserPaint makes the control paint itself through OnPaintBackground and OnPaint.
        ' AllPaintingInWmPaint moves background erasing into the paint message, so the double
        ' buffer covers the background too.
        Me.SetStyle(ControlStyles.UserPaint, True)
        AddHandler _Border.Change, AddressOf BorderChange
        ' A width change re-runs resize handling, which ends in BaseControl_Resize and a full
        ' repaint.
        AddHandler _Border.ChangeWidth, AddressOf RefreshResizeBy_BorderWidthMessage
        AddHandler _BackgroundLineGradiendSolid.Change, AddressOf ChangeBackLinerGradientSolidNow
    End Sub
    ''' <summary>
    ''' Content serialization makes the designer write the border's own properties into the form
    ''' code, and AllConverter shows the border as an expandable node in the property grid. The
    ''' setter only swaps the reference and raises no event.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content), _
    TypeConverter(GetType(AllConverter))> _
    Public Property Border() As BaseControlBorderStyleEnum
        Get
            Return _Border
        End Get
        Set(ByVal Value As BaseControlBorderStyleEnum)
            _Border = Value
        End Set
    End Property

    <DefaultValue(True)> _
   Public Property BackgroundImageEnabled() As Boolean
        Get
            Return _BackgroundImageEnabled
        End Get
        Set(ByVal Value As Boolean)
            _BackgroundImageEnabled = Value
            Me.Invalidate()
        End Set
    End Property
    <DefaultValue(False)> _
  Public Property AllowForceDrawBorder() As Boolean
        Get
            Return _AllowForceDrawBorder
        End Get
        Set(ByVal Value As Boolean)
            _AllowForceDrawBorder = Value
            Me.Invalidate()
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content), _
  TypeConverterAttribute(GetType(AllConverter))> _
   Public Property BackgroundLineGradientSolid() As BaseControlLinerGradient
        Get
            Return _BackgroundLineGradiendSolid
        End Get
        Set(ByVal Value As BaseControlLinerGradient)
            _BackgroundLineGradiendSolid = Value
        End Set
    End Property

    ''' <summary>
    ''' Handles the base Resize event, which is also reached through
    ''' RefreshResizeBy_BorderWidthMessage, so any change of size or border width repaints the whole
    ''' control.
    ''' </summary>
    Protected Overridable Sub BaseControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Runs on every border setting change. Invalidating first queues the repaint before
    ''' ChangeBorderParameters subscribers run, and those subscribers receive Nothing as event
    ''' arguments.
    ''' </summary>
    Private Sub BorderChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Invalidate()
        RaiseEvent ChangeBorderParameters(Me, Nothing)
    End Sub
    Private Sub ChangeBackLinerGradientSolidNow(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Invalidate()
        RaiseEvent ChangeBackLinerGradientSolid(Me, Nothing)
    End Sub
    ''' <summary>
    ''' Gaining focus turns on the coloured border; if the pointer is already inside the client
    ''' area, the hover colour wins over the focus colour. The border is drawn at once with no
    ''' Graphics supplied, instead of waiting for a repaint.
    ''' </summary>
    Protected Overridable Sub BaseControl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        cIsColorBorder = True
        cIsFocused = True
        If CursorInRegion() Then
            BaseControl_DrawBorder(_Border.UnderCursorColor, Nothing)
        Else
            BaseControl_DrawBorder(_Border.ByFocusColor, Nothing)
        End If
    End Sub
    Protected Overridable Sub BaseControl_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        cIsColorBorder = True
        BaseControl_DrawBorder(_Border.UnderCursorColor, Nothing)
    End Sub

    ''' <summary>
    ''' Leaving with the mouse keeps the coloured border only while the control still has focus; the
    ''' repaint then redraws the border through OnPaint.
    ''' </summary>
    Protected Overridable Sub BaseControl_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave

        cIsColorBorder = cIsFocused
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Losing focus keeps the coloured border only if the pointer is still over the control, so
    ''' hover feedback survives the focus change.
    ''' </summary>
    Protected Overridable Sub BaseControl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        cIsColorBorder = CursorInRegion()
        cIsFocused = False
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' DisplayRectangle is in client coordinates while Control.MousePosition is in screen
    ''' coordinates, so the rectangle is converted to screen space before the test.
    ''' </summary>
    Private Function CursorInRegion() As Boolean
        Dim MRectangle As Rectangle = Me.RectangleToScreen(Me.DisplayRectangle)
        Return MRectangle.Contains(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y)

    End Function
    ''' <summary>
    ''' Releasing a button marks the control as focused and shows the hover colour.
    ''' </summary>
    Protected Overridable Sub BaseControl_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        cIsFocused = True
        cIsColorBorder = True
        BaseControl_DrawBorder(_Border.UnderCursorColor, Nothing)
    End Sub

    ''' <summary>
    ''' Pressing a button shows the focus colour and clears cIsFocused until MouseUp sets it again.
    ''' NotChangeByClick turns this step off, so a click leaves the border as it was.
    ''' </summary>
    Protected Overridable Sub BaseControl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If Not _Border.NotChangeByClick Then
            cIsFocused = False
            cIsColorBorder = True
            BaseControl_DrawBorder(_Border.ByFocusColor, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Fills the area with the gradient or with BackColor, then tiles BackgroundImage over it when
    ''' an image is set and BackgroundImageEnabled is True.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        Dim CorrectWidth As Int32
        Dim BrushInner As Brush
        ' Integer division of the border width by the control width. With a Width of 1 on a
        ' control 100 pixels wide, 1 \ 100 is 0, so CorrectWidth is -1 and the fill rectangle
        ' starts at (-1, -1) and is two pixels wider and taller than the control. A control of
        ' zero width makes this division raise a DivideByZeroException.
        CorrectWidth = (_Border.Width \ Me.Width) - 1
        Dim CorrectRect As New Rectangle(CorrectWidth, CorrectWidth, Me.Width - CorrectWidth * 2, Me.Height - CorrectWidth * 2)
        ' The gradient brush spans CorrectRect with the configured start colour, end colour and
        ' direction; otherwise a solid BackColor brush is used.
        If BackgroundLineGradientSolid.Enabled = True Then
            BrushInner = New LinearGradientBrush(CorrectRect, _BackgroundLineGradiendSolid.StartColor, _BackgroundLineGradiendSolid.EndColor, _BackgroundLineGradiendSolid.Mode)
        Else
            BrushInner = New SolidBrush(Me.BackColor)
        End If
        pevent.Graphics.FillRectangle(BrushInner, CorrectRect)
        If Not BackgroundImage Is Nothing AndAlso _BackgroundImageEnabled Then
            Dim CorrectRectCommon As New RectangleF(CorrectWidth, CorrectWidth, Me.Width - (CorrectWidth * 2), Me.Height - CorrectWidth)
            pevent.Graphics.FillRectangle(New TextureBrush(BackgroundImage, WrapMode.Tile), CorrectRectCommon)
        End If

    End Sub
    Public Function GetBorderColor() As System.Drawing.Color
        Return _GetBorderColor
    End Function 'GetBorderColor

    ''' <summary>
    ''' Calls the base OnResize directly, which raises Resize and so reaches BaseControl_Resize; the
    ''' event arguments are Nothing.
    ''' </summary>
    Private Sub RefreshResizeBy_BorderWidthMessage(ByVal sender As Object, ByVal e As EventArgs)
        MyBase.OnResize(Nothing)
    End Sub

    ''' <summary>
    ''' The base call raises Paint first, so the border is drawn over anything that Paint handlers
    ''' painted. Passing Nothing for the Color gives Color.Empty.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If _AllowForceDrawBorder Then
            BaseControl_DrawBorder(ForceDrawBorderColor, e.Graphics)
        Else
            BaseControl_DrawBorder(Nothing, e.Graphics)
        End If
    End Sub
    ''' <summary>
    ''' Stores the colour so later repaints reuse it while AllowForceDrawBorder is True, then draws
    ''' at once on a Graphics from CreateGraphics, outside the paint cycle.
    ''' </summary>
    Public Sub ForceDrawBorder(ByVal Color As Color)
        ForceDrawBorderColor = Color
        BaseControl_DrawBorder(Color, Me.CreateGraphics)
    End Sub
End Class


''' <summary>
''' Border settings for BaseControl. Every setter stores its value and raises Change, even when the
''' value is unchanged, and Width also raises ChangeWidth after Change. The nested gradient's Change
''' is forwarded as this object's Change. The events are Friend, so only code in this assembly can
''' subscribe to them.
''' </summary>
Public Class BaseControlBorderStyleEnum
    Friend Event Change As EventHandler
    Friend Event ChangeWidth As EventHandler
    Private _Color As System.Drawing.Color
    Private _ByFocusColor As System.Drawing.Color
    Private _UnderCursorColor As System.Drawing.Color
    Private _DisabledColor As System.Drawing.Color
    Private _Enabled As Boolean
    Private _ColorBorderEnabled As Boolean
    Private _ForceShowBorderByFocus As Boolean
    Private _NotChangeByClick As Boolean
    Private _ForceShowBorderUnderCursor As Boolean
    Private _Width As Int32
    Private _Texture As Image
    Private _BorderLinerGradient As BaseControlLinerGradient
    Private _Style As BaseControl.BorderStyleEnum
    ''' <summary>
    ''' Initial values match the DefaultValue attributes on the properties, so the designer writes
    ''' only the values that differ.
    ''' </summary>
    Public Sub New()
        _BorderLinerGradient = New BaseControlLinerGradient()
        _Color = System.Drawing.Color.Black
        _ByFocusColor = System.Drawing.Color.DodgerBlue
        _UnderCursorColor = System.Drawing.Color.Magenta
        _Enabled = True
        _ColorBorderEnabled = True
        _Width = 1
        _DisabledColor = Color.Gray
        _Style = BaseControl.BorderStyleEnum.Flat
        ' Forwarding the gradient's Change makes a gradient edit repaint the owning control like
        ' any other border setting.
        AddHandler _BorderLinerGradient.Change, AddressOf ChangeInLinerGradientDraw
    End Sub
    Private Sub ChangeInLinerGradientDraw(ByVal sender As Object, ByVal e As EventArgs)
        RaiseChange()
    End Sub
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content), _
  TypeConverterAttribute(GetType(AllConverter))> _
    Public Property LinerGradientDraw() As BaseControlLinerGradient
        Get
            Return _BorderLinerGradient
        End Get
        Set(ByVal Value As BaseControlLinerGradient)
            _BorderLinerGradient = Value
        End Set
    End Property
   <DefaultValue(GetType(BaseControl.BorderStyleEnum), "Flat")> _
   Public Property Style() As BaseControl.BorderStyleEnum
        Get
            Return _Style
        End Get
        Set(ByVal Value As BaseControl.BorderStyleEnum)
            _Style = Value
            RaiseChange()
        End Set
    End Property
    <DefaultValue(GetType(Color), "Gray")> _
    Public Property DisabledColor() As Color
        Get
            Return _DisabledColor
        End Get
        Set(ByVal Value As Color)
            _DisabledColor = Value
            RaiseChange()
        End Set
    End Property
    <DefaultValue(GetType(Image), "")> _
    Public Property Texture() As Image
        Get
            Return _Texture
        End Get
        Set(ByVal Value As Image)
            _Texture = Value
            RaiseChange()
        End Set
    End Property
    <DefaultValue(False)> _
    Public Property NotChangeByClick() As Boolean
        Get
            Return _NotChangeByClick
        End Get
        Set(ByVal Value As Boolean)
            _NotChangeByClick = Value
            RaiseChange()
        End Set
    End Property
   <DefaultValue(GetType(Color), "Black")> _
    Public Property Color() As Color
        Get
            Return _Color
        End Get
        Set(ByVal Value As Color)
            _Color = Value
            RaiseChange()
        End Set
    End Property
    <DefaultValue(GetType(Color), "DodgerBlue")> _
   Public Property ByFocusColor() As Color
        Get
            Return _ByFocusColor
        End Get
        Set(ByVal Value As Color)
            _ByFocusColor = Value
            RaiseChange()
        End Set
    End Property
    <DefaultValue(GetType(Color), "Magenta")> _
    Public Property UnderCursorColor() As Color
        Get
            Return _UnderCursorColor
        End Get
        Set(ByVal Value As Color)
            _UnderCursorColor = Value
            RaiseChange()
        End Set
    End Property
    <DefaultValue(True)> _
   Public Property ColorBorderEnabled() As Boolean
        Get
            Return _ColorBorderEnabled
        End Get
        Set(ByVal Value As Boolean)
            _ColorBorderEnabled = Value
            RaiseChange()
        End Set
    End Property
    <DefaultValue(False)> _
   Public Property ForceShowBorderByFocus() As Boolean
        Get
            Return _ForceShowBorderByFocus
        End Get
        Set(ByVal Value As Boolean)
            _ForceShowBorderByFocus = Value
            RaiseChange()
        End Set
    End Property
 <DefaultValue(False)> _
   Public Property ForceShowBorderUnderCursor() As Boolean
        Get
            Return _ForceShowBorderUnderCursor
        End Get
        Set(ByVal Value As Boolean)
            _ForceShowBorderUnderCursor = Value
            RaiseChange()
        End Set
    End Property
    <DefaultValue(1)> _
   Public Property Width() As Int32
        Get
            Return _Width
        End Get
        Set(ByVal Value As Int32)
            _Width = Value
            ' Change is raised before ChangeWidth, so BaseControl invalidates and raises
            ' ChangeBorderParameters before it re-runs resize handling.
            RaiseChange()

            RaiseEvent ChangeWidth(Me, Nothing)
        End Set
    End Property
   <DefaultValue(True)> _
   Public Property Enabled() As Boolean
        Get
            Return _Enabled
        End Get
        Set(ByVal Value As Boolean)
            _Enabled = Value
            RaiseChange()
        End Set
    End Property
    Private Sub RaiseChange()
        RaiseEvent Change(Me, New EventArgs)
    End Sub

End Class

''' <summary>
''' Gradient settings used for the background and for the border. Every setter raises Change with
''' Nothing as arguments, whatever the previous value was. Enabled starts as False, so a new
''' instance has the gradient switched off and BaseControl paints a solid BackColor.
''' </summary>
Public Class BaseControlLinerGradient
    Public Event Change As EventHandler
    Private _StartColor As System.Drawing.Color
    Private _EndColor As System.Drawing.Color
    Private _Enabled As Boolean
    Private _Mode As Drawing.Drawing2D.LinearGradientMode
    Public Sub New()
        _StartColor = Color.Blue
        _EndColor = Color.White
        _Mode = LinearGradientMode.Horizontal
    End Sub
   <DefaultValue(False)> _
  Public Property Enabled() As Boolean
        Get
            Return _Enabled
        End Get
        Set(ByVal Value As Boolean)
            _Enabled = Value
            RaiseEvent Change(Me, Nothing)
        End Set
    End Property
   <DefaultValue(GetType(Color), "Blue")> _
   Public Property StartColor() As System.Drawing.Color
        Get
            Return _StartColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _StartColor = Value
            RaiseEvent Change(Me, Nothing)
        End Set
    End Property
    <DefaultValue(GetType(Color), "White")> _
    Public Property EndColor() As System.Drawing.Color
        Get
            Return _EndColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _EndColor = Value
            RaiseEvent Change(Me, Nothing)
        End Set
    End Property
   <DefaultValue(GetType(LinearGradientMode), "Horizontal")> _
   Public Property Mode() As System.Drawing.Drawing2D.LinearGradientMode
        Get
            Return _Mode
        End Get
        Set(ByVal Value As System.Drawing.Drawing2D.LinearGradientMode)
            _Mode = Value
            RaiseEvent Change(Me, Nothing)
        End Set
    End Property
End Class
''' <summary>
''' Read-only view of drawing data for DrawCustomBorder handlers. The Friend fields let code in this
''' assembly fill it, while handlers can only read it.
''' </summary>
Public Class BorderControlDrawCustomBorder
    Friend _Graphics As Graphics
    Friend _Pen As Pen
    Friend _Width As Int32
    Friend _StaticWidth As Int32
    Friend _Rectangle As Rectangle
    Public ReadOnly Property Graphics() As Graphics
        Get
            Return _Graphics
        End Get
    End Property
    Public ReadOnly Property Pen() As Pen
        Get
            Return _Pen
        End Get
    End Property
    Public ReadOnly Property Width() As Int32
        Get
            Return _Width
        End Get
    End Property
    Public ReadOnly Property StaticWidth() As Int32
        Get
            Return _StaticWidth
        End Get
    End Property
    Public ReadOnly Property Rectangle() As Rectangle
        Get
            Return _Rectangle
        End Get
    End Property
End Class
End Namespace
