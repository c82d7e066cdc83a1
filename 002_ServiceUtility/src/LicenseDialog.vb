''' <summary>
''' Registration: a key typed here is checked by Main.VerifyLicensed. On the first start the dialog
''' shows the demo notice, OK goes on (with or without a key) and Cancel ends the program.
''' </summary>
Public Class LicenseDialog
    Private Const Lang_G As String = "GLOBAL"
    Private Const Lang_L As String = "LICENSE"
    Private refMain As Main
    Private FirstStart As Boolean

    Public Sub New(ByVal inMain As Main, ByVal inFirstStart As Boolean)
        InitializeComponent()
        refMain = inMain
        FirstStart = inFirstStart
        If inMain.Visible Then
            Me.StartPosition = FormStartPosition.CenterParent
        Else
            Me.StartPosition = FormStartPosition.CenterScreen
        End If
        Me.Text = inMain.Res.GetString("7", Lang_L)
        Me.Icon = My.Resources.Money
        Me.Label1.Text = inMain.Res.GetString("1", Main.MaxDemoDays, Lang_L)
        Me.Label2.Text = inMain.Res.GetString("2", Lang_L) & ":"
        Me.Button1.Text = inMain.Res.GetString("101", Lang_G)
        Me.Button2.Text = inMain.Res.GetString("84")
        inMain.InitCMInSpecTextBox(TextBox1)
        ' From the menu a key is needed; the first start may go on without one.
        Me.Button1.Enabled = FirstStart
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Me.Button1.Enabled = FirstStart OrElse Not Me.TextBox1.Text.Trim = ""
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' VerifyLicensed closes this dialog itself when it accepts the key and tells why it refuses
        ' one. A refused key leaves the dialog open, except on the first start, which goes on.
        If Not Me.TextBox1.Text.Trim = "" AndAlso refMain.VerifyLicensed(Me.TextBox1.Text.Trim) Then Exit Sub
        If FirstStart Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class
