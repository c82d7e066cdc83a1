' Paints a single-line text box itself: a border chosen by BorderStyleEnum, the text through one
' StringFormat, and a caret blinked by a timer. Editing runs through ProcessDialogKey and
' ProcessDialogChar, which rewrite Text. The Text setter then re-measures every character with
' SetTextRegions and moves the caret with SetCursorPosition. CursorCharIndex is the caret's
' character position and CursorPos its pixel x taken from those regions, so the regions must be
' rebuilt whenever text, font or layout changes. Load creates the timer, so it must run before
' focus arrives.
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports System.Text

Namespace Windows.Forms
Partial Public Class TextBoxLight
    Inherits System.Windows.Forms.UserControl

#Region "Declarations"

    Private tempStr As String
    Private cBlinkingCursor As Boolean
    Private IsFocused As Boolean
    ''' <summary>
    ''' One measured region per character plus one past the end. There are Len(Text) + 1 entries, so
    ''' a caret index from 0 to Len(Text) stays in range.
    ''' </summary>
    Private TextRegions() As Region
    ''' <summary>
    ''' Graphics kept from CreateGraphics for measuring and hit-testing. Leave also draws through it
    ''' to erase the caret.
    ''' </summary>
    Private tempG As Graphics
    Private SF As New StringFormat
    Private _TextAlign As HorizontalAlignment
    Private tempRect As Rectangle
    Private tempRectF As RectangleF
    ''' <summary>
    ''' Extra pixels added on top of the height derived from the font.
    ''' </summary>
    Private _AddHeight As Integer

    ''' <summary>
    ''' Character index of the caret; CursorPos below is the matching x in pixels.
    ''' </summary>
    Private CursorCharIndex As Integer
    Private CursorPos As Integer
    Private CursorTimer As System.Windows.Forms.Timer

    Private _CursorColor As Color
    Private _BorderStyleEnum As BorderStyleEnumStandartEnum

    Private tempPen As Pen
    Private BackGroundPen As Pen
    Private CursorPen As Pen
    Dim strBuilder As StringBuilder
    Dim tempSolidBrush As SolidBrush

#Region "Enums"

    Public Enum BorderStyleEnumStandartEnum
        None
        FixedSingle
        Fixed3D
    End Enum


#End Region

#End Region

#Region "Methods"

#Region "General"

    ''' <summary>
    ''' Sets the defaults the DefaultValue attributes below declare: Fixed3D border, left alignment
    ''' and a black caret.
    ''' </summary>
    Public Sub New()
        ' Required for Windows Form Designer support
        InitializeComponent()
        _BorderStyleEnum = BorderStyleEnumStandartEnum.Fixed3D
        _TextAlign = 0
        _CursorColor = Color.Black
        CursorPen = New Pen(Color.Black)
    End Sub

    ''' <summary>
    ''' Text is laid out in a rectangle starting 3 pixels down. The rectangles here must stay
    ''' identical to GetMeRect, because caret positions are measured there and would drift from the
    ''' drawn glyphs otherwise.
    ''' </summary>
    Private Sub TextBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        'Draw Border
        tempRectF = New RectangleF(0, 3, Me.Width - 1, Me.Height - 1)


        If _BorderStyleEnum = BorderStyleEnumStandartEnum.Fixed3D Then
            ' The sunken border covers the whole client area, so the text rectangle starts one
            ' pixel in.
            ControlPaint.DrawBorder3D(e.Graphics, 0, 0, Me.Width, Me.Height, Border3DStyle.Sunken)
            tempRectF = New RectangleF(1, 3, Me.Width + 3, Me.Height - 1)
        ElseIf _BorderStyleEnum = BorderStyleEnumStandartEnum.FixedSingle Then
            e.Graphics.DrawRectangle(New Pen(Color.Black), 0, 0, Me.Width - 1, Me.Height - 1)
            tempRectF = New RectangleF(0, 3, Me.Width - 1, Me.Height - 1)
        End If

        tempSolidBrush = New SolidBrush(Me.ForeColor)

        e.Graphics.DrawString(Me.Text, Me.Font, tempSolidBrush, tempRectF, SF)

        ' The caret is painted only at run time while focused. Between paints the timer draws it
        ' directly.
        If Not Me.DesignMode Then
            If IsFocused = True Then
                DrawCursor(e.Graphics)
            End If
        End If
    End Sub

    Private Sub TextBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Height is forced from the font, so a font height of 13 with AddHeight 0 gives 20. Any
        ' height set from outside is replaced on the next resize.
        Me.Height = Me.Font.Height + 7 + _AddHeight
        Me.Invalidate()
    End Sub

#End Region

#Region "Cursor"


    ''' <summary>
    ''' Switches to fully user-painted, double-buffered drawing, then sets up the 180 ms blink timer
    ''' and places the caret after the last character.
    ''' </summary>
    Private Sub TextBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        ' Held in components, so disposing the control stops the blinking with it.
        components = New System.ComponentModel.Container
        CursorTimer = New System.Windows.Forms.Timer(components)
        CursorTimer.Interval = 180
        AddHandler CursorTimer.Tick, AddressOf CursorTimer_Tick
        Me.SetTextRegions()
        Me.CursorCharIndex = Len(Me.Text)
        SetCursorPosition()
    End Sub

    <DefaultValue(GetType(System.Drawing.Color), "Black")>
    Property CursorColor As Color
        Get
            Return _CursorColor
        End Get
        Set(ByVal value As Color)
            _CursorColor = value
            ' DrawCursor draws with CursorPen, not with the colour field, so a new pen is built
            ' for every change.
            CursorPen = New Pen(value)
            Me.Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(System.Windows.Forms.BorderStyle), "Fixed3D")>
    Property BorderStyleEnum() As BorderStyleEnumStandartEnum
        Get
            Return _BorderStyleEnum
        End Get
        Set(ByVal value As BorderStyleEnumStandartEnum)
            _BorderStyleEnum = value
            Me.Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(System.Windows.Forms.HorizontalAlignment), "Left")> _
    Property TextAlign() As HorizontalAlignment
        Get
            Return _TextAlign
        End Get
        Set(ByVal value As HorizontalAlignment)
            _TextAlign = value
            SF.Alignment = value
            Me.Invalidate()
        End Set
    End Property


    ''' <summary>
    ''' These shadows hide inherited scrolling, padding and IME members from the designer and
    ''' IntelliSense. Their empty accessors return defaults and ignore assignments.
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> Overloads Property AutoScroll() As Boolean
        Get

        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> Overloads Property AutoScrollMargin() As Size
        Get

        End Get
        Set(ByVal value As Size)

        End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> Overloads Property AutoScrollMinSize() As Size
        Get

        End Get
        Set(ByVal value As Size)

        End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> Overloads Property DockPadding() As DockStyle
        Get

        End Get
        Set(ByVal value As DockStyle)

        End Set
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> Overloads Property ImeMode() As ImeMode
        Get

        End Get
        Set(ByVal value As ImeMode)

        End Set
    End Property

    ''' <summary>
    ''' Every assignment, including those from the editing handlers, re-measures the characters and
    ''' recomputes the caret pixel from the current CursorCharIndex. That index must already be
    ''' valid for the new text.
    ''' </summary>
    <BrowsableAttribute(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    Overloads Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
            Me.SetTextRegions()
            Me.SetCursorPosition()
            Me.Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(System.Drawing.Color), "Window")> _
    Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = value
            ' DrawCursor erases the caret with BackGroundPen, so the pen is rebuilt from each new
            ' back colour.
            BackGroundPen = New Pen(value)
            Me.Invalidate()
        End Set
    End Property

    <DefaultValue(0)> _
    Overloads Property AddHeight() As Integer
        Get
            Return Me._AddHeight
        End Get
        Set(ByVal value As Integer)
            ' Negative values are stored as 0. Assigning Height raises Resize when the size
            ' changes, and that handler sets it to Font.Height + 7 + AddHeight.
            If value < 0 Then value = 0
            Me._AddHeight = value
            Me.Height = value
        End Set
    End Property

#End Region


#Region "Cursor"

    ''' <summary>
    ''' Focus starts the blink timer, and the first tick shows the caret.
    ''' </summary>
    Private Sub TextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        Me.IsFocused = True
        CursorTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' The timer is stopped and the flag cleared before DrawCursor, so that call erases the caret
    ''' rather than drawing it.
    ''' </summary>
    Private Sub TextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        CursorTimer.Enabled = False
        cBlinkingCursor = False
        Me.IsFocused = False
        DrawCursor(tempG)
    End Sub

    ''' <summary>
    ''' Draws a vertical caret line at CursorPos when the blink flag is set. Otherwise it overdraws
    ''' the same column with the background pen, which is given a texture brush of BackgroundImage
    ''' when one exists.
    ''' </summary>
    Private Sub DrawCursor(ByVal e As Graphics)
        e.SmoothingMode = SmoothingMode.HighSpeed
        ' Refreshes tempRectF so the caret line below starts at its current Top of 3.
        GetMeRect()

        If cBlinkingCursor = True Then
            e.DrawLine(CursorPen, CursorPos, tempRectF.Top, CursorPos, tempRectF.Height - 3)
        Else
            tempRect = New Rectangle(CursorPos, CInt(tempRectF.Top), 1, Me.Height - 3)
            tempSolidBrush = New SolidBrush(Me.ForeColor)

            If Me.BackgroundImage Is Nothing Then
                e.DrawLine(BackGroundPen, CursorPos, 2, CursorPos, Me.Height - 3)
            Else
                BackGroundPen.Brush = New TextureBrush(Me.BackgroundImage)
                e.DrawLine(BackGroundPen, CursorPos, 2, CursorPos, Me.Height - 3)
            End If
        End If

    End Sub

    Private Sub CursorTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Each tick flips visibility, so the caret is shown for 180 ms and hidden for 180 ms. It
        ' draws straight onto a new Graphics without invalidating.
        Me.cBlinkingCursor = Not (cBlinkingCursor)
        DrawCursor(Me.CreateGraphics)
    End Sub

    Private Sub TextBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

        ' Measures first when no Graphics exists yet, since the hit test needs both TextRegions
        ' and tempG.
        If tempG Is Nothing = True Then Me.SetTextRegions()

        Dim i As Integer
        Dim setd As Byte

        If Len(Text) > 0 Then
            ' A click inside box i puts the caret before character i, at that box's left edge.
            ' setd records that a box was hit.
            For i = 0 To TextRegions.Length - 1
                tempRect = Rectangle.Round(TextRegions(i).GetBounds(Me.tempG))
                If tempRect.Contains(e.X, e.Y) Then
                    CursorCharIndex = i
                    setd = 1
                    CursorPos = tempRect.Left
                    Exit For
                End If
            Next
            ' A click outside every box, such as to the right of the text, puts the caret on the
            ' extra end region after the last character.
            If setd = 0 Then
                CursorCharIndex = TextRegions.Length - 1
                SetCursorPosition()
            End If
            Me.Invalidate()
        Else
            ' With empty text the only position is 0, so the caret returns there.
            If CursorCharIndex > 0 Then
                CursorCharIndex = 0
                CursorPos = 0
                Me.Invalidate()
            End If
        End If
    End Sub


    Private Sub SetTextRegions()
        tempG = Me.CreateGraphics
        Dim i As Integer
        ' For "ab", counter is 2 and ReDim gives three ranges (0,1), (1,1) and (2,1). They are
        ' measured over "abX", so range 2 is the X and its left edge marks the end of the text.
        Dim counter = Len(Text)
        Dim txtRegions As CharacterRange()
        SF.Alignment = _TextAlign
        ReDim txtRegions(counter)

        For i = 0 To counter
            txtRegions(i) = New CharacterRange(i, 1)
        Next
        SF.SetMeasurableCharacterRanges(txtRegions)
        Me.TextRegions = Me.tempG.MeasureCharacterRanges(Text & "X", Me.Font, Me.GetMeRect, SF)
    End Sub

    Protected Overloads Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        If Len(Text) > 0 Then
            ' Edits are made on a copy of Text and written back through the Text setter.
            strBuilder = New StringBuilder(Text)
        Else
            strBuilder = New StringBuilder
        End If

        Select Case keyData
            Case Keys.Delete
                ' Delete removes the character after the caret and leaves the caret index
                ' unchanged. It does nothing when the caret is already at the end.
                If strBuilder.Length > CursorCharIndex Then
                    If strBuilder.Length > 0 Then
                        strBuilder.Remove(Me.CursorCharIndex, 1)
                        Me.Text = strBuilder.ToString
                    Else
                        CursorCharIndex = 0
                    End If
                    SetTextRegions()
                End If
            Case Keys.Back
                If Me.CursorCharIndex > 0 Then
                    ' The index is decremented before Text is assigned because the setter calls
                    ' SetCursorPosition. For "abc" with the caret at 3, it becomes 2, "c" is
                    ' removed, and index 2 is the end region of "ab". Assigning first would read
                    ' region 3 of a three-entry array.
                    Me.CursorCharIndex -= 1
                    strBuilder.Remove(Me.CursorCharIndex, 1)
                    Me.Text = strBuilder.ToString
                    SetTextRegions()
                    SetCursorPosition()
                End If
            Case Keys.Left
                If Me.CursorCharIndex > 0 Then
                    Me.CursorCharIndex -= 1
                    SetCursorPosition()
                End If
            Case Keys.Right
                If Me.CursorCharIndex < strBuilder.Length Then
                    Me.CursorCharIndex += 1
                    SetCursorPosition()
                End If
            Case Else
                ' Any other key goes to the base handling and skips the invalidate below.
                MyBase.ProcessDialogKey(keyData)
                Exit Function
        End Select
        Invalidate()
    End Function

    Protected Overrides Function ProcessDialogChar(ByVal charCode As Char) As Boolean

        ' Only letters, digits and spaces are inserted; other characters reach only the base
        ' handler.
        If Char.IsLetter(charCode) OrElse Char.IsDigit(charCode) OrElse charCode = " " Then
            ' Text is assigned before the index moves, so the setter places the caret at the old,
            ' still valid index. The index is then advanced and the caret placed after the new
            ' character.
            Me.Text = MyBase.Text.Insert(Me.CursorCharIndex, CStr(charCode))
            SetTextRegions()
            Me.CursorCharIndex += 1
            SetCursorPosition()
            Me.Invalidate()
        End If
        MyBase.ProcessDialogChar(charCode)
    End Function

    Private Sub SetCursorPosition()
        ' Takes the left edge of the region at the caret index, so TextRegions must be current for
        ' the text the index refers to.
        Me.CursorPos = CInt(Me.TextRegions(Me.CursorCharIndex).GetBounds(Me.tempG).Left)
    End Sub

    Private Sub TextBox_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.FontChanged
        ' A font change alters character widths and the forced height, so both are recomputed
        ' before the caret is placed.
        Me.Height = Me.Font.Height + 7 + _AddHeight
        SetTextRegions()
        SetCursorPosition()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Returns the text layout rectangle for the current border and stores it in tempRectF, which
    ''' DrawCursor reads. The Fixed3D case starts one pixel in and is 4 pixels wider than the
    ''' control, matching Paint.
    ''' </summary>
    Private Function GetMeRect() As RectangleF
        If _BorderStyleEnum = BorderStyleEnumStandartEnum.Fixed3D Then
            tempRectF = New RectangleF(1, 3, Me.Width + 3, Me.Height - 1)
        ElseIf _BorderStyleEnum = BorderStyleEnumStandartEnum.FixedSingle Then
            tempRectF = New RectangleF(0, 3, Me.Width - 1, Me.Height - 1)
        Else
            tempRectF = New RectangleF(0, 3, Me.Width - 1, Me.Height - 1)
        End If
        Return tempRectF
    End Function

#End Region


#End Region

End Class
End Namespace
