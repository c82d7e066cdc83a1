Option Explicit On 
Namespace Windows.Forms
  Partial Public Class InformationField

    'UserControl override dispose to clean up component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
        If Not (_omponents Is Nothing) Then
          _omponents.Dispose()
        End If
      End If
      MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private _omponents As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <DebuggerStepThrough()> Private Sub InitializeComponent()
      '
      'InformationField
      '
      Me.Name = "InformationField"
      Me.Size = New System.Drawing.Size(140, 58)

    End Sub

  End Class
End Namespace
