' Maps service start modes, statuses and types to localized text, recognizes a fixed set of
' service short names, and runs a search box over the form's list views. Typing in
' ToolStripComboBox2 calls FindBegin, which picks a list view from TabControl3.SelectedIndex and,
' on tab 1, from FocusedIndex. Find then selects the first row whose name column or exact-name
' column starts with the typed text. Finished searches become history items in the same combo box,
' capped in size, and LoadOrSaveLastFinding moves that history to or from a text file in the
' startup folder. GetSpecMetadataFromFile reads one fixed binary record.
Imports System.IO
Imports System.Security.AccessControl
Imports System.ServiceProcess
Imports System.Xml.Schema
Imports braroTo.WindowsAPI
Imports braroTo.HelperClasses

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The leading backslash is there because the name is appended directly to
    ''' Application.StartupPath, giving a path of the form startup folder\RelatedWords.txt.
    ''' </summary>
    Const Find_SavedFileName As String = "\" & "RelatedWords.txt"

#Region "Enums and constants"


#End Region

#Region "Main"

    ''' <summary>
    ''' Every Get*String method reads its text from this field, so it must be assigned before they
    ''' are called, or they throw NullReferenceException.
    ''' </summary>
    Private Lang As LanguageClass
    ''' <summary>
    ''' Set to 1 by clicks on ListView3, ComboBox3 or TextBox6 and to 0 by clicks on the other
    ''' handled controls; it starts at 0. Only FindBegin reads it, on tab 1, to choose ListView3
    ''' over ListView2.
    ''' </summary>
    Private FocusedIndex As Integer
#Region "Find"

#End Region
#End Region

#Region "Main Form and Components"

#Region "Declarations"
    ''' <summary>
    ''' Holds both the current search text and, as its items, the history of earlier searches.
    ''' </summary>
    Friend WithEvents ToolStripComboBox2 As ToolStripComboBox
    Friend WithEvents ToolStripSplitButton1 As ToolStripSplitButton
#End Region

    ''' <summary>Проверяет, является ли данная служба системной?</summary>
    ''' <param name="ServiceName">Short-имя службы</param>
    Friend Shared Function IsSystemService(ByVal ServiceName As String) As Boolean
        ' Only exact matches against this list give True; any other name, including an empty
        ' string or Nothing, falls through to False.
        Select Case ServiceName
            Case "Dhcp", "Dnscache", "SwPrv", "mnmsrvc", "PlugPlay", "RSVP",
                        "TlntSvr", "AudioSrv", "MSIServer", "wuauserv", "WmiApSrv", "WZCSVC",
                        "SharedAccess", "WebClient", "seclogon", "RasAuto", "dmserver", "Spooler",
                        "RasMan", "RDSessMgr", "NetDDEdsdm", "SamSs", "HidServ",
                        "Eventlog", "SysmonLog", "DcomLaunch", "ProtectedStorage",
                        "winmgmt", "UPS", "TrkWks", "MSDTC", "RpcLocator", "RemoteAccess", "LmHosts", "Browser",
                        "Alerter", "ShellHWDetection", "Schedule", "NtLmSsp", "HTTPFilter", "lanmanworkstation",
                        "Wmi", "lanmanserver", "ClipSrv", "Netlogon", "Netman", "EventSystem", "COMSysApp",
                        "ImapiService", "dmadmin", "srservice", "W32Time", "stisvc", "CiSvc", "xmlprov",
                        "SSDPSRV", "ERSvc", "WmdmPmSN", "NetDDE", "Nla", "Messenger", "ALG", "PolicyAgent",
                        "CryptSvc", "TermService", "SCardSvr", "FastUserSwitchingCompatibility", "helpsvc",
                        "NtmsSvc", "TapiSrv", "Themes", "VSS", "SENS", "RpcSs", "RemoteRegistry",
                        "upnphost", "AppMgmt", "BITS", "wscsvc" : Return True
            Case Else : Return False
        End Select
    End Function

    ''' <summary>
    ''' Any value not listed, including a number outside the enum, yields the Disabled text.
    ''' </summary>
    Friend Function GetStartModeString(ByVal Status As StartUpModeEnum) As String
        Select Case Status
            Case StartUpModeEnum.Boot : Return Lang.Boot
            Case StartUpModeEnum.System : Return Lang.System
            Case StartUpModeEnum.Automatic : Return Lang.Automatic
            Case StartUpModeEnum.Manual : Return Lang.Manual
            Case Else : Return Lang.Disabled
        End Select
    End Function

    ''' <summary>
    ''' The pending states (StartPending, StopPending, ContinuePending, PausePending) return an
    ''' empty string rather than a label.
    ''' </summary>
    Friend Function GetStatusModeString(ByVal Status As ServiceControllerStatus) As String
        Select Case Status
            Case ServiceControllerStatus.Running : Return Lang.Running
            Case ServiceControllerStatus.Paused : Return Lang.Paused
            Case ServiceControllerStatus.Stopped : Return Lang.Stopped
            Case Else : Return ""
        End Select
    End Function

    ''' <remarks>Work With System</remarks>
    Friend Function GetTypeString(ByVal Type As ServiceType) As String
        ' Each case compares the whole value, so a combined flag such as Win32OwnProcess Or
        ' InteractiveProcess (16 + 256 = 272) matches no case and returns the InteractiveProcess
        ' text, as does any unlisted value.
        Select Case Type
            Case ServiceType.KernelDriver : Return Lang.KernelDriver
            Case ServiceType.FileSystemDriver : Return Lang.FileSystemDriver
            Case ServiceType.Adapter : Return Lang.Adapter
            Case ServiceType.RecognizerDriver : Return Lang.RecognizerDriver
            Case ServiceType.Win32OwnProcess : Return Lang.Win32OwnProcess
            Case ServiceType.Win32ShareProcess : Return Lang.Win32ShareProcess
            Case Else : Return Lang.InteractiveProcess
        End Select
    End Function

#Region "Find"

    ''' <summary>
    ''' Keeps the button's image and tooltip in step with the chosen mode, then searches again so
    ''' the selection follows the new mode or case setting.
    ''' </summary>
    Private Sub UpdateToolStripDropDownButton1()
        If ToolStripMenuItem64.Checked Then
            ToolStripSplitButton1.Image = My.Resources.Find_OnName.ToBitmap
            ToolStripSplitButton1.ToolTipText = ToolStripMenuItem64.Text
        Else
            ToolStripSplitButton1.Image = My.Resources.Find_OnStrongName.ToBitmap
            ToolStripSplitButton1.ToolTipText = ToolStripMenuItem65.Text
        End If
        FindBegin()
    End Sub

    ''' <summary>
    ''' Items 64 and 65 stay mutually exclusive. Changing the other item raises its handler once;
    ''' that handler assigns this item its current value, so no further event fires. The refresh
    ''' therefore runs twice per user change.
    ''' </summary>
    Private Sub ToolStripMenuItem64_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem64.CheckedChanged
        ToolStripMenuItem65.Checked = Not ToolStripMenuItem64.Checked
        UpdateToolStripDropDownButton1()
    End Sub

    Private Sub ToolStripMenuItem65_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem65.CheckedChanged
        ToolStripMenuItem64.Checked = Not ToolStripMenuItem65.Checked
        UpdateToolStripDropDownButton1()
    End Sub

    ''' <summary>
    ''' Text is committed to history when the box loses focus, not on each keystroke.
    ''' </summary>
    Private Sub ToolStripComboBox2_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripComboBox2.LostFocus
        AddNewValueInToolStripCB2()
    End Sub

    ''' <summary>
    ''' Searches on every keystroke, so matching is incremental as the prefix grows.
    ''' </summary>
    Private Sub ToolStripComboBox2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripComboBox2.TextChanged
        FindBegin()
    End Sub

    ''' <summary>
    ''' Item 67 controls case sensitivity: Find passes Not Checked as the ignoreCase argument.
    ''' </summary>
    Private Sub ToolStripMenuItem67_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem67.CheckedChanged
        UpdateToolStripDropDownButton1()
    End Sub

    ''' <summary>
    ''' Clearing Text raises TextChanged, but Find exits on empty text, so the list view selection
    ''' is left as it was.
    ''' </summary>
    Private Sub ToolStripMenuItem138_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem139.Click
        If MsgBox(Res.GetString("275", Lang_G), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            ToolStripComboBox2.Items.Clear()
            ToolStripComboBox2.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The clear-history item is enabled only when there is history to clear.
    ''' </summary>
    Private Sub ToolStripSplitButton1_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripSplitButton1.DropDownOpening
        ToolStripMenuItem139.Enabled = ToolStripComboBox2.Items.Count > 0
    End Sub

    ''' <summary>
    ''' Saves the current text to history first, then repeats the search.
    ''' </summary>
    Private Sub ToolStripSplitButton1_ButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripSplitButton1.ButtonClick
        AddNewValueInToolStripCB2()
        FindBegin()
    End Sub

    Private Sub FindBegin()
        ' Column pairs are (name, exact name): tab 3 uses columns 1 and 2, tab 4 uses column 0 for
        ' both, and the other tabs use 0 and 3. Indexes above 4 do nothing.
        Select Case TabControl3.SelectedIndex
            Case 0 : Find(ListView1, 0, 3)
            Case 1 : If FocusedIndex = 1 Then Find(ListView3, 0, 3) Else Find(ListView2, 0, 3)
            Case 2 : Find(ListView4, 0, 3)
            Case 3 : Find(ListView5, 1, 2)
            Case 4 : Find(ListView6, 0, 0)
        End Select
    End Sub

    ''' <param name="refLV">Ссылка на Listview</param>
    ''' <param name="NameCollumnsIndex">Номер коллонки с именами</param>
    ''' <param name="StrongCollumnsIndex">Номер коллонки с точными именами</param>
    Private Sub Find(ByVal refLV As ListView, ByVal NameCollumnsIndex As Integer, ByVal StrongCollumnsIndex As Integer)
        ' Empty text leaves the selection untouched.
        If ToolStripComboBox2.Text = "" Then Exit Sub
        ' Rows are scanned in display order and the first match wins; with no match, the selection
        ' is unchanged.
        For Each lvi As ListViewItem In refLV.Items
            If ToolStripMenuItem64.Checked Then 'Only "Name"
                ' Comparing only Len(text) characters makes this a prefix test: "Dhc" matches
                ' "Dhcp", but "Dhcpx" does not match "Dhcp". The column index must exist in every
                ' row, or SubItems throws.
                If String.Compare(lvi.SubItems(NameCollumnsIndex).Text, 0, ToolStripComboBox2.Text, 0, Len(ToolStripComboBox2.Text), Not ToolStripMenuItem67.Checked) = 0 Then
                    ' Clearing first leaves the match as the only selected row, and focusing it
                    ' lets keyboard navigation continue from there.
                    refLV.SelectedItems.Clear()
                    lvi.Selected = True : lvi.EnsureVisible() : lvi.Focused = True 'Закоментировав этот оператор можно включить/выключить множественное выделение
                    Exit Sub
                End If
            Else 'Only Strong Name
                If String.Compare(lvi.SubItems(StrongCollumnsIndex).Text, 0, ToolStripComboBox2.Text, 0, Len(ToolStripComboBox2.Text), Not ToolStripMenuItem67.Checked) = 0 Then
                    refLV.SelectedItems.Clear()
                    lvi.Selected = True : lvi.EnsureVisible() : lvi.Focused = True 'Закоментировав этот оператор можно включить/выключить множественное выделение
                    Exit Sub
                End If
            End If
        Next
    End Sub

    Private Sub AddNewValueInToolStripCB2()
        ' Whitespace-only text is ignored, and text already in the list is not added twice.
        If ToolStripComboBox2.Text.TrimStart = "" Then Exit Sub
        Dim UpperBounds As Integer = ToolStripComboBox2.Items.Count - 1
        For i As Integer = 0 To UpperBounds
            If Convert.ToString(ToolStripComboBox2.Items(i)) = ToolStripComboBox2.Text Then Exit Sub
        Next
        ' New entries go to the top, so the most recent search comes first.
        If UpperBounds = -1 Then
            ToolStripComboBox2.Items.Add(ToolStripComboBox2.Text)
        Else
            ToolStripComboBox2.Items.Insert(0, ToolStripComboBox2.Text)
        End If
        'Удаление последнего, если поисковых слов становится больше допустимого
        If UpperBounds > Find_MaxSaveItemsCount Then ToolStripComboBox2.Items.RemoveAt(UpperBounds + 1)
    End Sub

    ''' <summary>
    ''' Load = True replaces the history with the file's lines; a missing file keeps the current
    ''' items. Load = False overwrites the file with one item per line. Errors are swallowed, so a
    ''' failed load keeps the lines read so far.
    ''' </summary>
    Private Sub LoadOrSaveLastFinding(ByVal Load As Boolean)
        Dim Path As String = Application.StartupPath & Find_SavedFileName
        If Load Then
            If Not File.Exists(Path) Then Exit Sub
            ToolStripComboBox2.Items.Clear()
            Dim Reader As StreamReader
            Try
                Reader = New StreamReader(Path, True)
                ' Peek returns -1 at end of stream, which stops the loop after the last line.
                While Reader.Peek <> -1
                    ToolStripComboBox2.Items.Add(Reader.ReadLine)
                End While
            Catch ex As Exception
            Finally
                ' Closing in Finally releases the file handle even when reading fails.
                If Reader IsNot Nothing Then Reader.Close()
            End Try
        Else
            Dim Writer As StreamWriter
            Try
                Dim UpperBounds As Integer = ToolStripComboBox2.Items.Count - 1
                Writer = New StreamWriter(Path, False)
                For i As Integer = 0 To UpperBounds
                    Writer.WriteLine(Convert.ToString(ToolStripComboBox2.Items(i)))
                Next
            Catch ex As Exception
            Finally
                ' Flushing before Close pushes buffered lines to disk even when an exception cut
                ' the loop short.
                If Writer IsNot Nothing Then Writer.Flush() : Writer.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' These three controls route tab 1 searches to ListView3.
    ''' </summary>
    Private Sub ListView3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ListView3.Click
        FocusedIndex = 1
    End Sub

    Private Sub ComboBox3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox3.Click
        FocusedIndex = 1
    End Sub

    Private Sub TextBox6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox6.Click
        FocusedIndex = 1
    End Sub

    ''' <summary>
    ''' These controls set 0, which routes tab 1 searches to ListView2; tab 4 ignores the value.
    ''' </summary>
    Private Sub ComboBox2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox2.Click
        FocusedIndex = 0
    End Sub

    Private Sub ListView2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ListView2.Click
        FocusedIndex = 0
    End Sub

    Private Sub TextBox5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox5.Click
        FocusedIndex = 0
    End Sub

    Private Sub ListView6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ListView6.Click
        FocusedIndex = 0
    End Sub

#End Region

    ''' <summary>
    ''' Reads, in this order, a length-prefixed string, a byte for Type, an Int64 in Date.ToBinary
    ''' form and a byte that is True when nonzero. A truncated file raises EndOfStreamException, an
    ''' IOException, so it is caught and the fields read so far are returned.
    ''' </summary>
    Friend Function GetSpecMetadataFromFile(ByVal Path As String) As MetadataFileClass
        Dim Reader As BinaryReader
        Dim sr As FileStream
        ' The return variable is created before the existence check, so a missing file still
        ' returns Nothing rather than an empty object.
        GetSpecMetadataFromFile = New MetadataFileClass
        If Not File.Exists(Path) Then Return Nothing
        With GetSpecMetadataFromFile
            Try
                sr = New FileStream(Path, FileMode.Open)
                Reader = New BinaryReader(sr)
                .Description = Reader.ReadString
                .Type = Reader.ReadByte
                .CreateDate = Date.FromBinary(Reader.ReadInt64)
                .AllowDelete = Convert.ToBoolean(Reader.ReadByte)
            Catch ex As IO.IOException
            Finally
                If Reader IsNot Nothing Then Reader.Close()
                If sr IsNot Nothing Then sr.Close()
            End Try
        End With
    End Function

#End Region

End Class
