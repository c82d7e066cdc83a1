' Saves edits to image-point metadata files and keeps the main form's status bar and list-view
' context menus in step with the selected page. SetSpecMetadataToFile loads a whole metadata file
' into memory, replaces one header field and writes everything back. The description text boxes
' call it when they lose focus after their edit handlers have unlocked them. Each of the three
' boxes is paired with a combo box, and the Tag of that combo box's selected item holds the file
' path. UpdateStatusStripLabels and CreateDynamicalCM rebuild their output from scratch on each
' call, using the current tab, list view and toolbar state, and the DynamCM handlers pass menu
' clicks on to the form's operations.
Imports System.IO
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.ServiceProcess
Imports System.Text.RegularExpressions
Imports braroTo
Imports braroTo.Windows.Forms

Partial Public Class Main
    Inherits System.Windows.Forms.Form

#Region "SpecMetadataFunctions"

    ''' <summary>
    ''' Rewrites one header field of the metadata file at Path. The file is laid out in this order:
    ''' a description string, a type byte, creation ticks as Int64, an allow-delete byte, and then
    ''' three sections (other services, system services, devices). Each section is an Int32 count
    ''' followed by that many records, and each record holds display name, status Int32, start mode
    ''' Int32, name, service type Int32, description and image path. Strings are length-prefixed as
    ''' BinaryReader and BinaryWriter encode them. A missing file is ignored without any message.
    ''' </summary>
    Friend Sub SetSpecMetadataToFile(ByVal Path As String, ByVal Data As Object, ByVal DataType As MetadataTypeEnum)
        If Not File.Exists(Path) Then Exit Sub

        Dim Count As Int32

        Dim Metadata As New List(Of ServiceClass)
        Dim SystemService As New List(Of ServiceClass)
        Dim Device As New List(Of ServiceClass)
        Dim Sc As ServiceClass

        Dim Description As String = ""
        Dim CreateDate As Int64
        Dim Type As Byte
        Dim AllowDelete As Byte
        ' Status works as a success flag. It stays 0 unless all three sections are read to the
        ' end, and the rewrite runs only when it is 1, so a file that cannot be parsed is never
        ' overwritten.
        Dim Status As Byte

        Dim FileStr As FileStream = Nothing
        Dim Reader As BinaryReader = Nothing
        Dim Writer As BinaryWriter = Nothing

        ' The whole file must be read before anything is written, because the write phase opens
        ' the same path with FileMode.Create, which truncates it. Every record is therefore held
        ' in the three lists so it can be written back.
        Try
            FileStr = New FileStream(Path, FileMode.Open, FileAccess.Read)
            Reader = New BinaryReader(FileStr)

            Description = Reader.ReadString                                                 'File description
            Type = Reader.ReadByte                                                          'MetadataFile.TypeImagePointFileEnum
            CreateDate = Reader.ReadInt64                                                   'DateTime.Ticks
            AllowDelete = Reader.ReadByte                                                   'AllowDelete Enable

            ' The stored count becomes an inclusive upper bound. A stored 3 gives the loop 0 To 2,
            ' which reads three records. A stored 0 gives 0 To -1, which reads nothing.
            Count = Reader.ReadInt32 - 1                                                    'Count Metadata and OtherService,Services
            For C As Int32 = 0 To Count
                Sc = New ServiceClass
                Sc.DisplayName = Reader.ReadString                                          'Display name
                Sc.Status = CType(Reader.ReadInt32, ServiceControllerStatus)                'Status
                Sc.Start = CType(Reader.ReadInt32, StartUpModeEnum)                         'Start type
                Sc.Name = Reader.ReadString                                                 'Service name
                Sc.Type = CType(Reader.ReadInt32, ServiceType)                              'Service type
                Sc.Description = Reader.ReadString                                          'Description
                Sc.ImagePath = Reader.ReadString                                            'Image path
                Metadata.Add(Sc)
            Next

            ' System-service records use the same field order as the other two sections. All three
            ' read loops must match the write loops below field for field, or every following
            ' value is read from the wrong offset.
            Count = Reader.ReadInt32 - 1                                                    'Count Metadata and SystemService,Services
            For C As Int32 = 0 To Count
                Sc = New ServiceClass
                Sc.DisplayName = Reader.ReadString                                          'Display name
                Sc.Status = CType(Reader.ReadInt32, ServiceControllerStatus)                'Status
                Sc.Start = CType(Reader.ReadInt32, StartUpModeEnum)                         'Start type
                Sc.Name = Reader.ReadString                                                 'Service name
                Sc.Type = CType(Reader.ReadInt32, ServiceType)                              'Service type
                Sc.Description = Reader.ReadString                                          'Description
                Sc.ImagePath = Reader.ReadString                                            'Image path
                SystemService.Add(Sc)
            Next

            Count = Reader.ReadInt32 - 1                                                    'Count Metadata and Device,Services
            For C As Int32 = 0 To Count
                Sc = New ServiceClass
                Sc.DisplayName = Reader.ReadString                                          'Display name
                Sc.Status = CType(Reader.ReadInt32, ServiceControllerStatus)                'Status
                Sc.Start = CType(Reader.ReadInt32, StartUpModeEnum)                         'Start type
                Sc.Name = Reader.ReadString                                                 'Service name
                Sc.Type = CType(Reader.ReadInt32, ServiceType)                              'Service type
                Sc.Description = Reader.ReadString                                          'Description
                Sc.ImagePath = Reader.ReadString                                            'Image path
                Device.Add(Sc)
            Next

            ' This line is reached only when every read succeeded. A file shorter than its counts
            ' declare raises EndOfStreamException, which derives from IOException, so it is caught
            ' here and Status stays 0. Exception types outside IOException are not caught and
            ' reach the caller after the Finally block runs.
            Status = 1
        Catch ex As IOException
        Finally
            ' Closing the BinaryReader also closes the stream beneath it, so the second Close on
            ' FileStr has no further effect.
            If Reader IsNot Nothing Then Reader.Close()
            If FileStr IsNot Nothing Then FileStr.Close()
        End Try

        If CBool(Status) Then
            ' Only the field chosen by DataType is replaced, and all other header values and
            ' records are written back as read. For Type, Data is converted to Int32 and then to
            ' Byte, so values outside 0 to 255 raise OverflowException. For AllowDelete, a Boolean
            ' is stored as 1 for True and 0 for False.
            Select Case DataType
                Case MetadataTypeEnum.Description
                    Description = Convert.ToString(Data)
                Case MetadataTypeEnum.Type
                    Type = Convert.ToByte(CType(Data, Int32))
                Case MetadataTypeEnum.CreateDate
                    CreateDate = Convert.ToInt64(Data)
                Case MetadataTypeEnum.AllowDelete
                    AllowDelete = Convert.ToByte(Convert.ToBoolean(Data))
            End Select

            Try
                ' FileMode.Create truncates the existing file, so the whole file is rebuilt from
                ' the in-memory copy.
                FileStr = New FileStream(Path, FileMode.Create)
                Writer = New BinaryWriter(FileStr)

                Writer.Write(Description)                                      'File description
                Writer.Write(Type)                                             'MetadataFile.TypeImagePointFileEnum
                Writer.Write(CreateDate)                                       'DateTime.Ticks
                Writer.Write(AllowDelete)                                      'AllowDelete Enable

                ' The other-service count is always written from the list, whatever the
                ' CreateDefaultImagePoint setting.
                Writer.Write(Metadata.Count)                                   'Count Metadata and OtherService,Services
                For Each Sc In Metadata
                    ' When CreateDefaultImagePoint is set, other-service records are written with
                    ' empty display name, description and image path. Only status, start mode,
                    ' name and type keep their values.
                    If CreateDefaultImagePoint Then
                        Writer.Write("")                                       'Display name
                        Writer.Write(CType(Sc.Status, Int32))                  'Status
                        Writer.Write(CType(Sc.Start, Int32))                   'Start type
                        Writer.Write(Sc.Name)                                  'Service name
                        Writer.Write(CType(Sc.Type, Int32))                    'Service type
                        Writer.Write("")                                       'Description
                        Writer.Write("")                                       'Image path
                    Else
                        Writer.Write(Sc.DisplayName)                           'Display name
                        Writer.Write(CType(Sc.Status, Int32))                  'Status
                        Writer.Write(CType(Sc.Start, Int32))                   'Start type
                        Writer.Write(Sc.Name)                                  'Service name
                        Writer.Write(CType(Sc.Type, Int32))                    'Service type
                        Writer.Write(Sc.Description)                           'Description
                        Writer.Write(Sc.ImagePath)                             'Image path
                    End If
                Next

                ' In that mode the system-service section is written as a count of 0, and its
                ' records read above are not written. The literal 0 is an Integer, so Write emits
                ' an Int32, which matches the ReadInt32 the reader expects.
                If CreateDefaultImagePoint Then
                    Writer.Write(0)
                Else
                    Writer.Write(SystemService.Count)                          'Count Metadata and SystemService,Services
                    For Each Sc In SystemService
                        Writer.Write(Sc.DisplayName)                           'Display name
                        Writer.Write(CType(Sc.Status, Int32))                  'Status
                        Writer.Write(CType(Sc.Start, Int32))                   'Start type
                        Writer.Write(Sc.Name)                                  'Service name
                        Writer.Write(CType(Sc.Type, Int32))                    'Service type
                        Writer.Write(Sc.Description)                           'Description
                        Writer.Write(Sc.ImagePath)                             'Image path
                    Next
                End If

                ' The device section follows the same rule: a zero count in that mode, otherwise
                ' every record read from the file.
                If CreateDefaultImagePoint Then
                    Writer.Write(0)
                Else
                    Writer.Write(Device.Count)                                 'Count Metadata and Device,Services
                    For Each Sc In Device
                        Writer.Write(Sc.DisplayName)                           'Display name
                        Writer.Write(CType(Sc.Status, Int32))                  'Status
                        Writer.Write(CType(Sc.Start, Int32))                   'Start type
                        Writer.Write(Sc.Name)                                  'Service name
                        Writer.Write(CType(Sc.Type, Int32))                    'Service type
                        Writer.Write(Sc.Description)                           'Description
                        Writer.Write(Sc.ImagePath)                             'Image path
                    Next
                End If

            Catch ex As IOException
            Finally
                ' The writer is flushed and closed before the stream, and closing the writer also
                ' closes FileStr.
                If Writer IsNot Nothing Then
                    Writer.Flush()
                    Writer.Close()
                End If

                If FileStr IsNot Nothing Then FileStr.Close()

            End Try
        End If

    End Sub

#End Region

    ''' <summary>
    ''' The description is saved only if the box was editable, which means TextBox5_Edit unlocked
    ''' it. The file's creation date is then read back and passed with the new text to IncludeDate.
    ''' The box is always re-locked at the end, so leaving it again without editing does not save.
    ''' </summary>
    Private Sub TextBox5_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox5.Leave
        If Not TextBox5.ReadOnly Then
            SetSpecMetadataToFile(Convert.ToString(ComboBox2.SelectedItem.Tag), TextBox5.Text, MetadataTypeEnum.Description)
            IncludeDate(GetSpecMetadataFromFile(Convert.ToString(ComboBox2.SelectedItem.Tag)).CreateDate, TextBox5.Text)
        End If
        TextBox5.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Same save-and-lock sequence as TextBox5_Leave, for the file selected in ComboBox3.
    ''' </summary>
    Private Sub TextBox6_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox6.Leave
        If Not TextBox6.ReadOnly Then
            SetSpecMetadataToFile(Convert.ToString(ComboBox3.SelectedItem.Tag), TextBox6.Text, MetadataTypeEnum.Description)
            IncludeDate(GetSpecMetadataFromFile(Convert.ToString(ComboBox3.SelectedItem.Tag)).CreateDate, TextBox6.Text)
        End If
        TextBox6.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Same save-and-lock sequence as TextBox5_Leave, for the file selected in ComboBox4.
    ''' </summary>
    Private Sub TextBox7_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox7.Leave
        If Not TextBox7.ReadOnly Then
            SetSpecMetadataToFile(Convert.ToString(ComboBox4.SelectedItem.Tag), TextBox7.Text, MetadataTypeEnum.Description)
            IncludeDate(GetSpecMetadataFromFile(Convert.ToString(ComboBox4.SelectedItem.Tag)).CreateDate, TextBox7.Text)
        End If
        TextBox7.ReadOnly = True
    End Sub
    ''' <summary>
    ''' Unlocks the box and strips a suffix made of whitespace followed by &lt;&lt;...&gt;&gt;. For
    ''' example, "Daily  &lt;&lt;tag&gt;&gt;" becomes "Daily". Because .+ is greedy, the match runs
    ''' from the first such "&lt;&lt;" to the last "&gt;&gt;". The box is then locked again unless
    ''' the file's type is Automatic or Manual. If the metadata cannot be read (Nothing), the box
    ''' stays editable.
    ''' </summary>
    Private Sub TextBox5_Edit(ByVal sender As Object, ByVal e As EventArgs)
        TextBox5.ReadOnly = False
        TextBox5.Text = Regex.Replace(TextBox5.Text, "\s+\<<.+\>>", "")
        Dim MD As MetadataFileClass = GetSpecMetadataFromFile(Convert.ToString(ComboBox2.SelectedItem.Tag))
        If Not MD Is Nothing Then TextBox5.ReadOnly = Not (MD.Type = TypeImagePointFileEnum.Automatic OrElse MD.Type = TypeImagePointFileEnum.Manual)
    End Sub
    ''' <summary>
    ''' Same unlock, suffix strip and type check as TextBox5_Edit, using the file selected in
    ''' ComboBox3.
    ''' </summary>
    Private Sub TextBox6_Edit(ByVal sender As Object, ByVal e As EventArgs)
        TextBox6.ReadOnly = False
        TextBox6.Text = Regex.Replace(TextBox6.Text, "\s+\<<.+\>>", "")
        Dim MD As MetadataFileClass = GetSpecMetadataFromFile(Convert.ToString(ComboBox3.SelectedItem.Tag))
        If Not MD Is Nothing Then TextBox6.ReadOnly = Not (MD.Type = TypeImagePointFileEnum.Automatic OrElse MD.Type = TypeImagePointFileEnum.Manual)
    End Sub

    ''' <summary>
    ''' Same unlock, suffix strip and type check as TextBox5_Edit, using the file selected in
    ''' ComboBox4.
    ''' </summary>
    Private Sub TextBox7_Edit(ByVal sender As Object, ByVal e As EventArgs)
        TextBox7.ReadOnly = False
        TextBox7.Text = Regex.Replace(TextBox7.Text, "\s+\<<.+\>>", "")
        Dim MD As MetadataFileClass = GetSpecMetadataFromFile(Convert.ToString(ComboBox4.SelectedItem.Tag))
        If Not MD Is Nothing Then TextBox7.ReadOnly = Not (MD.Type = TypeImagePointFileEnum.Automatic OrElse MD.Type = TypeImagePointFileEnum.Manual)
    End Sub

    ''' <summary>
    ''' The menu item at index 9 is enabled only when three things hold: the combo box's first entry
    ''' is not selected, the box is read-only (not already being edited), and the file type is
    ''' Automatic or Manual. That type condition is the same one TextBox5_Edit uses to leave the box
    ''' editable.
    ''' </summary>
    Private Sub TextBox5_OpeningContextMenu(ByVal sender As Object, ByVal e As CancelEventArgs)
        If ComboBox2.SelectedIndex = 0 Then
            TextBox5.MenuItems(9).Enabled = False
        ElseIf TextBox5.ReadOnly Then
            Dim MD As MetadataFileClass = GetSpecMetadataFromFile(Convert.ToString(ComboBox2.SelectedItem.Tag))
            TextBox5.MenuItems(9).Enabled = (MD.Type = TypeImagePointFileEnum.Automatic OrElse MD.Type = TypeImagePointFileEnum.Manual)
        Else
            TextBox5.MenuItems(9).Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same index-9 rule as TextBox5_OpeningContextMenu, applied to TextBox6 and ComboBox3.
    ''' </summary>
    Private Sub TextBox6_OpeningContextMenu(ByVal sender As Object, ByVal e As CancelEventArgs)
        If ComboBox3.SelectedIndex = 0 Then
            TextBox6.MenuItems(9).Enabled = False
        ElseIf TextBox6.ReadOnly Then
            Dim MD As MetadataFileClass = GetSpecMetadataFromFile(Convert.ToString(ComboBox3.SelectedItem.Tag))
            TextBox6.MenuItems(9).Enabled = (MD.Type = TypeImagePointFileEnum.Automatic OrElse MD.Type = TypeImagePointFileEnum.Manual)
        Else
            TextBox6.MenuItems(9).Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same index-9 rule as TextBox5_OpeningContextMenu, applied to TextBox7 and ComboBox4.
    ''' </summary>
    Private Sub TextBox7_OpeningContextMenu(ByVal sender As Object, ByVal e As CancelEventArgs)
        If ComboBox4.SelectedIndex = 0 Then
            TextBox7.MenuItems(9).Enabled = False
        ElseIf TextBox7.ReadOnly Then
            Dim MD As MetadataFileClass = GetSpecMetadataFromFile(Convert.ToString(ComboBox4.SelectedItem.Tag))
            TextBox7.MenuItems(9).Enabled = (MD.Type = TypeImagePointFileEnum.Automatic OrElse MD.Type = TypeImagePointFileEnum.Manual)
        Else
            TextBox7.MenuItems(9).Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' All five labels and tooltips are cleared first, so labels a tab does not use (label 5 on
    ''' TabPage3, for example) show nothing. A tab matched by no branch leaves the whole strip
    ''' blank.
    ''' </summary>
    Friend Sub UpdateStatusStripLabels()
        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
        ToolStripStatusLabel3.Text = ""
        ToolStripStatusLabel4.Text = ""
        ToolStripStatusLabel5.Text = ""

        ToolStripStatusLabel1.ToolTipText = ""
        ToolStripStatusLabel2.ToolTipText = ""
        ToolStripStatusLabel3.ToolTipText = ""
        ToolStripStatusLabel4.ToolTipText = ""
        ToolStripStatusLabel5.ToolTipText = ""

        If TabControl3.SelectedTab Is TabPage3 Then
            ' The first label shows the total of the three service lists, and the next three
            ' labels show each list on its own.
            ToolStripStatusLabel1.Text = Res.GetString("35", Lang_G) & " " & Convert.ToString(SystemService.Count + OtherService.Count + Device.Count)
            ToolStripStatusLabel2.Text = Res.GetString("138") & " " & Convert.ToString(OtherService.Count)
            ToolStripStatusLabel3.Text = Res.GetString("139") & " " & Convert.ToString(SystemService.Count)
            ToolStripStatusLabel4.Text = Res.GetString("140") & " " & Convert.ToString(Device.Count)
        ElseIf TabControl3.SelectedTab Is TabPage4 Then
            ToolStripStatusLabel1.Text = Res.GetString("141", Lang_G) & ": " & Convert.ToString(IP_Comp_OtherServiceNotCompared)
            ToolStripStatusLabel2.Text = Res.GetString("142") & ": " & Convert.ToString(IP_Comp_SystemServiceNotCompared)
            ToolStripStatusLabel3.Text = Res.GetString("143") & ": " & Convert.ToString(IP_Comp_DeviceNotCompared)
            ToolStripStatusLabel4.Text = Res.GetString("144") & ": " & Convert.ToString(IP_Comp_NewServiceAndDevice)
            ToolStripStatusLabel5.Text = Res.GetString("145") & ": " & Convert.ToString(IP_Comp_DeletedServiceAndDevice)

            ToolStripStatusLabel1.ToolTipText = Res.GetString("18", Lang_TT)
            ToolStripStatusLabel2.ToolTipText = Res.GetString("19")
            ToolStripStatusLabel3.ToolTipText = Res.GetString("20")
            ToolStripStatusLabel4.ToolTipText = Res.GetString("21")
            ToolStripStatusLabel5.ToolTipText = Res.GetString("22")
        ElseIf TabControl3.SelectedTab Is TabPage5 Then
            'RecoveringPages
            ToolStripStatusLabel1.ToolTipText = Res.GetString("45", Lang_TT)
            ToolStripStatusLabel2.ToolTipText = Res.GetString("46")
            ToolStripStatusLabel3.ToolTipText = Res.GetString("47")
            ToolStripStatusLabel4.ToolTipText = Res.GetString("48")
            ToolStripStatusLabel5.ToolTipText = Res.GetString("49")
            ToolStripStatusLabel1.Text = Res.GetString("239", Lang_G) & ": " & Convert.ToString(ListView4.SelectedItems.Count)
            ' While no recovery dialog exists, the count labels show "--" placeholders instead of
            ' numbers.
            If IP_Recovery_RecoveryDialog Is Nothing Then
                ToolStripStatusLabel2.Text = Res.GetString("240") & ": --"
                ToolStripStatusLabel3.Text = Res.GetString("241") & ": --"
                ToolStripStatusLabel4.Text = Res.GetString("242") & ": --"
                ToolStripStatusLabel5.Text = Res.GetString("243") & ": --"
            Else
                ToolStripStatusLabel2.Text = Res.GetString("240") & ": " & Convert.ToString(IP_Recovery_RecoveryDialog.RD_ListView1.Items.Count)

                Dim RecoveryItemWait As Int32
                Dim RecoveryItemYes As Int32
                Dim RecoveryItemNo As Int32

                ' Each dialog row is classified by the text in its second column. Text equal to
                ' strWait counts as waiting, text equal to strYes counts as yes, and any other
                ' text counts as no. For example, rows Wait, Yes, Yes and one other give 1, 2 and
                ' 1.
                For Each LI As ListViewItem In IP_Recovery_RecoveryDialog.RD_ListView1.Items
                    Dim STR As String = LI.SubItems(1).Text
                    If STR = IP_Recovery_RecoveryDialog.strWait Then
                        RecoveryItemWait += 1
                    Else
                        If STR = IP_Recovery_RecoveryDialog.strYes Then
                            RecoveryItemYes += 1
                        Else
                            RecoveryItemNo += 1
                        End If
                    End If
                Next

                ToolStripStatusLabel3.Text = Res.GetString("241") & ": " & Convert.ToString(RecoveryItemWait)
                ToolStripStatusLabel4.Text = Res.GetString("242") & ": " & Convert.ToString(RecoveryItemYes)
                ToolStripStatusLabel5.Text = Res.GetString("243") & ": " & Convert.ToString(RecoveryItemNo)
            End If
        ElseIf TabControl3.SelectedTab Is TabPage8 Then
            'MonitoringPage
            ToolStripStatusLabel1.Text = Res.GetString("240", Lang_G) & ": " & Convert.ToString(ListView5.Items.Count)
            ToolStripStatusLabel2.Text = Res.GetString("239") & ": " & Convert.ToString(ListView5.CheckedItems.Count)
            ToolStripStatusLabel3.Text = Res.GetString("298") & ": " & Convert.ToString(Monitoring_InvalidServiceCount)

            ToolStripStatusLabel1.ToolTipText = Res.GetString("50", Lang_TT)
            ToolStripStatusLabel2.ToolTipText = Res.GetString("51")
            ToolStripStatusLabel3.ToolTipText = Res.GetString("55")
        ElseIf TabControl3.SelectedTab Is TabPage6 Then
            'ArchivingPage
            Dim ListViewItemCount As Int32 = ListView6.Items.Count
            ToolStripStatusLabel1.Text = Res.GetString("240", Lang_G) & ": " & Convert.ToString(ListViewItemCount)
            ToolStripStatusLabel2.Text = Res.GetString("244") & ": " & Convert.ToString(Archive_DeleteDenyItemCount)
            ToolStripStatusLabel3.Text = Res.GetString("245") & ": " & Convert.ToString(ListViewItemCount - Archive_DeleteDenyItemCount)
            ' Label 3 is the item count minus the delete-denied count. Label 4 also subtracts the
            ' queue entry at Archive_FileQueueIndex and is clamped at zero. With 10 items, 3
            ' denied and a queue value of 4, it shows 3. With a queue value of 9, it shows 0
            ' rather than -2.
            ToolStripStatusLabel4.Text = Res.GetString("295") & ": " & Convert.ToString(Math.Max(ListViewItemCount - Archive_DeleteDenyItemCount - Archive_FileQueue(Archive_FileQueueIndex), 0))

            ToolStripStatusLabel1.ToolTipText = Res.GetString("52", Lang_TT)
            ToolStripStatusLabel2.ToolTipText = Res.GetString("26")
            ToolStripStatusLabel3.ToolTipText = Res.GetString("25")
            ToolStripStatusLabel4.ToolTipText = Res.GetString("54")
        End If
    End Sub

    ''' <summary>
    ''' Attaches the one shared DynamCM strip to the given list view, then clears and rebuilds its
    ''' items. Texts and images are borrowed from the matching menu items and toolbar buttons.
    ''' Enabled, visible and checked states are copied once at build time, so the menu must be
    ''' rebuilt to reflect later changes.
    ''' </summary>
    Friend Sub CreateDynamicalCM(ByVal refLV As ListView)
        refLV.ContextMenuStrip = DynamCM
        ' Each matched branch sets this flag, and it decides whether a double separator comes
        ' before the common tail. A list view that matches no branch gets only the tail.
        Dim AddedImagePoint As Boolean
        Dim TS As ToolStripMenuItem
        With DynamCM.Items
            .Clear()
            If refLV Is ListView1 Then
                'MainServiceList
                .Add(Res.GetString("33", "", Lang_G), ToolStripButton3.Image, AddressOf DynamCM_Delete_Click).Enabled = ToolStripButton3.Enabled
                .Add("-")
                .Add(Res.GetString("226"), ToolStripButton6.Image, AddressOf DynamCM_EditService_Click)
                AddedImagePoint = True
            ElseIf refLV Is ListView2 OrElse refLV Is ListView3 Then
                'AllCompareService
                .Add(ToolStripMenuItem127.Text, ToolStripButton20.Image, AddressOf DynamCM_ComparesingSyncFromName_Click)
                AddedImagePoint = True
            ElseIf refLV Is ListView4 Then
                'RecoveringPages
                If ToolStripButton9.Visible Then
                    .Add(ToolStripMenuItem29.Text, ToolStripButton9.Image, AddressOf DynamCM_Recovering_RecoveryAll_Click).Enabled = IP_Recovery_RecoveryDialog Is Nothing
                    .Add(ToolStripMenuItem30.Text, ToolStripButton10.Image, AddressOf DynamCM_Recovering_RecoverySelected_Click).Enabled = IP_Recovery_RecoveryDialog Is Nothing
                    .Add(ToolStripMenuItem31.Text, ToolStripButton11.Image, AddressOf DynamCM_Recovering_Recovery_OtherService_Click).Enabled = IP_Recovery_RecoveryDialog Is Nothing
                    .Add(ToolStripMenuItem32.Text, ToolStripButton12.Image, AddressOf DynamCM_Recovering_Recovery_SystemService_Click).Enabled = IP_Recovery_RecoveryDialog Is Nothing
                    .Add(ToolStripMenuItem33.Text, ToolStripButton13.Image, AddressOf DynamCM_Recovering_Recovery_Device_Click).Enabled = IP_Recovery_RecoveryDialog Is Nothing
                Else
                    .Add(ToolStripMenuItem34.Text, ToolStripButton14.Image, AddressOf DynamCM_Recovering_RecoveryByDefault_Click).Enabled = IP_Recovery_RecoveryDialog Is Nothing
                End If

                ' The separator and the add-selected command appear only while the recovery dialog
                ' is open. Add-selected is enabled only when ListView4 has at least one selected
                ' item.
                .Add("-").Visible = Not IP_Recovery_RecoveryDialog Is Nothing

                TS = CType(.Add(ToolStripMenuItem122.Text, ToolStripButton16.Image, AddressOf DynamCM_AddSelectedItems_Click), ToolStripMenuItem)
                TS.Visible = Not IP_Recovery_RecoveryDialog Is Nothing
                TS.Enabled = ListView4.SelectedItems.Count > 0

                AddedImagePoint = True
            ElseIf refLV Is ListView5 Then
                'MonitoringPage
                TS = CType(.Add(ToolStripMenuItem42.Text, Nothing, AddressOf DynamCM_Monitoring_Allow_Click), ToolStripMenuItem)
                TS.Checked = ToolStripMenuItem42.Checked
                TS.CheckOnClick = True
                .Add("-")
                .Add(ToolStripMenuItem128.Text, ToolStripButton21.Image, AddressOf DynamCM_Monitoring_AddNewServiceToList_Click)
                .Add(ToolStripMenuItem129.Text, ToolStripButton22.Image, AddressOf DynamCM_Monitoring_DeleteServiceOnList_Click)
                .Add("-")
                .Add(ToolStripMenuItem87.Text, ToolStripButton23.Image, AddressOf DynamCM_Monitoring_PrepareRemoveInvalidService_Click)
                TS = CType(.Add(ToolStripMenuItem88.Text, Nothing, AddressOf DynamCM_Monitoring_MarkDeleteService_Click), ToolStripMenuItem)
                TS.Checked = ToolStripMenuItem88.Checked
                TS.CheckOnClick = True

                AddedImagePoint = True
            ElseIf refLV Is ListView6 Then
                'ArchivingPage
                TS = CType(.Add(ToolStripMenuItem91.Text, Nothing, AddressOf DynamCM_Archiving_Allow_Click), ToolStripMenuItem)
                TS.Checked = ToolStripMenuItem91.Checked
                TS.CheckOnClick = True
                .Add("-")
                TS = CType(.Add(ToolStripMenuItem114.Text, Nothing, AddressOf DynamCM_Archiving_AllowDelete_Click), ToolStripMenuItem)
                TS.Checked = ToolStripButton25.Checked
                TS.CheckOnClick = True
                .Add(ToolStripMenuItem115.Text, ToolStripButton26.Image, AddressOf DynamCM_Archiving_Delete_Click)

                TS = CType(.Add(ToolStripMenuItem162.Text, ToolStripButton30.Image, AddressOf DynamCM_Archiving_MoveSelectedIP_Click), ToolStripMenuItem)
                TS.Enabled = ToolStripMenuItem162.Enabled

                AddedImagePoint = True
            ElseIf refLV.Name = "RD_ListView1" Then
                If IP_Recovery_RecoveryDialog Is Nothing Then Exit Sub
                'RecoveringDialog only
                .Add(Res.GetString("256", Lang_G), ToolStripButton3.Image, AddressOf DynamCM_DeleteSelectedItems_Click).Enabled = (IP_Recovery_RecoveryDialog.RD_ListView1.SelectedItems.Count > 0)
                AddedImagePoint = True
            End If
            ' The common commands are appended only while ToolStripMenuItem163 is checked.
            If ToolStripMenuItem163.Checked Then
                If AddedImagePoint Then
                    .Add("-")
                    .Add("-")
                End If
                ' The find-in-main-list command and its separator are hidden when TabControl3 is
                ' on index 0 or index 4.
                .Add(ToolStripMenuItem125.Text, ToolStripButton18.Image, AddressOf DynamCM_FindSelectedServiceInMainList_Click).Visible = Not (TabControl3.SelectedIndex = 0 OrElse TabControl3.SelectedIndex = 4)
                .Add("-").Visible = Not (TabControl3.SelectedIndex = 0 OrElse TabControl3.SelectedIndex = 4)
                .Add(ToolStripMenuItem59.Text, ToolStripButton19.Image, AddressOf DynamCM_CreateService_Click)

                .Add("-")
                .Add(ToolStripMenuItem26.Text, ToolStripButton7.Image, AddressOf DynamCM_CreateImagePoint_Click)
                .Add("-")
                .Add(ToolStripMenuItem27.Text, ToolStripButton8.Image, AddressOf DynamCM_AddLinkFile_Click)
                .Add(ToolStripMenuItem28.Text, ToolStripButton15.Image, AddressOf DynamCM_DeleteLinkFile_Click)
                .Add("-")
                .Add(ToolStripMenuItem71.Text, ToolStripButton2.Image, AddressOf DynamCM_ChangeFileDescription_Click)
                .Add("-")
                TS = CType(.Add(ToolStripMenuItem120.Text, Nothing, AddressOf DynamCM_CreateSystemPoint_Click), ToolStripMenuItem)
                TS.CheckOnClick = True
                TS.Checked = ToolStripMenuItem120.Checked
                .Add("-")
                .Add(ToolStripMenuItem6.Text, ToolStripButton5.Image, AddressOf DynamCM_Refresh_Click)
            End If
        End With
    End Sub

#Region "DynamicalCMSubs"

    ''' <summary>
    ''' Each handler in this region ignores sender and e and passes the click on to the matching
    ''' operation on the form.
    ''' </summary>
    Private Sub DynamCM_Delete_Click(ByVal sender As Object, ByVal e As EventArgs)
        DeleteService()
    End Sub

    Private Sub DynamCM_EditService_Click(ByVal sender As Object, ByVal e As EventArgs)
        EditService()
    End Sub


    Private Sub DynamCM_ComparesingSyncFromName_Click(ByVal sender As Object, ByVal e As EventArgs)
        ComparesingSyncFromName()
    End Sub

    Private Sub DynamCM_AddSelectedItems_Click(ByVal sender As Object, ByVal e As EventArgs)
        Recovery_AddSelectedItems()
    End Sub

    Private Sub DynamCM_DeleteSelectedItems_Click(ByVal sender As Object, ByVal e As EventArgs)
        Recovery_DeleteSelectedItems()
    End Sub


    Private Sub DynamCM_Recovering_RecoveryAll_Click(ByVal sender As Object, ByVal e As EventArgs)
        RecoveryAll()
    End Sub

    Private Sub DynamCM_Recovering_RecoverySelected_Click(ByVal sender As Object, ByVal e As EventArgs)
        RecoverySelected()
    End Sub

    Private Sub DynamCM_Recovering_Recovery_OtherService_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Runs Recovery on the IP_Recovery_OtherService collection only.
        Recovery(IP_Recovery_OtherService)
    End Sub


#End Region

End Class
