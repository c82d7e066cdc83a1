''' <summary>
''' The modal wait window shown while a restore point is made or a service is removed. The caller
''' closes it from the operation's result handler.
''' </summary>
Public Class WaitProgress
    Inherits Form

    Public Sub New(ByVal inOwner As Form)
        MyBase.New()
        InitializeComponent()
        If inOwner.Visible Then StartPosition = FormStartPosition.CenterParent Else StartPosition = FormStartPosition.CenterScreen
        Icon = My.Resources.ProgressDialog
    End Sub

End Class
