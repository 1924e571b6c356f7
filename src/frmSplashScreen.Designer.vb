<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplashScreen
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata usando Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplashScreen))
        Me.picLogoKernel = New System.Windows.Forms.PictureBox
        Me.picLogoIXNENOR = New System.Windows.Forms.PictureBox
        CType(Me.picLogoKernel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogoIXNENOR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picLogoKernel
        '
        Me.picLogoKernel.BackColor = System.Drawing.Color.Transparent
        Me.picLogoKernel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picLogoKernel.Image = CType(resources.GetObject("picLogoKernel.Image"), System.Drawing.Image)
        Me.picLogoKernel.Location = New System.Drawing.Point(0, 0)
        Me.picLogoKernel.Name = "picLogoKernel"
        Me.picLogoKernel.Size = New System.Drawing.Size(637, 170)
        Me.picLogoKernel.TabIndex = 1
        Me.picLogoKernel.TabStop = False
        '
        'picLogoIXNENOR
        '
        Me.picLogoIXNENOR.BackColor = System.Drawing.Color.Transparent
        Me.picLogoIXNENOR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picLogoIXNENOR.Image = CType(resources.GetObject("picLogoIXNENOR.Image"), System.Drawing.Image)
        Me.picLogoIXNENOR.Location = New System.Drawing.Point(0, 0)
        Me.picLogoIXNENOR.Name = "picLogoIXNENOR"
        Me.picLogoIXNENOR.Size = New System.Drawing.Size(637, 170)
        Me.picLogoIXNENOR.TabIndex = 2
        Me.picLogoIXNENOR.TabStop = False
        '
        'frmSplashScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(637, 170)
        Me.ControlBox = False
        Me.Controls.Add(Me.picLogoKernel)
        Me.Controls.Add(Me.picLogoIXNENOR)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSplashScreen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picLogoKernel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogoIXNENOR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picLogoKernel As System.Windows.Forms.PictureBox
    Friend WithEvents picLogoIXNENOR As System.Windows.Forms.PictureBox

End Class
