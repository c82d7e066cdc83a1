' Draws a horizontal progress bar on a BaseControl: it fills a bar whose pixel width comes from
' Value, and it can overlay a percentage and the control's Text. The Maximum setter computes two
' scales, units per pixel and units per percent. The Value setter divides by these scales to store
' the fill width and percentage that DrawProgress later paints. Setting Value or Text redraws only
' every few calls, each with its own counter, or when the value nears Maximum. In OwnerDraw mode,
' a shared event object lets a handler draw the bar and turn off the built-in parts.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace Windows.Forms
<DefaultEvent("Click")> _
Partial Public Class ProgressBar
    Inherits BaseControl

    ''' <summary>
    ''' Raised by DrawProgress in place of the solid fill when DrawMode is OwnerDraw; every raise
    ''' passes the same _CDS instance.
    ''' </summary>
    Public Event CustomDrawStyle(ByVal sender As Object, ByVal e As ProgressBarCustomDrawStyleEvent)

    Private _Max As Integer
    Private _Min As Integer
    Private _RefreshInterval As Integer
    Private _Value As Integer
    ''' <summary>
    ''' Counts Value sets since the last redraw; it is compared against _RefreshInterval.
    ''' </summary>
    Private _RefreshIntervalValue As Integer
    Private _RefreshTextInterval As Integer
    ''' <summary>
    ''' Counts Text sets since the last text redraw; it is compared against _RefreshTextInterval.
    ''' </summary>
    Private _RefreshTextIntervalValue As Integer
    Private _ProgressColor As Color
    Private _ProgressDigitColor As Color
    Private _ShowProgressDigit As Boolean
    Private _ShowTextLine As Boolean
    Private _WordWrap As Boolean
    ''' <summary>
    ''' _SF lays out the percentage text and _SF2 the Text line; AnalizeAlignment replaces each one
    ''' when its alignment changes.
    ''' </summary>
    Private _SF As New StringFormat
    Private _SF2 As New StringFormat
    ''' <summary>
    ''' Units per percent (Maximum / 100), set only by the Maximum setter.
    ''' </summary>
    Private _ProcentValue As Double
    ''' <summary>
    ''' Units per pixel of bar width, computed from Width at the moment Maximum is set.
    ''' </summary>
    Private _ProgressValue As Double
    ''' <summary>
    ''' Fill width in pixels and rounded-later percentage, both computed by the Value setter and
    ''' read by DrawProgress.
    ''' </summary>
    Private _ProgressResultValue As Double
    Private _ProcentResultValue As Double
    Private _ProgressDigitAlignment As ContentAlignment
    Private _TextAlignment As ContentAlignment
    Private _CustomDrawStyle As DrawStyleEnum
    Private _CDS As New ProgressBarCustomDrawStyleEvent

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Width = 200
        Me.Height = 20
        _WordWrap = True
        _SF = AnalizeAlignment(ContentAlignment.MiddleCenter)
        _SF2 = AnalizeAlignment(ContentAlignment.MiddleCenter)
        _ProgressColor = Color.Blue
        _TextAlignment = ContentAlignment.MiddleCenter
        _ProgressDigitAlignment = ContentAlignment.MiddleCenter
        _ProgressDigitColor = Color.White
        _RefreshTextInterval = 1
        ' Through the property, so the pixel and percent scales exist before the first Value.
        Maximum = 100
        _RefreshInterval = 10
        _ShowProgressDigit = True
        _CustomDrawStyle = DrawStyleEnum.Normal
    End Sub

    Public Enum DrawStyleEnum
        Normal = 0
        OwnerDraw = 1
    End Enum

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            ' In the designer every Text change is applied and drawn at once, skipping the
            ' throttle.
            If Me.DesignMode Then
                MyBase.Text = Value
                DrawProgress()
                Exit Property
            End If
            ' With the default interval of 1, the first set is skipped (counter 0), and from the
            ' second set on every set is applied; the second test forces an update once Value plus
            ' the counter passes Maximum.
            If _RefreshTextIntervalValue >= _RefreshTextInterval OrElse _Value + _RefreshTextIntervalValue > _Max Then
                MyBase.Text = Value
                _RefreshTextIntervalValue = 0
                DrawProgress()
            End If
            ' Runs on every call, including ones that redrew, so after a reset the counter
            ' restarts at 1.
            _RefreshTextIntervalValue += 1
        End Set
    End Property

    <DefaultValue(GetType(DrawStyleEnum), "Normal")> _
    Public Property DrawMode() As DrawStyleEnum
        Get
            Return _CustomDrawStyle
        End Get
        Set(ByVal Value As DrawStyleEnum)
            _CustomDrawStyle = Value
            ' The base Refresh invalidates and repaints through the Paint handler, not the local
            ' Refresh overload.
            MyBase.Refresh()
        End Set
    End Property

    <DefaultValue(1)> _
    Public Property RefreshTextInterval() As Integer
        Get
            Return _RefreshTextInterval
        End Get
        Set(ByVal Value As Integer)
            ' Zero makes every Text set apply, because the counter is never below it.
            If Value < 0 Then Throw New ArgumentOutOfRangeException()
            _RefreshTextInterval = Value
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property ShowText() As Boolean
        Get
            Return _ShowTextLine
        End Get
        Set(ByVal Value As Boolean)
            _ShowTextLine = Value
            DrawProgress()
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property WordWrap() As Boolean
        Get
            Return _WordWrap
        End Get
        Set(ByVal Value As Boolean)
            _WordWrap = Value
            If Value Then
                _SF2.FormatFlags = StringFormatFlags.DisplayFormatControl
            Else
                _SF2.FormatFlags = StringFormatFlags.NoWrap
            End If
            DrawProgress()
        End Set
    End Property

    <DefaultValue(GetType(ContentAlignment), "MiddleCenter")> _
    Public Property TextAlignment() As ContentAlignment
        Get
            Return _TextAlignment
        End Get
        Set(ByVal Value As ContentAlignment)
            _TextAlignment = Value
            ' Replacing _SF2 drops any NoWrap flag that WordWrap set earlier.
            _SF2 = AnalizeAlignment(Value)
            DrawProgress()
        End Set
    End Property

    <DefaultValue(100)> _
        Public Property Maximum() As Integer
        Get
            Return _Max
        End Get
        Set(ByVal Value As Integer)
            If Value < 0 Then Throw New ArgumentOutOfRangeException()
            _Max = Value
            ' Example: Maximum 100 and Width 200 with a border give 1 unit per percent and 100 /
            ' 199 ≈ 0.5025 units per pixel.
            _ProcentValue = (Value / 100)
            ' A border takes one pixel from the usable width.
            If Border.Enabled Then
                _ProgressValue = (Value / (Me.Width - 1))
            Else
                _ProgressValue = (Value / Me.Width)
            End If

            ' Min and Value are pulled down to the new Maximum so that Min ≤ Value ≤ Max holds;
            ' nothing is redrawn here.
            If _Max < _Min Then
                _Min = Value
                _Value = Value
            End If
        End Set
    End Property

    <DefaultValue(0)> _
    Public Property Minimum() As Integer
        Get
            Return _Min
        End Get
        Set(ByVal Value As Integer)
            If Value < 0 Then Throw New ArgumentOutOfRangeException
            _Min = Value
            ' The fields are written directly, so the pixel and percent scales keep the values
            ' from the last Maximum set.
            If _Min > _Max Then
                _Max = Value
                _Value = Value
            End If
        End Set
    End Property

    <DefaultValue(10)> _
        Public Property RefreshInterval() As Integer
        Get
            Return _RefreshInterval
        End Get
        Set(ByVal Value As Integer)
            ' Values below 3 are rejected; 3 is the smallest interval allowed.
            If Value < 3 Then Throw New ArgumentOutOfRangeException()
            _RefreshInterval = Value
        End Set
    End Property

    <DefaultValue(0)> _
        Public Property Value() As Integer
        Get
            Return _Value
        End Get

        Set(ByVal Value As Integer)
            If Value < 0 Then Throw New ArgumentOutOfRangeException()
            _Value = Value
            ' Redraws when the counter reaches the interval, or near the end when Value plus the
            ' counter exceeds Maximum. With interval 10, the first redraw comes on the 11th set
            ' and then on every 10th.
            If _RefreshIntervalValue >= _RefreshInterval OrElse Value + _RefreshIntervalValue > _Max Then
                _RefreshIntervalValue = 0
                ' Skips the update when the fill would be wider than the control. With Maximum 0
                ' the scale is 0, so the quotient is infinite or NaN and the test fails.
                If Value / _ProgressValue <= Me.Width Then
                    ' Example: Value 50 / 0.5025 ≈ 99.5 pixels of fill, and 50 / 1 = 50 percent.
                    _ProgressResultValue = Value / _ProgressValue
                    _ProcentResultValue = Value / _ProcentValue
                    DrawProgress()
                End If
            End If
            _RefreshIntervalValue += 1
        End Set

    End Property

    <DefaultValue(GetType(Color), "Blue")> _
    Public Property ProgressColor() As Color
        Get
            Return _ProgressColor
        End Get
        Set(ByVal Value As Color)
            _ProgressColor = Value
            DrawProgress()
        End Set
    End Property

    <DefaultValue(GetType(Color), "White")> _
    Public Property ProgressDigitColor() As Color
        Get
            Return _ProgressDigitColor
        End Get
        Set(ByVal Value As Color)
            _ProgressDigitColor = Value
            DrawProgress()
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property ShowProgressDigit() As Boolean
        Get
            Return _ShowProgressDigit
        End Get
        Set(ByVal Value As Boolean)
            _ShowProgressDigit = Value
            DrawProgress()
        End Set
    End Property

    <DefaultValue(GetType(ContentAlignment), "MiddleCenter")> _
    Public Property ProgressDigitAlignment() As ContentAlignment
        Get
            Return _ProgressDigitAlignment
        End Get
        Set(ByVal Value As ContentAlignment)
            _ProgressDigitAlignment = Value
            _SF = AnalizeAlignment(Value)
            DrawProgress()
        End Set
    End Property

    Private Function AnalizeAlignment(ByVal Value As ContentAlignment) As StringFormat
        ' Works from the hex digits of the ContentAlignment value. For MiddleCenter (32 = "20"), 2
        ' \ 2 = 1 gives centered alignment, and length 2 - 1 = 1 gives a centered line. For
        ' BottomRight (1024 = "400"), both give 2 (Far).
        Dim h As String = Hex(CInt(Value))
        Dim br As New StringFormat
        br.Alignment = CInt(Strings.Left(h, 1)) \ 2
        br.LineAlignment = CInt(Len(h) - 1)
        Return br
    End Function

    Private Sub sydarioProgressBar_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        DrawProgress(e.Graphics)
    End Sub

    Private Sub DrawProgress(Optional ByVal Graphics As Graphics = Nothing)
        ' Calls from the setters and Refresh come without a Graphics, so they draw directly on a
        ' surface created from the control instead of waiting for Paint.
        If Graphics Is Nothing Then Graphics = Me.CreateGraphics()
        Graphics.SmoothingMode = SmoothingMode.None
        ' The fill starts one pixel in and leaves one pixel top and bottom; its width is the fill
        ' width minus 1.
        Dim tRect As Rectangle = New Rectangle(1, 1, CInt(_ProgressResultValue - 1), Me.Height - 2)
        Dim Rect As Rectangle
        Dim MaxWidth As Integer
        If Border.Enabled Then
            MaxWidth = Me.Width - 1
        Else
            MaxWidth = Me.Width
        End If
        Dim AutoClear As Boolean = True
        Dim DrawDigit As Boolean = _ShowProgressDigit
        Dim DrawText As Boolean = _ShowTextLine

        If _CustomDrawStyle = DrawStyleEnum.Normal Then
            Dim tBrush As SolidBrush = New SolidBrush(_ProgressColor)
            Graphics.FillRectangle(tBrush, tRect)
        Else
            ' The handler gets the fill rectangle and the current flags and may change AutoClear,
            ' DrawProgressDigit, DrawText and Value, which are read back below.
            With _CDS
                .Graphics = Graphics
                .AutoClear = AutoClear
                ._Rect = tRect
                .DrawProgressDigit = DrawDigit
                .DrawText = DrawText
                .Value = _Value
                .ProgressDigitColor = _ProgressDigitColor
                ._Offset = _ProgressResultValue - 2
            End With
            RaiseEvent CustomDrawStyle(Me, _CDS)
            AutoClear = _CDS.AutoClear
            DrawDigit = _CDS.DrawProgressDigit
            DrawText = _CDS.DrawText
            ' A handler's Value is written straight to the field, bypassing the setter's checks
            ' and scale update.
            _Value = _CDS.Value
        End If
        If AutoClear Then
            ' Clears the part to the right of the fill up to the usable width, erasing any
            ' earlier, longer bar.
            Rect = New Rectangle(CInt(_ProgressResultValue), 1, CInt(MaxWidth - _ProgressResultValue), Me.Height - 2)
            If Me.BackgroundImage Is Nothing Then
                Dim eBrush As SolidBrush = New SolidBrush(Me.BackColor)
                Graphics.FillRectangle(eBrush, Rect)
            Else
                Dim imageAttributes As New Imaging.ImageAttributes
                ' Tiling with matching source coordinates repaints just the matching slice of the
                ' background image.
                imageAttributes.SetWrapMode(WrapMode.Tile)
                Graphics.DrawImage(Me.BackgroundImage, Rect, Rect.X, Rect.Y, Rect.Width, Rect.Height, GraphicsUnit.Pixel, imageAttributes)
            End If
        End If
        If DrawDigit Then
            ' The percentage is rounded by CInt and laid out across the whole usable width using
            ' _SF.
            Graphics.DrawString(CStr(CInt(_ProcentResultValue)) & "%", Me.Font, New SolidBrush(_ProgressDigitColor), New RectangleF(0, 0, MaxWidth, Me.Height), _SF)
        End If
        If DrawText Then
            ' Text is drawn inset by 4 and 2 pixels in ForeColor using _SF2.
            Graphics.DrawString(Me.Text, Me.Font, New SolidBrush(Me.ForeColor), New RectangleF(4, 2, MaxWidth - 10, Me.Height - 4), _SF2)
        End If

    End Sub

    Private Sub ProgressBar_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' Repaints through Paint; the scales set by Maximum are not recomputed for the new width.
        MyBase.Refresh()
    End Sub

    ''' <summary>
    ''' Draws at once on a created Graphics instead of invalidating like the base Refresh.
    ''' </summary>
    Public Overloads Sub Refresh()
        DrawProgress()
    End Sub

#Region "Update versie 1.2"
    ''' <summary>
    ''' These shadow base members with empty accessors; getters return the type's default and
    ''' setters ignore input, and the attributes hide them from the designer and editor.
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overloads Property AutoScroll() As Boolean
        Get
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overloads Property AutoScrollMargin() As Drawing.Size
        Get
        End Get
        Set(ByVal Value As System.Drawing.Size)

        End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overloads Property AutoScrollMinSize() As Drawing.Size
        Get

        End Get
        Set(ByVal Value As System.Drawing.Size)

        End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overloads Property DockPadding() As DockStyle
        Get

        End Get
        Set(ByVal Value As DockStyle)

        End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overloads Property ImeMode() As ImeMode
        Get

        End Get
        Set(ByVal Value As ImeMode)

        End Set
    End Property
#End Region

End Class
End Namespace
