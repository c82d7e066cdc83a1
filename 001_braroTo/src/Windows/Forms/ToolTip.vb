' Shows a popup window once the mouse has stayed still for a set number of timer ticks, and closes
' it when the mouse moves. Show records the mouse position and starts a Windows Forms timer. Each
' tick compares the current position with that record and counts unmoved ticks up to
' DelayShowToolTip before calling ShowWindow, while any movement disposes the timer and closes the
' popup. Appearance and geometry live in Friend fields behind the public properties, and geometry
' setters either recompute through CalculatePositionAndSize or move an open popup with
' SetWindowPos. The Friend On methods re-raise pointer and paint activity as this class's own
' events.
Imports braroTo.Win32.ShowWindowPosition
Imports braroTo.Win32.Declarations
Imports braroTo.HelperClasses
Imports System.Windows.Forms
Imports System.Windows.Forms.Control
Imports System.ComponentModel
Imports System.Drawing
Namespace Windows.Forms
Partial Public Class ToolTip

  ''' <summary>
  ''' The open popup, or Nothing; most methods exit early while it is Nothing, and Show will not
  ''' restart while it is set.
  ''' </summary>
  Dim PW As ToolTipPopupWindow

#Region " User Definitions "
  Public Shadows Event Click As EventHandler
  Public Shadows Event MouseEnter As EventHandler
  Public Shadows Event MouseLeave As EventHandler
  Public Shadows Event MouseUp As MouseEventHandler
  Public Shadows Event MouseDown As MouseEventHandler
  Public Shadows Event MouseMove As MouseEventHandler
  Public Shadows Event MouseHover As EventHandler
  Public Shadows Event Paint As PaintEventHandler
  Public Shadows Event TimerElapsed As EventHandler

  Public Shadows Event ShowPopupWindow(ByVal sender As Object, ByVal e As ShowPopupWindowClass)
  Public Shadows Event ClosePopupWindow As EventHandler
#End Region

  ''' <summary>
  ''' Argument of ShowPopupWindow: a position, a size and an AllowShow flag, all public fields.
  ''' </summary>
  Public Class ShowPopupWindowClass
    Public Position As Point
    Public Size As Size
    Public AllowShow As Boolean
  End Class


#Region " Text "

  Dim _Tag As Object
  Dim _CheckScreenBounds As Boolean

  ''' <summary>
  ''' Number of consecutive ticks with the mouse still at tt_SaveXPos, tt_SaveYPos, the position
  ''' taken at Show.
  ''' </summary>
  Dim tt_Index As Integer
  Dim tt_SaveXPos As Integer
  Dim tt_SaveYPos As Integer
  Dim ToolTip_Timer As System.Windows.Forms.Timer

  Dim _DelayShowToolTip As Integer
  Dim _AutoDestroyWindow As Boolean
  Dim refControl As Control
  Dim _MinWidth As Integer
  Dim _MinHeight As Integer

  Public Property Text() As String
    Get
      Return _Text
    End Get
    Set(ByVal Value As String)
      ' Nothing is stored as an empty string, so after a set through this property the getter
      ' never returns Nothing.
      If Value Is Nothing OrElse Value.Length = 0 Then Value = ""
      _Text = Value
      CalculatePositionAndSize()
    End Set
  End Property
#End Region

#Region " Font "
  Public Property Font() As Font
    Get
      Return _Font
    End Get
    Set(ByVal Value As Font)
      _Font = Value
    End Set
  End Property
#End Region

#Region " BackColor "
  Public Property BackColor() As Color
    Get
      Return _BackColor
    End Get
    Set(ByVal Value As Color)
      _BackColor = Value
    End Set
  End Property
#End Region

#Region " ForeColor "
  Public Property ForeColor() As Color
    Get
      Return _ForeColor
    End Get
    Set(ByVal Value As Color)
      _ForeColor = Value
    End Set
  End Property
#End Region

#Region " Position "
  Public Property Position() As Point
    Get
      Return _Position
    End Get
    Set(ByVal Value As Point)
      _Position = Value
      ' Moves an open popup at once; without one, only the field changes.
      ResizeOver()
    End Set
  End Property
#End Region

#Region " AddHeight "
  Public Property AddHeight() As Integer
    Get
      Return _AddHeight
    End Get
    Set(ByVal Value As Integer)
      _AddHeight = Value
      ResizeOver()
    End Set
  End Property
#End Region

#Region " OffsetText "
  Public Property OffsetText() As Point
    Get
      Return _OffsetText
    End Get
    Set(ByVal Value As Point)
      _OffsetText = Value
      CalculatePositionAndSize()
    End Set
  End Property
#End Region

#Region " TextAlignment "
  Public Property TextAlignment() As ContentAlignment
    Get
      Return _TextAlignment
    End Get
    Set(ByVal Value As ContentAlignment)
      _TextAlignment = Value
    End Set
  End Property
#End Region

#Region " BorderColor "
  Public Property BorderColor() As Color
    Get
      Return _BorderColor
    End Get
    Set(ByVal Value As Color)
      _BorderColor = Value
    End Set
  End Property
#End Region

#Region " FixedSize "
  Public Property FixedSize() As Size
    Get
      Return _FixedSize
    End Get
    Set(ByVal Value As Size)
      _FixedSize = Value
      CalculatePositionAndSize()
    End Set
  End Property
#End Region

#Region " ReadOnly_Graphics "
  Public ReadOnly Property Graphics() As Graphics
    Get
      Return _Graphics
    End Get
  End Property
#End Region

  Public Property MinWidth() As Integer
    Get
      Return _MinWidth
    End Get
    Set(ByVal Value As Integer)
      If _MinWidth < 0 Then Exit Property
      _MinWidth = Value
    End Set
  End Property

  Public Property MinHeight() As Integer
    Get
      Return _MinHeight
    End Get
    Set(ByVal Value As Integer)
      If _MinHeight < 0 Then Exit Property
      _MinHeight = Value
    End Set
  End Property

  Public Shadows Sub Show()
    Show(_Position)
  End Sub

  Public Shadows Sub Show(ByVal X As Integer, ByVal Y As Integer)
    Show(New Point(X, Y))
  End Sub

  Public Shadows Sub Show(ByVal Position As Point)
    ' An open popup blocks a new Show, so the counter and saved mouse position are not reset while
    ' it is visible.
    If PW IsNot Nothing Then Exit Sub
    tt_Index = 0
    tt_SaveXPos = System.Windows.Forms.Control.MousePosition.X
    tt_SaveYPos = System.Windows.Forms.Control.MousePosition.Y
    _Position = Position
    ' The timer is created once, with its Tick handler attached once, and later calls only restart
    ' it. After a mouse movement disposes it, the next Show builds a new one. Its Interval stays
    ' at the default 100 ms, which matches the unit of DelayShowToolTip.
    If ToolTip_Timer Is Nothing Then
      ToolTip_Timer = New System.Windows.Forms.Timer
      AddHandler ToolTip_Timer.Tick, AddressOf ToolTip_Timer_Elapsed
      ToolTip_Timer.Start()
    Else
      If Not ToolTip_Timer.Enabled Then ToolTip_Timer.Start()
    End If
  End Sub

  Public Sub Close()
    ' Raised on every call, even when no popup is open; the timer is stopped only when a popup was
    ' closed.
    RaiseEvent ClosePopupWindow(Me, EventArgs.Empty)
    If PW IsNot Nothing Then
      PW.Hide()
      PW.Dispose()
      PW = Nothing
      If ToolTip_Timer IsNot Nothing Then ToolTip_Timer.Stop()
    End If
  End Sub

#Region " IsShow "
  Public ReadOnly Property IsShow() As Boolean
    Get
      ' A popup object whose handle has not been created yet does not count as shown.
      If PW IsNot Nothing AndAlso PW.IsHandleCreated Then
        Return True
      End If
      Return False
    End Get
  End Property
#End Region

#Region " Cursor "
  Public Property Cursor() As Cursor
    Get
      Return _Cursor
    End Get
    Set(ByVal Value As Cursor)
      _Cursor = Value
      If PW IsNot Nothing Then
        PW.Cursor = Value
      End If
    End Set
  End Property
#End Region

#Region " GetPopupWindowRectangle "
  Public ReadOnly Property GetPopupWindowRectangle() As Rectangle
    Get
      Return _GetPopupWindowRectangle
    End Get
  End Property
#End Region

#Region " GetMousePosition "
  Public ReadOnly Property GetMousePosition() As Point
    Get
      Return _MousePosition
    End Get
  End Property
#End Region

#Region " Tag "
  Public Property Tag() As Object
    Get
      Return _Tag
    End Get
    Set(ByVal Value As Object)
      _Tag = Value
    End Set
  End Property
#End Region

#Region " AddSize "
  Public Property AddSize() As Size
    Get
      Return _AddSize
    End Get
    Set(ByVal Value As Size)
      _AddSize = Value
      ResizeOver()
    End Set
  End Property
#End Region

#Region " Invalidate "
  Public Shadows Sub Invalidate()
    If PW Is Nothing Then Exit Sub
    PW.Invalidate()
  End Sub
#End Region

#Region " Refresh "
  Public Shadows Sub Refresh()
    If PW Is Nothing Then Exit Sub
    PW.Refresh()
  End Sub
#End Region

  Public Function GetControl() As Control
    Return _refControl
  End Function

#Region " Width "
  Public Overloads Property Width() As Integer
    Get
      Return _Width
    End Get
    Set(ByVal Value As Integer)
      ' The extra width is added at set time: with AddWidth 10, setting Width 100 stores and
      ' returns 110, and a later AddWidth change does not adjust it.
      _Width = Value + _AddWidth
      ResizeOver()
    End Set

  End Property
#End Region

#Region " Height "
  Public Overloads Property Height() As Integer
    Get
      Return _Height
    End Get
    Set(ByVal Value As Integer)
      ' Same rule as Width, using AddHeight.
      _Height = Value + _AddHeight
      ResizeOver()
    End Set
  End Property
#End Region

#Region " DrawBorder "
  Public Property DrawBorder() As Boolean
    Get
      Return _DrawBorder
    End Get
    Set(ByVal Value As Boolean)
      _DrawBorder = Value
    End Set
  End Property
#End Region

#Region " ScreenBounds "
  Public Property ScreenBounds() As Rectangle
    Get
      Return _ScreenBounds
    End Get
    Set(ByVal Value As Rectangle)
      _ScreenBounds = Value

      CalculatePositionAndSize()
    End Set
  End Property
#End Region

#Region " CheckScreenBounds "
  Public Property CheckScreenBounds() As Boolean
    Get
      Return _CheckScreenBounds
    End Get
    Set(ByVal Value As Boolean)
      _CheckScreenBounds = Value

      CalculatePositionAndSize()
    End Set
  End Property
#End Region

#Region " AddWidth "
  Public Property AddWidth() As Integer
    Get
      Return _AddWidth
    End Get
    Set(ByVal Value As Integer)
      _AddWidth = Value
      ResizeOver()
    End Set
  End Property
#End Region

  Private Sub ResizeOver()
    If PW Is Nothing Then Exit Sub
    ' Places the open popup at the stored position and size without activating it, so focus stays
    ' where it was.
    SetWindowPos(PW.Handle, System.IntPtr.Zero, _Position.X, _Position.Y, _Width, _Height, swpNoActivate Or swpNoOwnerZOrder)
  End Sub

#Region " Resize "
  Public Sub Resize()
    If PW Is Nothing Then Exit Sub
    ' Centres the popup horizontally on the mouse with its bottom edge at the pointer; for
    ' example, mouse (500, 300) and size 200 x 40 give top-left (400, 260).
    SetWindowPos(PW.Handle, System.IntPtr.Zero, System.Windows.Forms.Control.MousePosition.X - _Width \ 2, System.Windows.Forms.Control.MousePosition.Y - _Height, _Width, _Height, swpNoActivate)
  End Sub
#End Region

  Public Sub Dispose()
    ' Disposes only the popup window; the timer is left as it is.
    If PW Is Nothing Then Exit Sub
    PW.Dispose()
  End Sub


#Region " ClippingWidth "
  Public Property ClippingWidth() As Integer
    Get
      Return _ClippingWidth
    End Get
    Set(ByVal Value As Integer)
      _ClippingWidth = Value
    End Set
  End Property
#End Region

#Region " ClippingHeight "
  Public Property ClippingHeight() As Integer
    Get
      Return _ClippingHeight
    End Get
    Set(ByVal Value As Integer)
      _ClippingHeight = Value
    End Set
  End Property
#End Region

  Private Sub ToolTip_Timer_Elapsed(ByVal sender As Object, ByVal e As EventArgs)
    RaiseEvent TimerElapsed(Me, EventArgs.Empty)
    ' Both coordinates must equal the saved ones; a single pixel of movement in either falls
    ' through to the teardown below.
    If tt_SaveXPos = System.Windows.Forms.Control.MousePosition.X Then
      If tt_SaveYPos = System.Windows.Forms.Control.MousePosition.Y Then
        tt_Index += 1
        ' With DelayShowToolTip 5 the popup appears on the fifth unmoved tick, about 500 ms. A
        ' value of 0 is never reached, because the count is at least 1 here.
        If tt_Index = _DelayShowToolTip Then
          ' Without auto-destroy, the timer stops and the popup stays until Close or AbortShow.
          ' With auto-destroy, the timer keeps running, the count passes the delay, and the next
          ' mouse movement closes the popup.
          If Not _AutoDestroyWindow Then
            If ToolTip_Timer IsNot Nothing Then ToolTip_Timer.Stop()
            tt_Index = 0
          End If
          ShowWindow()
          Exit Sub
        End If
        Exit Sub
      End If
    End If
    ' Captured before Close clears the popup, so FreeMemory runs only when a popup was actually
    ' destroyed.
    Dim b As Boolean = PW IsNot Nothing
    ToolTip_Timer.Stop()
    ToolTip_Timer.Dispose()
    ToolTip_Timer = Nothing
    Close()
    If b Then
      HelperClasses.Helper.FreeMemory()
    End If
  End Sub


  <Description("x100 Milliseconds")> _
  Public Property DelayShowToolTip() As Integer
    Get
      Return _DelayShowToolTip
    End Get
    Set(ByVal Value As Integer)
      _DelayShowToolTip = Value
    End Set
  End Property

  Public Sub ShowToolTip(ByVal Text As String, ByVal refControl As Control)
    ' Writes the field directly, so Nothing is not turned into an empty string here and no size
    ' recalculation happens before the other overload runs.
    _Text = Text
    ShowToolTip(refControl)
  End Sub

  Public Sub ShowWindow(ByVal Position As Point)
    ' Sets the field rather than Position, so ResizeOver does not move an open popup before
    ' ShowWindow.
    _Position = Position
    ShowWindow()
  End Sub

  Public Property AutoDestroyWindow() As Boolean
    Get
      Return _AutoDestroyWindow
    End Get
    Set(ByVal value As Boolean)
      _AutoDestroyWindow = value
    End Set
  End Property

  Public Sub AbortShow()
    ' Only a running timer is stopped, and it is kept rather than disposed, so the next Show
    ' restarts it.
    If ToolTip_Timer IsNot Nothing AndAlso ToolTip_Timer.Enabled Then
      ToolTip_Timer.Stop()
    End If
    Close()
  End Sub

#Region " Extern "
  ''' <summary>
  ''' Backing fields of the public properties, declared Friend so they are reachable across the
  ''' assembly rather than only inside this class.
  ''' </summary>
  Friend _Text As String
  Friend _Font As Font
  Friend _BackColor As Color
  Friend _ForeColor As Color
  Friend _BorderColor As Color
  Friend _Position As Point
  Friend _OffsetText As Point
  Friend _MousePosition As Point
  Friend _AddHeight As Integer
  Friend _TextAlignment As ContentAlignment
  Friend _Cursor As Cursor
  Friend _GetPopupWindowRectangle As Rectangle
  Friend _FixedSize As Size
  Friend _Graphics As Graphics
  Friend _refControl As Control
  Friend _AddSize As Size
  Friend _DrawBorder As Boolean
  Friend SF As StringFormat
  Friend _ScreenBounds As Rectangle
  Friend _Width As Integer
  Friend _Height As Integer
  Friend _AddWidth As Integer
  Friend _ClippingWidth As Integer
  Friend _ClippingHeight As Integer


  Friend refTT As Control

  ''' <summary>
  ''' These Friend methods turn calls from inside the assembly into this class's public events, with
  ''' the class itself as sender.
  ''' </summary>
  Friend Sub OnMouseEnter()
    RaiseEvent MouseEnter(Me, EventArgs.Empty)
  End Sub

  Friend Sub OnMouseLeave()
    RaiseEvent MouseLeave(Me, EventArgs.Empty)
  End Sub

  Friend Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    RaiseEvent MouseDown(Me, e)
  End Sub

  Friend Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
    RaiseEvent MouseUp(Me, e)
  End Sub

  Friend Sub OnClick()
    RaiseEvent Click(Me, EventArgs.Empty)
  End Sub

  Friend Sub OnPaint(ByVal e As PaintEventArgs)
    RaiseEvent Paint(Me, e)
  End Sub

  Friend Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
    RaiseEvent MouseMove(Me, e)
  End Sub

  Friend Sub OnMouseHover()
    RaiseEvent MouseHover(Me, EventArgs.Empty)
  End Sub
#End Region
End Class
End Namespace
