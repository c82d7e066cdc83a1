' Edits an existing Windows service by writing its display name, executable path and description
' directly under its key in SYSTEM\CurrentControlSet\Services. The constructor copies the current
' values from the main form's text boxes and takes the service key name from the selected list
' item. The TextChanged handlers set flags that Button1_Click reads. Button1_Click checks the
' input, asks for confirmation, stops the service if needed, then writes the registry values.
' Button3 lets the user browse for the executable.
Imports Microsoft.Win32
Imports System.ServiceProcess
Imports System.IO

Public Class EditServiceDialog
    Private Const Lang_G As String = "GLOBAL"
    Private Const Lang_TT As String = "TOOLTIP"
    Private Const PName As String = "ServiceUtility"
    Private refMain As Main
    ''' <summary>
    ''' The service's key name, not its display name, fixed at construction. It opens the registry
    ''' key and ServiceController, and excludes this service from the duplicate-name check.
    ''' </summary>
    Private StrongSelectedServiceName As String
    ''' <summary>
    ''' Set by TextBox2's TextChanged. If true, Button1_Click checks whether the service must be
    ''' stopped.
    ''' </summary>
    Private ChangedPath As Boolean
    ''' <summary>
    ''' Set by TextBox1's TextChanged. If true, Button1_Click asks the user to confirm the rename.
    ''' </summary>
    Private ChangeName As Boolean
    Sub New(ByVal inMain As Main)

        ' 這項呼叫為 Windows Form 設計工具的必要項。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        refMain = inMain

        ' Centers over the main form only when it is visible, otherwise on the screen.
        If inMain.Visible Then
            Me.StartPosition = FormStartPosition.CenterParent
        Else
            Me.StartPosition = FormStartPosition.CenterScreen
        End If

        '初始化語言
        Me.Button1.Text = refMain.Res.GetString("83", Lang_G)
        Me.Button2.Text = refMain.Res.GetString("84")
        Me.Label1.Text = refMain.Res.GetString("13")
        Me.Label2.Text = refMain.Res.GetString("25")
        Me.Label3.Text = refMain.Res.GetString("15")
        Me.Text = refMain.Res.GetString("252")
        Me.Icon = My.Resources.EditService
        '鍵入服務資訊
        Me.TextBox1.Text = refMain.TextBox2.Text
        Me.TextBox2.Text = refMain.TextBox3.Text
        Me.TextBox3.Text = refMain.TextBox4.Text
        ' Needs at least one selected item in the main list, or SelectedItems(0) throws.
        StrongSelectedServiceName = refMain.ListView1.SelectedItems(0).SubItems(3).Text
        ' The text assignments above raise TextChanged, which enables Button1 and sets the change
        ' flags, so these are reset after them.
        Me.Button1.Enabled = False
        Me.ChangeName = False : Me.ChangedPath = False
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Me.TextBox1.Text = "" Then
            Me.ErrorProvider1.SetError(Me.TextBox1, refMain.Res.GetString("27", Lang_TT))
            Exit Sub
        End If
        ' Rejects a display name used by another service. Keeping this service's own current name
        ' passes, because the search skips its key name.
        If FindServiceFromName(Me.TextBox1.Text) Then
            Me.ErrorProvider1.SetError(Me.TextBox1, refMain.Res.GetString("33", Lang_TT))
            Exit Sub
        End If
        Me.ErrorProvider1.SetError(Me.TextBox1, "")

        Dim FilePath As String = Me.TextBox2.Text
        If FilePath.Trim = "" Then
            ' Path errors are shown on the browse button rather than on TextBox2.
            Me.ErrorProvider1.SetError(Me.Button3, refMain.Res.GetString("29", Lang_TT))
            Exit Sub
        End If
        If Path.GetExtension(FilePath).ToLower <> ".exe" Then
            Me.ErrorProvider1.SetError(Me.Button3, refMain.Res.GetString("30", Lang_TT))
            Exit Sub
        End If
        If Not File.Exists(FilePath) Then
            Me.ErrorProvider1.SetError(Me.Button3, refMain.Res.GetString("31", Lang_TT))
            Exit Sub
        End If

        ' Refuses to point the service at this utility's own executable.
        If Main.IsMainExe(FilePath) Then
            Me.ErrorProvider1.SetError(Me.Button3, refMain.Res.GetString("255", PName, Lang_G))
            Exit Sub
        End If
        Me.ErrorProvider1.SetError(Me.Button3, "")
        If ChangeName Then
            ' The flag is cleared before the prompt, so clicking again after answering No saves
            ' without this prompt.
            ChangeName = False
            If MsgBox(refMain.Res.GetString("253", PName, Lang_G), MsgBoxStyle.Information + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        If ChangedPath Then
            ChangedPath = False
            ' A status other than Stopped, such as Running, Paused or a pending state, means the
            ' user must agree to stop the service through the main form before the new path is
            ' written.
            Dim MyService As New ServiceController(Me.StrongSelectedServiceName)
            If MyService.Status <> ServiceControllerStatus.Stopped Then
                If MsgBox(refMain.Res.GetString("254", Lang_G), MsgBoxStyle.Information + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                Else
                    refMain.StopedService(StrongSelectedServiceName)
                End If
            End If
            MyService.Close()
        End If
        Dim regkey As RegistryKey
        ' Opens the Services key read-only and only the service's own key writable. If that key is
        ' missing, nothing is written and the dialog stays open.
        regkey = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services").OpenSubKey(Me.StrongSelectedServiceName, True)
        If regkey Is Nothing Then
            Exit Sub        '取得失敗
        End If
        regkey.SetValue("DisplayName", Me.TextBox1.Text)
        regkey.SetValue("ImagePath", Me.TextBox2.Text)
        regkey.SetValue("Description", Me.TextBox3.Text)

        regkey.Close()
        ' Marks success for the caller only after all three values are written.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    ''' <summary>
    ''' Scans every installed service and returns True if one with a different key name has exactly
    ''' this display name. The comparison is case-sensitive.
    ''' </summary>
    Private Function FindServiceFromName(ByVal ServiceName As String) As Boolean
        Dim myServices As ServiceController() = ServiceController.GetServices
        Dim Index As Integer
        For Index = 0 To myServices.Length - 1
            If myServices(Index).DisplayName = ServiceName AndAlso _
            myServices(Index).ServiceName <> Me.StrongSelectedServiceName Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Me.Button1.Enabled = True
        Me.ChangeName = True
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        Me.Button1.Enabled = True
        Me.ChangedPath = True
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        Me.Button1.Enabled = True
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim op As New OpenFileDialog
        With op
            .AddExtension = True
            .CheckFileExists = True
            .CheckPathExists = True
            .DefaultExt = ".exe"
            .Filter = refMain.Res.GetString("173", Lang_G) + " (.exe)|*.exe"
            .FilterIndex = 0
            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyComputer)
            .Multiselect = False
            .SupportMultiDottedExtensions = True
            If .ShowDialog() = DialogResult.OK Then
                ' Setting the text raises TextChanged, which marks the path as changed.
                Me.TextBox2.Text = .FileName
            End If
        End With
    End Sub
End Class
