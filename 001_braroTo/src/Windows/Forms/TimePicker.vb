' Date-time picker restricted to a time of day with a spin control, whose Value is exposed as
' seconds since midnight. Every value is clamped between MinTime and MaxTime, whether it is
' assigned through Value or changed in the control. The bounds are kept as full dates and set from
' culture-formatted strings. Date and calendar properties are shadowed with Browsable(False) so
' the designer does not show them, and the mouse wheel is turned into a message for the base
' window procedure.
Imports System.Windows.Forms.Application
Namespace Windows.Forms
Public Class TimePicker
  Inherits DateTimePicker

#Region " Deklarationen "
  ''' <summary>
  ''' Full Date values whose date part is the day they were built: today in the constructor, and the
  ''' parse date when set as strings.
  ''' </summary>
  Private _MaxTime As Date
  Private _MinTime As Date
#End Region

#Region " Events "
#End Region

#Region " New "
  Public Sub New()
    MyBase.New()
    Width = 74
    ShowUpDown = True
    Format = System.Windows.Forms.DateTimePickerFormat.Time
    Dim DNow As Date = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
    _MaxTime = DNow
    DNow = New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0)
    _MinTime = DNow
    ' Starts at midnight, the lower bound.
    MyBase.Value = DNow
  End Sub
#End Region

#Region " Properties "
  Public Shadows Property Value() As Integer
    Get
      ' For 01:02:03 this gives 3600 + 120 + 3 = 3723.
      Return MyBase.Value.Hour * 3600 + MyBase.Value.Minute * 60 + MyBase.Value.Second
    End Get
    Set(ByVal Time As Integer)
      ' Valid input is 0 to 86399. For example, 3723 gives hour 1, minute 62 Mod 60 = 2 and second
      ' 3, while 86400 gives hour 24 and the Date constructor throws ArgumentOutOfRangeException.
      Dim DTime As New Date(Now.Year, Now.Month, Now.Day, Time \ 3600, (Time \ 60) Mod 60, Time Mod 60)
      ' The comparison spans the whole Date, date part included, so the clamp acts on time alone
      ' only while the value and both bounds share the same day.
      If DTime.ToBinary > _MaxTime.ToBinary Then
        DTime = _MaxTime
      ElseIf DTime.ToBinary < _MinTime.ToBinary Then
        DTime = _MinTime
      End If
      MyBase.Value = DTime
    End Set
  End Property

  <System.ComponentModel.DefaultValue("23:59:59")> _
  Public Shadows Property MaxTime() As String
    Get
      Return _MaxTime.ToLongTimeString
    End Get
    Set(ByVal value As String)
      ' Parsed with the application's current culture; a string that does not parse throws
      ' FormatException and leaves the bound unchanged.
      _MaxTime = DateTime.Parse(value, Application.CurrentCulture)
    End Set
  End Property

  <System.ComponentModel.DefaultValue("00:00:00")> _
  Public Shadows Property MinTime() As String
    Get
      Return _MinTime.ToLongTimeString
    End Get
    Set(ByVal value As String)
      _MinTime = DateTime.Parse(value, Application.CurrentCulture)
    End Set
  End Property
#End Region

#Region " Methods "
  ''' <summary>
  ''' Clamps changes made in the control itself before ValueChanged handlers run through the base
  ''' call; for example, spinning past MaxTime snaps back to it.
  ''' </summary>
  Protected Overrides Sub OnValueChanged(ByVal eventargs As System.EventArgs)
    Dim DTime As System.DateTime = MyBase.Value
    If DTime.ToBinary > _MaxTime.ToBinary Then
      DTime = _MaxTime
    ElseIf DTime.ToBinary < _MinTime.ToBinary Then
      DTime = _MinTime
    End If
    MyBase.Value = DTime
    MyBase.OnValueChanged(eventargs)
  End Sub


#End Region

#Region " hidden "

  ''' <summary>
  ''' The properties in this region only forward to the base control, and they serve to hide date
  ''' and calendar settings from the property grid.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> _
  Public Shadows Property MaxDate() As Date
    Get
      Return MyBase.MaxDate
    End Get
    Set(ByVal value As Date)
      MyBase.MaxDate = value
    End Set
  End Property

  <System.ComponentModel.Browsable(False)> _
  Public Shadows Property MinDate() As Date
    Get
      Return MyBase.MinDate
    End Get
    Set(ByVal value As Date)
      MyBase.MinDate = value
    End Set
  End Property

  <System.ComponentModel.Browsable(False)> _
  Public Shadows Property Format() As System.Windows.Forms.DateTimePickerFormat
    Get
      Return MyBase.Format
    End Get
    Set(ByVal value As System.Windows.Forms.DateTimePickerFormat)
      MyBase.Format = value
    End Set
  End Property

  <System.ComponentModel.Browsable(False)> _
  Public Shadows Property ShowUpDown() As Boolean
    Get
      Return MyBase.ShowUpDown
    End Get
    Set(ByVal value As Boolean)
      MyBase.ShowUpDown = value
    End Set
  End Property

  <System.ComponentModel.Browsable(False)> _
  Public Shadows Property CalendarFont() As System.Drawing.Font
    Get
      Return MyBase.CalendarFont
    End Get
    Set(ByVal value As System.Drawing.Font)
      MyBase.CalendarFont = value
    End Set
  End Property

  <System.ComponentModel.Browsable(False)> _
  Public Shadows Property CalendarForeColor() As System.Drawing.Color
    Get
      Return MyBase.CalendarForeColor
    End Get
    Set(ByVal value As System.Drawing.Color)
      MyBase.CalendarForeColor = value
    End Set
  End Property

  <System.ComponentModel.Browsable(False)> _
  Public Shadows Property CalendarMonthBackground() As System.Drawing.Color
    Get
      Return MyBase.CalendarMonthBackground
    End Get
    Set(ByVal value As System.Drawing.Color)
      MyBase.CalendarMonthBackground = value
    End Set
  End Property

  <System.ComponentModel.Browsable(False)> _
  Public Shadows Property CalendarTitleBackColor() As System.Drawing.Color
    Get
      Return MyBase.CalendarTitleBackColor
    End Get
    Set(ByVal value As System.Drawing.Color)
      MyBase.CalendarTitleBackColor = value
    End Set
  End Property

  <System.ComponentModel.Browsable(False)> _
  Public Shadows Property CalendarTitleForeColor() As System.Drawing.Color
    Get
      Return MyBase.CalendarTitleForeColor
    End Get
    Set(ByVal value As System.Drawing.Color)
      MyBase.CalendarTitleForeColor = value
    End Set
  End Property

  <System.ComponentModel.Browsable(False)> _
  Public Shadows Property CalendarTrailingForeColor() As System.Drawing.Color
    Get
      Return MyBase.CalendarTrailingForeColor
    End Get
    Set(ByVal value As System.Drawing.Color)
      MyBase.CalendarTrailingForeColor = value
    End Set
  End Property

  <System.ComponentModel.Browsable(False)> _
  Public Shadows Property CustomFormat() As String
    Get
      Return MyBase.CustomFormat
    End Get
    Set(ByVal value As String)
      MyBase.CustomFormat = value
    End Set
  End Property

  Private Sub TimePicker_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
    Dim wm As System.Windows.Forms.Message
    wm.Msg = &H100
    wm.HWnd = Handle

    ' Only deltas of exactly 120 and -120 choose a WParam; any other delta, such as 240 from a
    ' faster wheel, leaves it zero while the message is still passed on.
    If e.Delta = 120 Then
      wm.WParam = CType(&H26, IntPtr)
    ElseIf e.Delta = -120 Then
      wm.WParam = CType(&H28, IntPtr)
    End If
    MyBase.WndProc(wm)
  End Sub
#End Region
End Class
End Namespace
