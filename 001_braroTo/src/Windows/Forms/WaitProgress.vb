' Paints a framed busy indicator whose block steps across the control on timer ticks, ten
' positions per sweep, then jumps back to the start.
Namespace Windows.Forms
''' <summary>
''' A small busy indicator: a block that runs from left to right while started.
''' </summary>
Public Class WaitProgress
    Inherits System.Windows.Forms.Control

    Private WithEvents Timer As New Timer With {.Interval = 100}
    Private Position As Integer

    Public Sub New()
        ' User painting with double buffering keeps the frequent repaints from flickering.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)
    End Sub

    Public Sub Start()
        Position = 0
        Timer.Start()
    End Sub

    Public Sub [Stop]()
        ' Invalidating after the stop lets OnPaint see a disabled timer, so it erases the block
        ' and leaves only the frame.
        Timer.Stop()
        Me.Invalidate()
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer.Tick
        Position = (Position + 1) Mod 10
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, 0, Me.Width - 1, Me.Height - 1)
        If Not Timer.Enabled Then Exit Sub
        Dim Block As Integer = Math.Max(1, (Me.Width - 4) \ 4)
        ' Example for Width 84: Block is 20, and X is 2 + 60 * Position \ 9. Position 0 gives 2
        ' and Position 9 gives 62, so the block ends at 82, inside the frame.
        Dim X As Integer = 2 + (Me.Width - 4 - Block) * Position \ 9
        e.Graphics.FillRectangle(SystemBrushes.Highlight, X, 2, Block, Me.Height - 4)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then Timer.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
