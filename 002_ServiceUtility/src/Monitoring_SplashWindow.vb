' Shows a balloon-shaped popup at the bottom-right of the primary screen. In monitoring mode it
' shows one queued event from the main form at a time; in last-event mode it shows a fixed summary
' of whether the main form's monitoring and archiving timers are running. The constructor loads
' the localized labels and sets up the chosen mode. UpdateValues copies an event into the
' underscore fields and invalidates the form, and Paint draws everything from those fields. Show
' starts a 100 ms timer that animates the title bar and, in monitoring mode only, counts ticks
' toward auto-closing. CloseWindow then either dequeues the next event into the same window or
' stops the timer and closes and disposes the form.
Imports System.Windows.Forms
Imports braroTo.HelperClasses

Public Class Monitoring_SplashWindow
  ''' <summary>
  ''' Passed as the second argument of Res.GetString for some resource keys, while the other keys
  ''' use the one-argument call.
  ''' </summary>
  Private Const Lang_G As String = "GLOBAL"

#Region "Local classes and variables"
  '######################################################################################

  Private FontT As Font

  ' Riferimento al form principale
  Private refMain As Main
  ''' <summary>
  ''' Label captions, each ending in ":", filled once in the constructor. Paint draws them in FontT,
  ''' and GetLeftPosition measures them to place the value column.
  ''' </summary>
  Private NameT As String
  Private DisplayNameT As String
  Private StatusT As String
  Private StartT As String
  Private TypeT As String
  Private LastDateT As String
  Private PathT As String
  ''' <summary>
  ''' The event currently on screen. UpdateValues sets it, and CloseWindow and Button1_Click read
  ''' its Name, so those two expect UpdateValues to have run first.
  ''' </summary>
  Private refMQC As Main.Monitoring_QueueClass
  ''' <summary>
  ''' Copied from the main form's caption. Paint declares a local path with the same name, so it
  ''' must reach this field as Me.Title.
  ''' </summary>
  Private Title As String
  Private Description As String
  Private EventText As String
  Private Path As String
  Private CurrentDateT As String
  Private TT As braroTo.Windows.Forms.ToolTip

  ' Contatori della finestra
  Private AutoHideInterval(9) As Integer
  ''' <summary>
  ''' Ticks every 100 ms, so the AutoHideInterval entries are tick counts: 150 ticks is about 15 s
  ''' and 18000 ticks is about 30 minutes.
  ''' </summary>
  Private AutoHideTimer As Timer
  ''' <summary>
  ''' Animation phase of the title bar. After warm-up it swings between 2 and 9, with
  ''' TitleAnimateVector holding +1 or -1 as the step.
  ''' </summary>
  Private TitleAnimate As Integer
  Private TitleAnimateVector As Integer

  ' Indica la modalità della finestra corrente
  Private IsLastEventMode As Boolean

  ' Contiene gli eventi visualizzati nella finestra LastEventMode
  Private LastEvent_Monitoring As String
  ''' <summary>
  ''' Built once in the constructor and drawn only in last-event mode. The archiving text starts
  ''' with vbCrLf, so it lands a line below its drawing point.
  ''' </summary>
  Private LastEvent_Archiving As String

#Region "Global Form property"
#End Region ' Global Form property

#End Region ' Local classes and variables

#Region "Control variables"
#Region "Global variables"
  ''' <summary>
  ''' Count of timer ticks without the mouse over the window. It is reset to 0 when the mouse enters
  ''' the window and when auto-close fires.
  ''' </summary>
  Friend AutoHideValue As Integer
#End Region ' Global variables

#Region "Screen variables"
#End Region ' Screen variables

#Region "Property"
  ''' <summary>
  ''' Fill colour of the balloon, chosen in the constructor by mode: greenish for last-event mode,
  ''' pale yellow for monitoring.
  ''' </summary>
  Friend _BackColor As Color
  Friend _Name As String
  Friend _DisplayName As String

  ''' <summary>
  ''' Displayed values. The constructor sets them to "" so that a paint before the first
  ''' UpdateValues draws empty fields.
  ''' </summary>
  Friend _Status As String
  Friend _Start As String
  Friend _Type As String
  Friend _LastDate As String
  Friend _CurrentDate As String
#End Region ' Property
#End Region ' Control variables

#Region "Initialize"

  '######################################################################################
  '
  '######################################################################################
  ''' <summary>
  ''' Costruttore della classe
  ''' </summary>
  ''' <remarks>
  ''' </remarks>
  '######################################################################################
  Public Sub New(inMain As Main, inIsLastEventMode As Boolean)
    ' Must run first, because the lines below use the designer controls.
    Me.InitializeComponent()

    ' Salva il riferimento al form principale
    refMain = inMain

    ' Salva la modalità del form
    IsLastEventMode = inIsLastEventMode

    '#######################################################
    ' Inizializza i controlli grafici
    '#######################################################
    ' Inizializza il FORM
    Me.BackColor = System.Drawing.Color.Thistle

    ' Inizializza i bottoni
    If Application.RenderWithVisualStyles = False Then
      ' Without visual styles, the buttons get the plain system control colour.
      Button1.BackColor = SystemColors.Control
      DropDownButton1.BackColor = SystemColors.Control
    End If

    ' Labels are drawn in this font and GetLeftPosition measures with it, so Paint and MouseMove
    ' compute the same value columns.
    FontT = New Font("Arial", 8, FontStyle.Bold)

    ' Inizializza la  checkbox
    CheckBox1.BackColor = Color.FromArgb(0, 0, 124)

    ' Inizializza il Tool Tip
    TT = New braroTo.Windows.Forms.ToolTip(Me)
    With TT
      .ClippingWidth = 500
    End With

    ' Costruisce il titolo
    Title = refMain.Text

    ' Last-event mode hides every control and picks resource "107" or "246" for each line,
    ' depending on whether the matching main-form timer is enabled. Monitoring mode sets the
    ' control captions and fills the drop-down.
    If IsLastEventMode = True Then
      ' Finestra modalità LastEvent
      CheckBox1.Visible = False
      Button1.Visible = False
      DropDownButton1.Visible = False

      If refMain.Monitoring_Timer.Enabled = True Then
        LastEvent_Monitoring = refMain.Res.GetString("106", Lang_G) + ": " + refMain.Res.GetString("107").ToLower
      Else
        LastEvent_Monitoring = refMain.Res.GetString("106", Lang_G) + ": " + refMain.Res.GetString("246").ToLower
      End If
      If refMain.Archive_Timer.Enabled = True Then
        LastEvent_Archiving = vbCrLf + refMain.Res.GetString("183", Lang_G) + ": " + refMain.Res.GetString("107").ToLower
      Else
        LastEvent_Archiving = vbCrLf + refMain.Res.GetString("183", Lang_G) + ": " + refMain.Res.GetString("246").ToLower
      End If

      Description = refMain.Res.GetString("314", Lang_G) + ":"
      _BackColor = Color.FromArgb(245, 255, 245)
      Icon = My.Resources.LastEvent_Alert
    Else
      ' Finestra modalità monitoring
      _BackColor = Color.FromArgb(255, 255, 230)

      CheckBox1.Text = refMain.Res.GetString("158")
      Button1.Text = refMain.Res.GetString("159")

      Description = refMain.Res.GetString("313", Lang_G) + ":"

      Icon = My.Resources.Monitoring_Alert

      ' Inizializza i bottoni
      DropDownButton1.Text = refMain.Res.GetString("43")
      With DropDownButton1.Items
        ' Each item gets its own handler: CurrentClose drops only the shown event, AllClose
        ' empties the queue, and FromNameClose removes every queued event with the shown name.
        .Add(refMain.Res.GetString("197", Lang_G), My.Resources.Close.ToBitmap, AddressOf CurrentClose)
        .Add(refMain.Res.GetString("198"), My.Resources.Monitoring_WindowRemoveAll.ToBitmap, AddressOf AllClose)
        .Add(refMain.Res.GetString("199"), My.Resources.Monitoring_WindowRemoveOnFilterName.ToBitmap, AddressOf FromNameClose)
      End With
    End If

    ' Inizializza la risorse lingua
    NameT = refMain.Res.GetString("89") + ":"
    DisplayNameT = refMain.Res.GetString("13") + ":"
    StatusT = refMain.Res.GetString("16") + ":"
    StartT = refMain.Res.GetString("17") + ":"
    TypeT = refMain.Res.GetString("52") + ":"
    LastDateT = refMain.Res.GetString("102") + ":"
    PathT = refMain.Res.GetString("157") + ":"
    CurrentDateT = refMain.Res.GetString("182") + ":"

    ' Inizializza i campi con stringe vuote
    _Name = ""
    _DisplayName = ""
    _Status = ""
    _Start = ""
    _Type = ""
    Path = ""
    EventText = ""
    _LastDate = ""
    _CurrentDate = ""

    ' Intervalli per il nascondimento della finestra
    AutoHideInterval(0) = 150
    AutoHideInterval(1) = 300
    AutoHideInterval(2) = 600
    AutoHideInterval(3) = 1200
    AutoHideInterval(4) = 1800
    AutoHideInterval(5) = 3000
    AutoHideInterval(6) = 6000
    AutoHideInterval(7) = 9000
    AutoHideInterval(8) = 12000
    AutoHideInterval(9) = 18000

    ' Inizializza il timer
    AutoHideTimer = New Timer
    ' The timer is not started here. Only Show starts it, and Hide and FormClosing stop it.
    AutoHideTimer.Interval = 100
    AddHandler AutoHideTimer.Tick, AddressOf AutoHideTimerElapsed
  End Sub

  ''' <summary>
  ''' Stops the ticks so that the timer cannot call CloseWindow or Invalidate on a form that is
  ''' closing.
  ''' </summary>
  Private Sub Monitoring_SplashWindow_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    AutoHideTimer.Stop()
  End Sub

#End Region ' Initialize

#Region "Graphics"
  Private Sub Monitoring_Splash_Load(sender As Object, e As EventArgs) Handles Me.Load
    '######################################################################################
    '
    '######################################################################################

    ' Setta la finestra accanto allo Splash
    Me.Location = New Point(Screen.PrimaryScreen.WorkingArea.Width - Me.Width - 30, Screen.PrimaryScreen.WorkingArea.Height - Me.Height)

    ' Centres the checkbox horizontally in the form.
    CheckBox1.Left = Me.Width \ 2 - CheckBox1.Width \ 2
  End Sub

  Private Sub Monitoring_Splash_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
    '######################################################################################
    '
    '######################################################################################
    Dim StringFormat As New StringFormat

    ' Disegna e colora la finestra
    Dim Splash As New Drawing2D.GraphicsPath
    ' The bottom arcs are raised 14 px above the bottom edge to leave room for a pointer tail.
    ' With Width 300, the tail runs from x=155 at Height-15 down to the bottom edge and back to
    ' x=145 at Height-15.
    Splash.AddArc(0, 0, 20, 20, 180, 90)
    Splash.AddArc(Me.Width - 21, 0, 20, 20, 270, 90)
    Splash.AddArc(Me.Width - 21, Me.Height - 21 - 14, 20, 20, 0, 90)
    Splash.AddLine(Me.Width \ 2 + 5, Me.Height - 15, Me.Width \ 2 + 5, Me.Height)
    Splash.AddLine(Me.Width \ 2 + 5, Me.Height, Me.Width \ 2 - 5, Me.Height - 15)
    Splash.AddArc(0, Me.Height - 21 - 14, 20, 20, 90, 90)
    Splash.CloseFigure()
    e.Graphics.FillPath(New SolidBrush(_BackColor), Splash)

    ' Disegna il rettangolo inferiore senza smussatura
    e.Graphics.IntersectClip(New Region(Splash))
    e.Graphics.FillRectangle(New SolidBrush(CheckBox1.BackColor), 0, Me.Height - 84, Me.Width, 84)

    ' Rimuove il clip
    e.Graphics.ResetClip()

    ' Disegna il bordo
    e.Graphics.DrawPath(Pens.Black, Splash)

    ' Disegna la barra laterale del titolo
    e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
    Dim Title As New Drawing2D.GraphicsPath
    ' Two half-ellipses 10 wide and 15 tall, closed into a capsule running from x=5 to Width-6.
    Title.AddArc(5, 3, 10, 15, 90, 180)
    Title.AddArc(Me.Width - 16, 3, 10, 15, 270, 180)
    Title.CloseFigure()

    Dim MyBrush As Drawing2D.LinearGradientBrush
    MyBrush = New Drawing2D.LinearGradientBrush(New Rectangle(5, 3, Me.Width - 5, 25), Color.Blue, Color.Black, Drawing2D.LinearGradientMode.Vertical)
    ' The gradient focus is TitleAnimate/10, from 0.2 to 0.9. As the timer changes TitleAnimate,
    ' the bright band slides and the bar pulses.
    MyBrush.SetSigmaBellShape(CSng(TitleAnimate / 10))
    e.Graphics.FillPath(MyBrush, Title)
    e.Graphics.DrawPath(Pens.Black, Title)

    ' Draw text
    Dim FontSmall As New Font("Arial", 9, FontStyle.Bold)
    ' Me. is required because the local GraphicsPath named Title hides the string field.
    e.Graphics.DrawString(Me.Title, FontSmall, Brushes.White, 35, 3)

    Dim Count As Integer
    ' The count of events still waiting in the queue is drawn right-aligned, and only in
    ' monitoring mode when it is above zero.
    If IsLastEventMode = False Then
      ' Scrive il numnero totale degli allarmi
      Count = refMain.Monitoring_Queue.Count
      If Count > 0 Then
        StringFormat.Alignment = StringAlignment.Far
        StringFormat.LineAlignment = StringAlignment.Center
        e.Graphics.DrawString(Convert.ToString(Count), FontSmall, Brushes.White, New Rectangle(Me.Width - 100, 2, 80, 17), StringFormat)
      End If
    End If

    StringFormat.LineAlignment = StringAlignment.Center
    StringFormat.Alignment = StringAlignment.Near

    ' Icona del programma
    e.Graphics.DrawIcon(refMain.Icon, 10, 3)

    ' Icona dell'evento
    e.Graphics.DrawIcon(Me.Icon, 17, 35)

    ' Scritta "Description"
    e.Graphics.DrawString(Me.Description, FontT, Brushes.Black, 10, 85)

    ' Linee sopra e sotto gli item
    Dim MyBrush2 As Drawing2D.LinearGradientBrush
    ' Two fading separators: the line at y=100 fades from black to transparent left to right, and
    ' the line at y=294 fades the other way.
    MyBrush2 = New Drawing2D.LinearGradientBrush(New Rectangle(10, 80, Me.Width - 11, 2), Color.Black, Color.Transparent, Drawing2D.LinearGradientMode.Horizontal)
    e.Graphics.DrawLine(New Pen(MyBrush2), 10, 100, Me.Width - 11, 100)
    MyBrush2 = New Drawing2D.LinearGradientBrush(New Rectangle(10, 294, Me.Width - 11, 2), Color.Transparent, Color.Black, Drawing2D.LinearGradientMode.Horizontal)
    e.Graphics.DrawLine(New Pen(MyBrush2), 10, 294, Me.Width - 11, 294)

    Dim Left As Integer
    Dim RectDraw As Rectangle
    ' Only the bounded Display name and Name rectangles use this trimming. The other values are
    ' drawn at a point and are not trimmed.
    StringFormat.Trimming = StringTrimming.EllipsisCharacter

    ' Display name
    Left = GetLeftPosition(DisplayNameT)
    RectDraw = New Rectangle(Left, 105, Me.Width - Left - 10, 14)
    e.Graphics.DrawString(DisplayNameT, FontT, Brushes.MediumBlue, 10, 105)
    e.Graphics.DrawString(_DisplayName, Me.Font, Brushes.Black, RectDraw, StringFormat)

    ' Name
    Left = GetLeftPosition(NameT)
    RectDraw = New Rectangle(Left, 122, Me.Width - Left - 10, 14)
    e.Graphics.DrawString(NameT, FontT, Brushes.MediumBlue, 10, 122)
    e.Graphics.DrawString(_Name, Me.Font, Brushes.Black, RectDraw, StringFormat)

    ' Status
    e.Graphics.DrawString(StatusT, FontT, Brushes.MediumBlue, 10, 139)
    e.Graphics.DrawString(_Status, Me.Font, Brushes.Black, GetLeftPosition(StatusT), 139)

    ' Start
    e.Graphics.DrawString(StartT, FontT, Brushes.MediumBlue, 10, 156)
    e.Graphics.DrawString(_Start, Me.Font, Brushes.Black, GetLeftPosition(StartT), 156)

    ' Type
    e.Graphics.DrawString(TypeT, FontT, Brushes.MediumBlue, 10, 173)
    e.Graphics.DrawString(_Type, Me.Font, Brushes.Black, GetLeftPosition(TypeT), 173)

    ' Last date
    e.Graphics.DrawString(LastDateT, FontT, Brushes.MediumBlue, 10, 190)
    e.Graphics.DrawString(_LastDate, Me.Font, Brushes.Black, GetLeftPosition(LastDateT), 190)

    ' Current date
    e.Graphics.DrawString(CurrentDateT, FontT, Brushes.MediumBlue, 10, 207)
    e.Graphics.DrawString(_CurrentDate, Me.Font, Brushes.Black, GetLeftPosition(CurrentDateT), 207)

    ' Path
    Left = GetLeftPosition(PathT)
    RectDraw = New Rectangle(Left, 224, Me.Width - Left - 10, 60)
    e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(7, Color.Black)), RectDraw)
    StringFormat.Trimming = StringTrimming.EllipsisPath
    StringFormat.LineAlignment = StringAlignment.Near
    e.Graphics.DrawString(PathT, FontT, Brushes.MediumBlue, 10, 224)
    e.Graphics.DrawString(Path, Me.Font, Brushes.Black, RectDraw, StringFormat)

    ' Event Text
    StringFormat.LineAlignment = StringAlignment.Center
    Dim Font3 As New Font("Arial", 10, FontStyle.Bold)
    e.Graphics.DrawString(EventText, Font3, Brushes.Black, New Rectangle(60, 25, Me.Width - 70, 50), StringFormat)


    ' White text on the dark bottom band at y=315 and y=325.
    If IsLastEventMode = True Then
      ' Draw text
      e.Graphics.DrawString(LastEvent_Monitoring, Font3, Brushes.White, 20, 315)
      e.Graphics.DrawString(LastEvent_Archiving, Font3, Brushes.White, 20, 325)
    End If

  End Sub

#End Region ' Graphics

#Region "Local function"
  Private Function GetLeftPosition(ByVal OffsetString As String) As Integer
    ' Returns the label's rendered width in FontT plus a 10 px gap. This is the x coordinate where
    ' the value column begins.
    Return Convert.ToInt32(TextRenderer.MeasureText(OffsetString, FontT).Width) + 10
  End Function

  ''' <summary>
  ''' The Checked test only decides whether refMain.ChangeChecked is called with the current event's
  ''' name. Monitoring_ConstructItems is called in both cases, and the checkbox is reset so it does
  ''' not carry over to the next event.
  ''' </summary>
  Private Sub CloseWindow()
    If CheckBox1.Checked = True Then
      refMain.ChangeChecked(refMQC.Name, False)
    End If
    refMain.Monitoring_ConstructItems()
    CheckBox1.Checked = False

    ' If events are waiting, the same window is reused for the next one. Otherwise it stops the
    ' timer, calls Helper.FreeMemory, and closes and disposes itself, so it must not be used
    ' afterwards.
    If refMain.Monitoring_Queue.Count > 0 Then
      ' Update the content
      UpdateValues(refMain.Monitoring_Queue.Dequeue())
    Else
      ' Exit the form
      AutoHideTimer.Stop()

      Call Helper.FreeMemory()

      Me.Close()
      Me.Dispose()
    End If
  End Sub
#End Region  ' Local function

#Region "User control function"

#End Region ' User control function

#Region "Events handlers"
  ''' <summary>
  ''' Looks for the first main-list row whose fourth column matches the shown event's name. If
  ''' found, it restores the main window if hidden, selects and scrolls to the row, switches
  ''' TabControl3 to its first tab and focuses the row. If no row matches, nothing happens.
  ''' </summary>
  Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
    '######################################################################################
    ' Posiziona il cursore sull'item visualizzato nel form
    '######################################################################################
    For Each LVI As ListViewItem In refMain.ListView1.Items
      If LVI.SubItems.Item(3).Text = refMQC.Name Then
        If refMain.Visible = False Then
          refMain.Main_ChangeVisible(True)
          refMain.Activate()
        End If
        LVI.Selected = True
        LVI.EnsureVisible()
        If refMain.TabControl3.SelectedIndex > 0 Then
          refMain.TabControl3.SelectedIndex = 0
        End If
        LVI.Focused = True
        Exit Sub
      End If
    Next
  End Sub

  ''' <summary>
  ''' Flashes first, then stores the event and formats each field through the main form's helpers.
  ''' The Invalidate at the end repaints over the flash.
  ''' </summary>
  Friend Sub UpdateValues(ByVal MQC As Main.Monitoring_QueueClass)
    '#######################################################
    ' Carica l'evento nei dati della form
    '#######################################################
    Call FlashWindow()

    refMQC = MQC

    _Name = MQC.Name
    _DisplayName = MQC.DisplayName

    _Status = refMain.GetStatusModeString(MQC.Status)
    ' For TypeEvent 2 the start field shows "old -> new" start modes; for any other type it shows
    ' only the new value.
    If MQC.TypeEvent = 2 Then
      _Start = refMain.GetStartModeString(MQC.Start) + " -> " + refMain.GetStartModeString(MQC.StartNewValue)
    Else
      _Start = refMain.GetStartModeString(MQC.StartNewValue)
    End If

    _LastDate = refMain.CheckDate(MQC.LastDate)
    _CurrentDate = MQC.CurrentEventDate.ToString

    ' An empty image path falls back to resource "24", and an empty status string falls back to
    ' resource "168".
    If MQC.ImagePath = "" Then
      Path = refMain.Res.GetString("24", Lang_G)
    Else
      Path = MQC.ImagePath
    End If

    If _Status = "" Then
      _Status = refMain.Res.GetString("168", Lang_G)
    End If

    ' Only three KnowType results set the type text. Any other result leaves _Type holding the
    ' previous event's value.
    Select Case refMain.KnowType(MQC)
      Case Main.KnowTypeEnum.Device
        _Type = StrConv((refMain.Res.GetString("58", Lang_G)), VbStrConv.ProperCase)
      Case Main.KnowTypeEnum.SystemService
        _Type = refMain.Res.GetString("161", Lang_G)
      Case Main.KnowTypeEnum.OtherService
        _Type = refMain.Res.GetString("160", Lang_G)
    End Select

    EventText = refMain.GetTypeEventString(MQC)

    ' Disable button if start mode is disable
    Button1.Enabled = MQC.TypeEvent <> 1

    Me.Invalidate()
  End Sub

#End Region ' Events handlers

  ''' <summary>
  ''' Shows the full text in a tooltip when a trimmed value may be cut off. Rows are found by mouse
  ''' Y: 105–119 for display name, 122–136 for name, and 207–245 for path.
  ''' </summary>
  Private Sub Monitoring_Splash_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
    Dim Y As Integer = e.Y

    If Y >= 105 AndAlso Y <= 105 + 14 Then
      Dim SizeCheck, SizeWindow As System.Drawing.Size
      Dim Left As Integer

      ' Display name
      Left = GetLeftPosition(DisplayNameT)

      ' The measured text width is compared with SizeCheck.Width, which is the first constructor
      ' argument, Left.
      SizeCheck = New Size(Left, Me.Width - Left - 10)
      SizeWindow = TextRenderer.MeasureText(_DisplayName, Me.Font)
      If SizeWindow.Width > SizeCheck.Width Then
        TT.Text = _DisplayName
        TT.ShowToolTip(Me)
      End If
    ElseIf Y >= 122 AndAlso Y <= 122 + 14 Then

      ' Name
      Dim SizeCheck, SizeWindow As System.Drawing.Size
      Dim Left As Integer

      Left = GetLeftPosition(NameT)

      SizeCheck = New Size(Left, Me.Width - Left - 10)
      SizeWindow = TextRenderer.MeasureText(_Name, Me.Font)
      If SizeWindow.Width > SizeCheck.Width Then
        TT.Text = _Name
        TT.ShowToolTip(Me)
      End If
    ElseIf Y >= 207 AndAlso Y <= 207 + 38 Then

      ' Path
      Dim SizeCheck, SizeWindow As System.Drawing.Size
      Dim Left As Integer

      Left = GetLeftPosition(PathT)

      ' The path is measured wrapped to the value column's width with a proposed height of 38. Its
      ' height is then compared with the Height of the Size rebuilt on the next line.
      SizeCheck = New Size(Me.Width - Left - 10, 38)
      SizeWindow = TextRenderer.MeasureText(Path, Me.Font, SizeCheck)

      SizeCheck = New Size(Left, Me.Width - Left - 10)
      If SizeWindow.Height > SizeCheck.Height Then
        TT.Text = Path
        TT.ShowToolTip(Me)
      End If
    End If
  End Sub
  Private Sub CurrentClose(ByVal sender As Object, ByVal e As EventArgs)
    CloseWindow()
  End Sub
  ''' <summary>
  ''' Emptying the queue first makes CloseWindow find no next event, so the form closes.
  ''' </summary>
  Private Sub AllClose(ByVal sender As Object, ByVal e As EventArgs)
    refMain.Monitoring_Queue.Clear()
    CloseWindow()
  End Sub
  ''' <summary>
  ''' Rebuilds the queue in its original order without events named like the shown one. For example,
  ''' the queue A, B, A, C with A shown becomes B, C, and CloseWindow then shows B.
  ''' </summary>
  Private Sub FromNameClose(ByVal sender As Object, ByVal e As EventArgs)
    Dim MQC As Main.Monitoring_QueueClass
    Dim lst As New List(Of Main.Monitoring_QueueClass)

    For Each MQC In refMain.Monitoring_Queue
      If MQC.Name <> _Name Then
        lst.Add(MQC)
      End If
    Next
    refMain.Monitoring_Queue.Clear()
    For Each MQC In lst
      refMain.Monitoring_Queue.Enqueue(MQC)
    Next

    CloseWindow()
  End Sub
  ''' <summary>
  ''' Clicking the main part of the button closes only the current event, the same as CurrentClose.
  ''' </summary>
  Private Sub DropDownButton1_ButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles DropDownButton1.ButtonClick
    CloseWindow()
  End Sub

  ''' <summary>
  ''' Bounces TitleAnimate between 2 and 9 and repaints only the top 15 px of the form.
  ''' </summary>
  Private Sub AutoHideTimerElapsed(sender As Object, e As EventArgs)
    If TitleAnimate > 8 Then
      TitleAnimateVector = -1
    ElseIf TitleAnimate < 3 Then
      TitleAnimateVector = 1
    End If
    TitleAnimate += TitleAnimateVector
    Invalidate(New Rectangle(0, 0, Width, 15))


    ' Hovering resets the count. Otherwise, when ToolStripMenuItem75 is checked, ticks accumulate
    ' until they reach the selected interval; index 0 closes after 150 ticks, about 15 s. The
    ' reset before CloseWindow gives the next event a full interval.
    If IsLastEventMode = False Then
      ' Nasconde la finestra dopo un interasso di tempo
      If Me.RectangleToScreen(Me.ClientRectangle).Contains(MousePosition) = True Then
        AutoHideValue = 0
      ElseIf refMain.ToolStripMenuItem75.Checked Then
        AutoHideValue += 1

        If AutoHideValue >= AutoHideInterval(refMain.Monitoring_AutoHideSplashWindowIntervalIndex) Then
          AutoHideValue = 0
          CloseWindow()
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Paints lime straight onto the form outside Paint, so the fill lasts only until the next
  ''' repaint; UpdateValues triggers that repaint at once. Nothing is drawn in last-event mode.
  ''' </summary>
  Friend Sub FlashWindow()
    '#######################################################
    '  Riporta l'attenzione all'utente che sta lavorando
    ' Usata quando un evento successivo entra in coda
    '#######################################################
    Dim MyGraphich As System.Drawing.Graphics

    If IsLastEventMode = False Then
      MyGraphich = Me.CreateGraphics
      MyGraphich.FillRectangle(Brushes.Lime, 5, 20, Me.Width - 10, Me.Height - 115)
    End If
  End Sub

  ''' <summary>
  ''' These shadow the Form methods, so the timer is started and stopped only when Show and Hide are
  ''' called through a Monitoring_SplashWindow reference.
  ''' </summary>
  Friend Overloads Sub Hide()
    AutoHideTimer.Stop()
    MyBase.Hide()
  End Sub

  Friend Overloads Sub Show()
    AutoHideTimer.Start()
    MyBase.Show()
  End Sub
End Class
