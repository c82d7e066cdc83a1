' Re-shows a context menu at the mouse position each time it opens, picking a drop direction that
' keeps it inside the primary screen's working area. The Reopening flag stops the nested Opening
' from recursing.
Namespace Windows.Forms

    Public Class ContextMenuStripEx
        Inherits ContextMenuStrip

        Private Reopening As Boolean

        Sub New()
            MyBase.New()
        End Sub

        Sub New(ByVal Container As System.ComponentModel.IContainer)
            MyBase.New(Container)
        End Sub

        Protected Overrides Sub OnOpening(ByVal e As System.ComponentModel.CancelEventArgs)
            MyBase.OnOpening(e)
            ' The Show calls below raise Opening again (Mono has no guard against it).
            If Reopening Then Return
            Reopening = True
            Dim pos As Point = MousePosition
            ' A pointer at or below the working-area bottom, for example over a bottom taskbar,
            ' opens the menu upward.
            If pos.Y >= System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height Then
                Me.Show(pos, ToolStripDropDownDirection.AboveLeft)
            Else
                Dim RX, RY As Boolean
                ' Example: working area 1920 by 1040, menu 200 by 300, mouse at (1800, 900): 2000
                ' exceeds 1920 and 1200 exceeds 1040, so the menu opens AboveLeft.
                If pos.X + Me.Size.Width > System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width Then RX = True
                If pos.Y + Me.Size.Height > System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height Then RY = True
                If RX = True AndAlso RY = True Then
                    Me.Show(pos, ToolStripDropDownDirection.AboveLeft)
                ElseIf RX = True Then
                    Me.Show(pos, ToolStripDropDownDirection.BelowLeft)
                ElseIf RY = True Then
                    Me.Show(pos, ToolStripDropDownDirection.AboveRight)
                Else
                    Me.Show(pos, ToolStripDropDownDirection.Default)
                End If
            End If
            Reopening = False
        End Sub

    End Class

End Namespace
