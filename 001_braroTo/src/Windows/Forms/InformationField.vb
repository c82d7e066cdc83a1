' Draws a bordered panel with a title band of fixed height at the top, filled with a color or a
' tiled image, and the control's Text in the area beneath it. The Text is drawn in the control
' Font or in a font loaded from a file. Each appearance setter stores its value and calls Refresh,
' and the Paint handler rebuilds both rectangles from Width, Height, Border.Width, TitleHeight and
' OffsetText on each redraw. In OwnerDraw mode, Paint fills a shared
' InformationFieldOwnerDrawStyle, raises OwnerDrawLabel so handlers can change the brush or colors
' or suppress the label text, then reads the object back before drawing.
Option Explicit On 
Imports System.ComponentModel
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.IO
Namespace Windows.Forms
#Region "OwnerdDrawStyle"
  ''' <summary>
  ''' Carries per-paint drawing state between InformationField and OwnerDrawLabel handlers: the
  ''' control writes Graphics and the label rectangle through the Friend fields before raising the
  ''' event, and reads the brush, the NotToDrawString flag and the colors back afterwards.
  ''' </summary>
  Public Class InformationFieldOwnerDrawStyle
    ''' <summary>
    ''' Set by the Paint handler to the current PaintEventArgs graphics, so it is meant for use only
    ''' inside the OwnerDrawLabel handler of that paint.
    ''' </summary>
    Friend _Graphics As Graphics
    Private _Brush As System.Drawing.Brush
    ''' <summary>
    ''' When a handler sets this to True, Paint skips drawing the label text, so the handler can
    ''' draw it itself on Graphics.
    ''' </summary>
    Private _NotToDrawString As Boolean
    Friend _TitleTextRect As RectangleF
    Private _TitleTextForeColor As Color
    Private _TitleTextBackColor As Color
    Private _TitleTextBackgroundImage As Image
    Public ReadOnly Property Graphics() As Graphics
      Get
        Return _Graphics
      End Get
    End Property
    Public Property Brash() As System.Drawing.Brush
      Get
        Return _Brush
      End Get
      Set(ByVal Value As System.Drawing.Brush)
        _Brush = Value
      End Set
    End Property
    Public Property NotToDrawString() As Boolean
      Get
        Return _NotToDrawString
      End Get
      Set(ByVal Value As Boolean)
        _NotToDrawString = Value
      End Set
    End Property
    Public ReadOnly Property LabelRectangle() As System.Drawing.RectangleF
      Get
        Return _TitleTextRect
      End Get
    End Property
    Public Property LabelForeColor() As System.Drawing.Color
      Get
        Return _TitleTextForeColor
      End Get
      Set(ByVal Value As System.Drawing.Color)
        _TitleTextForeColor = Value
      End Set
    End Property
    Public Property LabelBackColor() As System.Drawing.Color
      Get
        Return _TitleTextBackColor
      End Get
      Set(ByVal Value As System.Drawing.Color)
        _TitleTextBackColor = Value
      End Set
    End Property
    Public Property LabelBackgroundImage() As System.Drawing.Image
      Get
        Return _TitleTextBackgroundImage
      End Get
      Set(ByVal Value As System.Drawing.Image)
        _TitleTextBackgroundImage = Value
      End Set
    End Property
  End Class
#End Region
  <DefaultEvent("Click")> _
  Partial Public Class InformationField
    Inherits BaseControl
#Region "Enums"
    ''' <summary>
    ''' Normal draws with the control's own settings; OwnerDraw raises OwnerDrawLabel before the
    ''' label text is drawn.
    ''' </summary>
    Public Enum DrawStyleEnum
      Normal = 0
      OwnerDraw = 1
    End Enum
#End Region
#Region "Private Field"
    ''' <summary>
    ''' Because the style object is passed ByRef, a handler that assigns a new instance replaces the
    ''' field _ODS, and Paint then reads back from the replacement.
    ''' </summary>
    Public Event OwnerDrawLabel(ByVal sender As Object, ByRef Byrefe As InformationFieldOwnerDrawStyle)
    Private _TitleText As String
    Private _FontPath As String
    Private _TitleBackColor As Color
    Private _TitleForeColor As Color
    Private _TitleHeight As Integer
    Private _OffsetText As Point
    Private _TitleAlignment As System.Drawing.ContentAlignment
    Private _TitleTextAlignment As System.Drawing.ContentAlignment
    Private _StrTitleFormat As StringFormat
    Private _StrLabelFormat As StringFormat
    Private _TitleFont As Font
    Private _TitleBackgroundImage As Image
    Private _DrawStyle As DrawStyleEnum
    ''' <summary>
    ''' A single instance is reused across paints, and Paint overwrites all of its members before
    ''' each raise, so nothing a handler leaves in it survives into the next paint's event.
    ''' </summary>
    Private _ODS As New InformationFieldOwnerDrawStyle
    Private _PrivateFontCollection As PrivateFontCollection
    Private _PrivateFontHeight As Integer
    Private _PrivateFontStyle As FontStyle
#End Region
#Region "Constructor"
    Public Sub New()
      MyBase.New()
      InitializeComponent()
      ' The values below match the DefaultValue attributes on the properties, and both formats
      ' start centered to agree with MiddleCenter.
      _StrTitleFormat = New StringFormat
      _StrLabelFormat = New StringFormat
      _TitleHeight = 20
      _DrawStyle = DrawStyleEnum.Normal
      With _StrTitleFormat
        .Alignment = StringAlignment.Center
        .LineAlignment = StringAlignment.Center
      End With
      With _StrLabelFormat
        .Alignment = StringAlignment.Center
        .LineAlignment = StringAlignment.Center
      End With
      _TitleTextAlignment = ContentAlignment.MiddleCenter
      _TitleAlignment = ContentAlignment.MiddleCenter
      _TitleBackColor = Color.PeachPuff
      _OffsetText = New Point(0, 0)
      _TitleForeColor = Color.Blue
      _TitleFont = New Font("Arial", 8)
      _PrivateFontHeight = 8
      _PrivateFontStyle = FontStyle.Regular
    End Sub
#End Region
#Region "Owned Properties"
    ''' <summary>
    ''' Shown and serialized by the designer, and the setter repaints so the label text under the
    ''' title updates at once.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), Browsable(True)> _
    Public Overrides Property Text() As String
      Get
        Return MyBase.Text
      End Get
      Set(ByVal Value As String)
        MyBase.Text = Value
        Refresh()
      End Set
    End Property
    <DefaultValue("")> _
    Public Property TitleText() As String
      Get
        Return _TitleText
      End Get
      Set(ByVal Value As String)
        _TitleText = Value
        Refresh()
      End Set
    End Property
    <DefaultValue(GetType(Color), "PeachPuff")> _
    Public Property TitleBackColor() As Color
      Get
        Return _TitleBackColor
      End Get
      Set(ByVal Value As Color)
        _TitleBackColor = Value
        Refresh()
      End Set
    End Property
    <DefaultValue(20)> _
    Public Property TitleHeight() As Integer
      Get
        Return _TitleHeight
      End Get
      Set(ByVal Value As Integer)
        _TitleHeight = Value
        Refresh()
      End Set
    End Property
    ''' <summary>
    ''' The getter and setter use _TitleAlignment and drive _StrTitleFormat, the format for the
    ''' title band text; the stored enum exists only so the getter can return it.
    ''' </summary>
    <DefaultValue(GetType(ContentAlignment), "MiddleCenter")> _
    Public Property TitleTextAlignment() As ContentAlignment
      Get
        Return _TitleAlignment
      End Get
      Set(ByVal Value As ContentAlignment)
        _TitleAlignment = Value
        AnaliseContentAligment(_StrTitleFormat, Value)
        Refresh()
      End Set
    End Property
    ''' <summary>
    ''' Drives _StrLabelFormat, the format for Text in the label area, through the same conversion
    ''' as the title alignment.
    ''' </summary>
    <DefaultValue(GetType(ContentAlignment), "MiddleCenter")> _
    Public Property LabelTextAlignment() As ContentAlignment
      Get
        Return _TitleTextAlignment
      End Get
      Set(ByVal Value As ContentAlignment)
        _TitleTextAlignment = Value
        AnaliseContentAligment(_StrLabelFormat, Value)
        Refresh()
      End Set
    End Property
    <DefaultValue(GetType(Color), "Blue")> _
    Public Property TitleForeColor() As Color
      Get
        Return _TitleForeColor
      End Get
      Set(ByVal Value As Color)
        _TitleForeColor = Value
        Refresh()
      End Set
    End Property
    <DefaultValue(GetType(Font), "Arial,8")> _
    Public Property TitleFont() As Font
      Get
        Return _TitleFont
      End Get
      Set(ByVal Value As Font)
        _TitleFont = Value
        Refresh()
      End Set
    End Property
    <DefaultValue(GetType(Image), "")> _
    Public Property TitleBackgroundImage() As Image
      Get
        Return _TitleBackgroundImage
      End Get
      Set(ByVal Value As Image)
        _TitleBackgroundImage = Value
        Refresh()
      End Set
    End Property
    <DefaultValue(GetType(DrawStyleEnum), "Normal")> _
    Public Property DrawStyle() As DrawStyleEnum
      Get
        Return _DrawStyle
      End Get
      Set(ByVal Value As DrawStyleEnum)
        _DrawStyle = Value
        Refresh()
      End Set
    End Property
    <Browsable(False)> _
    Public ReadOnly Property GetLabelRectangle() As RectangleF
      Get
        ' Uses the same formula Paint uses for the label rectangle. For example, Width 100, Height
        ' 60, Border.Width 1, TitleHeight 20 and OffsetText (0,0) give X 1, Y 21, width 97 and
        ' height 37; an offset moves the origin but not the size.
        Return New RectangleF(_OffsetText.X + Border.Width, _OffsetText.Y + Border.Width + _TitleHeight, Width - Border.Width * 2 - 1, Height - (_TitleHeight + Border.Width * 2) - 1)
      End Get
    End Property
    <DefaultValue("")> _
    Public Property InterceptPathToFontFile() As String
      Get
        Return _FontPath
      End Get
      Set(ByVal Value As String)
        _FontPath = Value
        ' In VB, comparing with an empty string also matches Nothing. A path that is empty or
        ' names no existing file clears _FontPath, so Paint falls back to the control Font.
        If Value = "" OrElse Value Is Nothing OrElse File.Exists(Value) = False Then
          _FontPath = Nothing
          Refresh()
        Else
          ' The file is first loaded into a throwaway collection; if that throws, the setter exits
          ' before replacing _PrivateFontCollection or repainting.
          Try
            Dim PFC As New PrivateFontCollection
            PFC.AddFontFile(Value)
          Catch
            Exit Property
          End Try
          ' Paint uses only Families(0) of this collection, sized by InterceptFontHeight and
          ' styled by InterceptFontStyle.
          _PrivateFontCollection = New PrivateFontCollection
          _PrivateFontCollection.AddFontFile(Value)
          Refresh()
        End If
      End Set
    End Property
    <DefaultValue(GetType(Point), "0.0")> _
    Public Property OffsetText() As Point
      Get
        Return _OffsetText
      End Get
      Set(ByVal Value As Point)
        _OffsetText = Value
        Refresh()
      End Set
    End Property
    ''' <summary>
    ''' Used as the em size in points for the font loaded from the file, and ignored while no font
    ''' path is stored.
    ''' </summary>
    <DefaultValue(8)> _
    Public Property InterceptFontHeight() As Integer
      Get
        Return _PrivateFontHeight
      End Get
      Set(ByVal Value As Integer)
        _PrivateFontHeight = Value
        Refresh()
      End Set
    End Property
    <DefaultValue(GetType(FontStyle), "Regular")> _
    Public Property InterceptFontStyle() As FontStyle
      Get
        Return _PrivateFontStyle
      End Get
      Set(ByVal Value As FontStyle)
        _PrivateFontStyle = Value
        Refresh()
      End Set
    End Property
#End Region
#Region "Event"
    Private Sub InformationField_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      ' These styles take effect when the Load event fires: Paint does all drawing, background
      ' erase messages are skipped and output is double buffered, so the title band and label
      ' appear together without flicker.
      Me.SetStyle(ControlStyles.UserPaint, True)
      Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
      Me.SetStyle(ControlStyles.DoubleBuffer, True)
    End Sub
    Private Sub InformationField_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
      ' This is the default brush for the label text; in OwnerDraw mode a handler may swap it
      ' through Brash.
      Dim b As System.Drawing.Brush = New System.Drawing.SolidBrush(ForeColor)
      Dim rLabelText As New RectangleF(New Point(_OffsetText.X + Border.Width, _OffsetText.Y + Border.Width + _TitleHeight), New Size(Width - Border.Width * 2 - 1, Height - (_TitleHeight + Border.Width * 2) - 1))
      Dim rLabel As RectangleF = rLabelText
      Dim FontLabel As Font
      ' Starts False, so in Normal mode the label text is always drawn.
      Dim NotToDrawString As Boolean
      If DrawStyle = DrawStyleEnum.OwnerDraw Then
        'aggiornamento statistiche
        _ODS._Graphics = e.Graphics
        _ODS._TitleTextRect = rLabel
        With _ODS
          .Brash = b
          .NotToDrawString = NotToDrawString
          .LabelBackColor = Me.BackColor
          .LabelBackgroundImage = Me.BackgroundImage
          .LabelForeColor = Me.ForeColor
        End With
        RaiseEvent OwnerDrawLabel(Me, _ODS)
        'retriva statistiche
        NotToDrawString = _ODS.NotToDrawString
        b = _ODS.Brash
        ' Writing the handler's colors and image back to the control makes them the starting
        ' values offered to the handler on the next paint.
        Me.BackColor = _ODS.LabelBackColor
        Me.BackgroundImage = _ODS.LabelBackgroundImage
        Me.ForeColor = _ODS.LabelForeColor
      End If
      ' The title band spans the inner width just inside the border and ignores OffsetText. With
      ' Width 100, Border.Width 1 and TitleHeight 20, it sits at (1,1) and measures 98 by 20, one
      ' pixel wider than the label rectangle.
      Dim rTitleText As New RectangleF(New Point(Border.Width, Border.Width), New Size(Width - Border.Width * 2, _TitleHeight))
      If _TitleBackgroundImage Is Nothing Then
        e.Graphics.FillRectangle(New SolidBrush(_TitleBackColor), rTitleText)
      Else
        ' A TextureBrush tiles the image across the band, starting from the graphics origin.
        e.Graphics.FillRectangle(New TextureBrush(_TitleBackgroundImage), rTitleText)
      End If
      e.Graphics.DrawString(_TitleText, _TitleFont, New SolidBrush(_TitleForeColor), rTitleText, _StrTitleFormat)
      If _FontPath = "" OrElse _FontPath Is Nothing Then
        FontLabel = Font
      Else
        FontLabel = New Font(_PrivateFontCollection.Families(0), _PrivateFontHeight, _PrivateFontStyle)
      End If
      ' The label is drawn last, so a negative OffsetText.Y that moves it up paints over the title
      ' band.
      If NotToDrawString = False Then e.Graphics.DrawString(Text, FontLabel, b, rLabel, _StrLabelFormat)
    End Sub
    ''' <summary>
    ''' Both rectangles derive from Width and Height, so a resize forces a repaint.
    ''' </summary>
    Private Sub InformationField_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
      Refresh()
    End Sub
    ''' <summary>
    ''' Hex of a ContentAlignment gives "1", "2" or "4" for Top, "10", "20" or "40" for Middle, and
    ''' "100", "200" or "400" for Bottom. The first digit integer-divided by 2 gives 0, 1 or 2
    ''' (Near, Center or Far) horizontally, and the digit count minus one gives the same range
    ''' vertically. For example, MiddleRight is &amp;H40, so "40" gives 4 \ 2 = 2 (Far) and 2 - 1 =
    ''' 1 (Center).
    ''' </summary>
    Private Sub AnaliseContentAligment(ByRef strFormat As StringFormat, ByVal Alignment As ContentAlignment)
      Dim strAlign As String = Hex(Alignment)
      strFormat.Alignment = CType(CInt(Strings.Left(strAlign, 1)) \ 2, StringAlignment)
      strFormat.LineAlignment = Len(strAlign) - 1
    End Sub
#End Region
#Region "Delete Inherited Properties"
    ''' <summary>
    ''' Each property in this region shadows an inherited member and hides it from the property grid
    ''' and IntelliSense. The getter returns the type's default and the setter discards the value,
    ''' while code holding a base-type reference still reaches the inherited member.
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property AutoScroll() As Boolean
      Get
        Return Nothing
      End Get
      Set(ByVal Value As Boolean)
        Exit Property
      End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property AutoScrollMargin() As System.Drawing.Size
      Get
        Return Nothing
      End Get
      Set(ByVal Value As System.Drawing.Size)
        Exit Property
      End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property AutoScrollMinSize() As System.Drawing.Size
      Get
        Return Nothing
      End Get
      Set(ByVal Value As System.Drawing.Size)
        Exit Property
      End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property DockPadding() As DockStyle
      Get
        Return Nothing
      End Get
      Set(ByVal Value As DockStyle)
        Exit Property
      End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property ImeMode() As System.Windows.Forms.ImeMode
      Get
        Return Nothing
      End Get
      Set(ByVal Value As System.Windows.Forms.ImeMode)
        Exit Property
      End Set
    End Property

    ''' <summary>
    ''' Reading through InformationField returns False and setting does nothing, whatever the base
    ''' control's drop setting is.
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property AllowDrop As Boolean
      Get
        Return Nothing
      End Get
      Set(ByVal Value As Boolean)
        Exit Property
      End Set
    End Property

#End Region
  End Class
End Namespace
