''' <summary>
''' The notice that this copy runs unlicensed (demo). OK goes on to enter a key, Ignore goes on
''' with the demo, Cancel closes the notice; at start (TryDemo) Cancel ends the program.
''' </summary>
Public Class LicensePopupDialog
    Private Const Lang_G As String = "GLOBAL"
    Private Const Lang_L As String = "LICENSE"
    Private Const PName As String = "ServiceUtility"

    Public Sub New(ByVal inMain As Main, ByVal TryDemo As Boolean)
        InitializeComponent()
        If inMain.Visible Then
            Me.StartPosition = FormStartPosition.CenterParent
        Else
            Me.StartPosition = FormStartPosition.CenterScreen
        End If
        Me.Text = PName
        Me.Icon = My.Resources.Money
        Me.Label1.Text = inMain.Res.GetString("1", Main.MaxDemoDays, Lang_L)
        Me.Button1.Text = inMain.Res.GetString("7")
        Me.Button2.Text = inMain.Res.GetString("3")
        Me.Button3.Text = inMain.Res.GetString("84", Lang_G)
        ' Only the start offers the demo explicitly; before an action the notice just goes on.
        Me.Button2.Visible = TryDemo
        Me.AcceptButton = If(TryDemo, Me.Button2, Me.Button3)
    End Sub

End Class
