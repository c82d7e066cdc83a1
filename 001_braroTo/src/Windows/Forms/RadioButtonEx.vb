' Radio button that, whenever its checked state changes or the mouse is released over it, scans
' its sibling controls and calls RadioButtonUpdate on each checked GroupBoxCheckable set to the
' RadioButton mode. RadioButtonUpdate unchecks this button with a flag raised, so the resulting
' CheckedChanged does not notify the group boxes again.
Namespace Windows.Forms
Public Class RadioButtonEx
  Inherits System.Windows.Forms.RadioButton

  Dim IgnoreCheckedChanged As Boolean

  Sub New()
    MyBase.New()
  End Sub
  Friend Sub RadioButtonUpdate()
    IgnoreCheckedChanged = True
    Checked = False
    IgnoreCheckedChanged = False
  End Sub
  Private Sub RadioButtonEx_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.CheckedChanged
    CheckedParent()
  End Sub

  Private Sub RadioButtonEx_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
    CheckedParent()
  End Sub

  Private Sub CheckedParent()
    Dim C As Control
    Dim C2 As GroupBoxCheckable
    If IgnoreCheckedChanged = False Then
      ' Requires a parent; the scan covers only controls in the same container.
      For Each C In Me.Parent.Controls
        If C.GetType.Name = "GroupBoxCheckable" Then ' Bei einer Vererbung von GroupBoxCheckable funktioniert sonst nichts
          C2 = C
          If C2.CheckedType = GroupBoxCheckable.CheckedTypeEnum.RadioButton Then
            If C2.Checked Then
              C2.RadioButtonUpdate()
            End If
          End If
        End If
      Next
    End If
  End Sub
End Class
End Namespace
