' Tests GroupBoxCheckable in two steps. First, the caption check box enables and disables the
' group's children. Second, with both groups on one form in RadioButton mode, checking one group
' clears the other.
Imports System.Windows.Forms
Imports braroTo.Windows.Forms

<Collection("Windows")>
Public Class GroupBoxCheckableTests
    ''' <summary>
    ''' The caption's check box enables the group's children with AutoDisableByChecked; in radio
    ''' mode checking one group clears its sibling groups.
    ''' </summary>
    <Fact>
    Public Sub CheckEnablesChildrenAndRadioGroupsExcludeEachOther()
        Using F As New System.Windows.Forms.Form()
            Dim G1 As New GroupBoxCheckable()
            G1.Name = "G1"
            G1.Text = "Monitoring"
            Dim Child As New System.Windows.Forms.TextBox()
            G1.Controls.Add(Child)
            ' Setting the flag while the group is unchecked disables the child immediately.
            G1.AutoDisableByChecked = True
            Assert.False(Child.Enabled)
            Dim Changed As Integer
            AddHandler G1.CheckedChanged, Sub(s As Object, e As EventArgs) Changed += 1
            G1.Checked = True
            Assert.True(Child.Enabled)
            ' Checking the group raised CheckedChanged exactly once.
            Assert.Equal(1, Changed)

            Dim G2 As New GroupBoxCheckable()
            G2.Name = "G2"
            ' Both groups go on the same form, so they are siblings for the radio exclusion.
            F.Controls.AddRange(New Control() {G1, G2})
            G1.CheckedType = GroupBoxCheckable.CheckedTypeEnum.RadioButton
            G2.CheckedType = GroupBoxCheckable.CheckedTypeEnum.RadioButton
            G1.Checked = True
            G2.Checked = True
            ' Checking G2 cleared G1.
            Assert.False(G1.Checked)
            Assert.True(G2.Checked)
        End Using
    End Sub
End Class
