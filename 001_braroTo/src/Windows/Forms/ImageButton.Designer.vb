Namespace Windows.Forms
  Partial Class ImageButton

    Private _omponents As System.ComponentModel.IContainer

#Region " Windows Form Designer generated code "

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing AndAlso _omponents IsNot Nothing Then
        _omponents.Dispose()
      End If
      MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
      '
      'ImageButton
      '
      Me.Name = "ImageButton"
      Me.Size = New System.Drawing.Size(140, 32)

    End Sub

#End Region

  End Class
End Namespace
