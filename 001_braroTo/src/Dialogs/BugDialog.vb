Namespace Dialogs
''' <summary>
''' Shows the bug report dialog for an unhandled exception and returns the user's choice
''' (Ignore to continue, Abort to quit).
''' </summary>
Public NotInheritable Class BugDialog
    Public Shared Function ShowDialog(ByVal ex As Exception, ByVal Subject As String, ByVal Title As String) As DialogResult
        Using Popup As New BugDialogPopup
            Return Popup.ShowDialog(ex, Subject, Title)
        End Using
    End Function
End Class
End Namespace
