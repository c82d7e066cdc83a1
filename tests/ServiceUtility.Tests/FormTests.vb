' Tests dragging a borderless library Form. Drag simulates hover, press, move and release, and
' sets the real cursor alongside each step. After each drag the test checks the form's location or
' bounds.
Imports System.Drawing
Imports System.Windows.Forms

<Collection("Windows")>
Public Class FormTests
    Private Class DraggedForm
        Inherits braroTo.Windows.Forms.Form
        Public Sub Drag(ByVal FromClient As Point, ByVal ToScreen As Point)
            ' The hover move comes first, at the start point.
            OnMouseMove(New MouseEventArgs(MouseButtons.None, 0, FromClient.X, FromClient.Y, 0))
            Cursor.Position = PointToScreen(FromClient)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, FromClient.X, FromClient.Y, 0))
            Cursor.Position = ToScreen
            Dim Client As Point = PointToClient(ToScreen)
            OnMouseMove(New MouseEventArgs(MouseButtons.Left, 0, Client.X, Client.Y, 0))
            OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, Client.X, Client.Y, 0))
        End Sub
    End Class

    ''' <summary>
    ''' A borderless braroTo Form moves when dragged inside its sensor, resizes when dragged at an
    ''' edge, and keeps its minimum size.
    ''' </summary>
    <Fact>
    Public Sub BorderlessFormMovesAndResizesByDrag()
        Using F As New DraggedForm()
            F.FormBorderStyle = FormBorderStyle.None
            F.StartPosition = FormStartPosition.Manual
            F.Bounds = New Rectangle(100, 100, 300, 200)
            F.Show()
            Application.DoEvents()
            ' The press at client (50,50) is screen (150,150), and the release is at (250,180).
            ' That is a shift of (100,30), so the form moves from (100,100) to (200,130).
            F.Drag(New Point(50, 50), New Point(250, 180))
            Assert.Equal(New Point(200, 130), F.Location)

            ' The right and bottom edges follow the cursor: width 450-200=250 and height
            ' 380-130=250.
            F.Drag(New Point(299, 199), New Point(450, 380))
            Assert.Equal(New Rectangle(200, 130, 250, 250), F.Bounds)

            ' Dragging the left edge past the right edge at 450 stops it at 430, which keeps the
            ' 20-pixel width.
            F.Drag(New Point(0, 100), New Point(600, 200))
            Assert.Equal(New Rectangle(430, 130, 20, 250), F.Bounds)
        End Using
    End Sub
End Class
