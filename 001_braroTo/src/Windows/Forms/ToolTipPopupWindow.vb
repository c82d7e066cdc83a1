' A borderless popup control that displays a ToolTip's content. The owning ToolTip holds all of
' the state, including text, font, colours, border, position and size; this window reads that
' state when it is shown and when it paints. The click and mouse events it overrides are passed
' back to the same ToolTip. Show gives the ToolTip a Graphics for this window and a reference to
' the control. Mouse activation is refused, so clicking the popup never takes focus from the
' active window.
Option Strict On
Imports braroTo.Win32, braroTo.Win32.Declarations
Namespace Windows.Forms
Friend Class ToolTipPopupWindow
    Inherits Control

    Private ToolTipSize As SizeF

    Private refTT As ToolTip
    Public Sub New(ByVal TT As ToolTip)
        refTT = TT

        ' Starting at zero size keeps the control invisible until Show applies the ToolTip's
        ' position and size.
        ClientSize = New Size(0, 0)
        Name = "ToolTipPopupWindow"
        DoubleBuffered = True
    End Sub
    ''' <summary>
    ''' Reading Handle creates the native window if it does not exist yet, and NoActivate with
    ''' ShowWindow places and shows it without taking focus.
    ''' </summary>
    Friend Sub Show()
        BackColor = refTT._BackColor
        SetWindowPos(Handle, IntPtr.Zero, refTT._Position.X, refTT._Position.Y, refTT._Width, refTT._Height, ShowWindowPosition.NoActivate Or ShowWindowPosition.ShowWindow)
        ' Under Mono that call places and shows nothing; the managed bounds and a fresh Visible
        ' (the window is made without WS_VISIBLE) do it there.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Bounds = New Rectangle(refTT._Position.X, refTT._Position.Y, refTT._Width, refTT._Height)
            Visible = False
            Visible = True
        End If
        ' CreateGraphics relies on the handle created above. The ToolTip then holds this Graphics
        ' and this control for its own drawing.
        refTT._Graphics = CreateGraphics
        refTT._refControl = Me
    End Sub

    ''' <summary>
    ''' The ToolTip paints first, and the border and text are drawn over its output. MyBase runs
    ''' last, so Paint subscribers see the finished image.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        refTT.OnPaint(pevent)

        ' Width - 1 and Height - 1 keep the one-pixel pen inside the client area. For a 100 by 20
        ' window, the border covers pixels 0 to 99 across and 0 to 19 down.
        If refTT._DrawBorder = True Then pevent.Graphics.DrawRectangle(New Pen(refTT._BorderColor), 0, 0, Width - 1, Height - 1)

        If refTT._Text IsNot Nothing AndAlso Len(refTT._Text) > 0 Then
            ' The text's left edge is half of _AddSize.Width plus _OffsetText.X; for example, 10
            ' and 2 give 7. The layout width and height shrink only by the offsets.
            pevent.Graphics.DrawString(refTT._Text, _
                                       refTT._Font, _
                                       New SolidBrush(refTT._ForeColor), _
                                       New RectangleF(CSng(refTT._AddSize.Width / 2 + refTT._OffsetText.X), _
                                                      refTT._OffsetText.Y, _
                                                      Width - refTT._OffsetText.X, _
                                                      Height - refTT._OffsetText.Y), _
                                       refTT.SF)
        End If

        MyBase.OnPaint(pevent)
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.Caption = "sydarioToolTip(NativeWindow)"
            cp.Style = -1073741824
            ' WS_POPUP with WS_CHILD is a popup on Windows, but Mono parks a WS_CHILD window without
            ' a parent in a hidden one.
            If Environment.OSVersion.Platform = PlatformID.Unix Then cp.Style = cp.Style And Not &H40000000
            cp.ExStyle = &H88
            Return cp
        End Get
    End Property


    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        refTT.OnClick()

        MyBase.OnClick(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        refTT.OnMouseDown(e)
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        refTT.OnMouseEnter()

        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        refTT.OnMouseLeave()

        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' MousePosition is in screen coordinates. It is stored on the ToolTip before the ToolTip's
        ' handler runs, so the handler sees the current pointer.
        refTT._MousePosition = MousePosition
        refTT.OnMouseMove(e)

        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        refTT.OnMouseUp(e)
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseHover(ByVal e As System.EventArgs)
        refTT.OnMouseHover()

        MyBase.OnMouseHover(e)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The base handler is skipped, so answering MA_NOACTIVATE lets clicks reach the popup
        ' without activating it.
        If m.Msg = WM_MOUSEACTIVATE Then
            m.Result = CType(MA_NOACTIVATE, IntPtr)
            Return
        End If

        MyBase.WndProc(m)
    End Sub

End Class
End Namespace
