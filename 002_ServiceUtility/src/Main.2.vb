' Prepares the main window when it loads and brings the program to a working state, or ends it
' early. It stops if no language file is found, then gives icons to toolbar buttons, menu items
' and tabs, and restores the window's size, position and visibility from saved settings. On a
' first start it shows a license dialog and fills the monitoring collection from the current
' services and devices; otherwise it loads the saved collection. One command-line switch can
' preselect an image point, set a flag, hide the window or make monitoring ignore changes. Lists,
' combo selections, notes, log and archive are built in order, a license check may end the
' program, and monitoring starts last.
Imports System.Management
Imports System.ServiceProcess
Imports Microsoft.Win32
Imports braroTo.Windows.Forms.ToolTip
Imports System.Threading

Partial Public Class Main
    Inherits System.Windows.Forms.Form

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SplitContainer2.Panel2Collapsed = True

        Res = New braroTo.HelperClasses.Resource
        Res.ExtensionFile = ".txt"
        Res.DirPath = Application.StartupPath & "\Language"
        ' Search looks for files with the .txt extension in the Language folder next to the
        ' executable, and GetCountLanguage reports how many it found.
        Res.Search()

        If Res.GetCountLanguage = 0 Then
            MsgBox("Error! Any file with language in folder Language is not found." & vbCrLf & "Performance of the program will be interrupted!", MsgBoxStyle.Critical)

            ' Close does not leave Load, so Exit Sub is needed; without it the rest of the handler
            ' would run with no language loaded.
            Me.Close()
            Exit Sub
        End If

        With ToolTip
            .ClippingWidth = 500
        End With

        Dim i As Integer
        Dim nv As Byte

        ' Each resource is turned into a bitmap with ToBitmap before it is assigned as a toolbar
        ' image.
        ToolStripButton1.Image = My.Resources.Monitoring.ToBitmap
        ToolStripButton2.Image = My.Resources.ChangeFileDescription.ToBitmap

        ToolStripButton3.Image = My.Resources.Deletion.ToBitmap
        ToolStripButton4.Image = My.Resources.CreateSystemPoint.ToBitmap
        ToolStripButton5.Image = My.Resources.Refresh.ToBitmap
        ToolStripButton6.Image = My.Resources.EditService.ToBitmap
        ToolStripButton7.Image = My.Resources.CreateImagePoint.ToBitmap
        ToolStripButton8.Image = My.Resources.AddLinkFile.ToBitmap
        ToolStripButton19.Image = My.Resources.Options.ToBitmap
        ToolStripButton9.Image = My.Resources.Recovery_All.ToBitmap
        ToolStripButton10.Image = My.Resources.Recovery_Selected.ToBitmap
        ToolStripButton11.Image = My.Resources.Recovery_OtherService.ToBitmap
        ToolStripButton12.Image = My.Resources.Recovery_SystemService.ToBitmap
        ToolStripButton13.Image = My.Resources.Recovery_Device.ToBitmap
        ToolStripButton14.Image = My.Resources.Recovery_ByDefault.ToBitmap

        ToolStripButton15.Image = My.Resources.DeleteLinkFile.ToBitmap
        ToolStripButton16.Image = My.Resources.Recovery_AddSelectedItems.ToBitmap
        ToolStripButton17.Image = My.Resources.Deletion.ToBitmap
        ToolStripButton18.Image = My.Resources.Find_InMainList.ToBitmap

        ToolStripButton20.Image = My.Resources.Comparison_SyncServiceName.ToBitmap
        ToolStripButton21.Image = My.Resources.Monitoring_AddNewServiceToList.ToBitmap
        ToolStripButton22.Image = My.Resources.Monitoring_DeleteServiceOnList.ToBitmap
        ToolStripButton23.Image = My.Resources.Monitoring_PrepareDeletionList.ToBitmap
        ToolStripButton24.Image = My.Resources.Monitoring_MarkDeleteService.ToBitmap
        ToolStripButton25.Image = My.Resources.Archiving_AllowDelete.ToBitmap
        ToolStripButton26.Image = My.Resources.Deletion.ToBitmap
        ToolStripButton27.Image = My.Resources.Archiving_Allow.ToBitmap
        ToolStripButton28.Image = My.Resources.Yes.ToBitmap
        ToolStripButton29.Image = My.Resources.No.ToBitmap
        ToolStripButton30.Image = My.Resources.Archiving_MoveIP.ToBitmap

        ' These six images are added in this order, so on an empty list they take indices 0 to 5.
        ' The ImageIndex values below depend on that order.
        ImageList1.Images.Add(My.Resources.NotDepend.ToBitmap)
        ImageList1.Images.Add(My.Resources.Deletion.ToBitmap)
        ImageList1.Images.Add(My.Resources.Comparison.ToBitmap)
        ImageList1.Images.Add(My.Resources.Recovery.ToBitmap)
        ImageList1.Images.Add(My.Resources.Monitoring.ToBitmap)
        ImageList1.Images.Add(My.Resources.Archiving.ToBitmap)

        ' With that order, TabPage3 gets index 1 (Deletion), TabPage4 gets 2 (Comparison),
        ' TabPage5 gets 3 (Recovery), TabPage6 gets 5 (Archiving) and TabPage8 gets 4
        ' (Monitoring).
        TabPage3.ImageIndex = 1
        TabPage4.ImageIndex = 2
        TabPage5.ImageIndex = 3
        TabPage6.ImageIndex = 5
        TabPage8.ImageIndex = 4

        ToolStripMenuItem16.Image = My.Resources.SendMail.ToBitmap
        ToolStripMenuItem20.Image = My.Resources.LinkSite.ToBitmap
        ToolStripMenuItem21.Image = My.Resources.ServiceHelp.ToBitmap
        ToolStripMenuItem22.Image = My.Resources.About.ToBitmap
        ' This copies an image from a button set above, so it must come after the button
        ' assignments, or it would pick up the designer's image.
        ToolStripMenuItem6.Image = ToolStripButton5.Image
        ToolStripMenuItem13.Image = My.Resources.Save.ToBitmap
        ToolStripMenuItem14.Image = My.Resources.Save.ToBitmap
        ToolStripMenuItem17.Image = My.Resources.SaveAll.ToBitmap
        ToolStripMenuItem15.Image = My.Resources.Close.ToBitmap
        ToolStripMenuItem59.Image = My.Resources.CreateService.ToBitmap
        ToolStripMenuItem68.Image = My.Resources.Hide.ToBitmap
        ToolStripMenuItem69.Image = ToolStripMenuItem68.Image
        ToolStripMenuItem70.Image = My.Resources.Registry.ToBitmap
        ToolStripMenuItem72.Image = My.Resources.NotePad.ToBitmap

        ToolStripMenuItem23.Image = My.Resources.Deletion.ToBitmap
        ToolStripMenuItem24.Image = My.Resources.Recovery.ToBitmap
        ToolStripMenuItem25.Image = My.Resources.Monitoring.ToBitmap

        ToolStripMenuItem11.Image = My.Resources.Language.ToBitmap

        ' These menu items reuse the button images assigned earlier in this method, which again
        ' depends on the order of the steps.
        ToolStripMenuItem26.Image = ToolStripButton7.Image
        ToolStripMenuItem27.Image = ToolStripButton8.Image
        ToolStripMenuItem28.Image = ToolStripButton15.Image
        ToolStripMenuItem29.Image = ToolStripButton9.Image
        ToolStripMenuItem30.Image = ToolStripButton10.Image
        ToolStripMenuItem31.Image = ToolStripButton11.Image
        ToolStripMenuItem32.Image = ToolStripButton12.Image
        ToolStripMenuItem33.Image = ToolStripButton13.Image
        ToolStripMenuItem34.Image = ToolStripButton14.Image
        ' Two pairs of menu items are given the same DropDown object, so each pair shows one
        ' shared submenu.
        ToolStripMenuItem41.DropDown = ToolStripMenuItem3.DropDown
        ToolStripMenuItem73.DropDown = ToolStripMenuItem74.DropDown
        ToolStripMenuItem40.Image = My.Resources.CreateQuicklyImagePoint.ToBitmap
        ToolStripMenuItem46.Image = ToolStripMenuItem21.Image
        ToolStripMenuItem137.Image = My.Resources.Help.ToBitmap
        ToolStripMenuItem138.Image = ToolStripMenuItem137.Image
        ToolStripMenuItem47.Image = ToolStripMenuItem22.Image
        ToolStripMenuItem45.Image = ToolStripMenuItem15.Image

        ToolStripMenuItem89.Image = My.Resources.Service.ToBitmap
        ToolStripMenuItem90.Image = My.Resources.Archiving.ToBitmap

        ToolStripMenuItem115.Image = My.Resources.Deletion.ToBitmap
        ToolStripMenuItem116.Image = My.Resources.Yes.ToBitmap
        ToolStripMenuItem117.Image = My.Resources.No.ToBitmap

        ToolStripMenuItem119.Image = My.Resources.Deletion.ToBitmap
        ToolStripMenuItem121.Image = My.Resources.EditService.ToBitmap
        ToolStripMenuItem71.Image = My.Resources.ChangeFileDescription.ToBitmap
        ToolStripMenuItem122.Image = My.Resources.Recovery_AddSelectedItems.ToBitmap
        ToolStripMenuItem123.Image = My.Resources.Deletion.ToBitmap
        ToolStripMenuItem124.Image = My.Resources.Monitoring_EraseLog.ToBitmap
        ToolStripMenuItem125.Image = My.Resources.Find_InMainList.ToBitmap

        ToolStripMenuItem125.Image = My.Resources.Find_InMainList.ToBitmap
        ToolStripMenuItem126.Image = My.Resources.Comparison.ToBitmap
        ToolStripMenuItem127.Image = My.Resources.Comparison_SyncServiceName.ToBitmap
        ToolStripMenuItem128.Image = My.Resources.Monitoring_AddNewServiceToList.ToBitmap
        ToolStripMenuItem129.Image = My.Resources.Monitoring_DeleteServiceOnList.ToBitmap
        ToolStripMenuItem139.Image = My.Resources.Find_EraseList.ToBitmap
        ToolStripMenuItem140.Image = ToolStripMenuItem40.Image

        ToolStripMenuItem39.Image = My.Resources.StartUp.ToBitmap

        ToolStripMenuItem43.Image = My.Resources.Colors.ToBitmap

        ToolStripMenuItem41.Image = My.Resources.Options.ToBitmap

        ToolStripMenuItem73.Image = My.Resources.ServiceOptions.ToBitmap
        ToolStripMenuItem156.Image = My.Resources.Money.ToBitmap
        ToolStripMenuItem157.Image = My.Resources.Money.ToBitmap
        ToolStripMenuItem146.Image = My.Resources.SetColorOnDefault.ToBitmap

        ToolStripMenuItem159.Image = My.Resources.SetByDefaultOptions.ToBitmap
        ToolStripMenuItem162.Image = My.Resources.Archiving_MoveIP.ToBitmap

        ToolStripMenuItem164.Image = My.Resources.SetByDefaultSizeMainWindow.ToBitmap
        ToolStripMenuItem87.Image = My.Resources.Monitoring_PrepareDeletionList.ToBitmap

        ' Two icon frames are kept in fields for code elsewhere in the class to use.
        Monitoring_AddnewMessageIconFrame1 = My.Resources.Monitoring_AddNewMessage1
        Monitoring_AddnewMessageIconFrame2 = My.Resources.Monitoring_AddNewMessage2

        LoadOptions()

        ' Each saved value has a default for when it is absent: 733 by 532 pixels at 0,0. A stored
        ' value that is not a number makes Convert.ToInt32 throw.
        Me.Width = Convert.ToInt32(XMLres.MainNode.GetValue("Main", "Width", 733))
        Me.Height = Convert.ToInt32(XMLres.MainNode.GetValue("Main", "Height", 532))
        Me.Left = Convert.ToInt32(XMLres.MainNode.GetValue("Main", "Left", 0))
        Me.Top = Convert.ToInt32(XMLres.MainNode.GetValue("Main", "Top", 0))

        ' The location is recorded after the restore and before the window may be hidden, so
        ' SaveLocation holds the saved position.
        SaveLocation = Me.Location

        ' The default is True, so the window is hidden only when False was stored explicitly.
        If Convert.ToBoolean(XMLres.MainNode.GetValue("Main", "Visible", True)) = False Then
            Main_ChangeVisible(False)
        End If

        ' StartUp defaults to True, so a missing setting counts as a first start. Cancelling the
        ' license dialog ends the process with End.
        If Convert.ToBoolean(XMLres.MainNode.GetValue("First", "StartUp", True)) Then
            Dim NewStartUp As LicenseDialog

            NewStartUp = New LicenseDialog(Me, True)

            If NewStartUp.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                End

                Exit Sub
            End If

            Dim lst As List(Of ServiceClass)
            Dim listDevice As List(Of ServiceClass)
            Dim listService As List(Of ServiceClass)

            Dim curValue As ServiceClass
            Dim Monitor As Monitoring_StateClass

            listService = New List(Of ServiceClass)
            listDevice = New List(Of ServiceClass)
            lst = New List(Of ServiceClass)

            ' The helper fills the lists it is passed; only the service and device lists are
            ' copied into the monitoring collection below.
            GetAllCurrentServiceAndDeviceValues(listService, listDevice, lst)

            ' Each service becomes a monitoring entry with ShowMessage set to True, copying its
            ' display name, name, start mode, status, type and image path.
            For Each curValue In listService
                Monitor = New Monitoring_StateClass

                With Monitor
                    .ShowMessage = True

                    .DisplayName = curValue.DisplayName
                    .Name = curValue.Name
                    .Start = curValue.Start
                    .Status = curValue.Status
                    .Type = curValue.Type
                    .ImagePath = curValue.ImagePath
                End With

                ' Entries are appended to Monitoring_Coll; nothing here clears it first.
                Monitoring_Coll.Add(Monitor)
            Next

            ' Devices are copied in the same way as services, after them, so services come first
            ' in the collection.
            For Each curValue In listDevice
                Monitor = New Monitoring_StateClass

                With Monitor
                    .ShowMessage = True

                    .DisplayName = curValue.DisplayName
                    .Name = curValue.Name
                    .Start = curValue.Start
                    .Status = curValue.Status
                    .Type = curValue.Type
                    .ImagePath = curValue.ImagePath
                End With

                Monitoring_Coll.Add(Monitor)
            Next
        Else
            ' Called with True, like the other load-or-save calls made during startup.
            LoadOrSaveMonitoringCollection(True)
        End If

        IP_PathsReference(True)

        ' The toolbar and status bar follow the checked state of their menu items.
        ToolStrip1.Visible = ToolStripMenuItem4.Checked
        StatusStrip1.Visible = ToolStripMenuItem5.Checked

        Dim Command As String()
        Dim selectImagePoint As Byte

        ' The switch is the text before the first double quote or space, the rest its argument,
        ' quoted or not: -ip "C:\a.ip" and -ip C:\a.ip both give "-ip" and the path. Split always
        ' returns at least one element, so Command(0) exists even when the command line is empty.
        Command = Microsoft.VisualBasic.Command.Split(New Char() {Convert.ToChar(""""), " "c}, 2)
        Select Case Command(0).Trim
            Case "-ip"
                ' A bare -ip with no path does nothing.
                If Command.Length > 1 Then
                    TabControl3.SelectedTab = TabPage5

                    Dim count As Integer
                    Dim pathImagePoint As String

                    ' With the command line -ip "C:\a.ip", Command(1) is "C:\a.ip" with its
                    ' quotes, and Trim removes them to give C:\a.ip.
                    pathImagePoint = Command(1).Trim(Convert.ToChar(""""))
                    IP_AddNewPath(pathImagePoint)

                    ' On an empty list count is -1, so the loop does not run and nothing is
                    ' selected.
                    count = ComboBox4.Items.Count - 1

                    For i = 0 To count
                        ' Items are matched by the path in their Tag. Items with no Tag are
                        ' skipped before the conversion.
                        If ComboBox4.Items.Item(i).Tag Is Nothing = False AndAlso Convert.ToString(ComboBox4.Items.Item(i).Tag) = pathImagePoint Then
                            ComboBox4.SelectedIndex = i

                            ' A nonzero value here stops the saved ComboBox4 index from overriding
                            ' the image point chosen on the command line.
                            selectImagePoint = 1

                            Exit For
                        End If
                    Next
                End If

            Case "-DIP"
                ' This only sets the flag; other code reads it.
                CreateDefaultImagePoint = True

            Case "-start"
                Main_ChangeVisible(False)

            Case "-EmptyEvents"
                nv = 1
        End Select

        ' When menu item 62 is unchecked, or -EmptyEvents was given, every monitored entry gets
        ' IgnoreChanges = 1 before Monitoring runs at the end of this method.
        If ToolStripMenuItem62.Checked = False OrElse nv = 1 Then
            For Each Mon As Monitoring_StateClass In Monitoring_Coll
                Mon.IgnoreChanges = 1
            Next
        End If

        ' The lists are built here, before the saved combo indices are restored, because the
        ' clamping below reads Items.Count.
        CollectAllImagePointsAndReferenceLinks()
        ConstructItems()
        Monitoring_ConstructItems()

        i = Convert.ToInt32(XMLres.MainNode.GetValue("ComboBox2", "SelectedIndex", 0))
        ' A saved index past the end is clamped to the last item: a stored 7 with 5 items gives 4.
        ' With no items it gives -1, which clears the selection.
        If i > ComboBox2.Items.Count - 1 Then
            i = ComboBox2.Items.Count - 1
        End If
        ComboBox2.SelectedIndex = i

        i = Convert.ToInt32(XMLres.MainNode.GetValue("ComboBox3", "SelectedIndex", 0))
        If i > ComboBox3.Items.Count - 1 Then
            i = ComboBox3.Items.Count - 1
        End If
        ComboBox3.SelectedIndex = i

        ' Skipped when -ip already selected an image point.
        If selectImagePoint = 0 Then
            i = Convert.ToInt32(XMLres.MainNode.GetValue("ComboBox4", "SelectedIndex", 0))
            If i > ComboBox4.Items.Count - 1 Then
                i = ComboBox4.Items.Count - 1
            End If
            ComboBox4.SelectedIndex = i
        End If

        ' Both overloads run, the second one with ComboBox4, after the combo selections are in
        ' place.
        SelectedImagePoint()
        SelectedImagePoint(ComboBox4)

        ' Notes, the last search, the monitoring log and the archive list are loaded after the
        ' main lists exist, and before the license check.
        NotesLoadOrSave(True)
        LoadOrSaveLastFinding(True)
        ConfrontNote()
        UpdateToolStripDropDownButton1()
        LoadOrSaveMonitoringLogFile(True)
        Monitoring_UpdateLog()
        Archive_CreateList()

        VerifyLicensed(Nothing)
        ' If the license popup returns False, the process ends here, before the tray icon is
        ' shown.
        If ShowLicensePopupDialog(True) = False Then
            End

            Exit Sub
        End If

        NotifyIcon1.Visible = True
        ' A True value left by an earlier run shows a warning balloon for 2000 ms. The flag is
        ' then set to True and saved straight away, so the next start sees True unless it is set
        ' back to False before then.
        If Convert.ToBoolean(XMLres.MainNode.GetValue("ProgramWork", "IsDamaged", False)) = True Then
            NotifyIcon1.ShowBalloonTip(2000, PName, Res.GetString("196", Lang_G), ToolTipIcon.Warning)
        End If
        XMLres.MainNode.SetValue("ProgramWork", "IsDamaged", True)
        XMLres.Save()

        ' These custom context-menu events are wired here with AddHandler, once per load, rather
        ' than through Handles clauses.
        AddHandler TextBox5.OpeningContextMenu, AddressOf TextBox5_OpeningContextMenu
        AddHandler TextBox6.OpeningContextMenu, AddressOf TextBox6_OpeningContextMenu
        AddHandler TextBox7.OpeningContextMenu, AddressOf TextBox7_OpeningContextMenu

        ' The tab handler is called directly with Nothing arguments so that the first tab's state
        ' is applied. The handler therefore has to accept a Nothing sender.
        TabControl3_SelectedIndexChanged(Nothing, Nothing)

        ' AllowRefresh is set only after every list, selection and log is built, just before
        ' monitoring starts.
        AllowRefresh = True

        Monitoring()
        braroTo.HelperClasses.Helper.FreeMemory()
    End Sub

End Class
