Namespace Windows.Forms
Partial Class Properties
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents VScrollBar1 As VScrollBar
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Button1 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button2 As Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Designer.  Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.VScrollBar1 = New VScrollBar()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Button4 = New Button()
        Me.Button3 = New Button()
        Me.Button1 = New Button()
        Me.Button2 = New Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TextBox2)
        Me.Panel1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(109, 197)
        Me.Panel1.TabIndex = 0
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Location = New System.Drawing.Point(4, 70)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(76, 13)
        Me.TextBox2.TabIndex = 4
        Me.TextBox2.Text = ""
        Me.TextBox2.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TextBox1)
        Me.Panel2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Panel2.Location = New System.Drawing.Point(114, 1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(150, 199)
        Me.Panel2.TabIndex = 1
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.TextBox1.ForeColor = System.Drawing.Color.Blue
        Me.TextBox1.Location = New System.Drawing.Point(4, 8)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(90, 13)
        Me.TextBox1.TabIndex = 5
        Me.TextBox1.TabStop = False
        Me.TextBox1.Text = ""
        Me.TextBox1.Visible = False
        Me.TextBox1.WordWrap = False
        '
        'VScrollBar1
        '
        Me.VScrollBar1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.VScrollBar1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.VScrollBar1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.VScrollBar1.DockPadding = System.Windows.Forms.DockStyle.None
        Me.VScrollBar1.LargeChange = 1
        Me.VScrollBar1.Location = New System.Drawing.Point(270, 1)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(17, 132)
        Me.VScrollBar1.TabIndex = 2
        Me.VScrollBar1.Visible = False
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Button4)
        Me.Panel3.Controls.Add(Me.Button3)
        Me.Panel3.Controls.Add(Me.Button1)
        Me.Panel3.Controls.Add(Me.Button2)
        Me.Panel3.Controls.Add(Me.ListBox1)
        Me.Panel3.Controls.Add(Me.VScrollBar1)
        Me.Panel3.Controls.Add(Me.Panel2)
        Me.Panel3.Controls.Add(Me.Panel1)
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(300, 272)
        Me.Panel3.TabIndex = 3
        '
        'Button4
        '
        Me.Button4.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Button4.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.Button4.BackColor = System.Drawing.Color.FromArgb(CType(186, Byte), CType(209, Byte), CType(252, Byte))
        Me.Button4.ColorOffMode = System.Drawing.Color.Lime
        Me.Button4.ColorOnMode = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.Button4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button4.DockPadding = System.Windows.Forms.DockStyle.None
        Me.Button4.Font = New System.Drawing.Font("Webdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Button4.Location = New System.Drawing.Point(194, 224)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(21, 10)
        Me.Button4.Style = Button.DrawStyleEnum.TextColor
        Me.Button4.TabIndex = 0
        Me.Button4.TabStop = False
        Me.Button4.Text = "6"
        Me.Button4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button4.TextOffset = New System.Drawing.Point(0, -6)
        '
        'Button3
        '
        Me.Button3.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Button3.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.Button3.BackColor = System.Drawing.Color.FromArgb(CType(186, Byte), CType(209, Byte), CType(252, Byte))
        Me.Button3.ColorOffMode = System.Drawing.Color.Lime
        Me.Button3.ColorOnMode = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.DockPadding = System.Windows.Forms.DockStyle.None
        Me.Button3.Font = New System.Drawing.Font("Webdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Button3.Location = New System.Drawing.Point(194, 210)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(21, 10)
        Me.Button3.Style = Button.DrawStyleEnum.TextColor
        Me.Button3.TabIndex = 0
        Me.Button3.TabStop = False
        Me.Button3.Text = "5"
        Me.Button3.TextOffset = New System.Drawing.Point(0, -3)
        '
        'Button1
        '
        Me.Button1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Button1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(186, Byte), CType(209, Byte), CType(252, Byte))
        Me.Button1.ColorOffMode = System.Drawing.Color.FromArgb(CType(128, Byte), CType(255, Byte), CType(128, Byte))
        Me.Button1.ColorOnMode = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.DockPadding = System.Windows.Forms.DockStyle.None
        Me.Button1.Font = New System.Drawing.Font("Webdings", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Button1.Location = New System.Drawing.Point(244, 244)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(21, 19)
        Me.Button1.Style = Button.DrawStyleEnum.TextColor
        Me.Button1.TabIndex = 0
        Me.Button1.TabStop = False
        Me.Button1.Text = "6"
        Me.Button1.TextOffset = New System.Drawing.Point(1, -1)
        '
        'Button2
        '
        Me.Button2.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Button2.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(186, Byte), CType(209, Byte), CType(252, Byte))
        Me.Button2.ColorOffMode = System.Drawing.Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(128, Byte))
        Me.Button2.ColorOnMode = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(192, Byte))
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.DockPadding = System.Windows.Forms.DockStyle.None
        Me.Button2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button2.Location = New System.Drawing.Point(244, 210)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(21, 19)
        Me.Button2.Style = Button.DrawStyleEnum.TextColor
        Me.Button2.TabIndex = 0
        Me.Button2.TabStop = False
        Me.Button2.Text = "..."
        Me.Button2.TextOffset = New System.Drawing.Point(1, 2)
        '
        'ListBox1
        '
        Me.ListBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ListBox1.IntegralHeight = False
        Me.ListBox1.Location = New System.Drawing.Point(44, 210)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(120, 41)
        Me.ListBox1.TabIndex = 4
        Me.ListBox1.TabStop = False
        Me.ListBox1.UseTabStops = False
        Me.ListBox1.Visible = False
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'Properties
        '
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Panel3)
        Me.Name = "Properties"
        Me.Size = New System.Drawing.Size(304, 326)
        Me.Tag = ""
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
