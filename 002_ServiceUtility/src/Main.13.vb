Imports System.IO
Imports System.ServiceProcess
Imports Microsoft.Win32

''' <summary>
''' The fields, constants and methods of Main that its other parts use and that no part held.
''' </summary>
Partial Public Class Main
    Inherits System.Windows.Forms.Form

    'Application Const
    Friend Const MaxDemoDays As Integer = 15
    'DO NOT TRANSLATE [TOOLTIP], [LICENSE], [ABOUT]
    Friend Const Lang_TT As String = "TOOLTIP"
    Friend Const Lang_L As String = "LICENSE"
    Friend Const Lang_A As String = "ABOUT"
    Friend Const SUIP_FileExtension As String = "suip"
    Friend Const SUDIP_FileExtension As String = "sudip"
    Friend Const IP_Directory As String = "ImagePoints"
    Private Const MyMail As String = "support@utility.example"
    Private Const MySite As String = "http://downloads.example"
    ''' <summary> The public half of the key that signs licence keys; its private half is not kept. </summary>
    Private Const xmlPublicKey As String = "<DSAKeyValue><P>sD720LwM7aVwJ+BmkAeK3JxoLRee2oP0lxCXl+XqQ0UN8AsI5yBdbXOuzDIEsvtJOuF8UlsmRLBS4r6OYNz2VdTMzlG/qa6OIjGJlV0N2RbPaIQU34QuezKIEyDTiwrzJ1+2IuVQqfARz6C90/2cpJjlV/4x1P2xXgKt1jCyRas=</P><Q>yFqZDaUhEbMpfojoy9vU2K+qBOs=</Q><G>b92po5uIXGoINXfxgEFYC9YrWGDUXeM2/0FdEHj25at2uCMrKpLTSZ6lnsWBkijjysSxOcHG/RbHScJD5Px+TkChLr/4B7iNg1nZ/WOEE0BWVSXCI8U5bK3ZV5hQrfEwwaTy6ba+aq+44A8mN5bSb9OIM0iPw5SxgIv2oRWSgFY=</G><Y>Sl3feDqSJ3lk6U1CbcxBjoU4qP61//WQj971lCXTa9YXbpgaRmcvMAn4vajzjOcpTYKLy5D4o1gyzsicTptEayI67y/2G8EU4xOAA8QdUqdnIyVyWIn0ZPPAztzXzu2OQAZAPHlXyHn/0TNZP8Fl2RkPIJK7Z7tDvNmq+18YvWE=</Y><J>4TJDNdc4j2ZhDQFSjQjIBsNbvb/P0TYRA64HGV/d9AqLd/2SX5C14V5gKrOBTE1RMZ2EPBDhJhlsUPdKay3Vb/olqD94ljz+OKqmdWsoqltWImmFmJJpaFM2vEFZtK+H0JQ+CFZBss4YfQ5+</J><Seed>uj7AVIm/s6s2BS0RP2IylDoPJXU=</Seed><PgenCounter>kQ==</PgenCounter></DSAKeyValue>"
    Private Shared ReadOnly BuildDate As String = File.GetLastWriteTime(Application.ExecutablePath).ToShortDateString

    'Application Variables
    Private Shared Mutex As System.Threading.Mutex
    Friend IsLicensed As Boolean
    Private License_Dialog As LicenseDialog
    Private License_PopupDialog As LicensePopupDialog
    Friend Monitoring_Timer As System.Windows.Forms.Timer
    Friend Monitoring_AutoHideSplashWindowMenu As MenuStrip
    Friend DynamCM As ContextMenuStrip
    ''' <summary> The notes per service, by service name. </summary>
    Friend Note As Specialized.NameValueCollection
    ''' <summary> Image points linked from other folders. </summary>
    Friend IP_Paths As Specialized.StringCollection
    Friend IP_SystemService, IP_OtherService, IP_Device As List(Of ServiceClass)
    Friend IP_Comp_SystemService, IP_Comp_OtherService, IP_Comp_Device As List(Of ServiceClass)
    Friend IP_Recovery_SystemService, IP_Recovery_OtherService, IP_Recovery_Device As List(Of ServiceClass)
    Friend IP_Comp_SystemServiceNotCompared, IP_Comp_OtherServiceNotCompared, IP_Comp_DeviceNotCompared As Integer
    Friend IP_Comp_NewServiceAndDevice, IP_Comp_DeletedServiceAndDevice As Integer
    Friend IP_Recovery_RecoveryDialog As RecoveryDialog
    Friend CurrentImagePointDescription As String
    Private CreateDefaultImagePoint As Boolean
    Private AllowRefresh As Boolean
    Private LockUpdateCB1 As Byte
    Private SaveLocation As Point
    Private Archive_TimeIndex As Integer
    Private Archive_DeleteDenyItemCount As Integer
    ''' <summary> False while the window is to stay in the tray. </summary>
    Private MainVisible As Boolean = True

    ''' <summary>
    ''' Reads every service and driver from the service manager and its registry key into the three
    ''' lists, which are cleared first. An entry that cannot be read is left out.
    ''' </summary>
    Friend Shared Sub GetAllCurrentServiceAndDeviceValues(ByVal SystemService As List(Of ServiceClass), ByVal OtherService As List(Of ServiceClass), ByVal Device As List(Of ServiceClass))
        SystemService.Clear()
        OtherService.Clear()
        Device.Clear()
        Dim SC As ServiceClass
        For Each MS As ServiceController In ServiceController.GetServices
            SC = GetServiceValues(MS)
            If SC Is Nothing Then Continue For
            If IsSystemService(SC.Name) Then SystemService.Add(SC) Else OtherService.Add(SC)
        Next
        For Each MS As ServiceController In ServiceController.GetDevices
            SC = GetServiceValues(MS)
            If SC IsNot Nothing Then Device.Add(SC)
        Next
    End Sub

    Private Shared Function GetServiceValues(ByVal MS As ServiceController) As ServiceClass
        Dim SC As New ServiceClass
        Try
            Using Key As RegistryKey = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\" & MS.ServiceName, False)
                SC.ImagePath = Convert.ToString(Key.GetValue("ImagePath"))
                SC.Description = Convert.ToString(Key.GetValue("Description"))
                ' A missing Start value is read as 2, as the monitoring scan reads it.
                SC.Start = CType(Key.GetValue("Start", 2), StartUpModeEnum)
            End Using
            SC.Name = MS.ServiceName
            SC.DisplayName = MS.DisplayName
            SC.Type = MS.ServiceType
            SC.Status = MS.Status
            SC.CanPauseAndContinue = MS.CanPauseAndContinue
            SC.CanStop = MS.CanStop
        Catch ex As Exception
            Return Nothing
        Finally
            MS.Close()
        End Try
        Return SC
    End Function

    ''' <summary> Applies the View menu's toolbar, status bar and find items. </summary>
    Private Sub CheckViewOptions()
        ToolStrip1.Visible = ToolStripMenuItem4.Checked
        StatusStrip1.Visible = ToolStripMenuItem5.Checked
        ToolStripSeparator29.Visible = ToolStripMenuItem66.Checked
        ToolStripComboBox2.Visible = ToolStripMenuItem66.Checked
        ToolStripSplitButton1.Visible = ToolStripMenuItem66.Checked
    End Sub

    Private Sub ToolStripMenuItem4_5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem4.Click, ToolStripMenuItem5.Click
        With CType(sender, ToolStripMenuItem)
            .Checked = Not .Checked
        End With
        CheckViewOptions()
    End Sub

    Private Sub ToolStripMenuItem66_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem66.Click
        CheckViewOptions()
    End Sub

    ''' <summary> The kind and order filters of the View menu rebuild the lists. </summary>
    Private Sub ToolStripMenuItem7_8_9_10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem7.Click, ToolStripMenuItem8.Click, ToolStripMenuItem9.Click, ToolStripMenuItem10.Click
        AllRefresh()
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton5.Click, ToolStripMenuItem6.Click
        AllRefresh()
    End Sub

    ''' <summary> Shows the window or hides it to the tray icon. </summary>
    Friend Sub Main_ChangeVisible(ByVal Visible As Boolean)
        MainVisible = Visible
        If Visible Then
            Me.Show()
            If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
            Me.Activate()
        Else
            Me.Hide()
        End If
    End Sub

    Private Sub Main_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Load cannot hide the window that is being shown, so a hidden start is applied here.
        If Not MainVisible Then Me.Hide()
    End Sub

    Private Sub ToolStripMenuItem68_69_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem68.Click, ToolStripMenuItem69.Click
        Main_ChangeVisible(Not Me.Visible)
    End Sub

    Private Sub ToolStripMenuItem15_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem15.Click
        CloseMain = 1
        Me.Close()
    End Sub

#Region "Notes"
    ''' <summary>
    ''' Load reads Notes.dat beside the executable (an Int32 count, then name and text of each
    ''' note); a missing or damaged file keeps what was read. Save overwrites it.
    ''' </summary>
    Private Sub NotesLoadOrSave(ByVal Load As Boolean)
        Dim FileName As String = Application.StartupPath & "\Notes.dat"
        Try
            If Load Then
                If Not File.Exists(FileName) Then Exit Sub
                Note.Clear()
                Using Reader As New BinaryReader(New FileStream(FileName, FileMode.Open, FileAccess.Read))
                    For i As Integer = 1 To Reader.ReadInt32
                        Note.Add(Reader.ReadString, Reader.ReadString)
                    Next
                End Using
            Else
                Using Writer As New BinaryWriter(New FileStream(FileName, FileMode.Create))
                    Writer.Write(Note.Count)
                    For Each Name As String In Note.AllKeys
                        Writer.Write(Name)
                        Writer.Write(Note(Name))
                    Next
                End Using
            End If
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary> Shows the note of the selected service. </summary>
    Private Sub ConfrontNote()
        TextBox8.Text = Note(SaveServiceName)
    End Sub

    Private Sub TextBox8_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox8.TextChanged
        If SaveServiceName Is Nothing Then Exit Sub
        If TextBox8.Text = "" Then
            Note.Remove(SaveServiceName)
        Else
            Note(SaveServiceName) = TextBox8.Text
        End If
    End Sub
#End Region

#Region "Image points"
    ''' <summary>
    ''' Links an image point kept outside the program's own folders and rebuilds the lists of
    ''' points.
    ''' </summary>
    Private Sub IP_AddNewPath(ByVal Path As String)
        Dim Folder As String = IO.Path.GetDirectoryName(Path)
        If Not IP_Paths.Contains(Path) AndAlso Folder <> IO.Path.Combine(Application.StartupPath, IP_Directory) AndAlso Folder <> IO.Path.Combine(Application.StartupPath, Archive_Directory) Then
            IP_Paths.Add(Path)
        End If
        CollectAllImagePointsAndReferenceLinks()
    End Sub

    Private Sub AddReference()
        ShowLicensePopupDialog(False)
        Using OFD As New OpenFileDialog
            OFD.Filter = PName & " (*." & SUIP_FileExtension & ";*." & SUDIP_FileExtension & ")|*." & SUIP_FileExtension & ";*." & SUDIP_FileExtension
            OFD.Multiselect = True
            If OFD.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
            For Each Path As String In OFD.FileNames
                IP_AddNewPath(Path)
            Next
        End Using
    End Sub

    Private Sub DeleteImagePoint()
        ShowLicensePopupDialog(False)
        With New RemoveImagePointDialog(Me)
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then AllRefresh()
            .Dispose()
        End With
    End Sub

    Private Sub ToolStripButton19_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton19.Click, ToolStripMenuItem59.Click
        CreateService()
    End Sub
#End Region

#Region "Archive"
    ''' <summary>
    ''' Lists the automatic image points of the Archive folder in ListView6, newest first, with
    ''' each file's path in its row's Tag. Points that may not be deleted are counted and marked.
    ''' </summary>
    Private Sub Archive_CreateList()
        Dim SelectedPath As String = Nothing
        If ListView6.SelectedItems.Count > 0 Then SelectedPath = Convert.ToString(ListView6.SelectedItems(0).Tag)
        Archive_DeleteDenyItemCount = 0
        ListView6.BeginUpdate()
        ListView6.Items.Clear()
        For Each Path As String In Directory.GetFiles(Application.StartupPath & "\" & Archive_Directory, "*." & SUIP_FileExtension)
            Dim sm As MetadataFileClass = GetSpecMetadataFromFile(Path)
            ' The row is filled before it is added: the list sorts each added row by its date.
            Dim LVI As New ListViewItem(IO.Path.GetFileNameWithoutExtension(Path))
            LVI.SubItems.Add(sm.CreateDate.ToString)
            LVI.SubItems.Add(If(sm.AllowDelete, "", Lang.Deny))
            LVI.SubItems.Add(sm.Description)
            ListView6.Items.Add(LVI)
            LVI.Tag = Path
            LVI.BackColor = Color_AutomaticImagePoint
            If Not sm.AllowDelete Then
                LVI.ForeColor = Color_NotDeleteImagePoint
                Archive_DeleteDenyItemCount += 1
            End If
            If Path = SelectedPath Then LVI.Selected = True
        Next
        ListView6.ListViewItemSorter = New ArchiveSortClass
        ListView6.EndUpdate()
        ListView6_SelectedIndexChanged(Nothing, Nothing)
        UpdateStatusStripLabels()
    End Sub

    Private Sub ListView6_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView6.SelectedIndexChanged
        Dim Selected As Boolean = ListView6.SelectedItems.Count > 0
        ToolStripButton25.Enabled = Selected
        ToolStripMenuItem114.Enabled = Selected
        ToolStripButton26.Enabled = Selected
        ToolStripMenuItem115.Enabled = Selected
        ToolStripButton30.Enabled = Selected
        ToolStripMenuItem162.Enabled = Selected
        If Selected Then
            ToolStripButton25.Checked = GetSpecMetadataFromFile(Convert.ToString(ListView6.SelectedItems(0).Tag)).AllowDelete
            ToolStripMenuItem114.Checked = ToolStripButton25.Checked
        End If
    End Sub

    ''' <summary> Opens the selected point on the Recovery tab, as a path given with -ip is. </summary>
    Private Sub ListView6_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ListView6.DoubleClick
        If ListView6.SelectedItems.Count = 0 Then Exit Sub
        Dim Path As String = Convert.ToString(ListView6.SelectedItems(0).Tag)
        TabControl3.SelectedTab = TabPage5
        IP_AddNewPath(Path)
        For i As Integer = 0 To ComboBox4.Items.Count - 1
            If Convert.ToString(ComboBox4.Items.Item(i).Tag) = Path Then
                ComboBox4.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary> Turns the selected archive point's permission to be deleted over. </summary>
    Private Sub ChangeDeleteState()
        If ListView6.SelectedItems.Count = 0 Then Exit Sub
        Dim Path As String = Convert.ToString(ListView6.SelectedItems(0).Tag)
        SetSpecMetadataToFile(Path, Not GetSpecMetadataFromFile(Path).AllowDelete, MetadataTypeEnum.AllowDelete)
        Archive_CreateList()
    End Sub

    Private Sub DeleteSelectedImagePoint()
        If ListView6.SelectedItems.Count = 0 Then Exit Sub
        Dim LVI As ListViewItem = ListView6.SelectedItems(0)
        If MsgBox(ToolStripMenuItem115.Text & ": " & LVI.Text & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        Try
            File.Delete(Convert.ToString(LVI.Tag))
        Catch ex As IOException
            ErrorLog.WriteErrorLogFile(ex)
        End Try
        AllRefresh()
    End Sub

    ''' <summary> Moves the selected archive point into the ImagePoints folder. </summary>
    Private Sub Archive_MoveSelectedIP()
        If ListView6.SelectedItems.Count = 0 Then Exit Sub
        Dim Path As String = Convert.ToString(ListView6.SelectedItems(0).Tag)
        Try
            File.Move(Path, Application.StartupPath & "\" & IP_Directory & "\" & IO.Path.GetFileName(Path))
        Catch ex As IOException
            ErrorLog.WriteErrorLogFile(ex)
        End Try
        AllRefresh()
    End Sub

    Private Sub ToolStripButton25_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton25.Click, ToolStripMenuItem114.Click
        ChangeDeleteState()
    End Sub

    Private Sub ToolStripButton26_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton26.Click, ToolStripMenuItem115.Click
        DeleteSelectedImagePoint()
    End Sub

    Private Sub ToolStripButton30_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton30.Click, ToolStripMenuItem162.Click
        Archive_MoveSelectedIP()
    End Sub
#End Region

#Region "Options"
    ''' <summary> The restore point option is loaded into ToolStripMenuItem120; ToolStripButton4 is what is read. </summary>
    Private Sub ToolStripMenuItem120_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem120.CheckedChanged
        ToolStripButton4.Checked = ToolStripMenuItem120.Checked
    End Sub

    Private Sub ToolStripButton4_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton4.CheckedChanged
        ToolStripMenuItem120.Checked = ToolStripButton4.Checked
    End Sub

    ''' <summary> Options that are loaded, saved and read, turned over by a click. </summary>
    Private Sub ToolStripMenuItem161_163_165_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem161.Click, ToolStripMenuItem163.Click, ToolStripMenuItem165.Click, ToolStripMenuItem38.Click, ToolStripMenuItem62.Click, ToolStripMenuItem63.Click, ToolStripMenuItem18.Click, ToolStripMenuItem19.Click
        With CType(sender, ToolStripMenuItem)
            .Checked = Not .Checked
        End With
    End Sub

    ''' <summary>
    ''' Empties the stored settings, so that LoadOptions gives every option its default; the path
    ''' of a licence key file is kept.
    ''' </summary>
    Private Sub ToolStripMenuItem159_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem159.Click
        If MsgBox(Res.GetString("301", Lang_G), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        Dim LicensePath As Object = XMLres.MainNode.GetValue("License", "PathToFile", "")
        XMLres.RemoveAll()
        XMLres.MainNode.SetValue("License", "PathToFile", LicensePath)
        LoadOptions()
        AllRefresh()
    End Sub

    ''' <summary> Puts the window back to the size Load gives it when none is saved. </summary>
    Private Sub ToolStripMenuItem164_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem164.Click
        Me.WindowState = FormWindowState.Normal
        Me.Size = New Size(733, 532)
    End Sub
#End Region

End Class
