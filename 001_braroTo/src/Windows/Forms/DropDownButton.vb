' Draws a split push button whose right-hand strip, about 13 pixels wide, opens an internal
' ContextMenuStrip, while a release on the left part raises ButtonClick. Hover, the pressed flag
' and the menu's visibility feed OnPaint, which picks the drawn button state. The menu's Closed
' handler repaints so the pressed look clears once the menu goes. Callers fill the menu through
' Items.
Imports System.Windows.Forms, System.Drawing.Drawing2D, System.Windows.Forms.VisualStyles, System.ComponentModel

Namespace Windows.Forms

    Public Class DropDownButton
        Inherits ButtonBase

        ''' <summary>
        ''' True while the pointer is over the button, kept by the MouseEnter and MouseLeave
        ''' handlers.
        ''' </summary>
        Dim MouseFocused As Boolean
        Dim CM As ContextMenuStrip
        ''' <summary>
        ''' True between mouse down and mouse up; drawn as pressed only while the pointer is also
        ''' over the button.
        ''' </summary>
        Dim State As Boolean

        Public Event ButtonClick As EventHandler

        Sub New()

            Width = 80
            Height = 23

            CM = New ContextMenuStrip
            AddHandler CM.Closed, AddressOf CM_Closed
        End Sub

        Private Sub CM_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
            ButtonRenderer.DrawParentBackground(pevent.Graphics, ClientRectangle, Me)

            If MouseFocused = True Then
                If State = True OrElse CM.Visible = True Then
                    ButtonRenderer.DrawButton(pevent.Graphics, ClientRectangle, PushButtonState.Pressed)
                Else
                    ButtonRenderer.DrawButton(pevent.Graphics, ClientRectangle, PushButtonState.Hot)
                End If
            ElseIf CM.Visible = True Then
                ButtonRenderer.DrawButton(pevent.Graphics, ClientRectangle, PushButtonState.Pressed)
            ElseIf Focused = True Then
                ButtonRenderer.DrawButton(pevent.Graphics, ClientRectangle, PushButtonState.Default)
            Else
                ButtonRenderer.DrawButton(pevent.Graphics, ClientRectangle, PushButtonState.Normal)
            End If

            Dim FocusPen As Pen = New Pen(Color.Black)
            FocusPen.DashStyle = Drawing2D.DashStyle.Dot

            ' The focus rectangle and the text box stop short of the right edge so they leave the
            ' arrow strip clear.
            If ShowFocusCues = True AndAlso Focused = True Then pevent.Graphics.DrawRectangle(FocusPen, 3, 3, Width - 18, Height - 7)
            TextRenderer.DrawText(pevent.Graphics, Text, Font, New Rectangle(3, 2, Width - 17, Height - 5), ForeColor, braroTo.HelperClasses.Helper.ConvertAligmentToTextFormat(Me.TextAlign))

            ' Small downward triangle near the right edge; with a height of 23, 23 \ 2 = 11, so
            ' its points sit at y 10, 10 and 13.
            pevent.Graphics.FillPolygon(Brushes.Black, New Point() {New Point(Width - 10, Height \ 2 - 1), New Point(Width - 5, Height \ 2 - 1), New Point(Width - 8, Height \ 2 + 2)})

            ' The divider between text and arrow is drawn only while focused, hovered, with the
            ' menu open, or in the designer.
            If Focused = False AndAlso MouseFocused = False AndAlso CM.Visible = False AndAlso DesignMode = False Then Exit Sub
            pevent.Graphics.DrawLine(Pens.Gray, Width - 13, 3, Width - 13, Height - 5)
            pevent.Graphics.DrawLine(Pens.White, Width - 12, 3, Width - 12, Height - 5)
        End Sub

        Private Sub DropDownButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
            MouseFocused = True
        End Sub

        Private Sub DropDownButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
            MouseFocused = False
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal mevent As System.Windows.Forms.MouseEventArgs)
            State = True
            Invalidate()
            MyBase.OnMouseDown(mevent)

            ' Mouse down and mouse up split at the same column: with Width 80, a press at X 67 or
            ' more opens the menu, while a release at X 66 or less raises ButtonClick.
            If mevent.X > Width - 14 Then
                ' P starts as the screen Y of the button's bottom edge, then becomes an offset:
                ' below the button, or above it if the menu would pass the working-area bottom.
                ' Example: button top at screen Y 1000, height 23, menu 100 tall, area 1040: 1022
                ' + 100 exceeds 1040, so P = -99.
                Dim P As Integer = PointToScreen(New Point(ClientRectangle.X, ClientRectangle.Top)).Y + ClientRectangle.Height - 1
                If P + CM.PreferredSize.Height > Screen.PrimaryScreen.WorkingArea.Height Then
                    P = -CM.PreferredSize.Height + 1
                Else
                    P = Height - 1
                End If
                CM.Show(Me, 0, P)
            End If

        End Sub

        Protected Overrides Sub OnMouseUp(ByVal mevent As System.Windows.Forms.MouseEventArgs)
            State = False
            Invalidate()
            MyBase.OnMouseUp(mevent)

            If mevent.X < Width - 13 Then
                RaiseEvent ButtonClick(Me, mevent)
            End If

        End Sub

        Public ReadOnly Property Items() As ToolStripItemCollection
            Get
                Return CM.Items
            End Get
        End Property

    End Class

End Namespace
