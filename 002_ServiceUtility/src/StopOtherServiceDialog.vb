''' <summary>
''' Asks before a service or driver is stopped while services that depend on it are running; they
''' stop with it. OK stops, Cancel leaves everything as it is.
''' </summary>
Public Class StopOtherServiceDialog
    Private Const Lang_G As String = "GLOBAL"
    Private Const PName As String = "ServiceUtility"

    ''' <param name="Txt">The kind of the item to stop, as Main names it (service or driver).</param>
    Public Sub New(ByVal inMain As Main, ByVal Txt As String)
        InitializeComponent()
        If inMain.Visible Then
            Me.StartPosition = FormStartPosition.CenterParent
        Else
            Me.StartPosition = FormStartPosition.CenterScreen
        End If
        Me.Text = PName
        Me.Icon = My.Resources.StopOtherServiceDialog
        Me.Label1.Text = inMain.Res.GetString("80", Txt, Lang_G)
        Me.Button1.Text = inMain.Res.GetString("101")
        Me.Button2.Text = inMain.Res.GetString("84")
    End Sub

End Class
