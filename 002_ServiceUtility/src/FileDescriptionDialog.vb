' Sets up a dialog for a file description and a second text, with captions taken from the main
' form's resources. The second box is prefilled from Main.GetNowDate. Button1 is enabled only
' while that box holds non-blank text.
Imports braroTo.Windows.Forms

Public Class FileDescriptionDialog
    Private Const Lang_G As String = "GLOBAL"
    Sub New(ByVal inMain As Main)

        ' 這項呼叫為 Windows Form 設計工具的必要項。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。

        If inMain.Visible Then
            Me.StartPosition = FormStartPosition.CenterParent
        Else
            Me.StartPosition = FormStartPosition.CenterScreen
        End If
        Me.Text = inMain.Res.GetString("94", Lang_G)
        Me.Icon = My.Resources.FileDescriptionDialog
        Me.Button1.Text = inMain.Res.GetString("101")
        Me.Button2.Text = inMain.Res.GetString("84")
        Me.Label1.Text = inMain.Res.GetString("15")
        Me.Label2.Text = inMain.Res.GetString("96")


        Me.TextBox2.Text = inMain.GetNowDate
        ' Both boxes get the main form's context-menu setup.
        inMain.InitCMInSpecTextBox(TextBox1)
        inMain.InitCMInSpecTextBox(TextBox2)

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        ' Text made only of spaces counts as empty and disables Button1.
        Me.Button1.Enabled = (Not Me.TextBox2.Text.Trim = "")
    End Sub

End Class
