Option Strict On

Namespace Windows.Forms
Partial Class VScrollBar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ImageButton1 As braroTo.Windows.Forms.ImageButton
    Friend WithEvents ImageButton2 As braroTo.Windows.Forms.ImageButton
    Friend WithEvents ImageButton3 As braroTo.Windows.Forms.ImageButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ImageButton1 = New braroTo.Windows.Forms.ImageButton()
        Me.ImageButton2 = New braroTo.Windows.Forms.ImageButton()
        Me.ImageButton3 = New braroTo.Windows.Forms.ImageButton()
        Me.SuspendLayout()
        '
        'ImageButton1
        '
        Me.ImageButton1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.ImageButton1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.ImageButton1.BackColor = System.Drawing.Color.Empty
        Me.ImageButton1.Border.ColorBorderEnabled = False
        Me.ImageButton1.DockPadding = System.Windows.Forms.DockStyle.None
        Me.ImageButton1.DrawText = braroTo.Windows.Forms.ImageButton.DrawStyleEnum.OwnerDraw
        Me.ImageButton1.Font = New System.Drawing.Font("Webdings", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ImageButton1.Location = New System.Drawing.Point(0, 0)
        Me.ImageButton1.Name = "ImageButton1"
        Me.ImageButton1.OffsetText = New System.Drawing.Point(0, -3)
        Me.ImageButton1.OffsetTextOnPush = New System.Drawing.Point(0, 0)
        Me.ImageButton1.Size = New System.Drawing.Size(16, 17)
        Me.ImageButton1.TabIndex = 0
        '
        'ImageButton2
        '
        Me.ImageButton2.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.ImageButton2.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.ImageButton2.BackColor = System.Drawing.Color.Empty
        Me.ImageButton2.Border.ColorBorderEnabled = False
        Me.ImageButton2.DockPadding = System.Windows.Forms.DockStyle.None
        Me.ImageButton2.DrawText = braroTo.Windows.Forms.ImageButton.DrawStyleEnum.OwnerDraw
        Me.ImageButton2.Font = New System.Drawing.Font("Webdings", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ImageButton2.Location = New System.Drawing.Point(0, 169)
        Me.ImageButton2.Name = "ImageButton2"
        Me.ImageButton2.OffsetText = New System.Drawing.Point(0, -3)
        Me.ImageButton2.OffsetTextOnPush = New System.Drawing.Point(0, 0)
        Me.ImageButton2.Size = New System.Drawing.Size(16, 17)
        Me.ImageButton2.TabIndex = 1
        '
        'ImageButton3
        '
        Me.ImageButton3.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.ImageButton3.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.ImageButton3.BackColor = System.Drawing.Color.Empty
        Me.ImageButton3.Border.ColorBorderEnabled = False
        Me.ImageButton3.DockPadding = System.Windows.Forms.DockStyle.None
        Me.ImageButton3.DrawText = braroTo.Windows.Forms.ImageButton.DrawStyleEnum.OwnerDraw
        Me.ImageButton3.Location = New System.Drawing.Point(0, 22)
        Me.ImageButton3.Name = "ImageButton3"
        Me.ImageButton3.Size = New System.Drawing.Size(16, 142)
        Me.ImageButton3.TabIndex = 2
        '
        'VScrollBar
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.Controls.Add(Me.ImageButton3)
        Me.Controls.Add(Me.ImageButton2)
        Me.Controls.Add(Me.ImageButton1)
        Me.Name = "VScrollBar"
        Me.Size = New System.Drawing.Size(38, 186)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
