' Snapshots the settings of services and devices into binary image-point files and loads them back
' for display. CreateImagePoint writes a header and then three counted sections of service
' records, and LoadImagePoint must read the same fields in the same order.
' CollectAllImagePointsAndReferenceLinks rebuilds the three combo boxes from the ImagePoints and
' Archive folders and from the stored reference paths. Each file path is stored in the Tag of its
' combo item. SelectedImagePoint reads that Tag to fill one of three sets of service lists and
' redraw the matching list view. The tab handler shows or hides the shared toolbar items for each
' of the five tabs.
Imports Microsoft.Win32
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Management
Imports braroTo.Windows.Forms
Partial Public Class Main
    Inherits System.Windows.Forms.Form
#Region "FORM EVENTS"
    ''' <summary>
    ''' One toolbar serves all five tabs, so each tab change recomputes the visibility and enabled
    ''' state of every tab-specific item from SelectedIndex 0 to 4.
    ''' </summary>
    Private Sub TabControl3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl3.SelectedIndexChanged
        ' Updating Toolbar

        If TabControl3.SelectedIndex = 0 OrElse TabControl3.SelectedIndex = 4 Then
            Me.ToolStripSeparator40.Visible = False
            Me.ToolStripButton18.Visible = False
            Me.ToolStripMenuItem125.Enabled = False
        Else
            Me.ToolStripSeparator40.Visible = True
            Me.ToolStripButton18.Visible = True
            Me.ToolStripMenuItem125.Enabled = True
        End If
        ' On tab 2, buttons 9–13 appear only when a ComboBox4 entry is selected whose BackColor is
        ' not RGB(230,255,230). In every other case they are hidden, and button 14 with separator
        ' 11 shows only if the tab is 2.
        If TabControl3.SelectedIndex = 2 AndAlso ComboBox4.SelectedItem IsNot Nothing AndAlso Not ComboBox4.SelectedItem.BackColor = Color.FromArgb(230, 255, 230) Then
            Me.ToolStripButton9.Visible = True
            Me.ToolStripButton10.Visible = True
            Me.ToolStripButton11.Visible = True
            Me.ToolStripButton12.Visible = True
            Me.ToolStripButton13.Visible = True
            Me.ToolStripButton14.Visible = False
            Me.ToolStripSeparator10.Visible = True
            Me.ToolStripSeparator11.Visible = False
        Else
            Me.ToolStripButton9.Visible = False
            Me.ToolStripButton10.Visible = False
            Me.ToolStripButton11.Visible = False
            Me.ToolStripButton12.Visible = False
            Me.ToolStripButton13.Visible = False
            Me.ToolStripButton14.Visible = (TabControl3.SelectedIndex = 2)
            Me.ToolStripSeparator10.Visible = False
            Me.ToolStripSeparator11.Visible = (TabControl3.SelectedIndex = 2)
        End If
        Me.ToolStripButton3.Visible = (TabControl3.SelectedIndex = 0)
        Me.ToolStripSeparator36.Visible = (TabControl3.SelectedIndex = 0)
        Me.ToolStripButton6.Visible = (TabControl3.SelectedIndex = 0)
        Me.ToolStripSeparator37.Visible = (TabControl3.SelectedIndex = 0)
        Me.ToolStripButton20.Visible = (TabControl3.SelectedIndex = 1)
        Me.ToolStripSeparator42.Visible = (TabControl3.SelectedIndex = 1)
        ' These recovery items need both tab 2 and an existing IP_Recovery_RecoveryDialog. On any
        ' other tab they stay hidden even when the dialog is open.
        Me.ToolStripSeparator33.Visible = (TabControl3.SelectedIndex = 2 AndAlso IP_Recovery_RecoveryDialog IsNot Nothing)
        Me.ToolStripButton28.Visible = (TabControl3.SelectedIndex = 2 AndAlso IP_Recovery_RecoveryDialog IsNot Nothing)
        Me.ToolStripButton29.Visible = (TabControl3.SelectedIndex = 2 AndAlso IP_Recovery_RecoveryDialog IsNot Nothing)
        Me.ToolStripButton16.Visible = (TabControl3.SelectedIndex = 2 AndAlso IP_Recovery_RecoveryDialog IsNot Nothing)
        Me.ToolStripButton17.Visible = (TabControl3.SelectedIndex = 2 AndAlso IP_Recovery_RecoveryDialog IsNot Nothing)
        ' Enabled state follows the current selections. AndAlso short-circuits, so the dialog's
        ' RD_ListView1 is touched only when the dialog is not Nothing.
        Me.ToolStripButton16.Enabled = (ListView4.SelectedItems.Count > 0)
        Me.ToolStripButton17.Enabled = (IP_Recovery_RecoveryDialog IsNot Nothing AndAlso IP_Recovery_RecoveryDialog.RD_ListView1.SelectedItems.Count > 0)
        Me.ToolStripSeparator38.Visible = (TabControl3.SelectedIndex = 2 AndAlso IP_Recovery_RecoveryDialog IsNot Nothing)
        Me.ToolStripMenuItem122.Enabled = (TabControl3.SelectedIndex = 2 AndAlso IP_Recovery_RecoveryDialog IsNot Nothing AndAlso ListView4.SelectedItems.Count > 0)
        Me.ToolStripMenuItem123.Enabled = (TabControl3.SelectedIndex = 2 AndAlso IP_Recovery_RecoveryDialog IsNot Nothing AndAlso IP_Recovery_RecoveryDialog.RD_ListView1.SelectedItems.Count > 0)

        Recovery_RecoveryListUpdateStatus()

        Me.ToolStripButton1.Visible = (TabControl3.SelectedIndex = 3)
        Me.ToolStripButton21.Visible = (TabControl3.SelectedIndex = 3)
        Me.ToolStripButton22.Visible = (TabControl3.SelectedIndex = 3)
        Me.ToolStripSeparator27.Visible = (TabControl3.SelectedIndex = 3)
        Me.ToolStripButton23.Visible = (TabControl3.SelectedIndex = 3)
        Me.ToolStripButton24.Visible = (TabControl3.SelectedIndex = 3)
        Me.ToolStripSeparator20.Visible = (TabControl3.SelectedIndex = 3)
        Me.ToolStripSeparator1.Visible = (TabControl3.SelectedIndex = 3)
        Me.ToolStripSeparator32.Visible = (TabControl3.SelectedIndex = 4)
        Me.ToolStripButton27.Visible = (TabControl3.SelectedIndex = 4)
        Me.ToolStripButton25.Visible = (TabControl3.SelectedIndex = 4)
        Me.ToolStripButton26.Visible = (TabControl3.SelectedIndex = 4)
        Me.ToolStripButton30.Visible = (TabControl3.SelectedIndex = 4)
        Me.ToolStripSeparator52.Visible = (TabControl3.SelectedIndex = 4)
        Me.ToolStripButton26.Visible = (TabControl3.SelectedIndex = 4)
        ' Runs after all toolbar items are set for the newly selected tab.
        UpdateStatusStripLabels()
    End Sub
#End Region
#Region "FUNCTIONS AND SUBS"
    ''' <summary>
    ''' Path is a folder, and the file name is appended here. Returns False when the description
    ''' dialog is cancelled or writing raises an IOException, and True otherwise. The returned value
    ''' only signals cancel or failure and carries no data.
    ''' </summary>
    Private Function CreateImagePoint(ByVal Path As String, ByVal TypeFile As TypeImagePointFileEnum, ByVal AllowDelete As Boolean, ByVal QuicklyCreate As Boolean) As Boolean
        'Return False => Cancel
        ShowLicensePopupDialog(False)
        Dim Description As String = ""
        Dim sc As ServiceClass
        Dim SystemServices As New List(Of ServiceClass)
        Dim OtherServices As New List(Of ServiceClass)
        Dim Devices As New List(Of ServiceClass)
        ' Default mode replaces the requested TypeFile with DefaultImagePoint after showing an
        ' information message. In the dialog path that mode also chooses the .sudip extension, and
        ' in every path it writes the reduced system-service records below.
        If CreateDefaultImagePoint Then
            MsgBox(Res.GetString("134", Lang_G), MsgBoxStyle.Information)
            TypeFile = TypeImagePointFileEnum.DefaultImagePoint
        End If
        ' Automatic or quick creation skips the dialog. The name comes from GetNowDate plus .suip,
        ' and the description is resource string 85 when quick and 265 otherwise.
        If TypeFile = TypeImagePointFileEnum.Automatic OrElse QuicklyCreate Then
            If QuicklyCreate Then
                Description = Res.GetString("85", Lang_G)
            Else
                Description = Res.GetString("265", Lang_G)
            End If
            Path += "\" & GetNowDate() & ".suip"
        Else
            ' TextBox1 supplies the description and TextBox2 the bare file name. For example,
            ' folder C:\IP and name "Before" give C:\IP\Before.suip, or C:\IP\Before.sudip in
            ' default mode.
            Dim dialog As FileDescriptionDialog = New FileDescriptionDialog(Me)
            If dialog.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Return False
            End If
            Description = dialog.TextBox1.Text
            Path += "\" + dialog.TextBox2.Text
            If CreateDefaultImagePoint Then
                Path += ".sudip"
            Else
                Path += ".suip"
            End If
        End If
        ' The three lists are filled from the current state and ordered by SpecSort, so each
        ' section of the file is written in that comparer's order.
        GetAllCurrentServiceAndDeviceValues(SystemServices, OtherServices, Devices)
        SystemServices.Sort(New SpecSort)
        OtherServices.Sort(New SpecSort)
        Devices.Sort(New SpecSort)

        Dim bw As IO.BinaryWriter
        Dim fs As IO.FileStream
        Try
            ' FileMode.Create overwrites any existing file with the same name without asking.
            fs = New IO.FileStream(Path, System.IO.FileMode.Create)
            bw = New System.IO.BinaryWriter(fs)
            ' Header order is a length-prefixed description string, one type byte, an Int64 from
            ' DateTime.ToBinary, and one AllowDelete byte (0 or 1). LoadImagePoint reads exactly
            ' this sequence, so both methods must change together.
            bw.Write(Description)
            bw.Write(Convert.ToByte(TypeFile))
            bw.Write(Now.ToBinary)
            bw.Write(Convert.ToByte(AllowDelete))
            ' Each section is an Int32 count followed by seven-field records in this order:
            ' DisplayName, Status, Start, Name, Type, Description, ImagePath. The enums are
            ' written as Int32.
            bw.Write(SystemServices.Count)
            For Each sc In SystemServices
                ' Default mode keeps only status, start, name and type, and writes empty strings
                ' for the other three fields. The record keeps all seven fields so that the reader
                ' stays aligned.
                If CreateDefaultImagePoint Then
                    bw.Write("")
                    bw.Write(CInt(sc.Status))
                    bw.Write(CInt(sc.Start))
                    bw.Write(sc.Name)
                    bw.Write(CInt(sc.Type))
                    bw.Write("")
                    bw.Write("")
                Else
                    bw.Write(sc.DisplayName)
                    bw.Write(CInt(sc.Status))
                    bw.Write(CInt(sc.Start))
                    bw.Write(sc.Name)
                    bw.Write(CInt(sc.Type))
                    bw.Write(sc.Description)
                    bw.Write(sc.ImagePath)
                End If
            Next
            ' Default mode still writes a zero count for the other-service section, so the reader
            ' finds an empty section rather than running out of data.
            If CreateDefaultImagePoint Then
                bw.Write(0)
            Else
                bw.Write(OtherServices.Count)
                For Each sc In OtherServices
                    bw.Write(sc.DisplayName)
                    bw.Write(CInt(sc.Status))
                    bw.Write(CInt(sc.Start))
                    bw.Write(sc.Name)
                    bw.Write(CInt(sc.Type))
                    bw.Write(sc.Description)
                    bw.Write(sc.ImagePath)
                Next
            End If
            ' The device section is likewise a zero count in default mode.
            If CreateDefaultImagePoint Then
                bw.Write(0)
            Else
                bw.Write(Devices.Count)
                For Each sc In Devices
                    bw.Write(sc.DisplayName)
                    bw.Write(CInt(sc.Status))
                    bw.Write(CInt(sc.Start))
                    bw.Write(sc.Name)
                    bw.Write(CInt(sc.Type))
                    bw.Write(sc.Description)
                    bw.Write(sc.ImagePath)
                Next
            End If
        Catch ex As IO.IOException
            ' The Finally block still runs after this Return, closing the writer and stream.
            ' Exception types other than IOException propagate out of the method after that
            ' cleanup.
            Return False
        Finally
            ' The null checks cover a FileStream constructor that throws before either object is
            ' assigned. Flush pushes the buffered bytes out before Close.
            If bw IsNot Nothing Then
                bw.Flush()
                bw.Close()
            End If
            If fs IsNot Nothing Then
                fs.Close()
            End If
        End Try
        ' Only non-automatic points trigger a rebuild of the combo boxes, so an automatic point
        ' appears in them after the next refresh.
        If Not TypeFile = TypeImagePointFileEnum.Automatic Then
            CollectAllImagePointsAndReferenceLinks()
        End If
        Return True
    End Function
    ''' <summary>
    ''' The target lists are chosen by identity of CB: ComboBox2 uses IP_Comp_*, ComboBox3 uses
    ''' IP_*, and any other box uses IP_Recovery_*. Records are appended, not replaced, so callers
    ''' clear the lists first. Returns True only when all three sections were read.
    ''' </summary>
    Private Function LoadImagePoint(ByVal Path As String, ByVal CB As ComboBox) As Boolean
        Dim ReturnValue As Byte
        ' ReturnValue first acts as a failure flag. It becomes 1 for a null, relative or missing
        ' path, and is reused later with the opposite meaning.
        If Not Path Is Nothing Then
            If Not IO.Path.IsPathRooted(Path) OrElse Not IO.File.Exists(Path) Then
                ReturnValue = 1
            End If
        Else
            ReturnValue = 1
        End If
        Dim sc As ServiceClass
        Dim SystemService As List(Of ServiceClass)
        Dim OtherService As List(Of ServiceClass)
        Dim Device As List(Of ServiceClass)
        If CB Is ComboBox2 Then
            SystemService = IP_Comp_SystemService
            OtherService = IP_Comp_OtherService
            Device = IP_Comp_Device
            ' An invalid path clears the matching list view and returns False before any file is
            ' opened.
            If ReturnValue = 1 Then
                ListView2.Items.Clear()
                Return False
            End If
        ElseIf CB Is ComboBox3 Then
            SystemService = IP_SystemService
            OtherService = IP_OtherService
            Device = IP_Device
            If ReturnValue = 1 Then
                ListView3.Items.Clear()
                Return False
            End If
        Else
            SystemService = IP_Recovery_SystemService
            OtherService = IP_Recovery_OtherService
            Device = IP_Recovery_Device
            If ReturnValue = 1 Then
                ListView4.Items.Clear()
                Return False
            End If
        End If
        Dim br As IO.BinaryReader
        Dim fs As IO.FileStream
        Dim NumberOfServices As Integer, i As Integer
        Dim TempNowTime As Long
        Dim TempValue As Byte
        Try
            fs = New IO.FileStream(Path, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            br = New System.IO.BinaryReader(fs)
            ' The type byte and the AllowDelete byte are read only to advance the stream, and both
            ' are discarded. The timestamp and description go to IncludeDate.
            CurrentImagePointDescription = br.ReadString
            TempValue = br.ReadByte
            TempNowTime = br.ReadInt64
            TempValue = br.ReadByte 'Not use
            IncludeDate(DateTime.FromBinary(TempNowTime), CurrentImagePointDescription)
            ' The count is reduced by one because For...To is inclusive. A count of 3 gives 0 To
            ' 2, which is three records, and a count of 0 gives 0 To -1, which is no iterations.
            NumberOfServices = br.ReadInt32 - 1
            For i = 0 To NumberOfServices
                sc = New ServiceClass
                sc.DisplayName = br.ReadString
                ' The stored Int32 values are cast straight back to their enums with no range
                ' check.
                sc.Status = CType(br.ReadInt32, ServiceProcess.ServiceControllerStatus)
                sc.Start = CType(br.ReadInt32, StartUpModeEnum)
                sc.Name = br.ReadString
                sc.Type = CType(br.ReadInt32, ServiceProcess.ServiceType)
                sc.Description = br.ReadString
                sc.ImagePath = br.ReadString
                SystemService.Add(sc)
            Next
            ' The second section fills the other-service list, using the same seven-field layout.
            NumberOfServices = br.ReadInt32 - 1
            For i = 0 To NumberOfServices
                sc = New ServiceClass
                sc.DisplayName = br.ReadString
                sc.Status = CType(br.ReadInt32, ServiceProcess.ServiceControllerStatus)
                sc.Start = CType(br.ReadInt32, StartUpModeEnum)
                sc.Name = br.ReadString
                sc.Type = CType(br.ReadInt32, ServiceProcess.ServiceType)
                sc.Description = br.ReadString
                sc.ImagePath = br.ReadString
                OtherService.Add(sc)
            Next
            ' The third section fills the device list.
            NumberOfServices = br.ReadInt32 - 1
            For i = 0 To NumberOfServices
                sc = New ServiceClass
                sc.DisplayName = br.ReadString
                sc.Status = CType(br.ReadInt32, ServiceProcess.ServiceControllerStatus)
                sc.Start = CType(br.ReadInt32, StartUpModeEnum)
                sc.Name = br.ReadString
                sc.Type = CType(br.ReadInt32, ServiceProcess.ServiceType)
                sc.Description = br.ReadString
                sc.ImagePath = br.ReadString
                Device.Add(sc)
            Next
            ' This is set to 1 only after all three sections are read. An IOException, including
            ' EndOfStreamException from a truncated file, leaves it at 0, and any records already
            ' added stay in the lists.
            ReturnValue = 1
        Catch ex As IO.IOException
        Finally
            If br IsNot Nothing Then
                br.Close()
            End If
            If fs IsNot Nothing Then
                fs.Close()
            End If
        End Try
        ' Convert.ToBoolean maps 1 to True and 0 to False.
        Return Convert.ToBoolean(ReturnValue)
    End Function
    ''' <summary>
    ''' Entries are added in this order: ImagePoints *.suip, ImagePoints *.sudip, Archive *.suip,
    ''' then reference files. ComboBox2 and ComboBox3 start with a resource-93 entry that
    ''' SelectedImagePoint treats as the current state, while ComboBox4 has none. As a result, the
    ''' same file sits one index lower in ComboBox4.
    ''' </summary>
    Private Sub CollectAllImagePointsAndReferenceLinks()
        Dim Files() As String
        Dim i As Integer
        ' Indices are saved before Clear, which drops the selection, and are restored afterwards.
        Dim PreserveOverallIndex As Integer = ComboBox2.SelectedIndex
        Dim PreserveRemoteIndex As Integer = ComboBox3.SelectedIndex
        Dim PreserveRecoveryIndex As Integer = ComboBox4.SelectedIndex
        ComboBox2.BeginUpdate()
        ComboBox3.BeginUpdate()
        ComboBox4.BeginUpdate()
        ComboBox2.Items.Clear()
        ComboBox2.Items.Add(Res.GetString("93", Lang_G))
        ComboBox3.Items.Clear()
        ComboBox3.Items.Add(Res.GetString("93"))
        ComboBox4.Items.Clear()
        ' Both folders must exist. GetFiles throws DirectoryNotFoundException otherwise, and
        ' nothing here catches it.
        Files = IO.Directory.GetFiles(System.Windows.Forms.Application.StartupPath + "\ImagePoints", "*.suip")
        For i = 0 To Files.Length - 1
            GetSpecColorByFileType(Files(i), False)
        Next
        Files = IO.Directory.GetFiles(System.Windows.Forms.Application.StartupPath + "\ImagePoints", "*.sudip")
        For i = 0 To Files.Length - 1
            GetSpecColorByFileType(Files(i), False)
        Next
        Files = IO.Directory.GetFiles(System.Windows.Forms.Application.StartupPath + "\Archive", "*.suip")
        For i = 0 To Files.Length - 1
            GetSpecColorByFileType(Files(i), False)
        Next
        ' IP_Paths is rebuilt from only the paths that still exist, so missing reference files are
        ' dropped from the collection for good. The survivors are listed as marked reference
        ' entries.
        Dim ReferencePathes As New StringCollection
        For i = 0 To IP_Paths.Count - 1
            If IO.File.Exists(IP_Paths(i)) Then
                ReferencePathes.Add(IP_Paths(i))
            End If
        Next
        IP_Paths.Clear()
        For i = 0 To ReferencePathes.Count - 1
            GetSpecColorByFileType(ReferencePathes(i), True)
            IP_Paths.Add(ReferencePathes(i))
        Next
        ComboBox2.EndUpdate()
        ComboBox3.EndUpdate()
        ComboBox4.EndUpdate()
        ' The saved index is clamped to the new item count. For example, a saved index of 5 with 4
        ' items becomes 3. ComboBox2 and ComboBox3 always hold at least their first entry, so they
        ' never drop below 0.
        If PreserveOverallIndex > ComboBox2.Items.Count - 1 Then
            PreserveOverallIndex = ComboBox2.Items.Count - 1
        End If
        ComboBox2.SelectedIndex = PreserveOverallIndex
        If PreserveRemoteIndex > ComboBox3.Items.Count - 1 Then
            PreserveRemoteIndex = ComboBox3.Items.Count - 1
        End If
        ComboBox3.SelectedIndex = PreserveRemoteIndex
        If PreserveRecoveryIndex > ComboBox4.Items.Count - 1 Then
            PreserveRecoveryIndex = ComboBox4.Items.Count - 1
        End If
        ' ComboBox4 may be empty, leaving -1, which is valid. If it had no selection but now has
        ' items, the first item is selected.
        If PreserveRecoveryIndex = -1 AndAlso ComboBox4.Items.Count > 0 Then
            PreserveRecoveryIndex = 0
        End If
        ComboBox4.SelectedIndex = PreserveRecoveryIndex
    End Sub
    ''' <summary>
    ''' Adds one item with the same text, color and Tag path to each of ComboBox2, ComboBox3 and
    ''' ComboBox4. Keeping the three boxes parallel is what makes their indices line up.
    ''' </summary>
    Private Sub GetSpecColorByFileType(ByVal Path As String, ByVal IsReferenceFile As Boolean)
        Dim Item As ComboBoxExItem
        Dim Text As String = IO.Path.GetFileNameWithoutExtension(Path)
        Dim sm As MetadataFileClass
        Dim MyColor As Color
        ' Reference files get character code 9658 and a space in front of the file name, so they
        ' stand apart from folder entries.
        If IsReferenceFile Then
            Text = Convert.ToChar(9658) + " " + IO.Path.GetFileNameWithoutExtension(Path)
        Else
            Text = IO.Path.GetFileNameWithoutExtension(Path)
        End If
        ' Both default types share Color_DefaultImagePoint. Any other type value leaves MyColor at
        ' the default Color structure.
        sm = GetSpecMetadataFromFile(Path)
        Select Case sm.Type
            Case TypeImagePointFileEnum.PrimaryDefaultImagePoint
                MyColor = Color_DefaultImagePoint
            Case TypeImagePointFileEnum.DefaultImagePoint
                MyColor = Color_DefaultImagePoint
            Case TypeImagePointFileEnum.Manual
                MyColor = Color_ManualImagePoint
            Case TypeImagePointFileEnum.Automatic
                MyColor = Color_AutomaticImagePoint
        End Select
        ' The item returned by Items.Add receives the color, and its Tag holds the full path that
        ' LoadImagePoint later opens.
        Item = ComboBox2.Items.Add(Text)
        Item.BackColor = MyColor
        Item.Tag = Path
        Item = ComboBox3.Items.Add(Text)
        Item.BackColor = MyColor
        Item.Tag = Path
        Item = ComboBox4.Items.Add(Text)
        Item.BackColor = MyColor
        Item.Tag = Path
    End Sub
    ''' <summary>
    ''' For ComboBox2 and ComboBox3, index 0 copies the current service lists instead of reading a
    ''' file. Other indices load the Tag path, and a failed load clears the view and disables the
    ''' description box. ComboBox4 also updates the recovery toolbar when tab 2 is shown.
    ''' </summary>
    Private Sub SelectedImagePoint(ByVal CB As ComboBoxEx)
        If CB Is ComboBox2 Then
            ' Cleared first because LoadImagePoint appends to these lists.
            IP_Comp_SystemService.Clear()
            IP_Comp_OtherService.Clear()
            IP_Comp_Device.Clear()
            If CB.SelectedIndex = 0 Then
                ' ToArray and AddRange fill a separate list that shares the ServiceClass objects.
                ' A later Clear of IP_Comp_* therefore leaves SystemService intact.
                IP_Comp_SystemService.AddRange(SystemService.ToArray)
                IP_Comp_OtherService.AddRange(OtherService.ToArray)
                IP_Comp_Device.AddRange(Device.ToArray)
                CurrentImagePointDescription = ""
            Else
                If Not LoadImagePoint(Convert.ToString(CB.SelectedItem.Tag), CB) Then
                    ListView2.Items.Clear()
                    TextBox5.Clear()
                    TextBox5.Enabled = False
                    Exit Sub
                Else
                    TextBox5.Enabled = True
                End If
            End If
            OwnerConstructItems(ListView2)
            Exit Sub
        ElseIf CB Is ComboBox3 Then
            IP_SystemService.Clear()
            IP_OtherService.Clear()
            IP_Device.Clear()
            ' With no selection the comparison lists stay empty and the view is not rebuilt.
            If CB.SelectedItem Is Nothing Then
                Exit Sub
            End If
            If CB.SelectedIndex = 0 Then
                IP_SystemService.AddRange(SystemService.ToArray)
                IP_OtherService.AddRange(OtherService.ToArray)
                IP_Device.AddRange(Device.ToArray)
                CurrentImagePointDescription = ""

            Else
                If Not LoadImagePoint(Convert.ToString(CB.SelectedItem.Tag), CB) Then
                    ListView3.Items.Clear()
                    TextBox6.Clear()
                    TextBox6.Enabled = False
                    Exit Sub
                Else
                    TextBox6.Enabled = True
                End If
            End If
            OwnerConstructItems(ListView3)
            Exit Sub
        Else
            ' Recovery toolbar items change only while tab 2 is visible. An empty ComboBox4 hides
            ' the editing items, clears ListView4, disables menu items 29–34 and stops there.
            If TabControl3.SelectedIndex = 2 Then
                If CB.Items.Count = 0 Then
                    Me.ToolStripButton9.Visible = False
                    Me.ToolStripButton10.Visible = False
                    Me.ToolStripButton11.Visible = False
                    Me.ToolStripButton12.Visible = False
                    Me.ToolStripButton13.Visible = False
                    Me.ToolStripButton14.Visible = False
                    Me.ToolStripSeparator10.Visible = False
                    Me.ToolStripSeparator11.Visible = False
                    ListView4.Items.Clear()
                    Me.ToolStripMenuItem29.Enabled = False
                    Me.ToolStripMenuItem30.Enabled = False
                    Me.ToolStripMenuItem31.Enabled = False
                    Me.ToolStripMenuItem32.Enabled = False
                    Me.ToolStripMenuItem33.Enabled = False
                    Me.ToolStripMenuItem34.Enabled = False
                    Exit Sub
                Else
                    Me.ToolStripButton9.Visible = True
                    Me.ToolStripButton10.Visible = True
                    Me.ToolStripButton11.Visible = True
                    Me.ToolStripButton12.Visible = True
                    Me.ToolStripButton13.Visible = True
                    Me.ToolStripButton14.Visible = True
                    Me.ToolStripSeparator10.Visible = True
                    Me.ToolStripSeparator11.Visible = True
                    Me.ToolStripMenuItem29.Enabled = True
                    Me.ToolStripMenuItem30.Enabled = True
                    Me.ToolStripMenuItem31.Enabled = True
                    Me.ToolStripMenuItem32.Enabled = True
                    Me.ToolStripMenuItem33.Enabled = True
                    Me.ToolStripMenuItem34.Enabled = True
                End If
                ' Files typed DefaultImagePoint or PrimaryDefaultImagePoint hide buttons 9–13 and
                ' disable menu items 29–33, leaving button 14. Menu item 34 keeps the Enabled
                ' value set just above.
                Dim sm As MetadataFileClass = GetSpecMetadataFromFile(Convert.ToString(CB.SelectedItem.Tag))
                If sm.Type = TypeImagePointFileEnum.DefaultImagePoint OrElse sm.Type = TypeImagePointFileEnum.PrimaryDefaultImagePoint Then
                    Me.ToolStripButton9.Visible = False
                    Me.ToolStripButton10.Visible = False
                    Me.ToolStripButton11.Visible = False
                    Me.ToolStripButton12.Visible = False
                    Me.ToolStripButton13.Visible = False
                    Me.ToolStripButton14.Visible = True
                    Me.ToolStripSeparator10.Visible = False
                    Me.ToolStripSeparator11.Visible = True
                    Me.ToolStripMenuItem29.Enabled = False
                    Me.ToolStripMenuItem30.Enabled = False
                    Me.ToolStripMenuItem31.Enabled = False
                    Me.ToolStripMenuItem32.Enabled = False
                    Me.ToolStripMenuItem33.Enabled = False
                Else
                    Me.ToolStripButton9.Visible = True
                    Me.ToolStripButton10.Visible = True
                    Me.ToolStripButton11.Visible = True
                    Me.ToolStripButton12.Visible = True
                    Me.ToolStripButton13.Visible = True
                    Me.ToolStripButton14.Visible = False
                    Me.ToolStripSeparator10.Visible = True
                    Me.ToolStripSeparator11.Visible = False
                    Me.ToolStripMenuItem29.Enabled = True
                    Me.ToolStripMenuItem30.Enabled = True
                    Me.ToolStripMenuItem31.Enabled = True
                    Me.ToolStripMenuItem32.Enabled = True
                    Me.ToolStripMenuItem33.Enabled = True
                End If
            End If
            ' Recovery lists are reloaded whatever tab is shown. There is no index-0 special case,
            ' because ComboBox4 has no current-state entry.
            IP_Recovery_SystemService.Clear()
            IP_Recovery_OtherService.Clear()
            IP_Recovery_Device.Clear()
            If CB.SelectedItem Is Nothing Then
                Exit Sub
            End If
            If Not LoadImagePoint(Convert.ToString(CB.SelectedItem.Tag), CB) Then
                ListView4.Items.Clear()
                TextBox7.Clear()
                TextBox7.Enabled = False
                Exit Sub
            Else
                TextBox7.Enabled = True
            End If
            OwnerConstructItems(ListView4)
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Refreshes the comparison and remote panes only, and leaves the recovery pane as it is.
    ''' </summary>
    Private Sub SelectedImagePoint()
        SelectedImagePoint(ComboBox2)
        SelectedImagePoint(ComboBox3)
    End Sub
#End Region
End Class
