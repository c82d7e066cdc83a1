Namespace Windows.Forms

    Partial Class Button
        Inherits BaseControl

        ' Bundle components
        Private _omponents As System.ComponentModel.IContainer

#Region " Dispose "

        ' l'overload dispose(boolean) è usato per pulire le risorse
        ' sia gestite che non gestite.

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)

            If disposing Then
                If Not (_omponents Is Nothing) Then
                    _omponents.Dispose()
                End If
            End If

            MyBase.Dispose(disposing)

        End Sub

#End Region

#Region " Windows.Forms Designer Code "

        'Nota: la procedura che segue è richiesta dal Progettista di Windows.Forms
        'Può essere modificata esclusivamente mediante il Progettista di Windows.Forms.  
        'Non modificarla nell'editor del codice.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Button))
            Me.AccessibleDescription = CType(resources.GetObject("$this.AccessibleDescription"), String)
            Me.AccessibleName = CType(resources.GetObject("$this.AccessibleName"), String)
            Me.Anchor = CType(resources.GetObject("$this.Anchor"), System.Windows.Forms.AnchorStyles)
            Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
            Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
            Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
            Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
            Me.Dock = CType(resources.GetObject("$this.Dock"), System.Windows.Forms.DockStyle)
            Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
            Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
            Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
            Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
            Me.Name = "Button"
            Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
            Me.Size = CType(resources.GetObject("$this.Size"), System.Drawing.Size)
            Me.TabIndex = CType(resources.GetObject("$this.TabIndex"), Integer)
            Me.Visible = CType(resources.GetObject("$this.Visible"), Boolean)

        End Sub

#End Region

    End Class

End Namespace
