' Restores the main window's saved settings from an XML settings store, pushing each value into
' menu check marks, paired toolbar buttons, the archive timer, colour fields, control fore
' colours, splitter positions and plain fields that other parts of the form read later.
' LoadOptions reads XMLres.MainNode by section and key, giving a fallback value on every call, and
' converts most results with the Convert class. It also rebuilds the language submenu from the
' names held by Res. XMLres, Res, Archive_Timer and the controls are dereferenced without checks,
' so all must exist before LoadOptions runs, or it throws NullReferenceException partway through.
Imports braroTo.HelperClasses

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Used below only as the key name for the default image point colour in the Colors section.
    ''' </summary>
    Const DefaulImageFileName As String = "DefaultImagePoint"
    ''' <summary>
    ''' Doubles as the XML section name for the archive settings read in LoadOptions.
    ''' </summary>
    Friend Const Archive_Directory As String = "Archive"
    ''' <summary>
    ''' Replaced by a fresh menu on every LoadOptions call, so repeated loads do not stack duplicate
    ''' language items.
    ''' </summary>
    Private LangMenu As ToolStripDropDownMenu

    ''' <summary>
    ''' If GetValue returns text, Convert.ToBoolean accepts only True or False in any case and
    ''' Convert.ToInt32 only numeric text; anything else throws FormatException and leaves every
    ''' later setting unloaded.
    ''' </summary>
    Private Sub LoadOptions()
        ''View
        ToolStripMenuItem4.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("View", "ToolBar", True))
        ToolStripMenuItem5.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("View", "StatusBar", True))
        ToolStripMenuItem66.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("View", "FindItems", True))
        ToolStripMenuItem7.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("View", "OtherService", True))
        ToolStripMenuItem8.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("View", "SystemService", True))
        ToolStripMenuItem9.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("View", "Device", True))
        ToolStripMenuItem10.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("View", "FistSystemService", False))
        ToolStripMenuItem163.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("View", "ExtMenuItems", True))
        ' Runs only after all eight View items are set, so it sees the loaded states rather than
        ' the designer's.
        CheckViewOptions()
        ''Deletion
        ToolStripMenuItem18.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("Deletion", "SystemService", False))
        ToolStripMenuItem19.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("Deletion", "Device", False))
        ' Reads the Comparing section even though it sits among the Deletion flags.
        ToolStripMenuItem158.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("Comparing", "RelationalFilePath", True))
        ''Monitoring
        ToolStripMenuItem42.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("Monitoring", "Allow", True))
        ' The toolbar button copies the menu item instead of reading the store again, so both
        ' always start in the same state.
        ToolStripButton1.Checked = ToolStripMenuItem42.Checked
        ToolStripMenuItem35.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("Monitoring", "SystemService", True))
        ToolStripMenuItem36.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("Monitoring", "OtherService", True))
        ToolStripMenuItem37.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("Monitoring", "Device", False))
        ' Stores a list position, not a duration; the default is position 2.
        Monitoring_IntervalIndex = Convert.ToInt32(XMLres.MainNode.GetValue("Monitoring", "IntervalIndex", 2))
        Monitoring_AutoHideSplashWindowIntervalIndex = Convert.ToInt32(XMLres.MainNode.GetValue("Monitoring", "AutoHideSplashWindowIndex", 5))
        ' Default cap of 100 when no value is stored.
        Monitoring_MaxCountLog = Convert.ToInt32(XMLres.MainNode.GetValue("Monitoring", "MaxCountLog", 100))
        ToolStripMenuItem130.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("Monitoring", "ShowSplashWindow", True))
        ToolStripMenuItem160.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("Monitoring", "EventSound", True))
        ToolStripMenuItem60.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("Monitoring", "ContinueMessage", True))
        ToolStripMenuItem61.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("Monitoring", "DeleteFromList", False))
        ToolStripMenuItem75.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("Monitoring", "AutoHideSplashWindow", True))
        ToolStripMenuItem88.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("Monitoring", "ExtractNullService", True))
        ''Archive
        ToolStripMenuItem91.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue(Archive_Directory, "Allow", True))
        Archive_IntervalIndex = Convert.ToInt32(XMLres.MainNode.GetValue(Archive_Directory, "IntervalIndex", 2))
        Archive_FileQueueIndex = Convert.ToInt32(XMLres.MainNode.GetValue(Archive_Directory, "FileQueueIndex", 6))
        ' Same mirroring as the monitoring button above.
        ToolStripButton27.Checked = ToolStripMenuItem91.Checked
        ' The timer runs only when archiving is allowed; a stored False leaves it stopped from
        ' startup.
        Archive_Timer.Enabled = ToolStripMenuItem91.Checked
        ''Colors
        Color_SystemService = XMLres.MainNode.GetValue("Colors", "SystemService", Color.FloralWhite)
        Color_OtherService = XMLres.MainNode.GetValue("Colors", "OtherService", Color.White)
        Color_Device = XMLres.MainNode.GetValue("Colors", "Device", Color.MintCream)
        Color_ChangeItem = XMLres.MainNode.GetValue("Colors", "ChangeItem", Color.FromArgb(149, 149, 0))
        Color_NewService = XMLres.MainNode.GetValue("Colors", "NewService", Color.FromArgb(12, 116, 17))
        Color_DeleteService = XMLres.MainNode.GetValue("Colors", "DeleteService", Color.FromArgb(167, 18, 18))
        Color_EmptyService = XMLres.MainNode.GetValue("Colors", "EmptyService", Color.LightSalmon)
        ' The key comes from DefaulImageFileName rather than a literal, so renaming that constant
        ' changes which stored colour is found.
        Color_DefaultImagePoint = XMLres.MainNode.GetValue("Colors", DefaulImageFileName, Color.FromArgb(230, 255, 230))
        Color_ManualImagePoint = XMLres.MainNode.GetValue("Colors", "ManualImagePoint", Color.FromArgb(255, 255, 230))
        Color_AutomaticImagePoint = XMLres.MainNode.GetValue("Colors", "AutomaticImagePoint", Color.FromArgb(255, 230, 230))
        ListView1.ForeColor = XMLres.MainNode.GetValue("Colors", "ListViewForeColor", Color.Black)
        ' Only ListView1 has a stored colour; the other five list views copy it, so one key drives
        ' all six.
        ListView2.ForeColor = ListView1.ForeColor
        ListView3.ForeColor = ListView1.ForeColor
        ListView4.ForeColor = ListView1.ForeColor
        ListView5.ForeColor = ListView1.ForeColor
        ListView6.ForeColor = ListView1.ForeColor
        ComboBox2.ForeColor = XMLres.MainNode.GetValue("Colors", "ComboBoxForeColor", Color.Black)
        ' Same scheme for the combo boxes: ComboBox2's stored colour is copied to ComboBox3 and
        ' ComboBox4.
        ComboBox3.ForeColor = ComboBox2.ForeColor
        ComboBox4.ForeColor = ComboBox2.ForeColor
        Color_SelectedTextInListView = XMLres.MainNode.GetValue("Colors", "SelectedTextInListView", Color.White)
        Color_NotDeleteImagePoint = XMLres.MainNode.GetValue("Colors", "NotDeleteImagePoint", Color.Olive)
        ''Description
        ToolStripMenuItem38.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("Description", "DateCreate", True))
        ''StartUp
        ToolStripMenuItem62.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("StartUp", "WarnAboutChanges", True))
        ''SystemTray
        ToolStripMenuItem63.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("SystemTray", "ByClose", True)) 'True - When the user closes the message window will be hidden in the system tray, False - the program will close
        ToolStripMenuItem118.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("SystemTray", "ByMinimise", False)) 'True - message box window will be hidden in the system tray, False - will be minimized to taskbar
        ''SystemPoint
        ToolStripMenuItem120.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("SystemPoint", "Allow", True))
        ' Has its own section instead of sharing SystemPoint, although it is loaded alongside it.
        ToolStripMenuItem165.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("ShowLastEventPopupWindow", "Allow", True))
        ''Найти
        ToolStripMenuItem64.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("Find", "SearchByUniname", False))
        ' Only ToolStripMenuItem64 is stored; ToolStripMenuItem65 is its negation, so exactly one
        ' is checked. A stored False gives 64 unchecked and 65 checked.
        ToolStripMenuItem65.Checked = Not ToolStripMenuItem64.Checked
        ToolStripMenuItem67.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("Find", "ConsiderRegister", True))
        ToolStripMenuItem132.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("StartUp", "AllowDelay", True))
        ' Like the other index fields, this holds a position, defaulting to 1.
        StartUpDelayIndex = Convert.ToInt32(XMLres.MainNode.GetValue("StartUp", "DelayIndex", 1))
        ' The saved tab is restored directly as an index, defaulting to the first tab.
        TabControl3.SelectedIndex = Convert.ToInt32(XMLres.MainNode.GetValue("TabControl3", "SelectedIndex", 0))
        Find_MaxSaveItemsCount = Convert.ToInt32(XMLres.MainNode.GetValue("Find", "MaxSaveItemsCount", 50))
        SaveServiceName = Convert.ToString(XMLres.MainNode.GetValue("Save", "SelectedServiceName", ""))
        Dim langName As String = Convert.ToString(XMLres.MainNode.GetValue("Language", "SelectedName", ""))
        ' An empty stored name leaves the language already selected in Res unchanged, but
        ' Languages below is still called with that same empty value.
        If langName <> "" Then Me.Res.SelectedNameLanguage = langName
        Languages(langName)
        ' The submenu is built after Languages runs, and it lists every name Res reports, not only
        ' the selected one.
        Dim langNames() As String = Me.Res.GetAllLanguageNames
        LangMenu = New ToolStripDropDownMenu
        Dim langItem As ToolStripMenuItem
        For index As Integer = 0 To langNames.Length - 1
            langItem = New ToolStripMenuItem
            ' Every language item shares the SetLanguage handler; the items differ only by their
            ' Text.
            AddHandler langItem.Click, AddressOf SetLanguage
            langItem.Text = langNames(index)
            LangMenu.Items.Add(langItem)
        Next
        ' Attaching the new drop-down replaces any menu built by an earlier call.
        ToolStripMenuItem11.DropDown = LangMenu
        ' Defaults of 355, 228 and 262 apply to the three splitters when nothing is stored.
        SplitContainer1.SplitterDistance = Convert.ToInt32(XMLres.MainNode.GetValue("SplitContainer1", "Distance", 355))
        SplitContainer3.SplitterDistance = Convert.ToInt32(XMLres.MainNode.GetValue("SplitContainer3", "Distance", 228))
        SplitContainer4.SplitterDistance = Convert.ToInt32(XMLres.MainNode.GetValue("SplitContainer4", "Distance", 262))
        ToolStripMenuItem161.Checked = Convert.ToBoolean(XMLres.MainNode.GetValue("SplashScreen", "Enabled", True))
    End Sub

#Region "Declare Variables"
    ''' <summary>
    ''' Service name remembered from the last session; empty when none was saved.
    ''' </summary>
    Private SaveServiceName As String
    ''' <summary>
    ''' Holds a list position read from the store, not an interval length.
    ''' </summary>
    Private Monitoring_IntervalIndex As Integer
    Private Monitoring_MaxCountLog As Integer
    Private Archive_IntervalIndex As Integer
    Private Archive_FileQueueIndex As Integer
    Private StartUpDelayIndex As Integer
    Private Find_MaxSaveItemsCount As Integer
    Private Color_SelectedTextInListView As Color
    Private Color_NotDeleteImagePoint As Color
#End Region
#Region "Declare Public Variables"
    ''' <summary>
    ''' Must be assigned before LoadOptions, which sets its SelectedNameLanguage and reads its
    ''' language names.
    ''' </summary>
    Friend Res As Resource
    Friend Monitoring_AutoHideSplashWindowIntervalIndex As Integer
    ''' <summary>
    ''' Three separate lists of ServiceClass, shared with the rest of the form through Friend
    ''' access.
    ''' </summary>
    Friend SystemService, OtherService, Device As List(Of ServiceClass)
    Friend Color_SystemService As Color
    Friend Color_OtherService As Color
    Friend Color_Device As Color
    Friend Color_ChangeItem As Color
    Friend Color_NewService As Color
    Friend Color_DeleteService As Color
    Friend Color_EmptyService As Color
    Friend Color_DefaultImagePoint As Color
    Friend Color_ManualImagePoint As Color
    Friend Color_AutomaticImagePoint As Color
    ''' <summary>
    ''' Enabled or stopped by LoadOptions according to the archive Allow flag.
    ''' </summary>
    Friend Archive_Timer As Timer
    ''' <summary>
    ''' Shared, so every instance of Main reads and writes one settings store.
    ''' </summary>
    Friend Shared XMLres As XMLResource
#End Region

    ''' <summary>
    ''' Controls declared WithEvents so their event handlers can use Handles clauses; LoadOptions
    ''' sets their colours and check states from stored values.
    ''' </summary>
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents TabControl3 As System.Windows.Forms.TabControl
    Friend WithEvents SplitContainer1 As SplitContainerFixed
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents ListView4 As System.Windows.Forms.ListView
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem35 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem36 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem37 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem38 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem42 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem60 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem61 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem62 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem63 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem64 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem65 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem66 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem67 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem75 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem88 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem91 As System.Windows.Forms.ToolStripMenuItem
End Class
