Imports System.Drawing.Drawing2D
Namespace Windows.Forms
Partial Public Class BaseControl
    ''' <summary>
    ''' Draws the border on Graphics, or at once on a new Graphics when it is Nothing. Color wins
    ''' when given; Nothing (Color.Empty) takes the colour of the state: DisabledColor while
    ''' disabled, UnderCursorColor under the mouse or ByFocusColor with focus (only while
    ''' ColorBorderEnabled), else Border.Color. With Border.Enabled off the border is drawn only
    ''' where ForceShowBorderByFocus / ForceShowBorderUnderCursor ask for it. Style Custom hands
    ''' the drawing to DrawCustomBorder; every other style draws a plain frame, filled from
    ''' Texture or LinerGradientDraw when set. ChangeBorderColor is raised when the colour changes.
    ''' </summary>
    Protected Sub BaseControl_DrawBorder(ByVal Color As Color, ByVal Graphics As Graphics)
        Dim UnderCursor As Boolean = cIsColorBorder AndAlso CursorInRegion()
        If Color.IsEmpty Then
            If Not Enabled Then
                Color = _Border.DisabledColor
            ElseIf cIsColorBorder AndAlso _Border.ColorBorderEnabled Then
                If UnderCursor Then Color = _Border.UnderCursorColor Else Color = _Border.ByFocusColor
            Else
                Color = _Border.Color
            End If
        End If
        If Color <> _GetBorderColor Then
            _GetBorderColor = Color
            RaiseEvent ChangeBorderColor(Me, EventArgs.Empty)
        End If

        If Not _Border.Enabled AndAlso Not (_Border.ForceShowBorderByFocus AndAlso cIsFocused) _
           AndAlso Not (_Border.ForceShowBorderUnderCursor AndAlso UnderCursor) Then Exit Sub
        Dim OwnGraphics As Boolean = Graphics Is Nothing
        If OwnGraphics Then
            If Not IsHandleCreated Then Exit Sub
            Graphics = CreateGraphics()
        End If
        Dim BorderWidth As Integer = Math.Max(_Border.Width, 1)
        Dim Rect As New Rectangle(BorderWidth \ 2, BorderWidth \ 2, Width - BorderWidth, Height - BorderWidth)
        Dim BorderBrush As Brush
        If _Border.Texture IsNot Nothing Then
            BorderBrush = New TextureBrush(_Border.Texture, WrapMode.Tile)
        ElseIf _Border.LinerGradientDraw.Enabled AndAlso Width > 0 AndAlso Height > 0 Then
            BorderBrush = New LinearGradientBrush(ClientRectangle, _Border.LinerGradientDraw.StartColor, _Border.LinerGradientDraw.EndColor, _Border.LinerGradientDraw.Mode)
        Else
            BorderBrush = New SolidBrush(Color)
        End If
        Using BorderPen As New Pen(BorderBrush, BorderWidth)
            If _Border.Style = BorderStyleEnum.Custom Then
                DCB._Graphics = Graphics
                DCB._Pen = BorderPen
                DCB._Width = _Border.Width
                DCB._StaticWidth = BorderWidth
                DCB._Rectangle = Rect
                RaiseEvent DrawCustomBorder(Me, DCB)
            Else
                Graphics.DrawRectangle(BorderPen, Rect)
            End If
        End Using
        BorderBrush.Dispose()
        If OwnGraphics Then Graphics.Dispose()
    End Sub
End Class
End Namespace
