' Startup and shutdown for the main window of a Windows service utility. Shared Sub a lets only
' one copy run, loads the XML settings, may show a splash screen and then runs the form. The
' constructor builds the service lists, the monitoring and archive timers and three ten-entry
' lookup tables. On closing, the form may hide to the tray or ask for confirmation, then writes
' menu states, colours, layout and indices back to XMLres. It closes the startup mutex last.
#Region " Imports "

Imports System.Runtime.InteropServices
Imports System.Threading
Imports braroTo
Imports braroTo.API
Imports braroTo.SQL
Imports braroTo.VirusTotal
Imports System.Management
Imports System.ServiceProcess
Imports braroTo.Firewall
Imports braroTo.APCS
Imports braroTo.GDIAPI
Imports braroTo.Classes

Imports VBCrypto = braroTo.API.Crypto

#End Region

Partial Public Class Main
    Inherits System.Windows.Forms.Form

#Region " Variables "

    ''' <summary>
    ''' Ten monitoring intervals, filled in the constructor and picked by Monitoring_IntervalIndex,
    ''' which is saved under Monitoring/IntervalIndex on close. The saved index must stay within 0
    ''' to 9.
    ''' </summary>
    Private Monitoring_Interval(9) As Integer
    ''' <summary>
    ''' Ten archive intervals, picked by Archive_IntervalIndex. They rise from 60 to 86400.
    ''' </summary>
    Private Archive_Interval(9) As Integer
    ''' <summary>
    ''' Ten archive file-queue sizes, picked by Archive_FileQueueIndex. Entry 3 comes from
    ''' MaxDemoDays rather than a literal, so its value is not fixed here.
    ''' </summary>
    Private Archive_FileQueue(9) As Integer

#End Region

    ''' <summary>
    ''' These are declared WithEvents so that Handles clauses elsewhere in the partial class can
    ''' attach to their events.
    ''' </summary>
    Friend WithEvents ToolStripSeparator50 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem158 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator51 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem159 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem160 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem161 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem162 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator52 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton30 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem163 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator53 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem164 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator54 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem165 As System.Windows.Forms.ToolStripMenuItem

    ''' <summary> The main entry point for the application. </summary>
    <STAThread()> _
    Friend Shared Sub a()
        ' Only NT-family systems are allowed, and Unix, where the stand-ins of stubs/ take
        ' Windows' place. End stops the process at once, so no form or settings file is touched.
        If System.Environment.OSVersion.Platform <> PlatformID.Win32NT AndAlso System.Environment.OSVersion.Platform <> PlatformID.Unix Then
            ' End closes the process right after this message, so no mutex, settings file or form
            ' is created.
            MsgBox("The program can be started only under following operational systems WinNT, Win2000, WinXP, Win2003 or later", MsgBoxStyle.Critical)
            End
        End If
        ' IsNew is True only when no other process holds the name "ServiceUtility_StartUp". A
        ' second launch therefore ends here, and the first copy keeps running alone.
        Dim IsNew As Boolean
        Mutex = New System.Threading.Mutex(False, "ServiceUtility_StartUp", IsNew)
        If Not IsNew Then
            End
            Exit Sub
        End If
        ' XMLres must exist before the splash setting is read on the next line, and before the
        ' form reads its settings.
        CreateXMLres()
        ' Defaults to True when the key is missing, so a first run shows the splash screen.
        If Convert.ToBoolean(XMLres.MainNode.GetValue("SplashScreen", "Enabled", True)) Then
            Dim SplashForm As SplashScreen = New SplashScreen
            SplashForm.Show()
            ' The splash screen stays up for 3000 ms. This blocks the thread before the message
            ' loop starts, so the main form appears only after the sleep.
            Thread.Sleep(3000)
            SplashForm.Close()
        End If
        Application.EnableVisualStyles()
        Application.Run(New Main)
    End Sub

    Public Sub New()
        InitializeComponent()
        ' Error.log sits next to the executable, under Application.StartupPath.
        ErrorLog = New braroTo.HelperClasses.EventLog(Application.StartupPath & "\Error.log")
        ' Unhandled exceptions on the UI thread go to ThreadException instead of the default
        ' Windows Forms dialog.
        AddHandler Application.ThreadException, AddressOf ThreadException
        ' Every list and collection is created empty here, before any handler or timer can touch
        ' it, so later code can add to them without null checks.
        SystemService = New List(Of ServiceClass)
        OtherService = New List(Of ServiceClass)
        Device = New List(Of ServiceClass)
        IP_SystemService = New List(Of ServiceClass)
        IP_OtherService = New List(Of ServiceClass)
        IP_Device = New List(Of ServiceClass)
        IP_Comp_SystemService = New List(Of ServiceClass)
        IP_Comp_OtherService = New List(Of ServiceClass)
        IP_Comp_Device = New List(Of ServiceClass)
        IP_Paths = New Specialized.StringCollection
        IP_Recovery_SystemService = New List(Of ServiceClass)
        IP_Recovery_OtherService = New List(Of ServiceClass)
        IP_Recovery_Device = New List(Of ServiceClass)
        Note = New Specialized.NameValueCollection
        Monitoring_Coll = New List(Of Monitoring_StateClass)
        Monitoring_Queue = New Queue(Of Monitoring_QueueClass)
        Monitoring_SystemService = New List(Of ServiceClass)
        Monitoring_OtherService = New List(Of ServiceClass)
        Monitoring_Device = New List(Of ServiceClass)
        Monitoring_AutoHideSplashWindowMenu = New MenuStrip
        Monitoring_Log = New List(Of MonitoringLogClass)
        ' A Windows Forms timer fires on the UI thread, so Monitoring_Timer_Elapsed can update
        ' controls directly. It ticks every 100 ms once something starts it. It is not started
        ' here.
        Monitoring_Timer = New System.Windows.Forms.Timer
        Monitoring_Timer.Interval = 100
        AddHandler Monitoring_Timer.Tick, AddressOf Monitoring_Timer_Elapsed
        ToolTip = New braroTo.Windows.Forms.ToolTip(Me)
        ' The archive timer ticks once per 1000 ms and is also left stopped here.
        Archive_Timer = New System.Windows.Forms.Timer
        Archive_Timer.Interval = 1000
        AddHandler Archive_Timer.Tick, AddressOf ArchiveTimer_Elapsed
        DynamCM = New ContextMenuStrip
        Lang = New LanguageClass

        ' LastEvent starts with empty strings and TypeEvent -4, so code that reads it before any
        ' monitoring event has a non-null object to compare against.
        LastEvent = New Monitoring_QueueClass
        With LastEvent
            .DisplayName = ""
            .ImagePath = ""
            .Name = ""
            .TypeEvent = -4
        End With
        LastEvent_ToolTip = New braroTo.Windows.Forms.ToolTip(Me)
        AddHandler LastEvent_ToolTip.ShowPopupWindow, AddressOf LastEvent_ToolTip_ShowPopupWindow
        AddHandler LastEvent_ToolTip.ClosePopupWindow, AddressOf LastEvent_ToolTip_ClosePopupWindow

        ' Interval table, ascending from 10 to 3000. The index saved on close selects the entry.
        Monitoring_Interval(0) = 10
        Monitoring_Interval(1) = 30
        Monitoring_Interval(2) = 50
        Monitoring_Interval(3) = 100
        Monitoring_Interval(4) = 150
        Monitoring_Interval(5) = 300
        Monitoring_Interval(6) = 600
        Monitoring_Interval(7) = 1200
        Monitoring_Interval(8) = 1800
        Monitoring_Interval(9) = 3000

        ' Archive interval table, ascending from 60 to 86400.
        Archive_Interval(0) = 60
        Archive_Interval(1) = 300
        Archive_Interval(2) = 1800
        Archive_Interval(3) = 3600
        Archive_Interval(4) = 7200
        Archive_Interval(5) = 10800
        Archive_Interval(6) = 21600
        Archive_Interval(7) = 28800
        Archive_Interval(8) = 43200
        Archive_Interval(9) = 86400

        ' File-queue table. Entries 0 to 2 and 4 to 9 ascend, and entry 3 takes MaxDemoDays.
        Archive_FileQueue(0) = 3
        Archive_FileQueue(1) = 5
        Archive_FileQueue(2) = 10
        Archive_FileQueue(3) = MaxDemoDays
        Archive_FileQueue(4) = 20
        Archive_FileQueue(5) = 25
        Archive_FileQueue(6) = 30
        Archive_FileQueue(7) = 40
        Archive_FileQueue(8) = 50
        Archive_FileQueue(9) = 60

        ' The window title and the tray icon both come from values already loaded, so they match
        ' the program name and the form's icon.
        Me.Text = PName
        NotifyIcon1.Icon = Me.Icon
    End Sub

#Region " Main "

#Region " Events "

    Private Sub Main_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' On a Windows shutdown, the tray check and both dialogs are skipped and the form goes
        ' straight to saving, so settings are still written.
        If e.CloseReason <> CloseReason.WindowsShutDown Then
            ' When CloseMain is 0 and "close to tray" (SystemTray/ByClose) is checked, closing
            ' only hides the form. Code that sets CloseMain to a nonzero value gets past this
            ' check for one close, because CloseMain is reset to 0 on every path.
            If CloseMain = 0 And ToolStripMenuItem63.Checked Then
                CloseMain = 0
                e.Cancel = True
                Main_ChangeVisible(False)
                Exit Sub
            End If
            CloseMain = 0
            ' Unlicensed copies show the license popup before the exit question.
            If Not IsLicensed Then
                ShowLicensePopupDialog(False)
            End If
            ' Answering No cancels the close before any setting is saved, so nothing below runs.
            If MsgBox(Res.GetString("235", PName, Lang_G), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = Microsoft.VisualBasic.MsgBoxResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        'Before save
        XMLres.MainNode.SetValue("View", "ToolBar", ToolStripMenuItem4.Checked)
        ' Each checked menu state is written under a section and key. The next start reads these
        ' back, so renaming a key loses the stored value.
        XMLres.MainNode.SetValue("View", "StatusBar", ToolStripMenuItem5.Checked)
        XMLres.MainNode.SetValue("View", "FindItems", ToolStripMenuItem66.Checked)
        XMLres.MainNode.SetValue("View", "OtherService", ToolStripMenuItem7.Checked)
        XMLres.MainNode.SetValue("View", "SystemService", ToolStripMenuItem8.Checked)
        XMLres.MainNode.SetValue("View", "Device", ToolStripMenuItem9.Checked)
        XMLres.MainNode.SetValue("View", "FistSystemService", ToolStripMenuItem10.Checked)
        XMLres.MainNode.SetValue("View", "ExtMenuItems", ToolStripMenuItem163.Checked)
        XMLres.MainNode.SetValue("Deletion", "SystemService", ToolStripMenuItem18.Checked)
        XMLres.MainNode.SetValue("Deletion", "Device", ToolStripMenuItem19.Checked)
        XMLres.MainNode.SetValue("Comparing", "RelationalFilePath", ToolStripMenuItem158.Checked)
        XMLres.MainNode.SetValue("Monitoring", "Allow", ToolStripMenuItem42.Checked)
        XMLres.MainNode.SetValue("Monitoring", "SystemService", ToolStripMenuItem35.Checked)
        XMLres.MainNode.SetValue("Monitoring", "OtherService", ToolStripMenuItem36.Checked)
        XMLres.MainNode.SetValue("Monitoring", "Device", ToolStripMenuItem37.Checked)
        XMLres.MainNode.SetValue("Monitoring", "IntervalIndex", Monitoring_IntervalIndex)
        XMLres.MainNode.SetValue("Monitoring", "AutoHideSplashWindowIndex", Monitoring_AutoHideSplashWindowIntervalIndex)
        XMLres.MainNode.SetValue("Monitoring", "MaxCountLog", Monitoring_MaxCountLog)
        XMLres.MainNode.SetValue("Monitoring", "ShowSplashWindow", ToolStripMenuItem130.Checked)
        XMLres.MainNode.SetValue("Monitoring", "EventSound", ToolStripMenuItem160.Checked)
        XMLres.MainNode.SetValue("Monitoring", "ContinueMessage", ToolStripMenuItem60.Checked)
        XMLres.MainNode.SetValue("Monitoring", "DeleteFromList", ToolStripMenuItem61.Checked)
        XMLres.MainNode.SetValue("Monitoring", "AutoHideSplashWindow", ToolStripMenuItem75.Checked)
        XMLres.MainNode.SetValue("Monitoring", "ExtractNullService", ToolStripMenuItem88.Checked)
        ' This section name comes from the variable Archive_Directory, not a literal.
        XMLres.MainNode.SetValue(Archive_Directory, "Allow", ToolStripMenuItem91.Checked)
        XMLres.MainNode.SetValue(Archive_Directory, "IntervalIndex", Archive_IntervalIndex)
        XMLres.MainNode.SetValue(Archive_Directory, "FileQueueIndex", Archive_FileQueueIndex)
        XMLres.MainNode.SetValue("Colors", "SystemService", Color_SystemService)
        XMLres.MainNode.SetValue("Colors", "OtherService", Color_OtherService)
        XMLres.MainNode.SetValue("Colors", "Device", Color_Device)
        XMLres.MainNode.SetValue("Colors", "ChangeItem", Color_ChangeItem)
        XMLres.MainNode.SetValue("Colors", "NewService", Color_NewService)
        XMLres.MainNode.SetValue("Colors", "DeleteService", Color_DeleteService)
        XMLres.MainNode.SetValue("Colors", "EmptyService", Color_EmptyService)
        XMLres.MainNode.SetValue("Colors", DefaulImageFileName, Color_DefaultImagePoint)
        XMLres.MainNode.SetValue("Colors", "ManualImagePoint", Color_ManualImagePoint)
        XMLres.MainNode.SetValue("Colors", "AutomaticImagePoint", Color_AutomaticImagePoint)
        XMLres.MainNode.SetValue("Colors", "ListViewForeColor", ListView1.ForeColor)
        XMLres.MainNode.SetValue("Colors", "ComboBoxForeColor", ComboBox2.ForeColor)
        XMLres.MainNode.SetValue("Colors", "SelectedTextInListView", Color_SelectedTextInListView)
        XMLres.MainNode.SetValue("Colors", "NotDeleteImagePoint", Color_NotDeleteImagePoint)
        XMLres.MainNode.SetValue("Description", "DateCreate", ToolStripMenuItem38.Checked)
        XMLres.MainNode.SetValue("StartUp", "WarnAboutChanges", ToolStripMenuItem62.Checked)
        XMLres.MainNode.SetValue("SystemTray", "ByClose", ToolStripMenuItem63.Checked)
        XMLres.MainNode.SetValue("SystemTray", "ByMinimise", ToolStripMenuItem118.Checked)
        XMLres.MainNode.SetValue("SystemPoint", "Allow", ToolStripMenuItem120.Checked)
        ' Only a licensed copy can save the splash screen as turned off. Otherwise True is stored,
        ' so Shared Sub a shows the splash again on the next start.
        If IsLicensed Then
            XMLres.MainNode.SetValue("SplashScreen", "Enabled", ToolStripMenuItem161.Checked)
        Else
            XMLres.MainNode.SetValue("SplashScreen", "Enabled", True)
        End If
        XMLres.MainNode.SetValue("ShowLastEventPopupWindow", "Allow", ToolStripMenuItem165.Checked)
        XMLres.MainNode.SetValue("Find", "SearchByUniname", ToolStripMenuItem64.Checked)
        XMLres.MainNode.SetValue("Find", "ConsiderRegister", ToolStripMenuItem67.Checked)
        XMLres.MainNode.SetValue("StartUp", "AllowDelay", ToolStripMenuItem132.Checked)
        XMLres.MainNode.SetValue("StartUp", "DelayIndex", StartUpDelayIndex)
        XMLres.MainNode.SetValue("ComboBox2", "SelectedIndex", ComboBox2.SelectedIndex)
        XMLres.MainNode.SetValue("ComboBox3", "SelectedIndex", ComboBox3.SelectedIndex)
        XMLres.MainNode.SetValue("ComboBox4", "SelectedIndex", ComboBox4.SelectedIndex)
        XMLres.MainNode.SetValue("TabControl3", "SelectedIndex", TabControl3.SelectedIndex)
        XMLres.MainNode.SetValue("TabControl1", "SelectedIndex", TabControl1.SelectedIndex)
        XMLres.MainNode.SetValue("Save", "SelectedServiceName", SaveServiceName)
        ' First/StartUp is set to False on every close that reaches this point.
        XMLres.MainNode.SetValue("First", "StartUp", False)
        XMLres.MainNode.SetValue("Find", "MaxSaveItemsCount", Find_MaxSaveItemsCount)

        ' Width and height are stored only in the Normal state, so a maximized or minimized size
        ' never replaces the restore size.
        If Me.WindowState = FormWindowState.Normal Then
            XMLres.MainNode.SetValue("Main", "Width", Me.Width)
            XMLres.MainNode.SetValue("Main", "Height", Me.Height)
        End If
        XMLres.MainNode.SetValue("Main", "Visible", Me.Visible)
        ' The position is saved only when SaveLocation.X is 0 or more. A negative X leaves the
        ' stored Left and Top as they were.
        If SaveLocation.X >= 0 Then
            XMLres.MainNode.SetValue("Main", "Left", SaveLocation.X)
            XMLres.MainNode.SetValue("Main", "Top", SaveLocation.Y)
        End If

        ' Splitter distances are skipped when the form is maximized, so the stored values keep the
        ' layout of a normal-sized window.
        If Me.WindowState <> FormWindowState.Maximized Then
            XMLres.MainNode.SetValue("SplitContainer1", "Distance", SplitContainer1.SplitterDistance)
            XMLres.MainNode.SetValue("SplitContainer3", "Distance", SplitContainer3.SplitterDistance)
            XMLres.MainNode.SetValue("SplitContainer4", "Distance", SplitContainer4.SplitterDistance)
        End If
        XMLres.MainNode.SetValue("Language", "SelectedName", Res.SelectedNameLanguage)

        ' These helpers run before XMLres.Save, so anything they place in XMLres is included in
        ' the single write below.
        IP_PathsReference(False)
        NotesLoadOrSave(False)
        LoadOrSaveLastFinding(False)
        LoadOrSaveMonitoringCollection(False)
        LoadOrSaveMonitoringLogFile(False)

        ' IsDamaged is set to False only here, after every earlier save step has finished.
        XMLres.MainNode.SetValue("ProgramWork", "IsDamaged", False)

        ' All values above exist only in memory until this call writes them.
        XMLres.Save()
        ' Closing the mutex releases the "ServiceUtility_StartUp" name, so the next launch gets
        ' IsNew = True in Shared Sub a.
        Mutex.Close()
    End Sub

#End Region

#End Region

End Class
