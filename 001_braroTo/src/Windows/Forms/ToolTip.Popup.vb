Imports System.Windows.Forms
Imports System.Drawing
Namespace Windows.Forms
Partial Public Class ToolTip

  ''' <summary>
  ''' Distance below the pointer at which ShowToolTip places the popup, so the cursor does not
  ''' cover the text.
  ''' </summary>
  Private Const PointerOffset As Integer = 20

  Public Sub New(ByVal owner As Control)
    refTT = owner
    _Text = ""
    _Font = owner.Font
    _BackColor = SystemColors.Info
    _ForeColor = SystemColors.InfoText
    _BorderColor = SystemColors.WindowFrame
    _DrawBorder = True
    _TextAlignment = ContentAlignment.TopLeft
    _Cursor = Cursors.Default
    _CheckScreenBounds = True
    SF = New StringFormat
    ' About 700 ms without mouse movement; later movement closes the popup again.
    _DelayShowToolTip = 7
    _AutoDestroyWindow = True
  End Sub

  ''' <summary>
  ''' Shows Text for a control after DelayShowToolTip still ticks, below the pointer, or above it
  ''' where the screen ends below.
  ''' </summary>
  Public Sub ShowToolTip(ByVal refControl As Control)
    Me.refControl = refControl
    Dim m As Point = System.Windows.Forms.Control.MousePosition
    _Position = New Point(m.X, m.Y + PointerOffset)
    CalculatePositionAndSize()
    If _CheckScreenBounds AndAlso m.Y + PointerOffset + _Height > GetScreenBounds().Bottom Then
      _Position.Y = m.Y - _Height
      CalculatePositionAndSize()
    End If
    Show(_Position)
  End Sub

  ''' <summary>
  ''' FixedSize, when set, is the size; else the text measured in Font, wrapped at ClippingWidth
  ''' (when above 0), plus OffsetText, AddSize and AddWidth/AddHeight, cut to ClippingHeight and
  ''' at least MinWidth x MinHeight. With CheckScreenBounds, Position is then moved so the popup
  ''' lies inside ScreenBounds (the working area of Position's screen while ScreenBounds is empty).
  ''' </summary>
  Private Sub CalculatePositionAndSize()
    If Not _FixedSize.IsEmpty Then
      _Width = _FixedSize.Width
      _Height = _FixedSize.Height
    Else
      Dim TextSize As SizeF
      Using b As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(b)
        TextSize = g.MeasureString(_Text, _Font, If(_ClippingWidth > 0, _ClippingWidth, Integer.MaxValue), SF)
      End Using
      _Width = CInt(Math.Ceiling(TextSize.Width)) + _OffsetText.X + _AddSize.Width + _AddWidth
      _Height = CInt(Math.Ceiling(TextSize.Height)) + _OffsetText.Y + _AddSize.Height + _AddHeight
      If _ClippingHeight > 0 AndAlso _Height > _ClippingHeight Then _Height = _ClippingHeight
      _Width = Math.Max(_Width, _MinWidth)
      _Height = Math.Max(_Height, _MinHeight)
    End If
    If _CheckScreenBounds Then
      Dim Bounds As Rectangle = GetScreenBounds()
      If _Position.X + _Width > Bounds.Right Then _Position.X = Bounds.Right - _Width
      If _Position.Y + _Height > Bounds.Bottom Then _Position.Y = Bounds.Bottom - _Height
      If _Position.X < Bounds.Left Then _Position.X = Bounds.Left
      If _Position.Y < Bounds.Top Then _Position.Y = Bounds.Top
    End If
  End Sub

  Private Function GetScreenBounds() As Rectangle
    If Not _ScreenBounds.IsEmpty Then Return _ScreenBounds
    Return Screen.FromPoint(_Position).WorkingArea
  End Function

  ''' <summary>
  ''' Shows the popup now at Position. ShowPopupWindow may change the place and size or, with
  ''' AllowShow = False, show something else instead; an open popup is moved and repainted.
  ''' </summary>
  Public Sub ShowWindow()
    CalculatePositionAndSize()
    Dim e As New ShowPopupWindowClass
    e.Position = _Position
    e.Size = New Size(_Width, _Height)
    e.AllowShow = True
    RaiseEvent ShowPopupWindow(Me, e)
    If Not e.AllowShow Then Exit Sub
    _Position = e.Position
    _Width = e.Size.Width
    _Height = e.Size.Height
    _GetPopupWindowRectangle = New Rectangle(_Position, e.Size)
    If PW Is Nothing Then
      PW = New ToolTipPopupWindow(Me)
      PW.Cursor = _Cursor
    End If
    PW.Show()
    PW.Invalidate()
  End Sub

End Class
End Namespace
