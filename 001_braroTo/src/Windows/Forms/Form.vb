' Lets a borderless form be dragged and resized with the mouse. MouseMove works in two modes. With
' no button tracked, it hit-tests the pointer against a band of ResizeBorderWindth pixels along
' each edge and sets a resize cursor and CursorIndex. While a move or resize is tracked, it
' recomputes the pending left, top, width and height in tempInt through tempInt4 from the screen
' mouse position, clamps them to the minimum size, and redraws an outline with DrawMovedBorder
' around each change. MouseUp then applies those four values to the form in one step and resets
' all tracking state, and nothing happens unless FormBorderStyle is None.
Imports System.ComponentModel

Namespace Windows.Forms

    Partial Public Class Form

        ''' <summary>
        ''' Subtracted from the screen mouse position to give the new Left and Top while moving, so
        ''' it holds the cursor's offset from the form corner at the moment of the press.
        ''' </summary>
        Private SaveCursorOnMove As System.Drawing.Point 'Сохраняет координаты курсора при нажатии мыши
        ''' <summary>
        ''' Only 1 is handled as moving in MouseMove, 0 means hover hit-testing, and any other value
        ''' is followed as a resize along the edge in CursorIndex.
        ''' </summary>
        Private FormMove As Byte 'Тип перетаскивания  0=нет 1=двигаем форму 2=меняем размер
        ''' <summary>
        ''' Set by the hover hit-test in MouseMove and read again while the left button drags, so
        ''' the edge picked before the press decides which of the four pending values follow the
        ''' mouse.
        ''' </summary>
        Private CursorIndex As Byte 'Номер курсора при изменении размера формы 0=не изменяем 1=<-.(верхний) 2=(нижний).->
        '3=(нижний)<-. 4=.->(верхний) 5=<-. 6=.-> 7=? (верхний) 8=(нижний) ?
        Private RRSChanges As Byte '0=нет изменений в массиве RRS 1=есть
        ''' <summary>
        ''' Pending bounds during a move or resize, in screen pixels: tempInt is Left, tempInt2 Top,
        ''' tempInt3 Width, tempInt4 Height. MouseUp copies them onto the form but skips that when
        ''' tempInt2 holds -1.
        ''' </summary>
        Private tempInt, tempInt2, tempInt3, tempInt4 As Integer 'временные переменные
        ''' <summary>
        ''' Lower bounds enforced only while resizing with the mouse; sizes set from code are not
        ''' clamped here.
        ''' </summary>
        Private _MinimumWindowWidth As Integer 'Минимальный размер ширины окна
        Private _MinimumWindowHeight As Integer 'Минимальный размер высоты окна
        ''' <summary>
        ''' Thickness in pixels of the hit-test band along every edge; with 0 no point inside the
        ''' client area lies in a band.
        ''' </summary>
        Private _ResizeBorderWidth As Integer 'Ширина изменяемой рамки
        Private tempRect As System.Drawing.Rectangle 'Временный прямоугольник
        Private _AllowResizeWindow As Boolean 'Разрешить изменять размер окна мышью
        Private _AllowMoveWindow As Boolean 'Разрешить перемещать окно мышью
        Private _RelocatableRectanglesSensors As System.Drawing.Rectangle()
        'Прямоугольники, при нажатии мыши внутри которых, форма начинает двигаться.
        'Если указать ноль элементов или null, то форма двигаться не будет (можно задать например свойство ResizeBorderWindth(2)=0)
        Private WindowHook As Byte 'Курсор мыши был внутри окна при нажатии на кнопку мыши 0=кнопка еще не нажата 1=нажата
        ''' <summary>
        ''' When 1, the hover hit-test may change the cursor; otherwise MouseMove forces the default
        ''' cursor. MouseUp sets it back to 1.
        ''' </summary>
        Private AllowShowResizeCursor As Byte ' Разрешить показ курсора по краям формы (меня ресайз) 1=да
        ''' <summary>
        ''' Sets the defaults that the DefaultValue attributes below declare, and wires Resize and
        ''' MouseDown by AddHandler while MouseUp and MouseMove are bound with Handles.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            'This call is required by the Windows Form Designer.
            Me.InitializeComponent()
            'Add any initialization after the InitializeComponent() call.
            _MinimumWindowWidth = 20
            _MinimumWindowHeight = 20
            _ResizeBorderWidth = 2
            _AllowResizeWindow = True
            _AllowMoveWindow = True
            ' One sensor rectangle covering the whole form, sized from Width and Height as they
            ' are right after InitializeComponent.
            _RelocatableRectanglesSensors = New System.Drawing.Rectangle() {New System.Drawing.Rectangle(0, 0, Me.Width - 1, Me.Height - 1)}
            AllowShowResizeCursor = 1
            AddHandler Me.Resize, AddressOf Form_Resize
            AddHandler Me.MouseDown, AddressOf Form1_MouseDown
        End Sub

        ''' <summary>
        ''' Ends a drag: if a press was tracked on a borderless form, the outline is cleared and the
        ''' pending bounds become real. The state reset after the If runs on every button release,
        ''' even when nothing was tracked.
        ''' </summary>
        Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
            If Me.WindowHook = 1 Then
                If Me.FormBorderStyle = FormBorderStyle.None Then
                    If Me.tempInt2 <> -1 Then
                        If Me.FormMove > 0 OrElse (Me.CursorIndex > 0 AndAlso Me._AllowMoveWindow) Then
                            ' Called once more so the outline drawn by the last MouseMove is
                            ' removed before the form takes its new bounds.
                            Me.DrawMovedBorder()

                            Me.Width = tempInt3
                            Me.Height = tempInt4
                            Me.Left = tempInt
                            Me.Top = tempInt2
                        End If
                    End If
                End If
                Me.WindowHook = 0
            End If
            ' Reset so the next MouseMove starts hit-testing from a clean state with resize
            ' cursors allowed again.
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Me.CursorIndex = 0
            Me.FormMove = 0
            Me.tempInt2 = 0
            Me.AllowShowResizeCursor = 1
        End Sub

        ''' <summary>
        ''' Runs on every mouse move over the form, both to pick a resize cursor while hovering and
        ''' to follow the pointer during a tracked move or resize.
        ''' </summary>
        Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
            If FormBorderStyle <> FormBorderStyle.None Then Exit Sub 'Если форма с рамкой - умолчанием, то выходим
            Select Case Me.FormMove
                Case 1 'Если Form1 перемещается мышью
                    If Not Me._AllowMoveWindow Then Exit Sub
                    ' The outline calls before and after the update must pair up: the first acts
                    ' at the old pending position, the second at the new one.
                    DrawMovedBorder() 'Рисуем скрываем прямоуголь

                    ' MousePosition is in screen coordinates, unlike e.X and e.Y, so the new
                    ' corner does not depend on where the form currently sits.
                    tempInt = MousePosition.X - SaveCursorOnMove.X
                    tempInt2 = MousePosition.Y - SaveCursorOnMove.Y

                    DrawMovedBorder() 'Рисуем прямоугольник

                Case Else
                    If Me._AllowResizeWindow = False Then Exit Sub
                    Select Case Me.FormMove
                        Case 0 'Если мышь не нажата
                            If Me.AllowShowResizeCursor = 1 Then
                                ' Corners are tested before edges, so a point in two bands gets
                                ' the diagonal cursor. Example with Width 300 and border 2: e.X of
                                ' 0 or 1 is the left band, and 298 or 299 the right band, since
                                ' 298 > 300 - 2 - 1.
                                If e.X < Me._ResizeBorderWidth AndAlso e.Y < Me._ResizeBorderWidth Then
                                    Me.Cursor = Cursors.SizeNWSE
                                    Me.CursorIndex = 1
                                ElseIf e.X > Me.Width - Me._ResizeBorderWidth - 1 AndAlso e.Y > Me.Height - Me._ResizeBorderWidth - 1 Then
                                    Me.Cursor = Cursors.SizeNWSE
                                    Me.CursorIndex = 2
                                ElseIf e.X < Me._ResizeBorderWidth AndAlso e.Y > Me.Height - Me._ResizeBorderWidth - 1 Then
                                    Me.Cursor = Cursors.SizeNESW
                                    Me.CursorIndex = 3
                                ElseIf e.X > Me.Width - Me._ResizeBorderWidth - 1 AndAlso e.Y < Me._ResizeBorderWidth Then
                                    Me.Cursor = Cursors.SizeNESW
                                    Me.CursorIndex = 4
                                ElseIf e.X < Me._ResizeBorderWidth Then
                                    Me.Cursor = Cursors.SizeWE
                                    Me.CursorIndex = 5
                                ElseIf e.X > Me.Width - Me._ResizeBorderWidth - 1 Then
                                    Me.Cursor = Cursors.SizeWE
                                    Me.CursorIndex = 6
                                ElseIf e.Y < Me._ResizeBorderWidth Then
                                    Me.Cursor = Cursors.SizeNS
                                    Me.CursorIndex = 7
                                ElseIf e.Y > Me.Height - Me._ResizeBorderWidth - 1 Then
                                    Me.Cursor = Cursors.SizeNS
                                    Me.CursorIndex = 8
                                Else
                                    ' Leaving early avoids reassigning Cursor on every move over
                                    ' the inner area when it is already the default.
                                    If Me.Cursor Is Cursors.Default Then Exit Select
                                    Me.Cursor = Cursors.Default
                                    Me.CursorIndex = 0
                                End If
                            Else
                                Me.Cursor = Cursors.Default
                            End If
                        Case Else
                            ' Only the left button resizes; moves with other buttons leave the
                            ' pending bounds and the outline untouched.
                            If e.Button = MouseButtons.Left Then
                                DrawMovedBorder()
                                Select Case Me.CursorIndex
                                    ' Top-left corner: left and top follow the pointer, and the
                                    ' width grows by how far it moved left. Example: Left 100,
                                    ' Width 300 and mouse X 350 give width 50. Mouse X 390 would
                                    ' give 10, so the width is clamped to 20 and left becomes 100
                                    ' + 300 - 20 = 380, keeping the right edge at 400.
                                    Case 1
                                        tempInt = MousePosition.X
                                        tempInt2 = MousePosition.Y
                                        tempInt3 = Left - MousePosition.X + Width
                                        tempInt4 = Top - MousePosition.Y + Height
                                        If tempInt3 < _MinimumWindowWidth Then tempInt3 = _MinimumWindowWidth : tempInt = Left + Width - _MinimumWindowWidth
                                        If tempInt4 < _MinimumWindowHeight Then tempInt4 = _MinimumWindowHeight : tempInt2 = Top + Height - _MinimumWindowHeight
                                    ' Bottom-right corner: only the size changes, measured from
                                    ' the current Left and Top, so the top-left corner stays put.
                                    Case 2
                                        tempInt3 = MousePosition.X - Left
                                        tempInt4 = MousePosition.Y - Top
                                        If tempInt3 < _MinimumWindowWidth Then tempInt3 = _MinimumWindowWidth
                                        If tempInt4 < _MinimumWindowHeight Then tempInt4 = _MinimumWindowHeight
                                    ' Cases 3 to 8 reuse the same per-axis formulas. A left or top
                                    ' edge moves the position and, when clamped, keeps the far
                                    ' edge fixed. A right or bottom edge changes only the size.
                                    Case 3
                                        tempInt = MousePosition.X
                                        tempInt3 = Left - MousePosition.X + Width
                                        tempInt4 = MousePosition.Y - Top
                                        If tempInt3 < _MinimumWindowWidth Then tempInt3 = _MinimumWindowWidth : tempInt = Left + Width - _MinimumWindowWidth
                                        If tempInt4 < _MinimumWindowHeight Then tempInt4 = _MinimumWindowHeight
                                    Case 4
                                        tempInt2 = MousePosition.Y
                                        tempInt3 = MousePosition.X - Left
                                        tempInt4 = Top - MousePosition.Y + Height
                                        If tempInt3 < _MinimumWindowWidth Then tempInt3 = _MinimumWindowWidth
                                        If tempInt4 < _MinimumWindowHeight Then tempInt4 = _MinimumWindowHeight : tempInt2 = Top + Height - _MinimumWindowHeight
                                    Case 5
                                        tempInt = MousePosition.X
                                        tempInt3 = Left - MousePosition.X + Width
                                        If tempInt3 < _MinimumWindowWidth Then tempInt3 = _MinimumWindowWidth : tempInt = Left + Width - _MinimumWindowWidth
                                    Case 6
                                        tempInt3 = MousePosition.X - Left
                                        If tempInt3 < _MinimumWindowWidth Then tempInt3 = _MinimumWindowWidth
                                    Case 7
                                        tempInt2 = MousePosition.Y
                                        tempInt4 = Top - MousePosition.Y + Height
                                        If tempInt4 < _MinimumWindowHeight Then tempInt4 = _MinimumWindowHeight : tempInt2 = Top + Height - _MinimumWindowHeight
                                    Case 8
                                        tempInt4 = MousePosition.Y - Top
                                        If tempInt4 < _MinimumWindowHeight Then tempInt4 = _MinimumWindowHeight
                                End Select
                                DrawMovedBorder()
                            End If
                    End Select
            End Select
        End Sub

#Region " Свойства формы "

#Region " MinimumWindowWidth - Минимальный размер ширины окна "
        ''' <summary>
        ''' Read by the clamps in MouseMove on each resize step, so a new value takes effect on the
        ''' next drag step; no lower limit is checked.
        ''' </summary>
        <System.ComponentModel.DefaultValue(20), _
        System.ComponentModel.Browsable(True)> _
        Public Property MinimumWindowWidth() As Integer
            Get
                Return _MinimumWindowWidth
            End Get
            Set(ByVal Value As Integer)
                _MinimumWindowWidth = Value
            End Set
        End Property
#End Region

#Region " MinimumWindowHeight - Минимальный размер высоты окна "
        <System.ComponentModel.DefaultValue(20), _
        System.ComponentModel.Browsable(True)> _
        Public Property MinimumWindowHeight() As Integer
            Get
                Return _MinimumWindowHeight
            End Get
            Set(ByVal Value As Integer)
                _MinimumWindowHeight = Value
            End Set
        End Property
#End Region

#Region " ResizeBorderWindth - Ширина изменяемой рамки "
        ''' <summary>
        ''' Reads and writes _ResizeBorderWidth, the band width used by the hover hit-test in
        ''' MouseMove.
        ''' </summary>
        <System.ComponentModel.DefaultValue(2), _
        System.ComponentModel.Browsable(True)> _
        Public Property ResizeBorderWindth() As Integer
            Get
                Return _ResizeBorderWidth
            End Get
            Set(ByVal Value As Integer)
                _ResizeBorderWidth = Value
            End Set
        End Property
#End Region

#Region " AllowResizeWindow - Разрешить изменять размер окна мышью "
        ''' <summary>
        ''' When False, MouseMove leaves before hit-testing, so no resize cursor appears and a
        ''' resize drag is not followed.
        ''' </summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property AllowResizeWindow() As Boolean
            Get
                Return _AllowResizeWindow
            End Get

            Set(ByVal Value As Boolean)
                _AllowResizeWindow = Value
            End Set
        End Property
#End Region

#Region " AllowMoveWindow - Разрешить пеемещать окно мышью "
        ''' <summary>
        ''' When False, a move drag is not followed in MouseMove; MouseUp also reads it when
        ''' deciding whether to apply the pending bounds.
        ''' </summary>
        <System.ComponentModel.DefaultValue(True)> _
        Public Property AllowMoveWindow() As Boolean
            Get
                Return _AllowMoveWindow
            End Get

            Set(ByVal Value As Boolean)
                _AllowMoveWindow = Value
            End Set
        End Property
#End Region

#Region " RelocatableRectanglesSensors() - Прямоугольники, при нажатии мыши внутри которых, форма начинает двигаться "
        ''' <summary>
        ''' Both the getter and the setter recompute RRSChanges: 0 for Nothing or an empty array, 1
        ''' otherwise. The array is returned and stored by reference, so changes made to its
        ''' elements from outside reach the form's field directly.
        ''' </summary>
        Public Property RelocatableRectanglesSensors() As System.Drawing.Rectangle()
            Get
                If _RelocatableRectanglesSensors Is Nothing OrElse _RelocatableRectanglesSensors.Length = 0 Then
                    Me.RRSChanges = 0
                Else
                    Me.RRSChanges = 1
                End If
                Return _RelocatableRectanglesSensors
            End Get

            Set(ByVal Value As System.Drawing.Rectangle())
                _RelocatableRectanglesSensors = Value
                If Value Is Nothing OrElse Value.Length = 0 Then
                    Me.RRSChanges = 0
                Else
                    Me.RRSChanges = 1
                End If
            End Set
        End Property
#End Region

#End Region

    End Class 'Form 
End Namespace 'braroTo.Windows.Forms
