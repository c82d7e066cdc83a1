' A Windows Forms dialog that collects a new service's name, display name, description, start
' type, executable and dependency list, checks them, optionally makes a system restore point, and
' then asks the helper library to register the service. Button13_Click does all checks first. When
' a restore point is wanted, the work goes on through the ReturnState event; otherwise
' Invoker_AddService runs at once. The result comes back through the AddOperationResult event in
' Adding_Result, which refreshes the main window's list on the UI thread. Each helper event
' handler is attached just before its call and detached at the start of its callback.
Imports System.IO
Imports System.ServiceProcess
Imports braroTo.HelperClasses
Public Class AddNewServiceDialog

    Const Lang_G As String = "GLOBAL"
    Const Lang_TT As String = "TOOLTIP"
    Private Const PName As String = "ServiceUtility"

    ''' <summary>
    ''' Owner window that supplies the localized strings, shared label texts and text box context
    ''' menus, and whose item list is rebuilt after a successful add.
    ''' </summary>
    Private refMain As Main
    ''' <summary>
    ''' Modal wait dialog shown while a restore point is made. It is Nothing at any other time, and
    ''' ReturnState checks it to tell whether a restore was in progress.
    ''' </summary>
    Private WP As WaitProgress
    Public Sub New(ByVal inMain As Main)


        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()


        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        refMain = inMain
        ' Centers on the main window only when that window is showing; otherwise centers on the
        ' screen.
        If inMain.Visible Then
            Me.StartPosition = FormStartPosition.CenterParent
        Else
            Me.StartPosition = FormStartPosition.CenterScreen
        End If
        Me.Text = refMain.Res.GetString("169", Lang_G)
        Me.Icon = My.Resources.CreateService
        ' Three start options, with index 0 as the default. Invoker_AddService passes
        ' SelectedIndex + 2, so the indices 0, 1 and 2 become the values 2, 3 and 4.
        With Me.ComboBox5.Items
            .Clear()
            .Add(refMain.Res.GetString("18"))
            .Add(refMain.Res.GetString("19"))
            .Add(refMain.Res.GetString("20"))
        End With
        Me.ComboBox5.SelectedIndex = 0

        Me.Label14.Text = refMain.Res.GetString("89", Lang_G) + ":"
        Me.Label15.Text = refMain.Res.GetString("13") + ":"
        Me.Label16.Text = refMain.Label4.Text
        Me.Label18.Text = refMain.Label5.Text
        Me.Label19.Text = refMain.Label3.Text

        Me.Label17.Text = refMain.Res.GetString("176") + ":"

        Me.Button1.Text = refMain.Res.GetString("43")
        Me.Button10.Text = refMain.Res.GetString("100")
        Me.Button11.Text = refMain.Res.GetString("97")
        Me.Button13.Text = refMain.Res.GetString("170")

        refMain.InitCMInSpecTextBox(Me.TextBox10)
        refMain.InitCMInSpecTextBox(Me.TextBox11)
        refMain.InitCMInSpecTextBox(Me.TextBox12)
        refMain.InitCMInSpecTextBox(Me.TextBox14)



        ' Lists the display names of the services installed when the dialog opens. Setting
        ' SelectedIndex to 0 expects at least one service to exist.
        Dim Services() As ServiceController
        Services = ServiceController.GetServices
        For I As Integer = 0 To Services.Length - 1
            ComboBox1.Items.Add(Services(I).DisplayName)
        Next
        ComboBox1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Checks the fields in a fixed order and stops at the first failure, showing its message
    ''' through ErrorProvider1. Each field's error is cleared once it passes.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click




        ' The same 80-character limit applies to both the service name and the display name.
        Const MaxLenght As Integer = 80
        If TextBox10.Text = "" Then
            ErrorProvider1.SetError(TextBox10, refMain.Res.GetString("27", Lang_TT))
            Exit Sub
        Else
            If Len(TextBox10.Text) > MaxLenght Then
                ErrorProvider1.SetError(TextBox10, refMain.Res.GetString("28", MaxLenght, Lang_TT))
                Exit Sub
            ElseIf FindServiceFromName(TextBox10.Text, False) Then
                ErrorProvider1.SetError(TextBox10, refMain.Res.GetString("33", Lang_TT))
                Exit Sub
            ElseIf System.Text.RegularExpressions.Regex.IsMatch(TextBox10.Text, "[^A-Za-z0-9_.\-:\ ]") Then
                ErrorProvider1.SetError(TextBox10, refMain.Res.GetString("39", Lang_TT))
                Exit Sub
            Else
                ErrorProvider1.SetError(TextBox10, "")
            End If
        End If

        If TextBox11.Text = "" Then
            ErrorProvider1.SetError(TextBox11, refMain.Res.GetString("27", Lang_TT))
            Exit Sub
        Else
            If Len(TextBox11.Text) > MaxLenght Then
                ErrorProvider1.SetError(TextBox11, refMain.Res.GetString("28", MaxLenght, Lang_TT))
                Exit Sub
            ElseIf FindServiceFromName(TextBox11.Text, True) Then
                ErrorProvider1.SetError(TextBox11, refMain.Res.GetString("33", Lang_TT))
                Exit Sub
            Else
                ErrorProvider1.SetError(TextBox11, "")
            End If
        End If

        ' Errors about the executable are attached to the browse button Button12, not to the text
        ' box.
        Dim FilePath As String = TextBox14.Text
        If FilePath.Trim = "" Then
            ErrorProvider1.SetError(Button12, refMain.Res.GetString("29", Lang_TT))
            Exit Sub
        ElseIf Not IO.Path.GetExtension(FilePath).ToLower = ".exe" Then
            ErrorProvider1.SetError(Button12, refMain.Res.GetString("30", Lang_TT))
            Exit Sub
        ElseIf Not IO.File.Exists(FilePath) Then
            ErrorProvider1.SetError(Button12, refMain.Res.GetString("31", Lang_TT))
            Exit Sub
        ElseIf Main.IsMainExe(FilePath) Then
            ErrorProvider1.SetError(Button12, refMain.Res.GetString("255", PName, Lang_G))
            Exit Sub

        End If
        ErrorProvider1.SetError(Button12, "")


        Dim RestoreDescription As String = refMain.Res.GetString("179", TextBox11.Text, Lang_G)
        Dim Result As Main.DescriptionSystemRestoreDialogEnum = refMain.SetDescriptionSystemRestore(RestoreDescription)



        ' Zero means a restore point should be made and 1 means it is skipped. Cancel leaves the
        ' dialog open with nothing done.
        Dim CreateSystemRestore As Byte
        Select Case Result
            Case Main.DescriptionSystemRestoreDialogEnum.Cancel
                Exit Sub
            Case Main.DescriptionSystemRestoreDialogEnum.NoCreateSystemRestore
                CreateSystemRestore = 1
            Case Else
                CreateSystemRestore = 0
        End Select


        ' A restore point is made only when the main window's toolbar toggle is checked and the
        ' user did not decline it.
        If refMain.ToolStripButton4.Checked AndAlso CreateSystemRestore = 0 Then

            WP = New WaitProgress(Me)
            WP.Text = refMain.Res.GetString("69", Lang_G)
            WP.Label1.Text = refMain.Res.GetString("70")

            ' The handler is attached before the call, so a result raised during SetRestorePoint
            ' still reaches ReturnState.
            AddHandler Helper.SystemRestore.ReturnState, AddressOf ReturnState

            braroTo.HelperClasses.Helper.SetRestorePoint(RestoreDescription, Helper.SystemRestore.RestorePtType.CHECKPOINT)
            ' ShowDialog blocks until ReturnState closes WP. If ReturnState already ran and set WP
            ' to Nothing, the dialog is not shown.
            If WP IsNot Nothing Then WP.ShowDialog()
        Else
            Invoker_AddService()
        End If

    End Sub

    ''' <summary>
    ''' Closing the wait dialog and adding the service both go through Invoke, so this callback can
    ''' run off the UI thread. If WP is Nothing, the failure prompt is skipped and the add goes
    ''' ahead.
    ''' </summary>
    Private Sub ReturnState(ByVal Sucsess As Boolean)
        RemoveHandler Helper.SystemRestore.ReturnState, AddressOf ReturnState

        If WP Is Nothing = False Then
            Dim M As New MethodInvoker(AddressOf Invoker_ProgressClose)
            Me.Invoke(M)

            If Not Sucsess Then

                'System restore failed.
                Dim Result As MsgBoxResult = MsgBox(refMain.Res.GetString("180", Lang_G), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical)
                ' Answering No stops here. Answering Yes adds the service without a restore point.
                If Result = MsgBoxResult.No Then Exit Sub

            End If
        End If

        Dim M2 As New MethodInvoker(AddressOf Invoker_AddService)
        Me.Invoke(M2)


    End Sub


    Private Sub Invoker_AddService()
        AddHandler Helper.Service.AddOperationResult, AddressOf Adding_Result

        Dim ListBoxC As Integer = ListBox1.Items.Count
        ' VB array bounds are inclusive, so this holds ListBoxC + 1 items and the last stays
        ' Nothing. For example, two dependencies give three items, with index 2 Nothing.
        Dim Antecedenti(ListBoxC) As String
        For I As Integer = 0 To ListBoxC - 1
            Antecedenti(I) = Convert.ToString(ListBox1.Items.Item(I))
        Next
        ' The service runs as LocalSystem. The result is reported later through AddOperationResult
        ' to Adding_Result.
        Helper.Service.Add(TextBox14.Text, TextBox11.Text, TextBox10.Text, TextBox12.Text, ComboBox5.SelectedIndex + 2, Antecedenti, Nothing, Nothing, ServiceProcess.ServiceAccount.LocalSystem)

    End Sub
    ''' <summary>
    ''' Resetting WP to Nothing after disposal lets later checks see that no wait dialog is open.
    ''' </summary>
    Private Sub Invoker_ProgressClose()
        If Not WP Is Nothing Then
            WP.Close()
            WP.Dispose()
            WP = Nothing
        End If
    End Sub
    ''' <summary>
    ''' On success, the main window's list is rebuilt on the UI thread before the confirmation. On
    ''' failure, the exception is logged and its message is shown.
    ''' </summary>
    Private Sub Adding_Result(ByVal Sucsess As Boolean, ByVal ex As Exception)
        RemoveHandler Helper.Service.AddOperationResult, AddressOf Adding_Result
        If Sucsess Then
            Dim NewM As New MethodInvoker(AddressOf Invoker_ConstructItems)
            Me.Invoke(NewM)
            MsgBox(refMain.Res.GetString("175", TextBox11.Text, Lang_G), MsgBoxStyle.Information)
        Else
            refMain.ErrorLog.WriteErrorLogFile(ex)
            MsgBox(refMain.Res.GetString("174", ex.Message, Lang_G), MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub Invoker_ConstructItems()
        refMain.ConstructItems()
    End Sub
    ''' <summary>
    ''' Takes a fresh list of services on each call and returns True at the first exact match on the
    ''' chosen name kind.
    ''' </summary>
    Private Function FindServiceFromName(ByVal ServiceName As String, ByVal DisplayName As Boolean) As Boolean

        Dim Services() As ServiceController
        Services = ServiceController.GetServices


        For I As Integer = 0 To Services.Length - 1
            If DisplayName Then
                If Services(I).DisplayName = ServiceName Then
                    Return True
                End If
            Else
                If Services(I).ServiceName = ServiceName Then
                    Return True
                End If
            End If
        Next


        Return False
    End Function

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Dim OpenFileDialog1 As New OpenFileDialog
        With OpenFileDialog1
            .AddExtension = True
            .CheckFileExists = True
            .CheckPathExists = True
            .DefaultExt = ".exe"
            .Filter = refMain.Res.GetString("173", Lang_G) + " (.exe)|*.exe"
            .FilterIndex = 0
            .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyComputer)
            .Multiselect = False
            .SupportMultiDottedExtensions = True
            If .ShowDialog = Windows.Forms.DialogResult.OK Then TextBox14.Text = .FileName
        End With
    End Sub


    ''' <summary>
    ''' Adds the combo box text as a dependency only when it matches an installed service's display
    ''' name.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        If FindServiceFromName(ComboBox1.Text, True) Then
            ErrorProvider1.SetError(Button10, "")
        Else
            ErrorProvider1.SetError(Button10, refMain.Res.GetString("32", Lang_TT))
            Exit Sub
        End If
        ListBox1.Items.Add(ComboBox1.Text)
        ' UpdateButton10 then disables adding, because the current text is now in the list.
        Button11.Enabled = (ListBox1.Items.Count > 0)
        UpdateButton10()
    End Sub

    ''' <summary>
    ''' Removes the selected dependency, if any, and disables removal once the list is empty.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        If ListBox1.SelectedIndex >= 0 Then
            ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
        End If
        Button11.Enabled = (ListBox1.Items.Count > 0)
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        UpdateButton10()
    End Sub

    ''' <summary>
    ''' Keeps the list free of duplicates by disabling the add button whenever the combo box text is
    ''' already listed.
    ''' </summary>
    Private Sub UpdateButton10()
        For I As Integer = 0 To ListBox1.Items.Count - 1
            If Convert.ToString(ListBox1.Items.Item(I)) = ComboBox1.Text Then
                Button10.Enabled = False
                Exit Sub
            End If
        Next
        Button10.Enabled = True

    End Sub
End Class
