<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Monitoring_SplashWindow
  Inherits System.Windows.Forms.Form

  'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Richiesto da Progettazione Windows Form
  Private components As System.ComponentModel.IContainer

  'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
  'Può essere modificata in Progettazione Windows Form.  
  'Non modificarla nell'editor del codice.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.CheckBox1 = New System.Windows.Forms.CheckBox
    Me.DropDownButton1 = New braroTo.Windows.Forms.DropDownButton
    Me.Button1 = New System.Windows.Forms.Button
    Me.SuspendLayout()
    '
    'CheckBox1
    '
    Me.CheckBox1.AutoSize = True
    Me.CheckBox1.ForeColor = System.Drawing.Color.White
    Me.CheckBox1.Location = New System.Drawing.Point(26, 306)
    Me.CheckBox1.Name = "CheckBox1"
    Me.CheckBox1.Size = New System.Drawing.Size(15, 14)
    Me.CheckBox1.TabIndex = 5
    Me.CheckBox1.UseVisualStyleBackColor = False
    '
    'DropDownButton1
    '
    Me.DropDownButton1.Location = New System.Drawing.Point(144, 335)
    Me.DropDownButton1.Name = "DropDownButton1"
    Me.DropDownButton1.Size = New System.Drawing.Size(81, 24)
    Me.DropDownButton1.TabIndex = 0
    '
    'Button1
    '
    Me.Button1.Location = New System.Drawing.Point(57, 335)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(81, 24)
    Me.Button1.TabIndex = 6
    Me.Button1.UseVisualStyleBackColor = True
    '
    'Monitoring_SplashWindow
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(272, 385)
    Me.ControlBox = False
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.DropDownButton1)
    Me.Controls.Add(Me.CheckBox1)
    Me.DoubleBuffered = True
    Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
    Me.Name = "Monitoring_SplashWindow"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Monitoring_SplashWindow"
    Me.TopMost = True
    Me.TransparencyKey = System.Drawing.Color.Thistle
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents CheckBox1 As CheckBox
  Friend WithEvents DropDownButton1 As braroTo.Windows.Forms.DropDownButton
  Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
