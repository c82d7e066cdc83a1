' Implements part of the main form: it builds service dependency trees, changes start types in the
' registry, deletes services, keeps a path list in a text file, syncs selections between two
' service lists, and drives the recovery tab. Deletion and recovery follow the same order: confirm
' with the user, ask SetDescriptionSystemRestore for a description, optionally create a restore
' point while the modal WP dialog waits, then continue in a callback marshalled back with Invoke.
' Each callback removes its own handler before doing anything else. The form-level fields WP and
' IP_Recovery_RecoveryDialog are shared across these steps, so only one such operation is in
' progress at a time.
Imports System.Runtime.InteropServices
Imports System.ServiceProcess
Imports System.Management
Imports Microsoft.Win32
Imports System.IO
Imports System.Text
Imports braroTo.HelperClasses
Partial Public Class Main
    Inherits System.Windows.Forms.Form

#Region "Methods"

    ''' <summary>
    ''' Rebuilds the children of SelectedNode, using the node's Text as the service to query, and
    ''' recurses into each child so the whole chain is shown. Each child is labelled with a
    ''' DisplayName, and ServiceController also accepts a display name, so the recursion works.
    ''' Example: if A depends on B and B depends on C, then DependedOn = True on A yields A &gt; B
    ''' &gt; C. The same node is returned after it has been filled.
    ''' </summary>
    Private Function AddNode(ByVal DependedOn As Boolean, ByVal SelectedNode As TreeNode) As TreeNode
        Dim ServiceItems() As ServiceController
        'Create the service controller for the selected node
        Dim SC As New ServiceController(SelectedNode.Text)
        Dim Count As Integer
        Dim i As Integer
        'Clear the current nodes
        SelectedNode.Nodes.Clear()
        'First see if we want to get the services depended on,
        'setting the enumeration to "dependents" or "dependedon" accordingly
        If DependedOn Then ServiceItems = SC.ServicesDependedOn Else _
        ServiceItems = SC.DependentServices
        'Set count equal to the number of dependent services
        Count = ServiceItems.Length - 1
        For i = 0 To Count
            'Add a node for each service
            Dim Node = SelectedNode.Nodes.Add(ServiceItems(i).DisplayName)
            'If the service has other services that depend on it,
            'or that it depends on, we find these dependents recursively
            AddNode(DependedOn, Node)
        Next
        'Returns the updated node back to the user
        Return SelectedNode
    End Function

    Private Sub Label8_MouseMouve(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label8.MouseMove
        ShowToolTip(Label8)
    End Sub

    ''' <summary>
    ''' Writes the chosen start type straight into the service's registry key. LockUpdateCB1 = 1
    ''' lets other code set ComboBox1 without triggering a registry write.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If LockUpdateCB1 = 1 Then Exit Sub
        Dim SubKeys() As String
        Dim NewKey As Microsoft.Win32.RegistryKey = Nothing
        Dim i, x As Integer
        Dim FindIt As Byte
        ' Opened writable so that the matching subkey, also opened writable, can receive the
        ' "Start" value.
        Dim ServiceRegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services", True)
        SubKeys = ServiceRegKey.GetSubKeyNames
        x = SubKeys.Length - 1
        ' Column 3 of the selected row holds the service's key name; the loop leaves NewKey on the
        ' matching subkey, and if nothing matches FindIt stays 0 and nothing is written.
        For i = 0 To x
            NewKey = ServiceRegKey.OpenSubKey(SubKeys(i), True)
            If SubKeys(i) = ListView1.SelectedItems(0).SubItems(3).Text Then FindIt = 1 : Exit For
        Next
        If FindIt = 1 Then
            ' Device rows list all five Windows start values, so the index is the value itself (0
            ' boot through 4 disabled).
            If ListView1.SelectedItems(0).BackColor = Color_Device Then
                Select Case ComboBox1.SelectedIndex
                    Case 0 : NewKey.SetValue("Start", 0)
                    Case 1 : NewKey.SetValue("Start", 1)
                    Case 2 : NewKey.SetValue("Start", 2)
                    Case 3 : NewKey.SetValue("Start", 3)
                    Case 4 : NewKey.SetValue("Start", 4)
                End Select
            Else
                ' Service rows list only three choices, shifted by two: index 0 writes 2
                ' (automatic), 1 writes 3 (manual), 2 writes 4 (disabled). Example: choosing index
                ' 1 on a service stores Start = 3.
                Select Case ComboBox1.SelectedIndex
                    Case 0 : NewKey.SetValue("Start", 2)
                    Case 1 : NewKey.SetValue("Start", 3)
                    Case 2 : NewKey.SetValue("Start", 4)
                End Select
            End If
            If NewKey IsNot Nothing Then NewKey.Close()
            ServiceRegKey.Close()
            ' The list is rebuilt so the new start type shows at once.
            ConstructItems()
        End If
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        DeleteService()
    End Sub

    Private Sub ToolStripMenuItem119_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem119.Click
        DeleteService()
    End Sub

    Private Sub ToolStripMenuItem23_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem23.DropDownOpening
        ' The menu caption is built from a different inner string depending on whether the
        ' selected row is a device or a service.
        If ListView1.SelectedItems(0).BackColor = Color_Device Then ToolStripMenuItem119.Text = Res.GetString("33", Res.GetString("58", Lang_G), Lang_G) Else ToolStripMenuItem119.Text = Res.GetString("33", Res.GetString("57", Lang_G), Lang_G)
    End Sub

    ''' <summary>
    ''' Deletes the selected service or device after confirmation. Cancel in the description dialog
    ''' aborts. NoCreateSystemRestore deletes at once. Otherwise a restore point is created first,
    ''' but only when ToolStripButton4 is checked. When a restore point is made, deletion continues
    ''' in SetSR_ReturnState rather than here.
    ''' </summary>
    Private Sub DeleteService()
        ShowLicensePopupDialog(False)
        Dim TypStr, Descriptions As String
        If ListView1.SelectedItems(0).BackColor = Color_Device Then
            TypStr = Res.GetString("68", Lang_G)
            Descriptions = Res.GetString("71", Res.GetString("56"), ListView1.SelectedItems(0).Text, Lang_G)
            ' Device rows get an extra informational message before the Yes/No confirmation.
            MsgBox(Res.GetString("249"), MsgBoxStyle.Information)
        Else
            TypStr = Res.GetString("67", Lang_G)
            Descriptions = Res.GetString("71", Res.GetString("55"), ListView1.SelectedItems(0).Text, Lang_G)
        End If
        If MsgBox(Res.GetString("34", TypStr, Lang_G), MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Select Case (SetDescriptionSystemRestore(Descriptions))
                Case DescriptionSystemRestoreDialogEnum.Cancel
                    Exit Sub
                Case DescriptionSystemRestoreDialogEnum.NoCreateSystemRestore
                    Invoker_DeleteService()
                    Exit Sub
            End Select
            If ToolStripButton4.Checked Then
                WP = New WaitProgress(Me)
                WP.Text = Res.GetString("69", Lang_G)
                WP.Label1.Text = Res.GetString("70")
                ' The handler is attached before SetRestorePoint is called so the completion event
                ' cannot be missed, and ShowDialog blocks here until the callback closes WP.
                AddHandler Helper.SystemRestore.ReturnState, AddressOf SetSR_ReturnState
                Helper.SystemRestore.SetRestorePoint(Descriptions, braroTo.HelperClasses.Helper.SystemRestore.RestorePtType.CHECKPOINT)
                If WP IsNot Nothing Then WP.ShowDialog()
            Else
                Invoker_DeleteService()
            End If
        End If
    End Sub

    Private Sub TextBox1_2_3_4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox4.MouseMove, TextBox3.MouseMove, TextBox1.MouseMove, TextBox2.MouseMove
        ShowToolTip(CType(sender, System.Windows.Forms.TextBox))
    End Sub

    ''' <summary>
    ''' Completion callback for the restore point. It detaches itself first so a later restore point
    ''' does not run a second deletion. Invoke moves the UI work onto the form's thread. On failure
    ''' the user can still choose to go on with the deletion; answering No stops here.
    ''' </summary>
    Private Sub SetSR_ReturnState(ByVal Sucsess As Boolean)
        RemoveHandler Helper.SystemRestore.ReturnState, AddressOf SetSR_ReturnState
        If WP IsNot Nothing Then
            Invoke(New MethodInvoker(AddressOf Invoker_SetPtProgressClose))
            If Sucsess = False Then If MsgBox(Res.GetString("72", Lang_G), MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        End If
        ' When WP is Nothing the failure prompt is skipped and deletion proceeds directly.
        Invoke(New MethodInvoker(AddressOf Invoker_DeleteService))
    End Sub

    ''' <summary>
    ''' Starts the actual removal. If other services depend on this one, the user is warned and can
    ''' back out. The removal reports through Helper.Service.RemoveOperationResult, handled in
    ''' DeleteService_OperationResult, while WP is shown modally.
    ''' </summary>
    Private Sub Invoker_DeleteService()
        Dim item As ListViewItem = ListView1.SelectedItems(0)
        If item Is Nothing Then Exit Sub
        Dim a As String
        If item.BackColor = Color_Device Then a = Res.GetString("56", Lang_G) Else a = Res.GetString("55", Lang_G)
        Dim SC As New ServiceController(item.SubItems(3).Text)
        If SC.DependentServices.Length > 0 Then If MsgBox(Res.GetString("77", a, Lang_G), MsgBoxStyle.Information Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        ' The controller is only needed for the dependents check, so it is closed before the
        ' long-running removal starts.
        SC.Close()
        WP = New WaitProgress(Me)
        WP.Text = Res.GetString("75", a, Lang_G)
        WP.Label1.Text = Res.GetString("70")
        AddHandler Helper.Service.RemoveOperationResult, AddressOf DeleteService_OperationResult
        ' Both the visible text and the key name from column 3 are passed on.
        Helper.Service.Remove(item.Text, item.SubItems(3).Text)
        If WP IsNot Nothing Then WP.ShowDialog()
    End Sub

    ''' <summary>
    ''' Detaches itself first, then marshals to the UI thread. On failure the exception is written
    ''' to the error log before the deny message is shown.
    ''' </summary>
    Private Sub DeleteService_OperationResult(ByVal Sucsess As Boolean, ByVal ex As Exception)
        RemoveHandler Helper.Service.RemoveOperationResult, AddressOf DeleteService_OperationResult
        If Sucsess Then
            Invoke(New MethodInvoker(AddressOf Invoker_DeleteService_Sucsess))
        Else
            ErrorLog.WriteErrorLogFile(ex)
            Invoke(New MethodInvoker(AddressOf Invoker_DeleteService_Deny))
        End If
    End Sub

    ''' <summary>
    ''' The selected item is captured before ConstructItems rebuilds the list, so its text is still
    ''' available for the success message afterwards.
    ''' </summary>
    Private Sub Invoker_DeleteService_Sucsess()
        Dim item As ListViewItem = ListView1.SelectedItems(0)
        Dim a As String
        If item.BackColor = Color_Device Then a = Res.GetString("56", Lang_G) Else a = Res.GetString("55", Lang_G)
        ConstructItems()
        Invoker_SetPtProgressClose()
        MsgBox(Res.GetString("74", a, vbCrLf & item.Text, Lang_G), MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' Uses different type strings than the success path and closes the progress dialog before
    ''' reporting the failure.
    ''' </summary>
    Private Sub Invoker_DeleteService_Deny()
        Dim item As ListViewItem = ListView1.SelectedItems(0)
        Dim a As String
        If item.BackColor = Color_Device Then a = Res.GetString("58", Lang_G) Else a = Res.GetString("57", Lang_G)
        Invoker_SetPtProgressClose()
        MsgBox(Res.GetString("73", a, vbCrLf & item.Text, Lang_G), MsgBoxStyle.Exclamation)
    End Sub

    Private Sub ToolStripMenuItem121_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem121.Click
        EditService()
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        EditService()
    End Sub

    ''' <summary>
    ''' Opens the edit dialog modally; AllRefresh runs only when it returns OK.
    ''' </summary>
    Private Sub EditService()
        Dim d As New EditServiceDialog(Me)
        If d.ShowDialog = Windows.Forms.DialogResult.OK Then AllRefresh() : d.Dispose() : d = Nothing
    End Sub

    ''' <summary>
    ''' Load = True replaces IP_Paths with the lines of PathsReference.txt in the startup folder. If
    ''' the file is missing, IP_Paths is left untouched. Load = False overwrites the file with one
    ''' line per entry. Read and write exceptions are swallowed, and the Finally blocks still close
    ''' the streams.
    ''' </summary>
    Private Sub IP_PathsReference(ByVal Load As Boolean)
        Dim FileName As String = Application.StartupPath & "\" & "PathsReference.txt"
        Dim b As System.IO.StreamReader = Nothing
        If Load Then
            If System.IO.File.Exists(FileName) = False Then Exit Sub
            IP_Paths.Clear()
            Try
                ' True lets the reader detect the encoding from a byte order mark.
                b = New StreamReader(FileName, True)
                ' Peek returns -1 at end of stream, so every line including the last is read.
                Do While (b.Peek() <> -1)
                    IP_Paths.Add(b.ReadLine)
                Loop
            Catch ex As System.Exception
            Finally
                If b IsNot Nothing Then b.Close()
            End Try
        Else
            Dim a As System.IO.StreamWriter = Nothing
            Try
                ' False means overwrite rather than append, so the file always mirrors IP_Paths
                ' exactly.
                a = New System.IO.StreamWriter(FileName, False)
                For Each item In IP_Paths
                    a.WriteLine(item)
                Next
            Catch ex As System.Exception
            Finally
                If a IsNot Nothing Then
                    a.Flush()
                    a.Close()
                End If
            End Try
        End If
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        SelectedImagePoint()
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        SelectedImagePoint()
    End Sub

    Private Sub ListView2_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView2.DoubleClick
        ComparesingSyncFromName()
    End Sub

    Private Sub ListView3_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView3.DoubleClick
        ComparesingSyncFromName()
    End Sub

    Private Sub ToolStripMenuItem127_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem127.Click
        ComparesingSyncFromName()
    End Sub


    Private Sub ToolStripButton20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton20.Click
        ComparesingSyncFromName()
    End Sub

    ''' <summary>
    ''' Finds the counterpart of the selected row in the other list by its column 3 key name.
    ''' FocusedIndex = 0 makes ListView2 the source; any other value makes ListView3 the source.
    ''' Subitems are searched with prefix matching off. When no row matches, the Hand system sound
    ''' plays and the selection is left as it was.
    ''' </summary>
    Private Sub ComparesingSyncFromName()
        If FocusedIndex = 0 Then
            If ListView2.SelectedItems.Count > 0 Then
                Dim item As ListViewItem = ListView3.FindItemWithText(ListView2.SelectedItems(0).SubItems(3).Text, True, 0, False)
                If item Is Nothing Then System.Media.SystemSounds.Hand.Play() : Exit Sub
                item.Selected = True
                item.EnsureVisible()
            End If
        Else
            If ListView3.SelectedItems.Count > 0 Then
                Dim item As ListViewItem = ListView2.FindItemWithText(ListView3.SelectedItems(0).SubItems(3).Text, True, 0, False)
                If item Is Nothing Then System.Media.SystemSounds.Hand.Play() : Exit Sub
                item.Selected = True
                item.EnsureVisible()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles the check mark, then rebuilds ListView3 so it reflects the new state.
    ''' </summary>
    Private Sub ToolStripMenuItem158_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem158.Click
        ToolStripMenuItem158.Checked = Not ToolStripMenuItem158.Checked
        OwnerConstructItems(ListView3)
    End Sub

    ''' <summary>
    ''' Opens a new RecoveryDialog holding the given entries and shows its list in the lower panel.
    ''' The recovery toolbar buttons are made visible only when TabControl3 is on tab 2. The add and
    ''' remove commands are enabled according to the current selections. The commands that pick a
    ''' recovery set (buttons 9–14, menu items 29–34) are disabled until DenyRecovery closes the
    ''' panel.
    ''' </summary>
    Private Sub Recovery(ByVal AllServiceAndDevices As List(Of ServiceClass))
        IP_Recovery_RecoveryDialog = New RecoveryDialog(Me)
        With IP_Recovery_RecoveryDialog
            .RD_ListView1.Columns(0).Text = Res.GetString("13", Lang_G)
            .RD_ListView1.Columns(1).Text = Res.GetString("16")
            .Recovery = AllServiceAndDevices
            .CreateList()
        End With
        SplitContainer2.Panel2Collapsed = False
        SplitContainer2.Margin = New Padding(0)
        ToolStripButton28.Visible = (TabControl3.SelectedIndex = 2)
        ToolStripButton29.Visible = (TabControl3.SelectedIndex = 2)
        ToolStripButton28.Enabled = True
        ToolStripButton29.Enabled = True
        ToolStripSeparator33.Visible = (TabControl3.SelectedIndex = 2)
        ToolStripButton16.Visible = TabControl3.SelectedIndex = 2
        ToolStripButton17.Visible = TabControl3.SelectedIndex = 2
        ToolStripButton16.Enabled = ListView4.SelectedItems.Count > 0
        ToolStripButton17.Enabled = IP_Recovery_RecoveryDialog.RD_ListView1.SelectedItems.Count > 0
        ToolStripSeparator38.Visible = TabControl3.SelectedIndex = 2
        ToolStripMenuItem122.Enabled = ListView4.SelectedItems.Count > 0
        ToolStripMenuItem123.Enabled = IP_Recovery_RecoveryDialog.RD_ListView1.SelectedItems.Count > 0
        ToolStripMenuItem116.Enabled = True
        ToolStripMenuItem117.Enabled = True
        ToolStripButton9.Enabled = False
        ToolStripButton10.Enabled = False
        ToolStripButton11.Enabled = False
        ToolStripButton12.Enabled = False
        ToolStripButton13.Enabled = False
        ToolStripButton14.Enabled = False
        ToolStripMenuItem29.Enabled = False
        ToolStripMenuItem30.Enabled = False
        ToolStripMenuItem31.Enabled = False
        ToolStripMenuItem32.Enabled = False
        ToolStripMenuItem33.Enabled = False
        ToolStripMenuItem34.Enabled = False
        UpdateStatusStripLabels()
    End Sub

#End Region

#Region "Recovery Tabpage"

    ''' <summary>
    ''' Merges the three recovery lists in the order other services, system services, devices into a
    ''' new list.
    ''' </summary>
    Private Sub RecoveryAll()
        Dim o As New List(Of ServiceClass)
        o.AddRange(IP_Recovery_OtherService)
        o.AddRange(IP_Recovery_SystemService)
        o.AddRange(IP_Recovery_Device)
        Recovery(o)
    End Sub

    ''' <summary>
    ''' Builds a recovery set from the rows selected in ListView4, matching column 3 against
    ''' ServiceClass.Name and taking the first match for each row. With nothing selected the method
    ''' returns before opening the panel. Example: two selected rows whose names exist yield a
    ''' two-entry list in selection order; rows with no match are skipped.
    ''' </summary>
    Private Sub RecoverySelected()
        Dim AllServiceAndDevices As New List(Of ServiceClass)
        Dim a As New List(Of ServiceClass)
        Dim cx As Integer = Me.ListView4.SelectedItems.Count - 1
        If cx = -1 Then Exit Sub
        AllServiceAndDevices.AddRange(IP_Recovery_OtherService)
        AllServiceAndDevices.AddRange(IP_Recovery_SystemService)
        AllServiceAndDevices.AddRange(IP_Recovery_Device)
        For ci = 0 To cx
            For Each item In AllServiceAndDevices
                If Me.ListView4.SelectedItems(ci).SubItems(3).Text = item.Name Then a.Add(item) : Exit For
            Next
        Next
        Recovery(a)
    End Sub

    ''' <summary>
    ''' Reads the file whose path is held in the Tag of the selected ComboBox4 item: a string, which
    ''' is discarded, then a byte. If that byte is 0, or the file could not be read, a warning is
    ''' shown. Otherwise only the system services are loaded for recovery.
    ''' </summary>
    Private Sub RecoveryByDefault()
        Dim b1 As System.IO.BinaryReader = Nothing : Dim fs As System.IO.FileStream = Nothing : Dim b1int As Byte
        Try
            fs = New FileStream(Convert.ToString(ComboBox4.SelectedItem.Tag), System.IO.FileMode.Open, System.IO.FileAccess.Read)
            b1 = New BinaryReader(fs)
            Dim a As String = b1.ReadString
            b1int = b1.ReadByte
        Catch ex As Exception
        Finally
            If b1 IsNot Nothing Then b1.Close()
            If fs IsNot Nothing Then fs.Close()
        End Try
        ' b1int starts at 0, so any exception while opening or reading the file leads to the
        ' warning branch.
        If b1int = 0 Then
            MsgBox(Res.GetString("135", Lang_G), MsgBoxStyle.Exclamation)
        Else
            Recovery(IP_Recovery_SystemService)
        End If
    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        SelectedImagePoint(ComboBox4)
    End Sub

    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        RecoveryAll()
    End Sub
    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        RecoverySelected()
    End Sub
    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        Recovery(IP_Recovery_OtherService)
    End Sub
    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        Recovery(IP_Recovery_SystemService)
    End Sub
    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        Recovery(IP_Recovery_Device)
    End Sub
    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        RecoveryByDefault()
    End Sub

    ''' <summary>
    ''' Same pattern as SetSR_ReturnState, except that recovery continues only when WP exists.
    ''' </summary>
    Private Sub Recovery_SR_ReturnState(ByVal Sucsses As Boolean)
        RemoveHandler Helper.SystemRestore.ReturnState, AddressOf Recovery_SR_ReturnState
        If WP IsNot Nothing Then
            Invoke(New MethodInvoker(AddressOf Invoker_SetPtProgressClose))
            If Sucsses = False Then If MsgBox(Res.GetString("133", Lang_G), MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
            Invoke(New MethodInvoker(AddressOf Invoker_Recovery))
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list, resets HideProgressBar to 0 and starts ProcessTimer. The Begin commands
    ''' are disabled so the run cannot be started twice.
    ''' </summary>
    Private Sub Invoker_Recovery()
        ToolStripButton28.Enabled = False
        ToolStripMenuItem116.Enabled = False
        IP_Recovery_RecoveryDialog.CreateList()
        IP_Recovery_RecoveryDialog.HideProgressBar = 0
        IP_Recovery_RecoveryDialog.ProcessTimer.Start()
    End Sub

    ''' <summary>
    ''' Selects the row in the recovery list that matches the double-clicked ListView4 row, trying
    ''' its display text first and its column 3 key name second.
    ''' </summary>
    Private Sub ListView4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView4.DoubleClick
        If Not (IP_Recovery_RecoveryDialog Is Nothing) AndAlso ListView4.SelectedItems.Count > 0 Then
            Dim item As ListViewItem = IP_Recovery_RecoveryDialog.RD_ListView1.FindItemWithText(ListView4.SelectedItems(0).Text, False, 0, False)
            If item Is Nothing Then item = IP_Recovery_RecoveryDialog.RD_ListView1.FindItemWithText(ListView4.SelectedItems(0).SubItems(3).Text, False, 0, False)
            If Not (item Is Nothing) Then item.Selected = True : item.EnsureVisible()
        End If
    End Sub

    Private Sub ToolStripMenuItem29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem29.Click
        RecoveryAll()
    End Sub
    Private Sub ToolStripMenuItem30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem30.Click
        RecoverySelected()
    End Sub
    Private Sub ToolStripMenuItem31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem31.Click
        Recovery(IP_Recovery_OtherService)
    End Sub
    Private Sub ToolStripMenuItem32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem32.Click
        Recovery(IP_Recovery_SystemService)
    End Sub
    Private Sub ToolStripMenuItem33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem33.Click
        Recovery(IP_Recovery_Device)
    End Sub
    Private Sub ToolStripMenuItem34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem34.Click
        RecoveryByDefault()
    End Sub

    Private Sub ToolStripMenuItem116_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem116.Click
        BeginRecovery()
    End Sub
    Private Sub ToolStripMenuItem117_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem117.Click
        DenyRecovery()
    End Sub
    Private Sub ToolStripButton28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton28.Click
        BeginRecovery()
    End Sub
    Private Sub ToolStripButton29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton29.Click
        DenyRecovery()
    End Sub

    ''' <summary>
    ''' Starts the recovery after confirmation. b = 1 records the NoCreateSystemRestore choice, so a
    ''' restore point is made only when ToolStripButton4 is checked and b is still 0. With a restore
    ''' point, work continues in Recovery_SR_ReturnState. Otherwise the else branch repeats
    ''' Invoker_Recovery's steps directly.
    ''' </summary>
    Private Sub BeginRecovery()
        If MsgBox(Res.GetString("211", Lang_G), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        If Not IP_Recovery_RecoveryDialog Is Nothing Then
            Dim a As String = Res.GetString("132", Lang_G) : Dim b As Byte
            Select Case SetDescriptionSystemRestore(a)
                Case DescriptionSystemRestoreDialogEnum.Cancel
                    Exit Sub
                Case DescriptionSystemRestoreDialogEnum.NoCreateSystemRestore
                    b = 1
            End Select
            If ToolStripButton4.Checked AndAlso b = 0 Then
                WP = New WaitProgress(Me)
                WP.Text = Res.GetString("69", Lang_G)
                WP.Label1.Text = Res.GetString("70")
                AddHandler Helper.SystemRestore.ReturnState, AddressOf Recovery_SR_ReturnState
                Helper.SystemRestore.SetRestorePoint(a, braroTo.HelperClasses.Helper.SystemRestore.RestorePtType.CHECKPOINT)
                If WP IsNot Nothing Then WP.ShowDialog()
            Else
                IP_Recovery_RecoveryDialog.CreateList()
                IP_Recovery_RecoveryDialog.HideProgressBar = 0
                IP_Recovery_RecoveryDialog.ProcessTimer.Start()
                ToolStripButton28.Enabled = False
                ToolStripMenuItem116.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ends recovery mode. It stops the timer, detaches the dialog's list from the panel and drops
    ''' the dialog reference. It then refreshes the ComboBox4 view, collapses the panel and restores
    ''' the toolbar and menu states that Recovery changed.
    ''' </summary>
    Private Sub DenyRecovery()
        If Not IP_Recovery_RecoveryDialog Is Nothing Then
            IP_Recovery_RecoveryDialog.ProcessTimer.Stop()
            SplitContainer2.Panel2.Controls.Remove(IP_Recovery_RecoveryDialog.RD_ListView1)
            IP_Recovery_RecoveryDialog = Nothing
        End If
        SelectedImagePoint(ComboBox4)
        SplitContainer2.Margin = New Padding(0, 0, 0, 3)
        SplitContainer2.Panel2Collapsed = True
        ToolStripButton28.Visible = False
        ToolStripButton29.Visible = False
        ToolStripButton28.Enabled = False
        ToolStripButton29.Enabled = False
        ToolStripSeparator33.Visible = False
        ToolStripButton16.Visible = False
        ToolStripButton17.Visible = False
        ToolStripSeparator38.Visible = False
        ToolStripMenuItem122.Enabled = False
        ToolStripMenuItem123.Enabled = False
        ToolStripMenuItem116.Enabled = False
        ToolStripMenuItem117.Enabled = False
        ToolStripButton9.Enabled = True
        ToolStripButton10.Enabled = True
        ToolStripButton11.Enabled = True
        ToolStripButton12.Enabled = True
        ToolStripButton13.Enabled = True
        ToolStripButton14.Enabled = True
        ToolStripMenuItem29.Enabled = True
        ToolStripMenuItem30.Enabled = True
        ToolStripMenuItem31.Enabled = True
        ToolStripMenuItem32.Enabled = True
        ToolStripMenuItem33.Enabled = True
        ToolStripMenuItem34.Enabled = True
        UpdateStatusStripLabels()
    End Sub

    Private Sub ToolStripMenuItem122_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem122.Click
        Recovery_AddSelectedItems()
    End Sub

    ''' <summary>
    ''' Adds the ListView4 selection to the current recovery list. An entry whose Name is already in
    ''' the list is skipped. New entries go to the front, so with [X] already listed, selecting Y
    ''' then Z gives [Z, Y, X]. The list and the button states are then refreshed.
    ''' </summary>
    Private Sub Recovery_AddSelectedItems()
        If IP_Recovery_RecoveryDialog Is Nothing Then Exit Sub
        Dim cx As Integer = Me.ListView4.SelectedItems.Count - 1
        If cx = -1 Then Exit Sub
        Dim AllServiceAndDevices As New List(Of ServiceClass)
        AllServiceAndDevices.AddRange(IP_Recovery_OtherService)
        AllServiceAndDevices.AddRange(IP_Recovery_SystemService)
        AllServiceAndDevices.AddRange(IP_Recovery_Device)
        For ci = 0 To cx
            For Each ServicesItem In AllServiceAndDevices
                If Me.ListView4.SelectedItems(ci).SubItems(3).Text = ServicesItem.Name Then
                    Dim b As Byte = 0
                    For Each item In IP_Recovery_RecoveryDialog.Recovery
                        If Me.ListView4.SelectedItems(ci).SubItems(3).Text = item.Name Then b = 1 : Exit For
                    Next
                    ' b = 1 means the entry is already queued, so the search for this row ends
                    ' without adding anything.
                    If b = 1 Then Exit For
                    If IP_Recovery_RecoveryDialog.Recovery.Count = 0 Then
                        IP_Recovery_RecoveryDialog.Recovery.Add(ServicesItem)
                    Else
                        IP_Recovery_RecoveryDialog.Recovery.Insert(0, ServicesItem)
                    End If
                    Exit For
                End If
            Next
        Next
        IP_Recovery_RecoveryDialog.CreateList()
        Recovery_RecoveryListUpdateStatus()
    End Sub

    Private Sub ToolStripMenuItem123_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem123.Click
        Recovery_DeleteSelectedItems()
    End Sub

    Private Sub Recovery_DeleteSelectedItems()
        If Not IP_Recovery_RecoveryDialog Is Nothing Then IP_Recovery_RecoveryDialog.DeleteSelectedItems()
        Recovery_RecoveryListUpdateStatus()
    End Sub

    ''' <summary>
    ''' Begin, the remove menu item and button 17 are enabled only while the recovery list has at
    ''' least one entry.
    ''' </summary>
    Private Sub Recovery_RecoveryListUpdateStatus()
        If Not IP_Recovery_RecoveryDialog Is Nothing Then
            ToolStripButton28.Enabled = (IP_Recovery_RecoveryDialog.Recovery.Count > 0)
            ToolStripMenuItem116.Enabled = ToolStripButton28.Enabled
            ToolStripMenuItem123.Enabled = ToolStripButton28.Enabled
            ToolStripButton17.Enabled = ToolStripButton28.Enabled
        End If
    End Sub

    Private Sub ToolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click
        Recovery_AddSelectedItems()
    End Sub

    Private Sub ToolStripButton17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton17.Click
        Recovery_DeleteSelectedItems()
    End Sub

    ''' <summary>
    ''' When ToolStripButton1 is checked, Monitoring_AnimateEyeIconTimeLine is set to 3000 and the
    ''' timer starts. When it is unchecked, the timer stops, the value is reset to 0 and the tray
    ''' icon goes back to the form's own icon.
    ''' </summary>
    Private Sub Monitoring()
        If ToolStripButton1.Checked Then
            Me.Monitoring_AnimateEyeIconTimeLine = 3000
            Me.Monitoring_Timer.Start()
        Else
            Me.Monitoring_Timer.Stop()
            Me.Monitoring_AnimateEyeIconTimeLine = 0
            NotifyIcon1.Icon = Me.Icon
        End If
    End Sub
#End Region

End Class
