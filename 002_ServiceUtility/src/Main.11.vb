' Holds the main form's event handlers for context menus, list views, autostart, the startup
' delay, colour settings and licensing. Right-clicking a list builds its context menu through
' CreateDynamicalCM, and each menu item forwards to a routine elsewhere in Main. Several colour
' items pass a form field or property ByRef into Color_Change, so the dialog's choice is written
' straight back into it. Licensing checks a DSA signature of a machine ID built by GetID. The
' signature comes from a key file whose path is kept in XMLres, or from a key passed in, and
' IsLicensed then decides which license menu items are visible.
#Region "Import"
Imports System
Imports System.Text
Imports System.IO
Imports System.ServiceProcess
Imports System.Management
Imports System.Xml
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports braroTo.sydarioLib
Imports braroTo.sydarioLib.Über
#End Region

Partial Public Class Main
    Inherits System.Windows.Forms.Form

#Region "DynamicalConextMenu Event"
    ''' <summary>
    ''' Handlers here without a Handles clause only run once they are attached with AddHandler. Each
    ''' one forwards to a routine that does the work.
    ''' </summary>
    Private Sub DynamCM_Recovering_Recovery_SystemService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Recovery(IP_Recovery_SystemService)
    End Sub

    Private Sub DynamCM_Recovering_Recovery_Device_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Recovery(IP_Recovery_Device)
    End Sub

    Private Sub DynamCM_Recovering_RecoveryByDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RecoveryByDefault()
    End Sub

    Private Sub DynamCM_Monitoring_Allow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' ToolStripMenuItem42 holds the monitoring toggle and ToolStripButton1 mirrors it. Both
        ' are updated before Monitoring is called.
        ToolStripMenuItem42.Checked = Not ToolStripMenuItem42.Checked
        ToolStripButton1.Checked = ToolStripMenuItem42.Checked
        Call Monitoring()
    End Sub

    Private Sub DynamCM_Monitoring_AddNewServiceToList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call AddNewServiceOnList()
    End Sub

    Private Sub DynamCM_Monitoring_DeleteServiceOnList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call DeleteServiceOnList()
    End Sub

    Private Sub DynamCM_Monitoring_PrepareRemoveInvalidService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call PrepareRemoveInvalidService()
    End Sub

    Private Sub DynamCM_Monitoring_MarkDeleteService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This only flips the check mark; nothing else is changed here.
        ToolStripMenuItem88.Checked = Not ToolStripMenuItem88.Checked
    End Sub

    Private Sub DynamCM_Archiving_Allow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' ToolStripButton27 holds the archiving switch. The menu item mirrors it, and
        ' Archive_Timer runs only while it is checked.
        ToolStripButton27.Checked = Not ToolStripButton27.Checked
        ToolStripMenuItem91.Checked = ToolStripButton27.Checked
        Archive_Timer.Enabled = ToolStripButton27.Checked
    End Sub

    Private Sub DynamCM_Archiving_AllowDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ChangeDeleteState()
    End Sub

    Private Sub DynamCM_Archiving_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DeleteSelectedImagePoint()
    End Sub

    Private Sub DynamCM_Archiving_MoveSelectedIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Archive_MoveSelectedIP()
    End Sub

    Private Sub DynamCM_FindSelectedServiceInMainList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FindSelectedServiceInMainList()
    End Sub

    Private Sub DynamCM_CreateService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CreateService()
    End Sub

    Private Sub DynamCM_CreateImagePoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click, ToolStripMenuItem26.Click
        ' Manual image points go into the ImagePoints folder under the application directory.
        CreateImagePoint(Application.StartupPath & "\ImagePoints", TypeImagePointFileEnum.Manual, False, False)
    End Sub

    Private Sub DynamCM_AddLinkFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click, ToolStripMenuItem27.Click
        AddReference()
    End Sub

    Private Sub DynamCM_DeleteLinkFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click, ToolStripMenuItem28.Click
        DeleteImagePoint()
    End Sub

    Private Sub DynamCM_ChangeFileDescription_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click, ToolStripMenuItem71.Click
        ChangeFileDescription()
    End Sub

    Private Sub DynamCM_CreateSystemPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' sender is converted implicitly, so this handler must be attached only to a
        ' ToolStripMenuItem, or the conversion throws. Its check state is copied to
        ' ToolStripMenuItem120.
        Dim MI As ToolStripMenuItem = sender
        ToolStripMenuItem120.Checked = MI.Checked
    End Sub

    Private Sub DynamCM_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AllRefresh()
    End Sub
#End Region

#Region "ListView Event"
    ' Each list also on MouseDown: Mono opens the context menu there, Windows after MouseUp.
    Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp, ListView1.MouseDown
        ' Because MouseDown and MouseUp are both handled, one right click calls CreateDynamicalCM
        ' twice.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Call CreateDynamicalCM(ListView1)
        End If
    End Sub

    Private Sub ListView2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView2.MouseUp, ListView2.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Call CreateDynamicalCM(ListView2)
        End If
    End Sub

    Private Sub ListView3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView3.MouseUp, ListView3.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Call CreateDynamicalCM(ListView3)
        End If
    End Sub

    Private Sub ListView4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView4.MouseUp, ListView4.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Call CreateDynamicalCM(ListView4)
        End If
    End Sub

    Private Sub ListView5_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView5.MouseUp, ListView5.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Call CreateDynamicalCM(ListView5)
        Else
            ' Any other button refreshes the status labels, on both press and release, so they
            ' follow the new selection in this list.
            Call UpdateStatusStripLabels()
        End If
    End Sub

    Private Sub ListView6_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView6.MouseUp, ListView6.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Call CreateDynamicalCM(ListView6)
        End If
    End Sub
#End Region

#Region "ToolStripButton"
    Private Sub ToolStripButton18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton18.Click
        Call FindSelectedServiceInMainList()
    End Sub
#End Region

#Region "ToolStripMenuItem"
    Private Sub ToolStripMenuItem125_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem125.Click
        Call FindSelectedServiceInMainList()
    End Sub

    Private Sub FindSelectedServiceInMainList()
        ' Each tab maps to the list shown on it and to the column holding the name that matches
        ' column 3 of ListView1. Tab 0 is the main list itself and tab 4 has no match, so both do
        ' nothing.
        Select Case TabControl3.SelectedIndex
            Case 0
                Exit Sub
            Case 1
                ' On tab 1, FocusedIndex chooses which of the two lists on that tab is searched.
                If FocusedIndex = 1 Then
                    Call FindSelectedServiceInMainListFinder(ListView3, 3)
                Else
                    Call FindSelectedServiceInMainListFinder(ListView2, 3)
                End If
            Case 2
                Call FindSelectedServiceInMainListFinder(ListView4, 3)
            Case 3
                Call FindSelectedServiceInMainListFinder(ListView5, 2)
            Case 4
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Takes the first selected row of refLV, reads the column at StrongNameIndexCollumn and looks
    ''' for that text in column 3 of ListView1. On the first match it switches to tab 0, then
    ''' selects, focuses and scrolls to that row. With no selection it does nothing; with no match
    ''' it plays the Hand system sound. For example, a row on tab 3 with "Spooler" in column 2
    ''' selects the ListView1 row whose column 3 is "Spooler".
    ''' </summary>
    Private Sub FindSelectedServiceInMainListFinder(ByVal refLV As ListView, ByVal StrongNameIndexCollumn As Integer)
        If refLV.SelectedItems.Count = 0 Then Exit Sub
        Dim SelectedItemText As String
        Dim LVItm As ListViewItem
        SelectedItemText = refLV.SelectedItems.Item(0).SubItems.Item(StrongNameIndexCollumn).Text
        For Each LVItm In ListView1.Items
            If SelectedItemText = LVItm.SubItems.Item(3).Text Then
                TabControl3.SelectedIndex = 0
                LVItm.Selected = True
                LVItm.Focused = True
                LVItm.EnsureVisible()
                Exit Sub
            End If
        Next
        System.Media.SystemSounds.Hand.Play()
    End Sub
#End Region

#Region "ToolStripMenuItem. StartUp"
    ''' <summary>
    ''' With SetValue False it reports whether the per-user Run key holds a non-empty value named
    ''' PName. With SetValue True it writes or removes that value from the check states of
    ''' ToolStripMenuItem131 and ToolStripMenuItem132. In the write case the return value is never
    ''' assigned, so it is False; the callers ignore it.
    ''' </summary>
    Private Function StartUp(ByVal SetValue As Boolean) As Boolean
        ' CreateSubKey opens the key, or creates it if missing, so the query also works on a
        ' profile without a Run key.
        Dim RK As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        If SetValue Then
            If ToolStripMenuItem131.Checked Then
                ' When item 132 is checked, the server executable is registered unquoted and
                ' without arguments. Otherwise the main executable is registered quoted, so paths
                ' with spaces work, and is given the -start argument.
                If ToolStripMenuItem132.Checked Then
                    RK.SetValue(PName, IO.Path.Combine(Application.StartupPath, "ServiceUtilityStartUpServer" & ".exe"))
                Else
                    RK.SetValue(PName, """" & IO.Path.Combine(Application.StartupPath, "ServiceUtility" & ".exe") & """" & " " & "-start")
                End If
            Else
                ' The False argument stops DeleteValue from throwing when the value is already
                ' absent.
                RK.DeleteValue(PName, False)
            End If
            RK.Close()
        Else
            StartUp = Not Convert.ToString(RK.GetValue(PName, "")) = ""
            RK.Close()
        End If
    End Function

    Private Sub ToolStripMenuItem39_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem39.DropDownOpening
        ' The check mark is read back from the registry each time the menu opens, so it reflects
        ' changes made outside the program.
        ToolStripMenuItem131.Checked = StartUp(False)
    End Sub

    Private Sub ToolStripMenuItem131_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem131.Click
        ' The check state is flipped before StartUp(True), because StartUp reads it to decide what
        ' to write.
        ToolStripMenuItem131.Checked = Not ToolStripMenuItem131.Checked
        StartUp(True)
    End Sub

    Private Sub ToolStripMenuItem132_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem132.Click
        ToolStripMenuItem132.Checked = Not ToolStripMenuItem132.Checked
        StartUp(True)
    End Sub
#End Region

#Region "ToolStripMenuItem. StartUp Delay"
    Private Sub ToolStripMenuItem134_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem134.Click
        ' StartUpDelayIndex is matched against the Tag of the items in the delay menu when it
        ' opens; this item stands for index 0.
        StartUpDelayIndex = 0
    End Sub

    Private Sub ToolStripMenuItem135_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem135.Click
        StartUpDelayIndex = 1
    End Sub

    Private Sub ToolStripMenuItem136_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem136.Click
        StartUpDelayIndex = 2
    End Sub
    Private Sub ToolStripMenuItem155_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem155.Click
        StartUpDelayIndex = 3
    End Sub

    Private Sub ToolStripMenuItem133_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem133.DropDownOpening
        Dim TSI As ToolStripItem
        ' Only items with a Tag take part, which skips separators. Any tagged item must be a
        ' ToolStripMenuItem, or the DirectCast throws. An item whose Tag converts to 2 is checked
        ' when StartUpDelayIndex is 2.
        For Each TSI In ToolStripMenuItem133.DropDown.Items
            If Not TSI.Tag Is Nothing Then
                DirectCast(TSI, ToolStripMenuItem).Checked = Convert.ToInt32(TSI.Tag) = StartUpDelayIndex
            End If
        Next
    End Sub
#End Region

#Region "ToolStripMenuItem. Color"
    Private Sub ToolStripMenuItem43_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem43.DropDownOpening
        ' Each colour item gets a swatch of its current colour, so the menu shows the present
        ' settings every time it opens.
        AllowColor(ToolStripMenuItem44, Color_OtherService)
        AllowColor(ToolStripMenuItem141, Color_SystemService)
        AllowColor(ToolStripMenuItem142, Color_Device)
        AllowColor(ToolStripMenuItem143, Color_ChangeItem)
        AllowColor(ToolStripMenuItem144, Color_NewService)
        AllowColor(ToolStripMenuItem145, Color_DeleteService)
        AllowColor(ToolStripMenuItem147, Color_EmptyService)
        AllowColor(ToolStripMenuItem148, Color_DefaultImagePoint)
        AllowColor(ToolStripMenuItem149, Color_ManualImagePoint)
        AllowColor(ToolStripMenuItem150, Color_AutomaticImagePoint)
        AllowColor(ToolStripMenuItem151, ListView1.ForeColor)
        AllowColor(ToolStripMenuItem152, ComboBox2.ForeColor)
        AllowColor(ToolStripMenuItem153, Color_SelectedTextInListView)
        AllowColor(ToolStripMenuItem154, Color_NotDeleteImagePoint)
    End Sub

    ''' <summary>
    ''' Paints a filled swatch with a black border on a 16x16 bitmap and sets it as the item's
    ''' image. The rectangle's width and height are taken from MaxDemoDays, and anything beyond 16
    ''' pixels is clipped by the bitmap.
    ''' </summary>
    Private Sub AllowColor(ByRef refMI As ToolStripMenuItem, ByVal InColor As Color)
        Dim ImageColor As Bitmap = New Bitmap(16, 16)
        Dim GrafColor As Graphics = Graphics.FromImage(ImageColor)
        GrafColor.FillRectangle(New SolidBrush(InColor), 0, 0, MaxDemoDays, MaxDemoDays)
        GrafColor.DrawRectangle(Pens.Black, 0, 0, MaxDemoDays, MaxDemoDays)
        refMI.Image = ImageColor
    End Sub

    Private Sub ToolStripMenuItem44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem44.Click
        Call Color_Change(ToolStripMenuItem44, Color_OtherService)
    End Sub

    Private Sub ToolStripMenuItem141_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem141.Click
        Call Color_Change(ToolStripMenuItem141, Color_SystemService)
    End Sub

    Private Sub ToolStripMenuItem142_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem142.Click
        Call Color_Change(ToolStripMenuItem142, Color_Device)
    End Sub

    ''' <summary>
    ''' refColor is ByRef, so the field or property passed in is assigned the chosen colour. When a
    ''' property such as ListView1.ForeColor is passed, VB copies the value back into the property
    ''' after the call. Cancelling leaves it unchanged and skips the refresh. The dialog opens with
    ''' the current colour selected and the custom colour panel expanded.
    ''' </summary>
    Private Sub Color_Change(ByRef refMI As ToolStripMenuItem, ByRef refColor As Color)
        Dim C As ColorDialog = New ColorDialog
        With C
            .AllowFullOpen = True
            .AnyColor = True
            .Color = refColor
            .FullOpen = True
        End With
        If C.ShowDialog = Windows.Forms.DialogResult.OK Then
            refColor = C.Color
            AllowColor(refMI, refColor)
            ' A redraw is needed because the lists are painted with these colour fields.
            Call AllRefresh()
        End If
    End Sub

    Private Sub ToolStripMenuItem143_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem143.Click
        Call Color_Change(ToolStripMenuItem143, Color_ChangeItem)
    End Sub

    Private Sub ToolStripMenuItem144_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem144.Click
        Call Color_Change(ToolStripMenuItem144, Color_NewService)
    End Sub

    Private Sub ToolStripMenuItem145_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem145.Click
        Call Color_Change(ToolStripMenuItem145, Color_DeleteService)
    End Sub

    Private Sub ToolStripMenuItem147_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem147.Click
        Call Color_Change(ToolStripMenuItem147, Color_EmptyService)
    End Sub

    Private Sub ToolStripMenuItem148_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem148.Click
        Call Color_Change(ToolStripMenuItem148, Color_DefaultImagePoint)
    End Sub

    Private Sub ToolStripMenuItem149_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem149.Click
        Call Color_Change(ToolStripMenuItem149, Color_ManualImagePoint)
    End Sub

    Private Sub ToolStripMenuItem150_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem150.Click
        Call Color_Change(ToolStripMenuItem150, Color_AutomaticImagePoint)
    End Sub

    Private Sub ToolStripMenuItem151_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem151.Click
        ' ListView1.ForeColor receives the chosen colour through the ByRef copy-back, and the
        ' other lists are then set to match it.
        Call Color_Change(ToolStripMenuItem151, ListView1.ForeColor)
        ListView2.ForeColor = ListView1.ForeColor
        ListView3.ForeColor = ListView1.ForeColor
        ListView4.ForeColor = ListView1.ForeColor
        ListView5.ForeColor = ListView1.ForeColor
        ListView6.ForeColor = ListView1.ForeColor
    End Sub

    Private Sub ToolStripMenuItem152_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem152.Click
        ' ComboBox2 holds the chosen colour, and the other two combo boxes copy it so all three
        ' match.
        Call Color_Change(ToolStripMenuItem152, ComboBox2.ForeColor)
        ComboBox3.ForeColor = ComboBox2.ForeColor
        ComboBox4.ForeColor = ComboBox2.ForeColor
    End Sub

    Private Sub ToolStripMenuItem153_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem153.Click
        Call Color_Change(ToolStripMenuItem153, Color_SelectedTextInListView)
    End Sub

    Private Sub ToolStripMenuItem154_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem154.Click
        Call Color_Change(ToolStripMenuItem154, Color_NotDeleteImagePoint)
    End Sub

    Private Sub ToolStripMenuItem146_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem146.Click
        ' Resets every colour only after the user confirms, then redraws the lists.
        If MsgBox(Res.GetString("285", Lang_G), MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            Color_OtherService = Color.White
            Color_SystemService = Color.FloralWhite
            Color_Device = Color.MintCream
            Color_ChangeItem = Color.FromArgb(149, 149, 0)
            Color_NewService = Color.FromArgb(12, 116, 17)
            Color_DeleteService = Color.FromArgb(167, 18, 18)
            Color_EmptyService = Color.Maroon
            Color_DefaultImagePoint = Color.FromArgb(230, 255, 230)
            Color_ManualImagePoint = Color.FromArgb(255, 255, 230)
            Color_AutomaticImagePoint = Color.FromArgb(255, 230, 230)
            ListView1.ForeColor = Color.Black
            ListView2.ForeColor = Color.Black
            ListView3.ForeColor = Color.Black
            ListView4.ForeColor = Color.Black
            ListView5.ForeColor = Color.Black
            ListView5.ForeColor = Color.Black
            ListView6.ForeColor = Color.Black
            ComboBox2.ForeColor = Color.Black
            ComboBox3.ForeColor = Color.Black
            ComboBox4.ForeColor = Color.Black
            Color_SelectedTextInListView = Color.White
            Color_NotDeleteImagePoint = Color.DarkGoldenrod
            Call AllRefresh()
        End If
    End Sub
#End Region

#Region "ToolStripMenuItem. License"
    Private Sub ToolStripMenuItem156_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem156.Click
        Call ShowLicenseDialog()
    End Sub

    Private Sub ToolStripMenuItem157_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem157.Click
        Call ShowLicenseDialog()
    End Sub

    Friend Sub ShowLicenseDialog()
        ' A non-Nothing License_Dialog means the dialog is already open, so a second call does
        ' nothing. The field is cleared after the modal dialog returns, which allows it to open
        ' again.
        If License_Dialog Is Nothing Then
            ' Pending window messages are processed before the modal dialog opens.
            Application.DoEvents()
            ToolStripMenuItem157.Enabled = False
            License_Dialog = New LicenseDialog(Me, False)
            License_Dialog.ShowDialog()
            ToolStripMenuItem157.Enabled = True
            License_Dialog = Nothing
        End If
    End Sub

    ''' <summary>
    ''' With Key Nothing, reads the signature from the key file saved in XMLres; otherwise verifies
    ''' Key itself and, on success, offers to save it as a key file. Either way the DSA signature is
    ''' checked against the SHA-1 hash of the machine ID from GetID, using the public key in
    ''' xmlPublicKey. The function returns the IsLicensed field, which this method only sets to True
    ''' on a valid signature and to False when verification throws. A plain mismatch leaves it
    ''' unchanged.
    ''' </summary>
    Friend Function VerifyLicensed(ByVal Key As String) As Boolean
        Dim KeyFileExists As Boolean
        Dim XMLService As System.Security.Cryptography.DSACryptoServiceProvider
        Dim XMLDom As System.Xml.XmlDocument
        Dim XMLNodeSrv As System.Xml.XmlNode
        Dim XMLDsigD As System.Security.Cryptography.DSASignatureDeformatter
        Dim SHAhash As SHA1Managed
        Dim KeyHash As Byte()
        Dim PathToFile As String = Convert.ToString(XMLres.MainNode.GetValue("License", "PathToFile", ""))
        ' A stored path that no longer exists prompts the user, only in file mode, to find the key
        ' file. The new path is saved back to XMLres, and cancelling keeps the old path.
        If Not ((PathToFile = "") OrElse File.Exists(PathToFile)) Then
            If Key Is Nothing Then
                Call MsgBox(Res.GetString("32", PathToFile, Lang_L), MsgBoxStyle.Exclamation)
                Dim OFD As OpenFileDialog = New OpenFileDialog
                With OFD
                    .FileName = PathToFile
                    .Filter = "ServiceUtilityLicenseKey (.xml)|*.xml"
                    .AddExtension = True
                    .FilterIndex = 0
                    .SupportMultiDottedExtensions = True
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        PathToFile = .FileName
                        XMLres.MainNode.SetValue("License", "PathToFile", PathToFile)
                    End If
                End With
            End If
        End If
        XMLService = New System.Security.Cryptography.DSACryptoServiceProvider
        XMLDom = New System.Xml.XmlDocument
        ' Clearing the resolver stops the loaded key file from pulling in external resources.
        XMLDom.XmlResolver = Nothing
        XMLDsigD = New System.Security.Cryptography.DSASignatureDeformatter(XMLService)
        SHAhash = New SHA1Managed
        Dim SignedIDCode As String = Key
        ' GetID returns Base64 of ASCII text, so decoding it gives the bytes of the CPU ID plus
        ' volume serial, and those bytes are what get hashed.
        KeyHash = Convert.FromBase64String(GetID)
        XMLService.FromXmlString(xmlPublicKey)
        ' The returned array is discarded, but ComputeHash also stores the digest in SHAhash.Hash,
        ' and VerifySignature(HashAlgorithm, ...) reads it from there. So this call must run
        ' before either VerifySignature call.
        SHAhash.ComputeHash(KeyHash, 0, KeyHash.Length)
        If Key Is Nothing Then
            If File.Exists(PathToFile) Then
                Try
                    XMLDom.Load(PathToFile)
                    ' The expected file has a root element named PName with a License child whose
                    ' first attribute holds the Base64 signature, the layout written further
                    ' below. A missing element or value shows the wrong-format message and leaves
                    ' KeyFileExists False.
                    XMLNodeSrv = XMLDom.SelectSingleNode(PName)
                    If XMLNodeSrv Is Nothing Then
                        License_WrongFormat(PathToFile)
                    Else
                        XMLNodeSrv = XMLNodeSrv.SelectSingleNode("License")
                        If XMLNodeSrv Is Nothing Then
                            License_WrongFormat(PathToFile)
                        Else
                            SignedIDCode = XMLNodeSrv.Attributes.Item(0).Value
                            If SignedIDCode Is Nothing Then
                                License_WrongFormat(PathToFile)
                            Else
                                KeyFileExists = True
                            End If
                        End If
                    End If
                Catch ex As IO.IOException
                    Call MsgBox(Res.GetString("32", PathToFile, Lang_L), MsgBoxStyle.Exclamation)
                Catch ex As Exception
                    Call MsgBox(Res.GetString("31", PathToFile, Lang_L), MsgBoxStyle.Exclamation)
                End Try
                If KeyFileExists Then
                    Try
                        ' Bad Base64 or a malformed signature throws, which clears IsLicensed and
                        ' shows message 49.
                        If XMLDsigD.VerifySignature(SHAhash, Convert.FromBase64String(SignedIDCode)) Then
                            IsLicensed = True
                        Else
                            Call MsgBox(Res.GetString("46", Lang_L), MsgBoxStyle.Critical)
                        End If
                    Catch ex As Exception
                        IsLicensed = False
                        Call MsgBox(Res.GetString("49", PathToFile, Lang_L), MsgBoxStyle.Exclamation)
                    End Try
                End If
            End If
        Else
            Try
                If XMLDsigD.VerifySignature(SHAhash, Convert.FromBase64String(Key)) Then
                    IsLicensed = True
                Else
                    Call MsgBox(Res.GetString("46", Lang_L), MsgBoxStyle.Critical)
                End If
            Catch ex As Exception
                IsLicensed = False
            End Try
        End If
        If IsLicensed Then
            ' On success the license purchase and entry items and their separators are hidden, and
            ' item 161 is shown.
            ToolStripMenuItem156.Visible = False
            ToolStripMenuItem157.Visible = False
            ToolStripSeparator49.Visible = False
            ToolStripSeparator50.Visible = False
            ToolStripMenuItem161.Visible = True
            ' Only a newly entered key is saved. When started from a file, the file already exists
            ' and nothing is written.
            If Not Key Is Nothing Then
                Call MsgBox(Res.GetString("34", Lang_L), MsgBoxStyle.Exclamation)
                Dim SFD As SaveFileDialog = New SaveFileDialog
                With SFD
                    .AddExtension = True
                    .FileName = Application.StartupPath & "\" & "ServiceUtilityLicenseKey"
                    .Filter = "ServiceUtilityLicenseKey (.xml)|*.xml"
                    .FilterIndex = 0
                    .OverwritePrompt = True
                    .SupportMultiDottedExtensions = True
                    .InitialDirectory = Application.StartupPath
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        PathToFile = .FileName
                        XMLres.MainNode.SetValue("License", "PathToFile", PathToFile)
                        Try
                            ' Writes the same layout the file branch reads: root PName holding
                            ' License with a Key attribute, plus a Date element with the creation
                            ' time.
                            Dim XMLfile As XmlTextWriter = New XmlTextWriter(PathToFile, New System.Text.UTF8Encoding)
                            With XMLfile
                                .WriteStartDocument()
                                .WriteComment("Copyright© 2006 Example Vendor  Email: license@vendor.example")
                                .WriteStartElement(PName)
                                .WriteStartElement("License")
                                .WriteAttributeString("Key", SignedIDCode)
                                .WriteEndElement()
                                .WriteStartElement("Date")
                                .WriteAttributeString("Create", Now.ToString)
                                .WriteEndElement()
                                .WriteEndElement()
                                .WriteEndDocument()
                                .Flush()
                                .Close()
                            End With
                        Catch ex As IO.IOException
                            Call MsgBox(Res.GetString("36", Lang_L), MsgBoxStyle.Critical)
                        End Try
                    End If
                End With
                ' Entering a valid key closes the license dialog if it is open.
                If Not License_Dialog Is Nothing Then
                    License_Dialog.Close()
                    License_Dialog = Nothing
                End If
            End If
        Else
            ToolStripMenuItem156.Visible = True
            ToolStripMenuItem157.Visible = True
            ToolStripSeparator49.Visible = True
            ToolStripSeparator50.Visible = True
            ToolStripMenuItem161.Visible = False
            ' Item 161 is hidden and left checked while unlicensed.
            ToolStripMenuItem161.Checked = True
        End If
        Return IsLicensed
    End Function

    Friend Sub License_WrongFormat(ByVal Path As String)
        Call MsgBox(Res.GetString("51", Path, Lang_L), MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' Builds the machine ID from WMI: the ProcessorID of CPU0 followed by the VolumeSerialNumber
    ''' of drive C:, joined as text and then Base64-encoded from ASCII. For example, ProcessorID
    ''' "ABC" and serial "12" give "ABC12", which encodes to "QUJDMTI=". Changing the processor or
    ''' reformatting C: changes the ID, and old signatures then fail.
    ''' </summary>
    Friend Function GetID() As String
        Dim CPUinfo As String
        Dim Managemet As ManagementObject = New ManagementObject
        Dim WMIPrCPU As ManagementPath = New ManagementPath("Win32_Processor.DeviceID=""CPU0""")
        Dim WMILDisk As ManagementPath = New ManagementPath("Win32_LogicalDisk.DeviceID=""C:""")
        Dim Prop As PropertyData
        Managemet.Path = WMIPrCPU
        Prop = Managemet.Properties.Item("ProcessorID")
        CPUinfo = Convert.ToString(Prop.Value)
        Managemet.Path = WMILDisk
        Prop = Managemet.Properties.Item("VolumeSerialNumber")
        CPUinfo &= Convert.ToString(Prop.Value)
        Return Convert.ToBase64String(Encoding.ASCII.GetBytes(CPUinfo))
    End Function

    ''' <summary>
    ''' Returns True at once when licensed or when the popup is already open. Otherwise it shows the
    ''' popup modally and maps the result. OK opens the license dialog and returns True. Retry opens
    ''' it and returns the resulting IsLicensed. Cancel returns False whatever TryDemo is, because
    ''' without the early return the function reaches its end and returns the Boolean default. Any
    ''' other result returns True.
    ''' </summary>
    Private Function ShowLicensePopupDialog(ByVal TryDemo As Boolean) As Boolean
        If IsLicensed Then
            Return True
        Else
            If License_PopupDialog Is Nothing Then
                ' The tray icon's context menu is detached while the popup is open, and every
                ' branch below restores it.
                NotifyIcon1.ContextMenuStrip = Nothing
                License_PopupDialog = New LicensePopupDialog(Me, TryDemo)
                Select Case License_PopupDialog.ShowDialog()
                    Case Windows.Forms.DialogResult.OK
                        License_PopupDialog.Dispose()
                        License_PopupDialog = Nothing
                        NotifyIcon1.ContextMenuStrip = ContextMenuStrip1
                        Call ShowLicenseDialog()
                        Return True
                    Case Windows.Forms.DialogResult.Cancel
                        License_PopupDialog.Dispose()
                        License_PopupDialog = Nothing
                        NotifyIcon1.ContextMenuStrip = ContextMenuStrip1
                        If TryDemo Then Return False
                    Case Windows.Forms.DialogResult.Retry
                        License_PopupDialog.Dispose()
                        License_PopupDialog = Nothing
                        NotifyIcon1.ContextMenuStrip = ContextMenuStrip1
                        Call ShowLicenseDialog()
                        Return IsLicensed
                    Case Else
                        License_PopupDialog.Dispose()
                        License_PopupDialog = Nothing
                        NotifyIcon1.ContextMenuStrip = ContextMenuStrip1
                        Return True
                End Select
            Else
                Return True
            End If
        End If
    End Function

#End Region

    Private Sub TabControl3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl3.Click
        ' The popup may appear on any tab click; its result is not used here.
        Call ShowLicensePopupDialog(False)
    End Sub

    Private Sub NotifyIcon1_BalloonTipShown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotifyIcon1.BalloonTipShown
        ' Records that the tray balloon has actually appeared.
        LastEvent_ToolTipIsShow = True
    End Sub
End Class
