' Implements a spin box: a digits-only text box with an up and a down button that step an integer
' between Min and Max, shown with two-digit zero padding. A button press steps once through Change
' and starts Timer1. After a pause of ticks, the timer keeps stepping in the same direction with a
' growing step, and Compare snaps the text to the bound and stops the timer once it is reached.
' The wheel and Enter first clamp the text through CheckTextNothing. A blocked state, set through
' Value "99", TextBloced or a right-click, keeps the number in _SaveValue, shows dashes in a
' tomato-colored read-only box, and restores both on unblock.
Option Strict On
Option Explicit On 
Imports System.ComponentModel
Namespace Windows.Forms
<DefaultEvent("ChangeValue")> _
Public Class NumericUpDown : Inherits BaseControl
    Public Event ChangeBloced(ByVal sender As Object, ByVal Bloced As Boolean)
    Public Event ChangeValue(ByVal sender As Object, ByVal Value As Integer)
#Region "NumericUpDown 变量"
    ''' <summary>
    ''' Memo holds the direction of the last step (1 or -1) so the timer repeats it; Generate counts
    ''' timer ticks since the button went down.
    ''' </summary>
    Dim Memo, Generate As Integer
    ''' <summary>
    ''' Geper scales the auto-repeat step; it starts at 0.5 and is put back to 0.5 on every mouse
    ''' up.
    ''' </summary>
    Dim Geper As Double
#End Region
#Region "NumericUpDown 创建"
    Sub New()
        MyBase.New()
        InitializeComponent()
        '创建完成后初始化一些控件
        TextBox1.Left = 3
        TextBox1.Top = 2
        Button1.Top = 0
        Button1.Width = 16
        Button2.Width = 16
        TextBox1.Text = "00"
        Geper = 0.5
        ' An empty context menu keeps the text box's standard menu from opening, which leaves
        ' right-click free for the block toggle in TextBox1_MouseUp.
        TextBox1.ContextMenu = New ContextMenu
        ' The height fits the font plus 4 px; Resize then raises it to at least 20 and to an even
        ' number.
        Height = Me.TextBox1.Font.Height + 4
        _BackColor = SystemColors.Control
        _TopUp = -1
        _TopDown = -4
        _ButtonsBackColor = SystemColors.Control
        ' The designer leaves out a Max equal to its DefaultValue, so the field starts there.
        _Max = 10
    End Sub
#End Region
#Region "NumericUpDown 改变控件高度和宽度"
    Private Sub NumericUpDown_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Width < 16 Then Width = 16
        If Height < 20 Then Height = 20
        ' Odd heights are bumped by one and the layout is left to the Resize that this assignment
        ' raises, so the two buttons split an even height: 21 becomes 22, and each button is 11
        ' high.
        If (Height / 2) <> (Height \ 2) Then
            MyBase.Height += 1
            Exit Sub
        End If
        ' The text box takes the width minus 18, which leaves the right 16 px column for the
        ' stacked buttons.
        TextBox1.Width = Width - 18
        Button1.Left = Width - 16
        Button2.Left = Width - 16
        Button1.Height = Height \ 2
        Button2.Height = Height \ 2
        Button2.Top = Button1.Height
        Invalidate()
    End Sub
#End Region
#Region "NumericUpDown 改变控件字体"
    Private Sub NumericUpDown_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.FontChanged
        Me.TextBox1.Font = Font
        Me.Height = Me.TextBox1.Font.Height + 4
        Refresh()
    End Sub
#End Region
#Region "NumericUpDown 最大长度"
    ''' <summary>
    ''' 获取或设置文本框最大可容纳的字符数量
    ''' </summary>
    <DefaultValue(32767)> _
    Public Property MaxLength() As Integer
        Get
            Return TextBox1.MaxLength
        End Get
        Set(ByVal value As Integer)
            TextBox1.MaxLength = value
        End Set
    End Property
#End Region
#Region "NumericUpDown 最大和最小值"
    Dim _Max As Long
    ''' <summary>
    ''' 获取或设置范围的最大值
    ''' </summary>
    <DefaultValue(10)> _
    Public Property Max() As Long
        Get
            Return _Max
        End Get
        Set(ByVal value As Long)
            _Max = value
        End Set
    End Property
    Dim _Min As Long
    ''' <summary>
    ''' 获取或设置范围的最小值
    ''' </summary>
    <DefaultValue(0)> _
    Public Property Min() As Long
        Get
            Return _Min
        End Get
        Set(ByVal value As Long)
            _Min = value
            ' Setting Min also resets the shown value to it, so Min 3 displays "03".
            Me.TextBox1.Text = Format(value, "00")
        End Set
    End Property
#End Region
#Region "NumericUpDown 回车键"
    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            CheckTextNothing()
            ' Focus moves to the up button, so the edit leaves the text box after it has been
            ' clamped.
            Button1.Select()
        End If
    End Sub
#End Region
#Region "NumericUpDown 改变数值"
    ''' <summary>
    ''' UP表示加减
    ''' 1加.-1减
    ''' Loop表示是否计时器更改x数
    ''' </summary>
    Private Sub Change(ByVal UP As Integer, ByVal [Loop] As Boolean)
        ' CInt needs non-empty numeric text, which is why callers run CheckTextNothing first. A
        ' step that would pass a bound is refused, not clamped: with Max 10 and text "10", UP 1
        ' tests 10 < 11 and nothing changes.
        Dim s As Integer = CInt(TextBox1.Text)
        If (UP = 1 And Me._Max < (s + 1)) Or (UP = -1 And Me._Min > (s - 1)) Then Exit Sub
        s += UP
        ' Memo keeps the direction for Timer1_Tick and Compare.
        Memo = UP
        If [Loop] Then Timer1.Enabled = True
        TextBox1.Text = Format(s, "00")
        RaiseEvent ChangeValue(Me, CInt(TextBox1.Text))
    End Sub
#End Region
#Region "NumericUpDown 数值增加或减少"
    ''' <summary>
    ''' Ignored while blocked. The first step happens at once, and Change enables Timer1 for
    ''' auto-repeat until the MouseUp handler stops it.
    ''' </summary>
    Private Sub Button1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseDown
        If Me._TextBloced = False Then
            CheckTextNothing()
            Change(1, True)
            BaseControl_MouseDown(sender, e)
        End If
    End Sub
    Private Sub Button2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseDown
        If Me._TextBloced = False Then
            CheckTextNothing()
            Change(-1, True)
            BaseControl_MouseDown(sender, e)
        End If
    End Sub
    Private Sub Button1_or_Button2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseUp, Button2.MouseUp
        BaseControl_MouseUp(sender, e)
        ' Clearing the tick count and multiplier makes the next press start again with the full
        ' pause and a 0.5 multiplier.
        Generate = 0
        Geper = 0.5
        Timer1.Enabled = False
    End Sub
#End Region
#Region "NumericUpDown 计时器"
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim s As Integer = CInt(TextBox1.Text)
        If Compare(s) = True Then Exit Sub '进行判断看结果是否是最大或最小, 如果是直接退出子程序
        ' The first nine ticks only count, which gives a pause before auto-repeat begins.
        Generate += 1
        If Generate < 10 Then Exit Sub
        ' From tick 11 on, Geper grows 5% per tick and the step is CInt(Memo * Geper). CInt rounds
        ' half to even, so tick 10 adds CInt(0.5) = 0, tick 11 uses 0.525 and adds 1, and the step
        ' becomes 2 near tick 33, once Geper passes 1.5.
        If Generate > 10 Then Geper = Geper * 1.05
        s += CInt(Memo * Geper)
        ' The stepped value can overshoot a bound. For example, 9 plus a step of 2 with Max 10
        ' gives 11, so Compare writes "10" and stops the timer.
        If Compare(s) = True Then Exit Sub '进行判断看结果是否是最大或最小, 如果是直接退出子程序
        TextBox1.Text = Format(s, "00")
    End Sub
#End Region
#Region "NumericUpDown 计算"
    ''' <summary>
    ''' Returns True when Value is at or past the bound in Memo's direction, after writing that
    ''' bound to the text box and disabling Timer1. ChangeValue is raised on every call with the
    ''' text box's current content, so during auto-repeat the event carries the value from before
    ''' that tick's step.
    ''' </summary>
    Private Function Compare(ByVal Value As Integer) As Boolean
        Dim t As Boolean
        If Memo = 1 And _Max < (Value + 1) Then
            Me.TextBox1.Text = Format(_Max, "00")
            Timer1.Enabled = False
            t = True
        ElseIf Memo = -1 And _Min > (Value - 1) Then
            Me.TextBox1.Text = Format(_Min, "00")
            Timer1.Enabled = False
            t = True
        Else
            t = False
        End If
        RaiseEvent ChangeValue(Me, CInt(TextBox1.Text))
        Return t
    End Function
#End Region
#Region "NumericUpDown 值"
    ''' <summary>
    ''' 获取或设置分配给控件的文本。
    ''' 禁用时返回99.
    ''' 如果Value设置为99, 对象禁用
    ''' </summary>
    <DefaultValue(0)> _
    Overloads Property Value() As String
        Get
            ' While blocked, the getter returns "99" whatever the text box holds.
            If _TextBloced Then Return "99"
            Return Me.TextBox1.Text
        End Get
        Set(ByVal value As String)
            ' "99" is the sentinel for blocking. Any other value must convert with CInt, because
            ' TextBlocedNow formats _SaveValue on unblock.
            If value = "99" Then
                _TextBloced = True
                Me.TextBlocedNow()
            Else
                _SaveValue = value
                _TextBloced = False
                Me.TextBlocedNow()
            End If
        End Set
    End Property
#End Region
#Region "NumericUpDown 检查空白"
    Private Sub CheckTextNothing()
        ' Skipped while blocked, since the text then holds dashes.
        If _TextBloced Then Exit Sub
        ' Empty text becomes Min, and the text is then clamped. With Min 0 and Max 10, "25"
        ' becomes "10".
        If Me.TextBox1.Text = "" Then Me.TextBox1.Text = Format(_Min, "00")
        If CLng(Me.TextBox1.Text) > Me._Max Then Me.TextBox1.Text = Format(_Max, "00")
        If CLng(Me.TextBox1.Text) < Me._Min Then Me.TextBox1.Text = Format(_Min, "00")
    End Sub
#End Region
#Region "NumericUpDown 背景颜色"
    Dim _BackColor As Color
    <DefaultValue(GetType(Color), "Control")> _
    Public Overloads Property BackColor() As Drawing.Color
        Get
            Return _BackColor
        End Get
        Set(ByVal Value As Drawing.Color)
            _BackColor = Value
            ' While blocked the color is only stored; TextBlocedNow applies it on unblock.
            If _TextBloced = False Then
                MyBase.BackColor = Value
                TextBox1.BackColor = Value
            End If
        End Set
    End Property
#End Region
#Region "NumericUpDown 只能输入数字"
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Only digits and control keys such as Backspace pass, so a minus sign cannot be typed and
        ' negative values are reached only by stepping.
        If Char.IsControl(e.KeyChar) = False AndAlso Char.IsDigit(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub
#End Region
#Region "NumericUpDown 锁定控件"
    Dim _TextBloced As Boolean
    <DefaultValue(False)> _
    Public Property TextBloced() As Boolean
        Get
            Return _TextBloced
        End Get
        Set(ByVal value As Boolean)
            _TextBloced = value
            TextBlocedNow()
        End Set
    End Property
    Private Sub TextBlocedNow()
        If _TextBloced Then
            ' The IsNumeric check keeps a second block from saving the dashes over the stored
            ' number.
            If IsNumeric(TextBox1.Text) Then
                _SaveValue = TextBox1.Text
                TextBox1.TextAlign = HorizontalAlignment.Center
                ' The number of dashes equals MaxLength, so the default 32767 fills the box with
                ' that many.
                TextBox1.Text = StrDup(TextBox1.MaxLength, "-")
                MyBase.BackColor = Color.Tomato
                TextBox1.BackColor = Color.Tomato
                Button1.BackColor = Color.Tomato
                Button2.BackColor = Color.Tomato
            End If
        Else
            ' Unblocking reformats _SaveValue as an integer. The buttons return to _BackColor, not
            ' to ButtonsBackColor.
            TextBox1.Text = Format(CInt(_SaveValue), "00")
            TextBox1.TextAlign = HorizontalAlignment.Left
            MyBase.BackColor = _BackColor
            TextBox1.BackColor = _BackColor
            Button1.BackColor = _BackColor
            Button2.BackColor = _BackColor
        End If
        TextBox1.ReadOnly = _TextBloced
    End Sub
#End Region
#Region "NumericUpDown 启用禁用模式"
    Dim _EnabledTextBloced As Boolean
    <DefaultValue(False)> _
    Public Property EnabledTextBloced() As Boolean
        Get
            Return _EnabledTextBloced
        End Get
        Set(ByVal value As Boolean)
            _EnabledTextBloced = value
        End Set
    End Property
    Dim _SaveValue As String
    Private Sub TextBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseUp
        BaseControl_MouseUp(sender, e)
        SetButtonsBorderColor()
        ' The toggle needs both a right-click and EnabledTextBloced set; anything else only
        ' refreshes the borders.
        If e.Button <> MouseButtons.Right Or _EnabledTextBloced = False Then Exit Sub
        ' This reads as _TextBloced = (_TextBloced = False), which flips the flag.
        _TextBloced = _TextBloced = False
        ' Unblocking with nothing saved falls back to Min, so the CInt in TextBlocedNow gets a
        ' number.
        If _TextBloced = False And _SaveValue = "" Then _SaveValue = _Min.ToString
        TextBlocedNow()
        RaiseEvent ChangeBloced(Me, _TextBloced)
    End Sub
#End Region
#Region "NumericUpDown 前景颜色"
    Private Sub NumericUpDown_ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ForeColorChanged
        Me.TextBox1.ForeColor = ForeColor
    End Sub
#End Region
#Region "NumericUpDown 校准"
    Dim _TopUp As Integer
    ''' <summary>
    ''' 获取或设置按钮1文字的高度
    ''' </summary>
    <DefaultValue(-1)> _
    Public Property TopUp As Integer
        Get
            Return _TopUp
        End Get
        Set(ByVal value As Integer)
            _TopUp = value
            ' Only the vertical text offset changes; the existing X is kept.
            Me.Button1.TextOffset = New Point(Button1.TextOffset.X, value)
        End Set
    End Property
    Dim _TopDown As Integer
    ''' <summary>
    ''' 获取或设置按钮2文字的高度
    ''' </summary>
    <DefaultValue(-4)> _
    Public Property TopDown As Integer
        Get
            Return _TopDown
        End Get
        Set(ByVal value As Integer)
            _TopDown = value
            ' The X offset is taken from Button1, so both buttons share it.
            Me.Button2.TextOffset = New Point(Button1.TextOffset.X, value)
        End Set
    End Property
#End Region
#Region "NumericUpDown 属性隐藏"
    ''' <summary>
    ''' 隐藏属性
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overloads Property AutoScroll() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
    ''' <summary>
    ''' 隐藏属性
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overloads Property AutoScrollMargin() As System.Drawing.Size
        Get

        End Get
        Set(ByVal Value As System.Drawing.Size)

        End Set
    End Property
    ''' <summary>
    ''' 隐藏属性
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overloads Property AutoScrollMinSize() As System.Drawing.Size
        Get

        End Get
        Set(ByVal Value As System.Drawing.Size)

        End Set
    End Property
    ''' <summary>
    ''' 隐藏属性
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overloads Property DockPadding() As System.Windows.Forms.DockStyle
        Get

        End Get
        Set(ByVal Value As System.Windows.Forms.DockStyle)

        End Set
    End Property
    ''' <summary>
    ''' 隐藏属性
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overloads Property ImeMode() As System.Windows.Forms.ImeMode
        Get

        End Get
        Set(ByVal Value As System.Windows.Forms.ImeMode)

        End Set
    End Property
    ''' <summary>
    ''' 隐藏属性
    ''' </summary>
    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overloads Property BackgroundImage() As System.Drawing.Image
        Get

        End Get
        Set(ByVal Value As System.Drawing.Image)

        End Set
    End Property
#End Region
#Region "NumericUpDown 按钮背景"
    Dim _ButtonsBackColor As Color
    <DefaultValue(GetType(Color), "Control")> _
    Public Property ButtonsBackColor() As Color
        Get
            Return _ButtonsBackColor
        End Get
        Set(ByVal value As Color)
            _ButtonsBackColor = value
            ' This applies at once, even while blocked, but a later unblock sets the buttons to
            ' _BackColor.
            Me.Button1.BackColor = value
            Me.Button2.BackColor = value
        End Set
    End Property
#End Region
#Region "NumericUpDown 边框"
    ''' <summary>
    ''' Enter and leave on any part of the control go to the base handler first, then both button
    ''' borders are redrawn so they follow the control's border.
    ''' </summary>
    Private Sub TextBox1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.MouseEnter, MyBase.MouseEnter, Button1.MouseEnter, Button2.MouseEnter
        BaseControl_MouseEnter(sender, e)
        SetButtonsBorderColor()
    End Sub
    Private Sub TextBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.MouseLeave, MyBase.MouseLeave, Button1.MouseLeave, Button2.MouseLeave
        BaseControl_MouseLeave(sender, e)
        SetButtonsBorderColor()
    End Sub
    Private Sub TextBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseDown
        BaseControl_MouseDown(sender, e)
        SetButtonsBorderColor()
    End Sub
    Private Sub NumericUpDown_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave, TextBox1.Leave, Button1.Leave, Button2.Leave
        BaseControl_Leave(sender, e)
        SetButtonsBorderColor()
    End Sub
    Private Sub NumericUpDown_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        BaseControl_Enter(sender, e)
        SetButtonsBorderColor()
    End Sub

    Private Sub NumericUpDown_ChangeBorderColor(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ChangeBorderColor
        SetButtonsBorderColor()
    End Sub
    ''' <summary>
    ''' Both buttons are forced to draw with GetBorderColor from the base class, so they match
    ''' whatever border state the base handlers just set.
    ''' </summary>
    Private Sub SetButtonsBorderColor()
        Button1.ForceDrawBorder(GetBorderColor)
        Button2.ForceDrawBorder(GetBorderColor)
    End Sub
#End Region
#Region "NumericUpDown 鼠标滚轴"
    Private Sub NumericUpDown_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
        If _TextBloced Then Exit Sub
        ' Only deltas of exactly 120 or -120 step, one unit per event and without the timer; other
        ' deltas are ignored.
        If e.Delta = 120 Then
            CheckTextNothing()
            Change(1, False)
        ElseIf e.Delta = -120 Then
            CheckTextNothing()
            Change(-1, False)
        End If
    End Sub
#End Region
End Class
End Namespace
