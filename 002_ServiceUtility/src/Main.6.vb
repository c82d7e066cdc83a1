' Fills the form's list views with service and device rows, highlights differences between two
' captured snapshots, and drives the detail panel and the start, stop, pause and continue actions
' for the main list. OwnerConstructItems rebuilds one of three snapshot views. For ListView3 it
' calls the two IP_Compare overloads: one marks rows that are new or changed against the
' comparison lists, and the other appends rows that exist only in the comparison lists.
' ConstructItems reloads the live SystemService, OtherService and Device lists, then rebuilds
' ListView1 and reselects the row whose service name equals SaveServiceName. The selection handler
' writes SaveServiceName and reads those same lists, and each action button reloads them through
' ConstructItems after its modal Progress dialog closes.
Imports System.ServiceProcess
Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks its three source lists by which list view is passed: ListView2 shows the IP_Comp
    ''' lists, ListView3 shows the IP lists and compares them with the IP_Comp lists, and any other
    ''' view shows the IP_Recovery lists. The view is cleared and refilled, and the previous
    ''' selection is restored by matching the service name in column 3.
    ''' </summary>
    Private Sub OwnerConstructItems(ByVal LV As ListView)
        ' Set to 1 only in the ListView3 branch; in every other branch it stays 0, so neither
        ' IP_Compare overload runs for those views.
        Dim EnableIPCompareS As Byte
        ' Becomes True when either combo's selected item carries Color_DefaultImagePoint. The
        ' other-service and device groups are then left out of ListView3, so only system services
        ' are listed and compared.
        Dim EnableIPCompareB As Boolean
        Dim FirstSelected As Byte
        Dim SelectedServiceName As String = ""

        Me.Cursor = Cursors.WaitCursor
        Dim LVI As ListViewItem
        Dim SC As ServiceClass
        Dim L_SystemService As List(Of ServiceClass)
        Dim L_OtherService As List(Of ServiceClass)
        Dim L_Device As List(Of ServiceClass)
        If LV Is Me.ListView2 Then
            L_SystemService = IP_Comp_SystemService
            L_OtherService = IP_Comp_OtherService
            L_Device = IP_Comp_Device
            Me.TextBox5.Text = CurrentImagePointDescription
        ElseIf LV Is Me.ListView3 Then
            L_SystemService = IP_SystemService
            L_OtherService = IP_OtherService
            L_Device = IP_Device
            EnableIPCompareS = 1
            Me.TextBox6.Text = CurrentImagePointDescription
            ' The counters are zeroed before each ListView3 rebuild because IP_Compare only ever
            ' adds to them; without this reset, totals would grow with every refresh.
            IP_Comp_SystemServiceNotCompared = 0
            IP_Comp_OtherServiceNotCompared = 0
            IP_Comp_DeviceNotCompared = 0
            IP_Comp_NewServiceAndDevice = 0
            IP_Comp_DeletedServiceAndDevice = 0
            If Not Me.ComboBox2.SelectedItem Is Nothing Then
                If Me.ComboBox2.SelectedItem.BackColor = Me.Color_DefaultImagePoint Then
                    EnableIPCompareB = True
                End If
            End If
            If Not Me.ComboBox3.SelectedItem Is Nothing Then
                If Me.ComboBox3.SelectedItem.BackColor = Me.Color_DefaultImagePoint Then
                    EnableIPCompareB = True
                End If
            End If
        Else
            L_SystemService = IP_Recovery_SystemService
            L_OtherService = IP_Recovery_OtherService
            L_Device = IP_Recovery_Device
            Me.TextBox7.Text = CurrentImagePointDescription
        End If
        ' The name is read before Items.Clear, because clearing the items also drops the
        ' selection.
        If LV.SelectedItems.Count > 0 Then
            SelectedServiceName = LV.SelectedItems.Item(0).SubItems(3).Text
        End If
        With LV
            ' BeginUpdate holds repainting until the matching EndUpdate, so the view is redrawn
            ' once after all rows are added.
            .BeginUpdate()
            .Items.Clear()
            ' ToolStripMenuItem10 sets the group order: when checked, system services come before
            ' other services, and when unchecked the order is reversed. Devices always come last.
            ' Each group is added only when its own menu item is checked: 8 for system services, 7
            ' for other services and 9 for devices.
            If Me.ToolStripMenuItem10.Checked Then
                If Me.ToolStripMenuItem8.Checked Then
                    For Each SC In L_SystemService
                        ' Column layout used throughout: 0 display name, 1 status, 2 start mode, 3
                        ' service name, 4 type, 5 description, 6 image path. Column 3 is the key
                        ' for comparison and selection matching.
                        LVI = .Items.Add(SC.DisplayName)
                        LVI.SubItems.Add(Me.GetStatusModeString(SC.Status)).BackColor = Color_SystemService
                        LVI.SubItems.Add(Me.GetStartModeString(SC.Start)).BackColor = Color_SystemService
                        LVI.SubItems.Add(SC.Name).BackColor = Color_SystemService
                        LVI.SubItems.Add(Me.GetTypeString(SC.Type)).BackColor = Color_SystemService
                        LVI.SubItems.Add(SC.Description).BackColor = Color_SystemService
                        LVI.SubItems.Add(SC.ImagePath).BackColor = Color_SystemService
                        LVI.BackColor = Color_SystemService
                        ' With this True the whole row takes the item's colour; IP_Compare turns
                        ' it off so that single highlighted cells can show their own colours.
                        LVI.UseItemStyleForSubItems = True
                        ' Each row is checked against the comparison list of the same category,
                        ' and the count of differing fields goes into that category's NotCompared
                        ' counter by reference.
                        If EnableIPCompareS = 1 Then IP_Compare(LVI, SC, Me.IP_Comp_SystemService, IP_Comp_SystemServiceNotCompared)
                    Next
                    ' Runs once after the group's rows are added. Comparison entries missing from
                    ' the current list are appended at that point, so deleted entries appear at
                    ' the end of their own group.
                    If EnableIPCompareS = 1 Then IP_Compare(Color_SystemService, Me.IP_Comp_SystemService, Me.IP_SystemService)
                End If
                If Me.ToolStripMenuItem7.Checked AndAlso EnableIPCompareB = False Then
                    For Each SC In L_OtherService
                        LVI = .Items.Add(SC.DisplayName)
                        LVI.SubItems.Add(Me.GetStatusModeString(SC.Status)).BackColor = Color_OtherService
                        LVI.SubItems.Add(Me.GetStartModeString(SC.Start)).BackColor = Color_OtherService
                        LVI.SubItems.Add(SC.Name).BackColor = Color_OtherService
                        LVI.SubItems.Add(Me.GetTypeString(SC.Type)).BackColor = Color_OtherService
                        LVI.SubItems.Add(SC.Description).BackColor = Color_OtherService
                        LVI.SubItems.Add(SC.ImagePath).BackColor = Color_OtherService
                        LVI.BackColor = Color_OtherService
                        LVI.UseItemStyleForSubItems = True
                        If EnableIPCompareS = 1 Then IP_Compare(LVI, SC, Me.IP_Comp_OtherService, IP_Comp_OtherServiceNotCompared)
                    Next
                    If EnableIPCompareS = 1 Then IP_Compare(Color_OtherService, Me.IP_Comp_OtherService, Me.IP_OtherService)
                End If
            Else
                If Me.ToolStripMenuItem7.Checked AndAlso EnableIPCompareB = False Then
                    For Each SC In L_OtherService
                        LVI = .Items.Add(SC.DisplayName)
                        LVI.SubItems.Add(Me.GetStatusModeString(SC.Status)).BackColor = Color_OtherService
                        LVI.SubItems.Add(Me.GetStartModeString(SC.Start)).BackColor = Color_OtherService
                        LVI.SubItems.Add(SC.Name).BackColor = Color_OtherService
                        LVI.SubItems.Add(Me.GetTypeString(SC.Type)).BackColor = Color_OtherService
                        LVI.SubItems.Add(SC.Description).BackColor = Color_OtherService
                        LVI.SubItems.Add(SC.ImagePath).BackColor = Color_OtherService
                        LVI.BackColor = Color_OtherService
                        LVI.UseItemStyleForSubItems = True
                        If EnableIPCompareS = 1 Then IP_Compare(LVI, SC, Me.IP_Comp_OtherService, IP_Comp_OtherServiceNotCompared)
                    Next
                    If EnableIPCompareS = 1 Then IP_Compare(Color_OtherService, Me.IP_Comp_OtherService, Me.IP_OtherService)
                End If
                If Me.ToolStripMenuItem8.Checked Then
                    For Each SC In L_SystemService
                        LVI = .Items.Add(SC.DisplayName)
                        LVI.SubItems.Add(Me.GetStatusModeString(SC.Status)).BackColor = Color_SystemService
                        LVI.SubItems.Add(Me.GetStartModeString(SC.Start)).BackColor = Color_SystemService
                        LVI.SubItems.Add(SC.Name).BackColor = Color_SystemService
                        LVI.SubItems.Add(Me.GetTypeString(SC.Type)).BackColor = Color_SystemService
                        LVI.SubItems.Add(SC.Description).BackColor = Color_SystemService
                        LVI.SubItems.Add(SC.ImagePath).BackColor = Color_SystemService
                        LVI.BackColor = Color_SystemService
                        LVI.UseItemStyleForSubItems = True
                        If EnableIPCompareS = 1 Then IP_Compare(LVI, SC, Me.IP_Comp_SystemService, IP_Comp_SystemServiceNotCompared)
                    Next
                    If EnableIPCompareS = 1 Then IP_Compare(Color_SystemService, Me.IP_Comp_SystemService, Me.IP_SystemService)
                End If
            End If
            If Me.ToolStripMenuItem9.Checked AndAlso EnableIPCompareB = False Then
                For Each SC In L_Device
                    LVI = .Items.Add(SC.DisplayName)
                    LVI.SubItems.Add(Me.GetStatusModeString(SC.Status)).BackColor = Color_Device
                    LVI.SubItems.Add(Me.GetStartModeString(SC.Start)).BackColor = Color_Device
                    LVI.SubItems.Add(SC.Name).BackColor = Color_Device
                    LVI.SubItems.Add(Me.GetTypeString(SC.Type)).BackColor = Color_Device
                    LVI.SubItems.Add(SC.Description).BackColor = Color_Device
                    LVI.SubItems.Add(SC.ImagePath).BackColor = Color_Device
                    LVI.BackColor = Color_Device
                    LVI.UseItemStyleForSubItems = True
                    If EnableIPCompareS = 1 Then IP_Compare(LVI, SC, Me.IP_Comp_Device, IP_Comp_DeviceNotCompared)
                Next
                If EnableIPCompareS = 1 Then IP_Compare(Color_Device, Me.IP_Comp_Device, Me.IP_Device)
            End If

            ' Looks for the row whose column 3 matches the saved name; the loop stops at the first
            ' hit, so only one row is reselected.
            If SelectedServiceName IsNot Nothing Then
                For Each LVI In .Items

                    If LVI.SubItems.Item(3).Text = SelectedServiceName Then
                        LVI.Selected = True
                        LVI.EnsureVisible()
                        FirstSelected = 1
                        Exit For
                    End If

                Next
            End If
            ' If no row matched the saved name, the first row is selected instead, so a non-empty
            ' list always ends with a selection.
            If .Items.Count > 0 AndAlso FirstSelected = 0 Then
                .Items(0).Selected = True
            End If
            .EndUpdate()

        End With
        Me.UpdateStatusStripLabels()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Looks up the row's service name (column 3) in the comparison list. If it is absent, only
    ''' cell 0 is marked with Color_NewService and the new-item counter rises. If it is present,
    ''' each field is compared and every differing cell gets Color_ChangeItem. Each difference adds
    ''' 1, so an entry whose status and start mode both changed adds 2 to AllNotCompared.
    ''' </summary>
    Private Sub IP_Compare(ByVal refLVI As ListViewItem, ByVal refSC As ServiceClass, ByVal IP_Comp As List(Of ServiceClass), ByRef AllNotCompared As Integer)
        Dim SC As New ServiceClass
        Dim ServiceExist As Byte

        ' Exit For leaves SC holding the matching entry, and the field comparisons below depend on
        ' that. When nothing matches, SC is not used.
        For Each SC In IP_Comp
            If refLVI.SubItems(3).Text = SC.Name Then
                ServiceExist = 1
                Exit For
            End If
        Next

        ' Without this, the per-cell BackColor and ForeColor set below would be hidden by the row
        ' style.
        refLVI.UseItemStyleForSubItems = False

        If ServiceExist = 0 Then
            refLVI.SubItems.Item(0).BackColor = Me.Color_NewService
            refLVI.SubItems.Item(0).ForeColor = Me.Color_SelectedTextInListView
            Me.IP_Comp_NewServiceAndDevice += 1
        Else
            If SC.DisplayName <> refSC.DisplayName Then
                refLVI.SubItems.Item(0).BackColor = Me.Color_ChangeItem
                refLVI.SubItems.Item(0).ForeColor = Me.Color_SelectedTextInListView
                AllNotCompared += 1
            End If
            If SC.Status <> refSC.Status Then
                refLVI.SubItems.Item(1).BackColor = Me.Color_ChangeItem
                refLVI.SubItems.Item(1).ForeColor = Me.Color_SelectedTextInListView
                AllNotCompared += 1
            End If
            If SC.Start <> refSC.Start Then
                refLVI.SubItems.Item(2).BackColor = Me.Color_ChangeItem
                refLVI.SubItems.Item(2).ForeColor = Me.Color_SelectedTextInListView
                AllNotCompared += 1
            End If
            If SC.Name <> refSC.Name Then
                refLVI.SubItems.Item(3).BackColor = Me.Color_ChangeItem
                refLVI.SubItems.Item(3).ForeColor = Me.Color_SelectedTextInListView
                AllNotCompared += 1
            End If
            If SC.Type <> refSC.Type Then
                refLVI.SubItems.Item(4).BackColor = Me.Color_ChangeItem
                refLVI.SubItems.Item(4).ForeColor = Me.Color_SelectedTextInListView
                AllNotCompared += 1
            End If
            If SC.Description <> refSC.Description Then
                refLVI.SubItems.Item(5).BackColor = Me.Color_ChangeItem
                refLVI.SubItems.Item(5).ForeColor = Me.Color_SelectedTextInListView
                AllNotCompared += 1
            End If
            ' When ToolStripMenuItem158 is checked, every letter-colon pair is removed before
            ' comparing. For example, C:\Win\a.sys and D:\Win\a.sys both become \Win\a.sys and
            ' count as equal, while a change of folder still counts as a difference.
            If Me.ToolStripMenuItem158.Checked Then
                If System.Text.RegularExpressions.Regex.Replace(SC.ImagePath, "[A-Za-z]{1}\:", "") <> System.Text.RegularExpressions.Regex.Replace(refSC.ImagePath, "[A-Za-z]{1}\:", "") Then
                    refLVI.SubItems.Item(6).BackColor = Me.Color_ChangeItem
                    refLVI.SubItems.Item(6).ForeColor = Me.Color_SelectedTextInListView
                    AllNotCompared += 1
                End If
            Else
                If SC.ImagePath <> refSC.ImagePath Then
                    refLVI.SubItems.Item(6).BackColor = Me.Color_ChangeItem
                    refLVI.SubItems.Item(6).ForeColor = Me.Color_SelectedTextInListView
                    AllNotCompared += 1
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reports entries present only in the comparison list. For each comparison entry it scans the
    ''' current list by Name; each entry with no match gets a row appended to ListView3 and is
    ''' counted in IP_Comp_DeletedServiceAndDevice. The cost is one inner scan per comparison entry.
    ''' </summary>
    Private Sub IP_Compare(ByVal refColor As Color, ByVal IP_Comp As List(Of ServiceClass), ByVal IP As List(Of ServiceClass))
        Dim SC As New ServiceClass
        Dim SC_IP As New ServiceClass
        Dim ServiceExist As Byte
        Dim LVI As ListViewItem
        For Each SC_IP In IP_Comp
            ' Reset for each outer entry, because a match found for the previous entry must not
            ' carry over.
            ServiceExist = 0
            For Each SC In IP
                If SC_IP.Name = SC.Name Then
                    ServiceExist = 1
                    Exit For
                End If
            Next
            If ServiceExist = 0 Then
                LVI = Me.ListView3.Items.Add(SC_IP.DisplayName)
                LVI.SubItems.Add(Me.GetStatusModeString(SC_IP.Status)).BackColor = refColor
                LVI.SubItems.Add(Me.GetStartModeString(SC_IP.Start)).BackColor = refColor
                LVI.SubItems.Add(SC_IP.Name).BackColor = refColor
                LVI.SubItems.Add(Me.GetTypeString(SC_IP.Type)).BackColor = refColor
                LVI.SubItems.Add(SC_IP.Description).BackColor = refColor
                LVI.SubItems.Add(SC_IP.ImagePath).BackColor = refColor
                ' Per-cell styling is turned on, so the sub-items keep the group colour while cell
                ' 0 takes Color_DeleteService from the item BackColor set below.
                LVI.UseItemStyleForSubItems = False
                LVI.BackColor = Me.Color_DeleteService
                LVI.ForeColor = Me.Color_SelectedTextInListView
                IP_Comp_DeletedServiceAndDevice += 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reloads the live service and device lists, sorts each one with SpecSort, and rebuilds
    ''' ListView1 with five columns. Group order and filtering follow the same menu items as
    ''' OwnerConstructItems. Each row's BackColor marks its category, and the selection handler and
    ''' the action buttons read that colour back to tell devices from services.
    ''' </summary>
    Friend Sub ConstructItems()
        Dim LVI As ListViewItem
        Dim SC As ServiceClass
        Dim FirstSelected As Byte

        Me.Cursor = Cursors.WaitCursor
        ' Refills the three shared lists that the selection handler later searches, so any row
        ' shown in ListView1 has its matching entry in one of them.
        GetAllCurrentServiceAndDeviceValues(SystemService, OtherService, Device)

        SystemService.Sort(New SpecSort)
        OtherService.Sort(New SpecSort)
        Device.Sort(New SpecSort)

        With Me.ListView1
            .BeginUpdate()
            .Items.Clear()
            If Me.ToolStripMenuItem10.Checked Then
                If Me.ToolStripMenuItem8.Checked Then
                    For Each SC In SystemService
                        LVI = Me.ListView1.Items.Add(SC.DisplayName)
                        LVI.SubItems.Add(Me.GetStatusModeString(SC.Status))
                        LVI.SubItems.Add(Me.GetStartModeString(SC.Start))
                        LVI.SubItems.Add(SC.Name)
                        LVI.SubItems.Add(Me.GetTypeString(SC.Type))
                        LVI.BackColor = Me.Color_SystemService
                    Next
                End If

                If Me.ToolStripMenuItem7.Checked Then
                    For Each SC In OtherService
                        LVI = Me.ListView1.Items.Add(SC.DisplayName)
                        LVI.SubItems.Add(Me.GetStatusModeString(SC.Status))
                        LVI.SubItems.Add(Me.GetStartModeString(SC.Start))
                        LVI.SubItems.Add(SC.Name)
                        LVI.SubItems.Add(Me.GetTypeString(SC.Type))
                        LVI.BackColor = Me.Color_OtherService
                    Next
                End If
            Else
                If Me.ToolStripMenuItem7.Checked Then
                    For Each SC In OtherService
                        LVI = Me.ListView1.Items.Add(SC.DisplayName)
                        LVI.SubItems.Add(Me.GetStatusModeString(SC.Status))
                        LVI.SubItems.Add(Me.GetStartModeString(SC.Start))
                        LVI.SubItems.Add(SC.Name)
                        LVI.SubItems.Add(Me.GetTypeString(SC.Type))
                        LVI.BackColor = Me.Color_OtherService
                    Next
                End If
                If Me.ToolStripMenuItem8.Checked Then
                    For Each SC In SystemService
                        LVI = Me.ListView1.Items.Add(SC.DisplayName)
                        LVI.SubItems.Add(Me.GetStatusModeString(SC.Status))
                        LVI.SubItems.Add(Me.GetStartModeString(SC.Start))
                        LVI.SubItems.Add(SC.Name)
                        LVI.SubItems.Add(Me.GetTypeString(SC.Type))
                        LVI.BackColor = Me.Color_SystemService
                    Next
                End If
            End If
            If Me.ToolStripMenuItem9.Checked Then
                For Each SC In Device
                    LVI = Me.ListView1.Items.Add(SC.DisplayName)
                    LVI.SubItems.Add(Me.GetStatusModeString(SC.Status))
                    LVI.SubItems.Add(Me.GetStartModeString(SC.Start))
                    LVI.SubItems.Add(SC.Name)
                    LVI.SubItems.Add(Me.GetTypeString(SC.Type))
                    LVI.BackColor = Me.Color_Device
                Next
            End If
            ' SaveServiceName is written by the selection handler, so after a start or stop the
            ' same service is selected again in the rebuilt list.
            For Each LVI In .Items
                If LVI.SubItems.Item(3).Text = SaveServiceName Then
                    LVI.Selected = True
                    LVI.EnsureVisible()
                    FirstSelected = 1
                    Exit For
                End If
            Next
            If .Items.Count > 0 AndAlso FirstSelected = 0 Then
                .Items(0).Selected = True
            End If
            .EndUpdate()

        End With
        Me.UpdateStatusStripLabels()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills the detail panel for the first selected row: labels and start-mode choices by
    ''' category, the text fields, the enabled state of the action buttons, and the dependency
    ''' trees. It returns early when the selection is empty, which happens while a selection is
    ''' changing.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If Me.ListView1.SelectedItems.Count = 0 Then Exit Sub

        Dim ServiceControllers() As System.ServiceProcess.ServiceController
        Dim i As Integer
        Dim ServiceExist As Byte
        Dim SC As ServiceClass

        Dim SelectedItem As String = ListView1.SelectedItems.Item(0).Text
        If SelectedItem Is Nothing Then

            Return
        End If

        SC = New ServiceClass
        Me.ComboBox1.Items.Clear()
        ' The category is taken from the row colour that ConstructItems set, so Color_Device must
        ' stay distinct from the service colours. Devices get the Boot and System start modes in
        ' addition to the three modes services get.
        If Me.ListView1.SelectedItems.Item(0).BackColor = Me.Color_Device Then

            Me.Label1.Text = Res.GetString("14", Res.GetString("56", Lang_G), Lang_G) & ":"
            Me.TabPage1.Text = Res.GetString("26", Res.GetString("56", Lang_G), Lang_G)
            Me.ToolStripButton3.ToolTipText = Res.GetString("33", Res.GetString("58", Lang_G), Lang_G)
            Me.Label6.Text = Res.GetString("64") & ":"
            Me.Label9.Text = Res.GetString("65") & ":"

            With Me.ComboBox1.Items
                .Add(Lang.Boot)
                .Add(Lang.System)
                .Add(Lang.Automatic)
                .Add(Lang.Manual)
                .Add(Lang.Disabled)
            End With

        Else
            Me.Label1.Text = Res.GetString("14", Res.GetString("55", Lang_G), Lang_G) & ":"
            Me.TabPage1.Text = Res.GetString("26", Res.GetString("55", Lang_G), Lang_G)
            Me.ToolStripButton3.ToolTipText = Res.GetString("33", Res.GetString("57", Lang_G), Lang_G)
            Me.Label6.Text = Res.GetString("61") & ":"
            Me.Label9.Text = Res.GetString("63") & ":"

            With Me.ComboBox1.Items
                .Add(Lang.Automatic)
                .Add(Lang.Manual)
                .Add(Lang.Disabled)
            End With
        End If
        ' TextBox9 is cleared only when the selection moves to a different service; reselecting
        ' the same name after a rebuild keeps its contents.
        If SaveServiceName <> Me.ListView1.SelectedItems.Item(0).SubItems(3).Text Then
            Me.TextBox9.Clear()
        End If
        SaveServiceName = Me.ListView1.SelectedItems.Item(0).SubItems(3).Text
        Me.Label8.Text = Me.ListView1.SelectedItems.Item(0).Text

        ' The lists are searched in order: system services, then other services, then devices. SC
        ' ends as the matched entry. If no list holds the name, ServiceExist stays 0 and the text
        ' fields and buttons keep their previous values.
        For i = 0 To SystemService.Count - 1
            SC = SystemService.Item(i)
            If Me.ListView1.SelectedItems.Item(0).SubItems(3).Text = SC.Name Then
                ServiceExist = 1
                Exit For
            End If
        Next
        If ServiceExist = 0 Then
            For i = 0 To OtherService.Count - 1
                SC = OtherService.Item(i)
                If Me.ListView1.SelectedItems.Item(0).SubItems(3).Text = SC.Name Then
                    ServiceExist = 1
                    Exit For
                End If
            Next
        End If
        If ServiceExist = 0 Then
            For i = 0 To Device.Count - 1
                SC = Device.Item(i)
                If Me.ListView1.SelectedItems.Item(0).SubItems(3).Text = SC.Name Then
                    ServiceExist = 1
                    Exit For
                End If
            Next
        End If

        If ServiceExist = 1 Then
            With SC
                Me.TextBox1.Text = .Name
                Me.TextBox2.Text = .DisplayName
                Me.TextBox3.Text = .ImagePath
                Me.TextBox4.Text = .Description

                Dim StartUp As String
                ' Any start value other than Boot, System, Automatic or Manual is shown as
                ' Disabled.
                Select Case .Start
                    Case StartUpModeEnum.Boot
                        StartUp = Lang.Boot
                    Case StartUpModeEnum.System
                        StartUp = Lang.System
                    Case StartUpModeEnum.Automatic
                        StartUp = Lang.Automatic
                    Case StartUpModeEnum.Manual
                        StartUp = Lang.Manual
                    Case Else
                        StartUp = Lang.Disabled
                End Select

                ' The flag is 1 only while SelectedIndex is being set from code; that assignment
                ' raises the combo's SelectedIndexChanged event.
                LockUpdateCB1 = 1
                ' FindString matches by prefix and returns -1 when nothing matches, which leaves
                ' the combo with no selection.
                Me.ComboBox1.SelectedIndex = Me.ComboBox1.FindString(StartUp)
                LockUpdateCB1 = 0

                ' Worked cases, with Button1 start, Button2 stop, Button3 pause and Button4
                ' continue. A running service that can stop and pause gets stop and pause enabled.
                ' A paused one gets stop and continue. A stopped one gets only start. Button2's
                ' value from the next line is overwritten by CanStop, and the later checks can
                ' only turn buttons off.
                Me.Button1.Enabled = Not CBool(.Status = ServiceControllerStatus.Running)
                Me.Button2.Enabled = Not Me.Button1.Enabled
                Me.Button2.Enabled = .CanStop
                Me.Button3.Enabled = CBool(.Status = ServiceControllerStatus.Running)
                Me.Button4.Enabled = CBool(.Status = ServiceControllerStatus.Paused)
                If .Status = ServiceControllerStatus.Paused Then
                    Me.Button1.Enabled = False
                End If
                If .CanPauseAndContinue = False Then
                    Me.Button3.Enabled = False
                    Me.Button4.Enabled = False
                End If
                Me.ComboBox1.Enabled = True
                If .Status = ServiceControllerStatus.Stopped Then
                    Me.Button2.Enabled = False
                    Me.Button3.Enabled = False
                    Me.Button4.Enabled = False
                End If
                ' A disabled start mode blocks start, pause and continue but leaves stop as
                ' earlier set, so a running service can still be stopped.
                If .Start = StartUpModeEnum.Desabled Then
                    Me.Button1.Enabled = False
                    Me.Button3.Enabled = False
                    Me.Button4.Enabled = False

                End If
                ' TextBox9 can be edited only while the service is stopped.
                Me.TextBox9.ReadOnly = CBool(.Status <> ServiceControllerStatus.Stopped)
            End With

            Me.ToolStripButton3.Enabled = True
            ' For system services and devices, ToolStripButton3 follows menu items 18 and 19;
            ' other services keep it enabled. ToolStripMenuItem119 then mirrors the button.
            If Me.ListView1.SelectedItems.Item(0).BackColor = Me.Color_SystemService Then
                Me.ToolStripButton3.Enabled = Me.ToolStripMenuItem18.Checked
            End If
            If Me.ListView1.SelectedItems.Item(0).BackColor = Me.Color_Device Then
                Me.ToolStripButton3.Enabled = Me.ToolStripMenuItem19.Checked
            End If
            Me.ToolStripMenuItem119.Enabled = Me.ToolStripButton3.Enabled
        End If

        '*********Dependencies*********

        Dim ServiceController As System.ServiceProcess.ServiceController

        ' The controller is built from the name just saved, so the trees describe the row that is
        ' now selected.
        ServiceController = New System.ServiceProcess.ServiceController(SaveServiceName)

        Me.TreeView1.Nodes.Clear()
        ServiceControllers = ServiceController.ServicesDependedOn

        ' The image list is removed so dependency nodes show no icon; it is restored only for the
        ' placeholder node, which uses image index 0.
        Me.TreeView1.ImageList = Nothing
        i = 0
        Do While i <= ServiceControllers.Length - 1
            Try
                Dim TempNode As TreeNode
                ' Reading a dependency can raise InvalidOperationException; that entry then
                ' becomes an Error node and the loop goes on to the next one. AddNode receives
                ' True for the depended-on tree and False for the dependents tree.
                TempNode = TreeView1.Nodes.Add(ServiceControllers(i).DisplayName)
                AddNode(True, TempNode)
            Catch ex As InvalidOperationException

                TreeView1.Nodes.Add("Error")
            End Try
            i = i + 1
        Loop

        ' An empty tree shows a single placeholder node with the localized text instead of staying
        ' blank.
        If TreeView1.Nodes.Count = 0 Then
            Me.TreeView1.ImageList = Me.ImageList1
            Me.TreeView1.Nodes.Add("", Res.GetString("62", Lang_G), 0)
        End If

        Me.TreeView2.Nodes.Clear()
        ServiceControllers = ServiceController.DependentServices

        Me.TreeView2.ImageList = Nothing
        i = 0
        Do While i <= ServiceControllers.Length - 1
            Try
                Dim TempNode As TreeNode
                TempNode = TreeView2.Nodes.Add(ServiceControllers(i).DisplayName)
                AddNode(False, TempNode)
            Catch ex As InvalidOperationException
                TreeView2.Nodes.Add("Error")
            End Try
            i = i + 1
        Loop

        If TreeView2.Nodes.Count = 0 Then
            Me.TreeView2.ImageList = Me.ImageList1
            Me.TreeView2.Nodes.Add("", Res.GetString("62", Lang_G), 0)
        End If
        ' ConfrontNote runs last, after the panel and the trees reflect the new selection.
        Me.ConfrontNote()
    End Sub

    ''' <summary>
    ''' Starts the selected item. The category word comes from the row colour, the Progress dialog
    ''' receives StartPending, and after the modal dialog closes ConstructItems reloads so that the
    ''' new status is listed.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Form As New Progress(Me)
        Dim Txt As String

        If Me.ListView1.SelectedItems.Item(0).BackColor = Me.Color_Device Then
            Txt = Res.GetString("54", Lang_G)
        Else
            Txt = Res.GetString("53", Lang_G)
        End If

        Form.State = ServiceControllerStatus.StartPending
        Form.Label1.Text = Res.GetString("38", Res.GetString("39", Lang_G), Txt, vbNewLine & Me.ListView1.SelectedItems.Item(0).Text, Lang_G)
        Form.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        Form.Dispose()
        Form = Nothing
        Me.ConstructItems()
        Me.Focus()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Passes the service name from column 3, not the display name, because ServiceController
        ' is opened by that name.
        Me.StopedService(Me.ListView1.SelectedItems.Item(0).SubItems(3).Text)

    End Sub
    ''' <summary>
    ''' Stops a service by name. It returns at once if the service is already stopped. If any
    ''' dependent service is running, the user must confirm with OK in StopOtherServiceDialog;
    ''' otherwise the stop goes ahead directly. Once the stop goes ahead, the Progress dialog runs
    ''' and ListView1 is rebuilt.
    ''' </summary>
    Friend Sub StopedService(ByVal StrongName As String)
        Dim ServiceControllers() As System.ServiceProcess.ServiceController
        Dim ServiceController As System.ServiceProcess.ServiceController
        ServiceController = New System.ServiceProcess.ServiceController(StrongName)
        If ServiceController.Status = ServiceControllerStatus.Stopped Then
            Return
        End If
        ServiceControllers = ServiceController.DependentServices

        Dim i As Integer
        Dim DependentRunning As Byte
        Dim TryStop As Byte
        ' Only dependents in the Running state trigger the prompt; paused or pending dependents do
        ' not.
        For i = 0 To ServiceControllers.Length - 1
            If ServiceControllers(i).Status = ServiceControllerStatus.Running Then
                DependentRunning = 1
                Exit For
            End If
        Next

        If DependentRunning = 1 Then
            Dim Txt As String
            ' Here the category word comes from KnowType on the controller, not from the row
            ' colour, because this method receives only a name.
            If Me.KnowType(ServiceController) = ServiceUtility.Main.KnowTypeEnum.Device Then
                Txt = Res.GetString("56", Lang_G)
            Else
                Txt = Res.GetString("55", Lang_G)
            End If
            Dim StopOtherService As New StopOtherServiceDialog(Me, Txt)
            If StopOtherService.ShowDialog = DialogResult.OK Then
                TryStop = 1
            End If
        Else
            TryStop = 1
        End If

        If TryStop = 1 Then

            Dim Txt As String
            If Me.KnowType(ServiceController) = ServiceUtility.Main.KnowTypeEnum.Device Then
                Txt = Res.GetString("54", Lang_G)
            Else
                Txt = Res.GetString("53", Lang_G)
            End If
            Dim Form As New Progress(Me)
            ' The Progress dialog gets the state for this action; the other buttons pass
            ' StartPending, Paused and ContinuePending.
            Form.State = ServiceControllerStatus.Stopped
            Form.Label1.Text = Res.GetString("38", Res.GetString("40", Lang_G), Txt, vbNewLine & Me.ListView1.SelectedItems.Item(0).Text, Lang_G)
            Form.ShowDialog()
            Me.ConstructItems()
            Me.Focus()
        End If
        ' Reached whether or not the user confirmed the stop, so the controller opened above is
        ' closed on both paths.
        ServiceController.Close()
    End Sub

    ''' <summary>
    ''' Pauses the selected item through the Progress dialog with state Paused, then reloads
    ''' ListView1.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Form As New Progress(Me)
        Dim Txt As String

        If Me.ListView1.SelectedItems.Item(0).BackColor = Me.Color_Device Then
            Txt = Res.GetString("54", Lang_G)
        Else
            Txt = Res.GetString("53", Lang_G)
        End If

        Form.State = ServiceControllerStatus.Paused
        Form.Label1.Text = Res.GetString("38", Res.GetString("41", Lang_G), Txt, vbNewLine & Me.ListView1.SelectedItems.Item(0).Text, Lang_G)
        Form.ShowDialog()
        Me.ConstructItems()
        Me.Focus()

    End Sub
    ''' <summary>
    ''' Resumes a paused item through the Progress dialog with state ContinuePending, then reloads
    ''' ListView1.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim Form As New Progress(Me)
        Dim Txt As String

        If Me.ListView1.SelectedItems.Item(0).BackColor = Me.Color_Device Then
            Txt = Res.GetString("54", Lang_G)
        Else
            Txt = Res.GetString("53", Lang_G)
        End If

        Form.State = ServiceControllerStatus.ContinuePending
        Form.Label1.Text = Res.GetString("38", Res.GetString("42", Lang_G), Txt, vbNewLine & Me.ListView1.SelectedItems.Item(0).Text, Lang_G)
        Form.ShowDialog()
        Me.ConstructItems()
        Me.Focus()

    End Sub
    ''' <summary>
    ''' Loads the children of the node about to expand in the depended-on tree by passing True to
    ''' AddNode.
    ''' </summary>
    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
        AddNode(True, e.Node)
    End Sub
    ''' <summary>
    ''' Same as for TreeView1, but passes False so AddNode fills the tree of dependent services.
    ''' </summary>
    Private Sub TreeView2_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView2.BeforeExpand
        AddNode(False, e.Node)
    End Sub
End Class
