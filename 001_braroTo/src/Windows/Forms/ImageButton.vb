' A custom-painted button that keeps a normal and a pushed state plus a hover flag, and draws each
' state with its own background colour, background image and text colour. Left mouse down and up
' switch ButtonEvent, and mouse enter and leave set IsMouseEnter; each change invalidates the
' control so OnPaint redraws, while ByForcePushButton keeps the pushed look whatever the mouse
' does. OnPaint fills the state colour and draws the background image through ImageAttributes
' built from the gamma, colour-remap and colour-key settings. It then rotates the canvas about the
' centre to draw the small Image and the text. Text drawing can be handed to an OwnerDrawText
' handler through one reused ImageButtonOwnerDrawTextEvent, whose values are read back after the
' handler returns.
Option Explicit On 
Option Strict On

Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Runtime.InteropServices

Namespace Windows.Forms
  <ComponentModel.DefaultEvent("Click")> _
  Public Class ImageButton
    Inherits BaseControl
    ''' <summary>
    ''' Normal or Push; set only by OnMouseDown and OnMouseUp for the left button and read by
    ''' OnPaint. Because it is a field, assigning it directly does not invalidate the control.
    ''' </summary>
    Public ButtonEvent As StateEventEnum

#Region "Events"
    ''' <summary>
    ''' Raised during paint only when DrawText is OwnerDraw; the handler may swap the Graphics,
    ''' Font, brush and offsets that the built-in DrawString then uses.
    ''' </summary>
    Public Event OwnerDrawText(ByVal sender As Object, ByVal e As ImageButtonOwnerDrawTextEvent)
    ''' <summary>
    ''' Raised on every paint that draws a background image, after gamma, remap and colour key are
    ''' set, so handlers can add further adjustments to the same ImageAttributes before DrawImage.
    ''' </summary>
    Public Event BackgroundImageAttributes(ByVal sender As Object, ByVal e As Imaging.ImageAttributes)
    Public Event BackgroundImageChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Raised from OnMouseDown and OnMouseUp for the left button only, with this control as sender.
    ''' </summary>
    Public Event MouseDown As System.Windows.Forms.MouseEventHandler
    Public Event MouseUp As System.Windows.Forms.MouseEventHandler
    ''' <summary>
    ''' Forwarded from the inherited BackgroundImageChanged event by
    ''' ImageButton_BackgroundImageChanged.
    ''' </summary>
    Public Event BackgroundTextureChanged(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region
#Region "Constructor and paint"
    Public Sub New()
      MyBase.New()
      InitializeComponent()
      ' One StringFormat, created here and reused by every paint, centres the text both ways
      ' inside the layout rectangle.
      _SF = New System.Drawing.StringFormat
      _SF.Alignment = StringAlignment.Center
      _SF.LineAlignment = StringAlignment.Center
      ' A single event object is created once and refilled on each paint instead of being
      ' allocated per paint.
      _OwnerDrawText = New ImageButtonOwnerDrawTextEvent
      _NormalTextColor = Color.Black
      _PushTextColor = Color.Black
      _NormalBackColor = SystemColors.Control
      _PushBackColor = SystemColors.Control
      ' Transparent here means no hover override; OnPaint tests for Transparent before applying
      ' either hover colour.
      _MouseEnterBackcolor = Color.Transparent
      _MouseEnterTextColor = Color.Transparent
      _ShowBackgroundImage = True
      _ShowImage = True
      _ImageRectangle = New Rectangle(0, 0, 16, 16)
      ' Gamma 1.0 leaves the background image colours unchanged.
      _SetGammaInBackgroundImage = 1.0F
      _CutColorInBackgroundImage = Color.Black
      _OldColorInBackgroundImage = Color.Transparent
      _NewColorInBackgroundImage = Color.Transparent
      ' The control hooks its own base events here, so resizing, loading, hovering and
      ' background-image changes all go through the private handlers below.
      AddHandler MyBase.Resize, AddressOf ImageButton_Resize
      AddHandler MyBase.Load, AddressOf ImageButton_Load
      AddHandler MyBase.MouseEnter, AddressOf ImageButton_MouseEnter
      AddHandler MyBase.MouseLeave, AddressOf ImageButton_MouseLeave
      AddHandler MyBase.BackgroundImageChanged, AddressOf ImageButton_BackgroundImageChanged
    End Sub

    ''' <summary>
    ''' Draws the state colour, the background image, the image and the text, then lets the base
    ''' raise Paint, so Paint handlers and the border draw on top.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
      ' A forced push counts exactly like a held left button, so every pushed-only colour, image
      ' and offset applies.
      Dim Pushed As Boolean = Me.ButtonEvent = StateEventEnum.Push OrElse Me._ByForcePushButton
      ' The normal values are the starting point; the pushed branch replaces them first, so pushed
      ' wins over hover.
      Dim StateBackColor As Color = Me._NormalBackColor
      Dim StateImage As Image = Me._NormalImage
      Dim StateTextColor As Color = Me._NormalTextColor
      If Pushed Then
        StateBackColor = Me._PushBackColor
        StateTextColor = Me._PushTextColor
        ' Push colours always replace the normal ones, but the push image replaces the normal
        ' image only when one is set.
        If Me._PushImage IsNot Nothing Then StateImage = Me._PushImage
      ElseIf Me.IsMouseEnter Then
        ' Transparent hover colours and a missing hover image keep the normal look.
        If Me._MouseEnterBackcolor <> Color.Transparent Then StateBackColor = Me._MouseEnterBackcolor
        If Me._MouseEnterTextColor <> Color.Transparent Then StateTextColor = Me._MouseEnterTextColor
        If Me._MouseEnterBackgroundImage IsNot Nothing Then StateImage = Me._MouseEnterBackgroundImage
      End If
      Dim g As Graphics = e.Graphics
      ' The whole client area is filled first, so everything drawn afterwards lies on top of the
      ' state colour.
      Using b As New SolidBrush(StateBackColor)
        g.FillRectangle(b, Me.ClientRectangle)
      End Using

      If Me._ShowBackgroundImage AndAlso StateImage IsNot Nothing Then
        ' Drawing from a copy lets RotateFlip turn the picture without changing the stored image;
        ' the copy is disposed after drawing.
        Dim Img As New Bitmap(StateImage)
        Select Case Me._BackgroundImageRotate
          Case RotateEnum.GoOnTo_90 : Img.RotateFlip(RotateFlipType.Rotate90FlipNone)
          Case RotateEnum.GoOnTo_180 : Img.RotateFlip(RotateFlipType.Rotate180FlipNone)
          Case RotateEnum.GoOnTo_270 : Img.RotateFlip(RotateFlipType.Rotate270FlipNone)
        End Select
        ' OffsetBackgroundImageRectangle moves the image and widens or narrows it.
        Dim r As New Rectangle(Me._OffsetBackgroundImageRectangle.X, Me._OffsetBackgroundImageRectangle.Y, _
                               Me.Width + Me._OffsetBackgroundImageRectangle.Width, Me.Height + Me._OffsetBackgroundImageRectangle.Height)
        ' With OffsetBackgroundImageOnPush (1,1) the example rectangle moves to (3,4) while
        ' pushed.
        If Pushed Then r.Offset(Me._OffsetBackgroundImageOnPush)
        Dim ia As New Imaging.ImageAttributes
        ia.SetGamma(Me._SetGammaInBackgroundImage)
        If Me._AllowReplaceColorInBackgroundImage Then
          Dim cm As New Imaging.ColorMap
          cm.OldColor = Me._OldColorInBackgroundImage
          cm.NewColor = Me._NewColorInBackgroundImage
          ia.SetRemapTable(New Imaging.ColorMap() {cm})
        End If
        ' Equal low and high keys make exactly that one colour transparent.
        If Me._AllowCutColorInBackgroundImage Then ia.SetColorKey(Me._CutColorInBackgroundImage, Me._CutColorInBackgroundImage)
        RaiseEvent BackgroundImageAttributes(Me, ia)
        ' The source rectangle is the whole rotated copy, so after a 90 or 270 degree turn its
        ' swapped width and height are still scaled into r.
        g.DrawImage(Img, r, 0, 0, Img.Width, Img.Height, GraphicsUnit.Pixel, ia)
        Img.Dispose()
      End If

      ' Text and image turn together about the centre of the button.
      Dim Angle As Integer
      ' NoRotate leaves Angle at 0, which skips the transform; the custom case takes any whole
      ' number of degrees.
      Select Case Me._TextAndImageRotate
        Case CustomRotateEnum.GoOnTo_90 : Angle = 90
        Case CustomRotateEnum.GoOnTo_180 : Angle = 180
        Case CustomRotateEnum.GoOnTo_270 : Angle = 270
        Case CustomRotateEnum.GoOnTo_Castom : Angle = Me._TextAndImageCustomRotate
      End Select
      ' The saved state is restored before MyBase.OnPaint, so Paint handlers and the border see an
      ' unrotated Graphics.
      Dim SavedState As Drawing2D.GraphicsState = g.Save()
      If Angle <> 0 Then
        ' Moving the origin to the centre, rotating, then moving back turns the canvas about the
        ' centre; for a 100x30 button that point is (50,15).
        g.TranslateTransform(CSng(Me.Width / 2), CSng(Me.Height / 2))
        g.RotateTransform(Angle)
        g.TranslateTransform(-CSng(Me.Width / 2), -CSng(Me.Height / 2))
      End If

      If Me._ShowImage AndAlso Me._Image IsNot Nothing Then
        Dim ir As Rectangle = Me._ImageRectangle
        ' Rectangle is a structure, so the push offset changes only this local copy and not the
        ' stored ImageRectangle.
        If Pushed Then ir.Offset(Me._OffsetImageOnPush)
        g.DrawImage(Me._Image, ir)
      End If

      Dim TextFont As Font = Me.Font
      Dim TextBrush As Brush = New SolidBrush(StateTextColor)
      Dim TextOffset As Point = Me._OffsetText
      Dim TextOffsetOnPush As Point = Me._OffsetTextOnPush
      Dim TextGraphics As Graphics = g
      ' The current drawing values go to the handler and come back through the same object, so a
      ' handler that changes nothing leaves the built-in text drawing as it was.
      If Me._DrawText = DrawStyleEnum.OwnerDraw Then
        With Me._OwnerDrawText
          .Graphics = g
          .Font = TextFont
          .TextBrush = TextBrush
          .OffsetText = TextOffset
          .OffsetTextOnPush = TextOffsetOnPush
          ' The event's ButtonEvent property is read-only to handlers, so the button sets its
          ' Friend field. It carries the mouse state only, not ByForcePushButton.
          ._ButtonEvent = Me.ButtonEvent
        End With
        RaiseEvent OwnerDrawText(Me, Me._OwnerDrawText)
        With Me._OwnerDrawText
          TextGraphics = .Graphics
          TextFont = .Font
          TextBrush = .TextBrush
          TextOffset = .OffsetText
          TextOffsetOnPush = .OffsetTextOnPush
        End With
      End If
      ' A handler that clears the brush keeps the text from being drawn.
      If TextBrush IsNot Nothing AndAlso TextFont IsNot Nothing AndAlso TextGraphics IsNot Nothing AndAlso Me.Text <> "" Then
        ' TextOffset is a local Point, so the push offset applies to this paint only; offset (0,0)
        ' with push (1,1) starts the text rectangle at (1,1).
        If Pushed Then TextOffset.Offset(TextOffsetOnPush)
        ' The layout rectangle keeps the button's width and height but starts at the offset, so
        ' the offset also moves the centred text.
        TextGraphics.DrawString(Me.Text, TextFont, TextBrush, New RectangleF(TextOffset.X, TextOffset.Y, Me.Width, Me.Height), Me._SF)
      End If
      g.Restore(SavedState)

      MyBase.OnPaint(e)
    End Sub
#End Region
#Region "Add Property"


    ''' <summary>
    ''' Background image for the normal state. OnPaint reads this field, not the inherited
    ''' BackgroundImage.
    ''' </summary>
    Private _NormalImage As Image
    <ComponentModel.DefaultValue(GetType(Image), Nothing)> _
    Public Property NormalBackgroundImage() As Image
      Get
        Return Me._NormalImage
      End Get
      Set(ByVal Value As Image)
        Me._NormalImage = Value
        Me.Invalidate()
      End Set
    End Property

    Private _PushImage As Image
    <ComponentModel.DefaultValue(GetType(Image), Nothing)> _
    Public Property PushBackgroundImage() As Image
      Get
        Return Me._PushImage
      End Get
      Set(ByVal Value As Image)
        Me._PushImage = Value
      End Set
    End Property

#End Region
#Region "Redefinding Property"
    ''' <summary>
    ''' Browsable and serialized so the designer shows and saves the caption; the setter repaints
    ''' because OnPaint draws the text itself.
    ''' </summary>
    <ComponentModel.Browsable(True), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Visible)> _
    Overrides Property Text() As String
      Get
        Return MyBase.Text
      End Get
      Set(ByVal Value As String)
        MyBase.Text = Value
        Invalidate()
      End Set
    End Property
    ''' <summary>
    ''' Added to OffsetText only while the button is pushed.
    ''' </summary>
    Private _OffsetTextOnPush As Point
    <ComponentModel.DefaultValue(GetType(Point), "1,1")> _
    Public Property OffsetTextOnPush() As Point
      Get
        Return Me._OffsetTextOnPush
      End Get
      Set(ByVal Value As Point)
        Me._OffsetTextOnPush = Value
      End Set
    End Property

    Private _PushTextColor As Color
    <ComponentModel.DefaultValue(GetType(Color), "Black")> _
    Public Property PushTextColor() As Color
      Get
        Return Me._PushTextColor
      End Get
      Set(ByVal Value As Color)
        Me._PushTextColor = Value
      End Set
    End Property

    Private _NormalTextColor As Color
    <ComponentModel.DefaultValue(GetType(Color), "Black")> _
    Public Property NormalTextColor() As Color
      Get
        Return Me._NormalTextColor
      End Get
      Set(ByVal Value As Color)
        Me._NormalTextColor = Value
        Invalidate()
      End Set
    End Property
    ''' <summary>
    ''' OwnerDraw routes the text through the OwnerDrawText event before drawing; Normal draws it
    ''' directly.
    ''' </summary>
    Enum DrawStyleEnum
      Normal
      OwnerDraw
    End Enum
    Private _DrawText As DrawStyleEnum
    <ComponentModel.DefaultValue(GetType(DrawStyleEnum), "Normal")> _
    Public Property DrawText() As DrawStyleEnum
      Get
        Return Me._DrawText
      End Get
      Set(ByVal Value As DrawStyleEnum)
        Me._DrawText = Value
        Invalidate()
      End Set
    End Property
    Private _SF As System.Drawing.StringFormat
    ''' <summary>
    ''' Refresh repaints at once because every drawing rectangle in OnPaint depends on Width and
    ''' Height.
    ''' </summary>
    Private Sub ImageButton_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
      Me.Refresh()

    End Sub
    Private Sub ImageButton_Load(ByVal sender As Object, ByVal e As System.EventArgs)
      ' UserPaint, AllPaintingInWmPaint and OptimizedDoubleBuffer together make the control paint
      ' itself in one double-buffered pass.
      SetStyle(ControlStyles.UserPaint, True)
      SetStyle(ControlStyles.AllPaintingInWmPaint, True)
      SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
      ' MyBase is needed because this class's own BackColor property has empty accessors.
      MyBase.BackColor = Me._NormalBackColor
    End Sub

    ''' <summary>
    ''' Turns only the Image and the text; the background image has its own
    ''' BackgroundImageRotateCanvas.
    ''' </summary>
    Private _TextAndImageRotate As CustomRotateEnum
    <ComponentModel.DefaultValue(GetType(CustomRotateEnum), "NoRotate")> _
    Public Property TextAndImageRotateCanvas() As CustomRotateEnum
      Get
        Return Me._TextAndImageRotate
      End Get
      Set(ByVal Value As CustomRotateEnum)
        Me._TextAndImageRotate = Value
        Invalidate()
      End Set
    End Property

    Private _OwnerDrawText As ImageButtonOwnerDrawTextEvent
    ''' <summary>
    ''' Angle in degrees, used only when TextAndImageRotateCanvas is GoOnTo_Castom.
    ''' </summary>
    Private _TextAndImageCustomRotate As Integer
    <ComponentModel.DefaultValue(0)> _
    Public Property TextAndImageCustomRotate() As Integer
      Get
        Return Me._TextAndImageCustomRotate
      End Get
      Set(ByVal Value As Integer)
        Me._TextAndImageCustomRotate = Value
        Invalidate()
      End Set
    End Property

    ''' <summary>
    ''' Moves the origin of the text layout rectangle in unrotated control coordinates.
    ''' </summary>
    Private _OffsetText As Point
    <ComponentModel.DefaultValue(GetType(Point), "0,0")> _
    Public Property OffsetText() As Point
      Get
        Return Me._OffsetText
      End Get
      Set(ByVal Value As Point)
        Me._OffsetText = Value
        Invalidate()
      End Set
    End Property

    Private _ShowBackgroundImage As Boolean
    <ComponentModel.DefaultValue(True)> _
    Public Property ShowBackgroundImage() As Boolean
      Get
        Return Me._ShowBackgroundImage
      End Get
      Set(ByVal Value As Boolean)
        Me._ShowBackgroundImage = Value
        Invalidate()
      End Set
    End Property

    ''' <summary>
    ''' While True the button is drawn pushed even with the mouse released.
    ''' </summary>
    Private _ByForcePushButton As Boolean
    <ComponentModel.DefaultValue(False)> _
    Public Property ByForcePushButton() As Boolean
      Get
        Return Me._ByForcePushButton
      End Get
      Set(ByVal Value As Boolean)
        Me._ByForcePushButton = Value
        Invalidate()
      End Set
    End Property
    Private _BorderDraw As Boolean
    ''' <summary>
    ''' X and Y place the background image; Width and Height are added to the control's size, so
    ''' negative values shrink it.
    ''' </summary>
    Private _OffsetBackgroundImageRectangle As Rectangle
    <ComponentModel.DefaultValue(GetType(Rectangle), "0,0,0,0")> _
    Public Property OffsetBackgroundImageRectangle() As Rectangle
      Get
        Return Me._OffsetBackgroundImageRectangle
      End Get
      Set(ByVal Value As Rectangle)
        Me._OffsetBackgroundImageRectangle = Value
        Invalidate()
      End Set
    End Property

    ''' <summary>
    ''' Shifts the background image rectangle only while pushed.
    ''' </summary>
    Private _OffsetBackgroundImageOnPush As Point
    <ComponentModel.DefaultValue(GetType(Point), "0,0")> _
    Public Property OffsetBackgroundImageOnPush() As Point
      Get
        Return Me._OffsetBackgroundImageOnPush
      End Get
      Set(ByVal Value As Point)
        Me._OffsetBackgroundImageOnPush = Value
      End Set
    End Property

    Private _ShowImage As Boolean
    <ComponentModel.DefaultValue(True)> _
    Public Property ShowImage() As Boolean
      Get
        Return Me._ShowImage
      End Get
      Set(ByVal Value As Boolean)
        Me._ShowImage = Value
        Invalidate()
      End Set
    End Property

    ''' <summary>
    ''' Small picture drawn over the background inside ImageRectangle, on the rotated canvas.
    ''' </summary>
    Private _Image As Image
    <ComponentModel.DefaultValue(GetType(Image), "")> _
    Public Property Image() As Image
      Get
        Return Me._Image
      End Get
      Set(ByVal Value As Image)
        Me._Image = Value
        Invalidate()
      End Set
    End Property
    ''' <summary>
    ''' Position and size in control coordinates before rotation; the image is scaled to fit it.
    ''' </summary>
    Private _ImageRectangle As Rectangle
    <ComponentModel.DefaultValue(GetType(Rectangle), "0,0,16,16")> _
    Property ImageRectangle() As Rectangle
      Get
        Return Me._ImageRectangle
      End Get
      Set(ByVal Value As Rectangle)
        Me._ImageRectangle = Value
        Invalidate()
      End Set
    End Property

  
    ''' <summary>
    ''' Writes through to the inherited BackgroundImage, whose change event is forwarded as
    ''' BackgroundTextureChanged; OnPaint itself takes its background image from the normal, push
    ''' and hover properties.
    ''' </summary>
    <ComponentModel.DefaultValue(GetType(Image), "")> _
    Public Overloads Property BackgroundImage() As Image
      Get
        Return MyBase.BackgroundImage
      End Get
      Set(ByVal Value As Image)
        MyBase.BackgroundImage = Value
        Invalidate()
      End Set
    End Property

    ''' <summary>
    ''' Set by the enter and leave handlers; OnPaint ignores it while the button is pushed.
    ''' </summary>
    Private IsMouseEnter As Boolean

    ''' <summary>
    ''' Shifts ImageRectangle only while pushed.
    ''' </summary>
    Private _OffsetImageOnPush As Point
    <ComponentModel.DefaultValue(GetType(Point), "0,0")> _
    Property OffsetImageOnPush() As Point
      Get
        Return Me._OffsetImageOnPush
      End Get
      Set(ByVal Value As Point)
        Me._OffsetImageOnPush = Value
      End Set
    End Property

    ''' <summary>
    ''' When True, every pixel of OldColorInBackgroundImage is drawn as NewColorInBackgroundImage.
    ''' </summary>
    Private _AllowReplaceColorInBackgroundImage As Boolean
    <ComponentModel.DefaultValue(False)> _
    Public Property AllowReplaceColorInBackgroundImage() As Boolean
      Get
        Return Me._AllowReplaceColorInBackgroundImage
      End Get
      Set(ByVal Value As Boolean)
        Me._AllowReplaceColorInBackgroundImage = Value
        Invalidate()
      End Set
    End Property

    ''' <summary>
    ''' When True, CutColorInBackgroundImage is drawn transparent.
    ''' </summary>
    Private _AllowCutColorInBackgroundImage As Boolean
    <ComponentModel.DefaultValue(False)> _
    Public Property AllowCutColorInBackgroundImage() As Boolean
      Get
        Return Me._AllowCutColorInBackgroundImage
      End Get
      Set(ByVal Value As Boolean)
        Me._AllowCutColorInBackgroundImage = Value
        Invalidate()
      End Set
    End Property

    ''' <summary>
    ''' Used only while AllowReplaceColorInBackgroundImage is True.
    ''' </summary>
    Private _OldColorInBackgroundImage As Color
    <ComponentModel.DefaultValue(GetType(Color), "Transparent")> _
    Public Property OldColorInBackgroundImage() As Color
      Get
        Return Me._OldColorInBackgroundImage
      End Get
      Set(ByVal Value As Color)
        Me._OldColorInBackgroundImage = Value
        Invalidate()
      End Set
    End Property

    Private _NewColorInBackgroundImage As Color
    <ComponentModel.DefaultValue(GetType(Color), "Transparent")> _
    Public Property NewColorInBackgroundImage() As Color
      Get
        Return Me._NewColorInBackgroundImage
      End Get
      Set(ByVal Value As Color)
        Me._NewColorInBackgroundImage = Value
        Invalidate()
      End Set
    End Property

    ''' <summary>
    ''' Used only while AllowCutColorInBackgroundImage is True.
    ''' </summary>
    Private _CutColorInBackgroundImage As Color
    <ComponentModel.DefaultValue(GetType(Color), "Black")> _
    Public Property CutColorInBackgroundImage() As Color
      Get
        Return Me._CutColorInBackgroundImage
      End Get
      Set(ByVal Value As Color)
        Me._CutColorInBackgroundImage = Value
        Invalidate()
      End Set
    End Property

    Private _SetGammaInBackgroundImage As Single
    <ComponentModel.DefaultValue(1.0F)> _
    Public Property SetGammaInBackgroundImage() As Single
      Get
        Return Me._SetGammaInBackgroundImage
      End Get
      Set(ByVal Value As Single)
        ' The accepted range is 0.1 to 5.0 inclusive; for example, 0.05 throws and keeps the
        ' previous gamma.
        If Value < 0.1 OrElse Value > 5.0! Then Throw New ArgumentOutOfRangeException()
        Me._SetGammaInBackgroundImage = Value
        Invalidate()
      End Set
    End Property
    ''' <summary>
    ''' Forwards the inherited event under this class's name, passing the same EventArgs.
    ''' </summary>
    Private Sub ImageButton_BackgroundImageChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      RaiseEvent BackgroundTextureChanged(Me, e)

    End Sub
    ''' <summary>
    ''' Fill colour when neither pushed nor hovered; also copied to the inherited BackColor on Load.
    ''' </summary>
    Private _NormalBackColor As Color
    <ComponentModel.DefaultValue(GetType(Color), "Control")> _
    Public Property NormalBackColor() As Color
      Get
        Return Me._NormalBackColor
      End Get
      Set(ByVal Value As Color)
        Me._NormalBackColor = Value
        Invalidate()
      End Set
    End Property

    ''' <summary>
    ''' Fill colour while pushed or forced.
    ''' </summary>
    Private _PushBackColor As Color
    <ComponentModel.DefaultValue(GetType(Color), "Control")> _
    Public Property PushBackColor() As Color
      Get
        Return Me._PushBackColor
      End Get
      Set(ByVal Value As Color)
        Me._PushBackColor = Value
      End Set
    End Property
    ''' <summary>
    ''' Hover only changes the look; OnPaint applies the hover values only when not pushed.
    ''' </summary>
    Private Sub ImageButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
      Me.IsMouseEnter = True
      Me.Invalidate()
    End Sub

    Private Sub ImageButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
      Me.IsMouseEnter = False
      Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Other buttons return before any state change or event. The base OnMouseDown is not called,
    ''' so the event raised is this class's MouseDown.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
      If e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
      Me.ButtonEvent = StateEventEnum.Push
      Me.Invalidate()
      RaiseEvent MouseDown(Me, e)
    End Sub

    ''' <summary>
    ''' The release restores Normal wherever the pointer is, provided it is the left button.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
      If e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
      Me.ButtonEvent = StateEventEnum.Normal
      Me.Invalidate()
      RaiseEvent MouseUp(Me, e)
    End Sub
    ''' <summary>
    ''' Turns the background image copy in 90 degree steps before it is drawn.
    ''' </summary>
    Dim _BackgroundImageRotate As RotateEnum
    <ComponentModel.DefaultValue(GetType(RotateEnum), "NoRotate")> _
    Property BackgroundImageRotateCanvas() As RotateEnum
      Get
        Return Me._BackgroundImageRotate
      End Get
      Set(ByVal Value As RotateEnum)
        Me._BackgroundImageRotate = Value
        Invalidate()
      End Set
    End Property

    Enum RotateEnum
      NoRotate
      GoOnTo_90
      GoOnTo_180
      GoOnTo_270
    End Enum
    ''' <summary>
    ''' Like RotateEnum, plus GoOnTo_Castom, which takes its angle from TextAndImageCustomRotate.
    ''' </summary>
    Enum CustomRotateEnum
      NoRotate
      GoOnTo_90
      GoOnTo_180
      GoOnTo_270
      GoOnTo_Castom
    End Enum
    Enum StateEventEnum
      Normal
      Push
    End Enum

    ''' <summary>
    ''' Transparent keeps the normal or push back colour while hovering.
    ''' </summary>
    Private _MouseEnterBackcolor As Color
    <ComponentModel.DefaultValue(GetType(Color), "Transparent")> _
    Public Property MouseEnterBackColor() As Color
      Get
        Return Me._MouseEnterBackcolor
      End Get
      Set(ByVal Value As Color)
        Me._MouseEnterBackcolor = Value
      End Set
    End Property

    ''' <summary>
    ''' Replaces the normal background image while hovering and not pushed; Nothing keeps the normal
    ''' image.
    ''' </summary>
    Private _MouseEnterBackgroundImage As Image
    <ComponentModel.DefaultValue(GetType(Image), nothing)> _
    Public Property MouseEnterBackgroundImage() As Image
      Get
        Return Me._MouseEnterBackgroundImage
      End Get
      Set(ByVal Value As Image)
        Me._MouseEnterBackgroundImage = Value
      End Set
    End Property

    Private _MouseEnterTextColor As Color
    <ComponentModel.DefaultValue(GetType(Color), "Transparent")> _
    Public Property MouseEnterTextColor() As Color
      Get
        Return Me._MouseEnterTextColor
      End Get
      Set(ByVal Value As Color)
        Me._MouseEnterTextColor = Value
      End Set
    End Property

    ''' <summary>
    ''' This and the following empty properties hide inherited members from the designer and the
    ''' editor. Through an ImageButton reference their getters return the type's default value and
    ''' their setters discard the value.
    ''' </summary>
    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never), ComponentModel.Browsable(False)> _
    Public Overloads Property AutoScroll() As Boolean
      Get

      End Get
      Set(ByVal Value As Boolean)

      End Set
    End Property

    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never), ComponentModel.Browsable(False)> _
    Public Overloads Property AutoScrollMargin() As Size
      Get

      End Get
      Set(ByVal Value As Size)

      End Set
    End Property

    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never), ComponentModel.Browsable(False)> _
    Public Overloads Property AutoScrollMinSize() As Size
      Get

      End Get
      Set(ByVal Value As Size)

      End Set
    End Property

    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never), ComponentModel.Browsable(False)> _
    Public Overloads Property DockPadding() As DockStyle
      Get

      End Get
      Set(ByVal Value As DockStyle)

      End Set
    End Property

    ''' <summary>
    ''' Text colour comes from NormalTextColor, PushTextColor and MouseEnterTextColor instead.
    ''' </summary>
    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never), ComponentModel.Browsable(False)> _
    Public Overloads Property ForeColor() As Color
      Get

      End Get
      Set(ByVal Value As Color)

      End Set
    End Property
    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never), ComponentModel.Browsable(False)> _
    Public Overloads Property ImeMode() As ImeMode
      Get

      End Get
      Set(ByVal Value As ImeMode)

      End Set
    End Property

    ''' <summary>
    ''' The fill colour comes from the state colour properties; Load writes the inherited BackColor
    ''' through MyBase.
    ''' </summary>
    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never), ComponentModel.Browsable(False)> _
    Public Overloads Property BackColor() As Color
      Get

      End Get
      Set(ByVal Value As Color)

      End Set
    End Property

    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never), ComponentModel.Browsable(False)> _
    Public Overloads Property RightToLeft() As Boolean
      Get

      End Get
      Set(ByVal Value As Boolean)

      End Set
    End Property

    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never), ComponentModel.Browsable(False)> _
  Public Overloads Property [AllowDrop]() As Boolean
      Get

      End Get
      Set(ByVal Value As Boolean)

      End Set
    End Property
#End Region

End Class

''' <summary>
''' Carrier between ImageButton.OnPaint and OwnerDrawText handlers. One instance per button is
''' refilled before each raise and read back afterwards, so values set by a handler last only for
''' that paint. Setting Graphics, Font or TextBrush to Nothing skips the built-in DrawString.
''' </summary>
Public Class ImageButtonOwnerDrawTextEvent
  ''' <summary>
  ''' The paint Graphics, already rotated; a handler may draw on it itself or replace it for the
  ''' built-in DrawString.
  ''' </summary>
  Private _Graphics As Graphics
  Property Graphics() As Graphics
    Get
      Return Me._Graphics
    End Get
    Set(ByVal Value As Graphics)
      Me._Graphics = Value
    End Set
  End Property
  Private _Font As Font
  Private _TextBrush As Brush

  Private _OffsetTextOnPush As Point
  Property OffsetTextOnPush() As Point
    Get
      Return Me._OffsetTextOnPush
    End Get
    Set(ByVal Value As Point)
      Me._OffsetTextOnPush = Value
    End Set
  End Property
  Private _OffsetText As Point
  Property OffsetText() As Point
    Get
      Return Me._OffsetText
    End Get
    Set(ByVal Value As Point)
      Me._OffsetText = Value
    End Set
  End Property

  ''' <summary>
  ''' Filled by ImageButton from its ButtonEvent field just before the event is raised.
  ''' </summary>
  Friend _ButtonEvent As ImageButton.StateEventEnum
  ReadOnly Property ButtonEvent() As ImageButton.StateEventEnum
    Get
      Return Me._ButtonEvent
    End Get

  End Property

  Property Font() As Font
    Get
      Return Me._Font
    End Get
    Set(ByVal Value As Font)
      Me._Font = Value
    End Set
  End Property

  Property TextBrush() As Brush
    Get
      Return Me._TextBrush
    End Get
    Set(ByVal Value As Brush)
      Me._TextBrush = Value
    End Set
  End Property

  Sub New()


  End Sub
End Class

End Namespace
