Imports System.Drawing
Imports System.Windows.Forms
Imports braroTo.Windows.Forms

<Collection("Windows")>
Public Class DropDownButtonTests
    Private Class ClickedDropDownButton
        Inherits DropDownButton
        Public Sub ClickAt(ByVal X As Integer)
            Dim e As New MouseEventArgs(MouseButtons.Left, 1, X, 5, 0)
            OnMouseDown(e)
            OnMouseUp(e)
        End Sub
    End Class

    ''' <summary>
    ''' Set up as the monitoring window sets it up: a click left of the arrow zone (Width - 13)
    ''' raises ButtonClick, a click in it opens the menu of the added items.
    ''' </summary>
    <Fact>
    Public Sub ButtonZoneClicksArrowZoneOpensTheMenu()
        Using F As New System.Windows.Forms.Form(), B As New ClickedDropDownButton()
            B.Bounds = New Rectangle(144, 335, 81, 24)
            F.ClientSize = New Size(272, 385)
            F.Controls.Add(B)
            F.Show()
            Dim Clicks As Integer
            Dim Picked As New List(Of String)
            AddHandler B.ButtonClick, Sub(s As Object, e As EventArgs) Clicks += 1
            B.Text = "Close"
            B.Items.Add("This", New Bitmap(16, 16), Sub(s As Object, e As EventArgs) Picked.Add("This"))
            B.Items.Add("All", New Bitmap(16, 16), Sub(s As Object, e As EventArgs) Picked.Add("All"))
            B.ClickAt(81 - 14)
            Assert.Equal(1, Clicks)
            Assert.False(B.Items(0).Owner.Visible)
            B.ClickAt(81 - 13)
            Assert.Equal(1, Clicks)
            Assert.True(B.Items(0).Owner.Visible)
            B.Items(1).PerformClick()
            Assert.Equal({"All"}, Picked.ToArray())
        End Using
    End Sub
End Class
