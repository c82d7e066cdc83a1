Namespace Windows.Forms

    Partial Public Class Form

        ''' <summary>
        ''' Until RelocatableRectanglesSensors is read or set, the one default sensor follows the
        ''' form's size.
        ''' </summary>
        Private Sub Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
            If RRSChanges = 0 AndAlso _RelocatableRectanglesSensors IsNot Nothing AndAlso _RelocatableRectanglesSensors.Length = 1 Then
                _RelocatableRectanglesSensors(0) = New System.Drawing.Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
            End If
        End Sub

        ''' <summary>
        ''' Starts a drag of a borderless form with the left button: a resize when an edge cursor is
        ''' shown (CursorIndex), else a move when the point lies in a sensor rectangle. The pending
        ''' bounds start at the current ones and the frame is drawn once.
        ''' </summary>
        Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            If Me.FormBorderStyle <> FormBorderStyle.None OrElse e.Button <> MouseButtons.Left Then Exit Sub
            Me.WindowHook = 1
            Me.SaveCursorOnMove = e.Location
            tempInt = Me.Left
            tempInt2 = Me.Top
            tempInt3 = Me.Width
            tempInt4 = Me.Height
            If Me.CursorIndex > 0 Then
                Me.FormMove = 2
            ElseIf Me._AllowMoveWindow AndAlso _RelocatableRectanglesSensors IsNot Nothing AndAlso _
                   Array.Exists(_RelocatableRectanglesSensors, Function(r) r.Contains(e.Location)) Then
                Me.FormMove = 1
            Else
                Exit Sub
            End If
            Me.AllowShowResizeCursor = 0
            DrawMovedBorder()
        End Sub

        ''' <summary>
        ''' Draws the pending bounds as a reversible screen frame: a second call at the same bounds
        ''' removes it again.
        ''' </summary>
        Private Sub DrawMovedBorder()
            tempRect = New System.Drawing.Rectangle(tempInt, tempInt2, tempInt3, tempInt4)
            ControlPaint.DrawReversibleFrame(tempRect, Me.BackColor, FrameStyle.Thick)
        End Sub

    End Class

End Namespace
