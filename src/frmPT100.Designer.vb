<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPT100
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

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
    'Può essere modificata usando Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPT100))
        Me.PanelParity = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.btnSetDefault = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnPtSuperiore = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.lblTitolo = New System.Windows.Forms.Label
        Me.btnPtInferiore = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.btnAnnulla = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.CheckSet = New ComponentFactory.Krypton.Toolkit.KryptonCheckSet(Me.components)
        CType(Me.PanelParity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelParity.SuspendLayout()
        CType(Me.CheckSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelParity
        '
        Me.PanelParity.Controls.Add(Me.btnSetDefault)
        Me.PanelParity.Controls.Add(Me.btnPtSuperiore)
        Me.PanelParity.Controls.Add(Me.lblTitolo)
        Me.PanelParity.Controls.Add(Me.btnPtInferiore)
        Me.PanelParity.Controls.Add(Me.btnAnnulla)
        Me.PanelParity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelParity.Location = New System.Drawing.Point(0, 0)
        Me.PanelParity.Name = "PanelParity"
        Me.PanelParity.PanelBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelAlternate
        Me.PanelParity.Size = New System.Drawing.Size(590, 161)
        Me.PanelParity.TabIndex = 0
        '
        'btnSetDefault
        '
        Me.btnSetDefault.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnSetDefault.Location = New System.Drawing.Point(392, 43)
        Me.btnSetDefault.Name = "btnSetDefault"
        Me.btnSetDefault.Size = New System.Drawing.Size(184, 44)
        Me.btnSetDefault.TabIndex = 3
        Me.btnSetDefault.Values.Image = CType(resources.GetObject("btnSetDefault.Values.Image"), System.Drawing.Image)
        Me.btnSetDefault.Values.Text = "Set Default PID [F3]"
        '
        'btnPtSuperiore
        '
        Me.btnPtSuperiore.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnPtSuperiore.Location = New System.Drawing.Point(202, 43)
        Me.btnPtSuperiore.Name = "btnPtSuperiore"
        Me.btnPtSuperiore.Size = New System.Drawing.Size(184, 44)
        Me.btnPtSuperiore.TabIndex = 2
        Me.btnPtSuperiore.Values.Image = CType(resources.GetObject("btnPtSuperiore.Values.Image"), System.Drawing.Image)
        Me.btnPtSuperiore.Values.Text = "Punto Superiore [F2]"
        '
        'lblTitolo
        '
        Me.lblTitolo.BackColor = System.Drawing.Color.Gold
        Me.lblTitolo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitolo.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitolo.ForeColor = System.Drawing.Color.Black
        Me.lblTitolo.Location = New System.Drawing.Point(0, 0)
        Me.lblTitolo.Name = "lblTitolo"
        Me.lblTitolo.Size = New System.Drawing.Size(590, 26)
        Me.lblTitolo.TabIndex = 0
        Me.lblTitolo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnPtInferiore
        '
        Me.btnPtInferiore.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnPtInferiore.Location = New System.Drawing.Point(12, 43)
        Me.btnPtInferiore.Name = "btnPtInferiore"
        Me.btnPtInferiore.Size = New System.Drawing.Size(184, 44)
        Me.btnPtInferiore.TabIndex = 1
        Me.btnPtInferiore.Values.Image = CType(resources.GetObject("btnPtInferiore.Values.Image"), System.Drawing.Image)
        Me.btnPtInferiore.Values.Text = "Punto Inferiore [F1]"
        '
        'btnAnnulla
        '
        Me.btnAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAnnulla.Location = New System.Drawing.Point(202, 105)
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.Size = New System.Drawing.Size(184, 44)
        Me.btnAnnulla.TabIndex = 4
        Me.btnAnnulla.Values.Image = CType(resources.GetObject("btnAnnulla.Values.Image"), System.Drawing.Image)
        Me.btnAnnulla.Values.Text = "Annulla"
        '
        'frmPT100
        '
        Me.AcceptButton = Me.btnAnnulla
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnAnnulla
        Me.ClientSize = New System.Drawing.Size(590, 161)
        Me.Controls.Add(Me.PanelParity)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPID"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "x"
        CType(Me.PanelParity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelParity.ResumeLayout(False)
        CType(Me.CheckSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelParity As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents btnAnnulla As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnPtInferiore As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lblTitolo As System.Windows.Forms.Label
    Friend WithEvents CheckSet As ComponentFactory.Krypton.Toolkit.KryptonCheckSet
    Friend WithEvents btnPtSuperiore As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btnSetDefault As ComponentFactory.Krypton.Toolkit.KryptonButton
End Class
