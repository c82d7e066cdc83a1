''' <summary>
''' Asks for the description of the restore point made before a change. OK makes the point with
''' the text, Ignore goes on without a point, Cancel drops the change.
''' </summary>
Public Class SystemRestoreDescriptionDialog
    Private Const Lang_G As String = "GLOBAL"

    Public Sub New(ByVal inMain As Main)
        InitializeComponent()
        If inMain.Visible Then
            Me.StartPosition = FormStartPosition.CenterParent
        Else
            Me.StartPosition = FormStartPosition.CenterScreen
        End If
        Me.Text = inMain.Res.GetString("69", Lang_G)
        Me.Icon = My.Resources.SystemRestoreDescriptionDialog
        Me.Label1.Text = inMain.Res.GetString("78") & ":"
        Me.Button1.Text = inMain.Res.GetString("101")
        Me.Button2.Text = inMain.Res.GetString("79")
        Me.Button3.Text = inMain.Res.GetString("84")
        inMain.InitCMInSpecTextBox(TextBox1)
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' A restore point needs a description.
        Me.Button1.Enabled = (Not Me.TextBox1.Text.Trim = "")
    End Sub

End Class
