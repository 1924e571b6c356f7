<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfo
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfo))
        Me.PanelInfo = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.TextBoxDescription = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.OKButton = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.LinkLabelWebSite = New ComponentFactory.Krypton.Toolkit.KryptonLinkLabel()
        Me.LabelCompanyName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.LabelData = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.LabelVersion = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.LabelProductName = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.picSfondoKernel = New System.Windows.Forms.PictureBox()
        Me.picSfondoIXNENOR = New System.Windows.Forms.PictureBox()
        CType(Me.PanelInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelInfo.SuspendLayout()
        CType(Me.picSfondoKernel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSfondoIXNENOR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelInfo
        '
        Me.PanelInfo.Controls.Add(Me.TextBoxDescription)
        Me.PanelInfo.Controls.Add(Me.OKButton)
        Me.PanelInfo.Controls.Add(Me.LinkLabelWebSite)
        Me.PanelInfo.Controls.Add(Me.LabelCompanyName)
        Me.PanelInfo.Controls.Add(Me.LabelData)
        Me.PanelInfo.Controls.Add(Me.LabelVersion)
        Me.PanelInfo.Controls.Add(Me.LabelProductName)
        Me.PanelInfo.Controls.Add(Me.picSfondoKernel)
        Me.PanelInfo.Controls.Add(Me.picSfondoIXNENOR)
        Me.PanelInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelInfo.Location = New System.Drawing.Point(0, 0)
        Me.PanelInfo.Name = "PanelInfo"
        Me.PanelInfo.PanelBackStyle = CType(49, ComponentFactory.Krypton.Toolkit.PaletteBackStyle)
        Me.PanelInfo.Size = New System.Drawing.Size(388, 294)
        Me.PanelInfo.TabIndex = 0
        '
        'TextBoxDescription
        '
        Me.TextBoxDescription.Location = New System.Drawing.Point(185, 156)
        Me.TextBoxDescription.Multiline = true
        Me.TextBoxDescription.Name = "TextBoxDescription"
        Me.TextBoxDescription.ReadOnly = true
        Me.TextBoxDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxDescription.Size = New System.Drawing.Size(191, 126)
        Me.TextBoxDescription.StateCommon.Content.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxDescription.TabIndex = 6
        Me.TextBoxDescription.Text = resources.GetString("TextBoxDescription.Text")
        Me.TextBoxDescription.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(12, 253)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(167, 29)
        Me.OKButton.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.TabIndex = 0
        Me.OKButton.Values.Text = "OK"
        '
        'LinkLabelWebSite
        '
        Me.LinkLabelWebSite.AutoSize = false
        Me.LinkLabelWebSite.Location = New System.Drawing.Point(185, 130)
        Me.LinkLabelWebSite.Name = "LinkLabelWebSite"
        Me.LinkLabelWebSite.Size = New System.Drawing.Size(172, 20)
        Me.LinkLabelWebSite.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabelWebSite.TabIndex = 5
        Me.LinkLabelWebSite.Values.Text = "www.softwarehouse.example"
        '
        'LabelCompanyName
        '
        Me.LabelCompanyName.AutoSize = false
        Me.LabelCompanyName.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.LabelCompanyName.Location = New System.Drawing.Point(185, 103)
        Me.LabelCompanyName.Name = "LabelCompanyName"
        Me.LabelCompanyName.Size = New System.Drawing.Size(172, 21)
        Me.LabelCompanyName.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCompanyName.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.LabelCompanyName.StateCommon.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.LabelCompanyName.TabIndex = 4
        Me.LabelCompanyName.Values.Text = "Nome società"
        '
        'LabelData
        '
        Me.LabelData.AutoSize = false
        Me.LabelData.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.LabelData.Location = New System.Drawing.Point(185, 76)
        Me.LabelData.Name = "LabelData"
        Me.LabelData.Size = New System.Drawing.Size(172, 21)
        Me.LabelData.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelData.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.LabelData.StateCommon.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.LabelData.TabIndex = 3
        Me.LabelData.Values.Text = "Data"
        '
        'LabelVersion
        '
        Me.LabelVersion.AutoSize = false
        Me.LabelVersion.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.LabelVersion.Location = New System.Drawing.Point(185, 49)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(172, 21)
        Me.LabelVersion.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelVersion.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.LabelVersion.StateCommon.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.LabelVersion.TabIndex = 2
        Me.LabelVersion.Values.Text = "Versione"
        '
        'LabelProductName
        '
        Me.LabelProductName.AutoSize = false
        Me.LabelProductName.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.LabelProductName.Location = New System.Drawing.Point(185, 12)
        Me.LabelProductName.Name = "LabelProductName"
        Me.LabelProductName.Size = New System.Drawing.Size(200, 31)
        Me.LabelProductName.StateCommon.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic),System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelProductName.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.LabelProductName.StateCommon.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.LabelProductName.TabIndex = 1
        Me.LabelProductName.Values.Text = "LogicLoader"
        '
        'picSfondoKernel
        '
        Me.picSfondoKernel.BackColor = System.Drawing.Color.Transparent
        Me.picSfondoKernel.Image = CType(resources.GetObject("picSfondoKernel.Image"),System.Drawing.Image)
        Me.picSfondoKernel.Location = New System.Drawing.Point(12, 12)
        Me.picSfondoKernel.Name = "picSfondoKernel"
        Me.picSfondoKernel.Size = New System.Drawing.Size(167, 235)
        Me.picSfondoKernel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSfondoKernel.TabIndex = 9
        Me.picSfondoKernel.TabStop = false
        '
        'picSfondoIXNENOR
        '
        Me.picSfondoIXNENOR.BackColor = System.Drawing.Color.Transparent
        Me.picSfondoIXNENOR.Image = CType(resources.GetObject("picSfondoIXNENOR.Image"),System.Drawing.Image)
        Me.picSfondoIXNENOR.Location = New System.Drawing.Point(12, 12)
        Me.picSfondoIXNENOR.Name = "picSfondoIXNENOR"
        Me.picSfondoIXNENOR.Size = New System.Drawing.Size(167, 235)
        Me.picSfondoIXNENOR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSfondoIXNENOR.TabIndex = 15
        Me.picSfondoIXNENOR.TabStop = false
        '
        'frmInfo
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(388, 294)
        Me.Controls.Add(Me.PanelInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "frmInfo"
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Info"
        CType(Me.PanelInfo,System.ComponentModel.ISupportInitialize).EndInit
        Me.PanelInfo.ResumeLayout(false)
        Me.PanelInfo.PerformLayout
        CType(Me.picSfondoKernel,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.picSfondoIXNENOR,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents PanelInfo As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents picSfondoKernel As System.Windows.Forms.PictureBox
    Friend WithEvents LabelCompanyName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents LabelData As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents LabelVersion As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents LabelProductName As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents LinkLabelWebSite As ComponentFactory.Krypton.Toolkit.KryptonLinkLabel
    Friend WithEvents OKButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents TextBoxDescription As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents picSfondoIXNENOR As System.Windows.Forms.PictureBox
End Class
