Partial Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTrasmetti))
        Me.PanelTrasmetti = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.PanelVers = New ComponentFactory.Krypton.Toolkit.KryptonPanel
        Me.picBoxVers = New System.Windows.Forms.PictureBox
        Me.rbVersRidotta = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.rbVersCompleta = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.chkGTS = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox
        Me.picInfo = New System.Windows.Forms.PictureBox
        Me.tssTema = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.tssIcone = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.cmbTerminali = New ComponentFactory.Krypton.Toolkit.KryptonComboBox
        Me.rbModeTERM = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.rbModePLC = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton
        Me.MenuStripMain = New System.Windows.Forms.MenuStrip
        Me.tsmFile = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmApri = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmSetDefault = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPT100Default = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmEsci = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmProgetto = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmAggiornaBoot = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmAggiornaSistemaOperativo = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmInviaApplicazione = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTrasmettiPagine = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTrasmettiPLC = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmTrasmettiFont = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmAutoControlloPagine = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmControlloPagine = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOpzioni = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTema = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTemaOffice2010Blue = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTemaOffice2010Silver = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTemaOffice2010Black = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmTemaSparkleOrange = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTemaSparklePurple = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTemaSparkleBlue = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmTemaProfessionalSystem = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTemaProfessionalOffice2003 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmLinguaPC = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmItaliano = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmInglese = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPolacco = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmTedesco = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPortaComPc = New System.Windows.Forms.ToolStripMenuItem
        Me.tscPortaComPc = New System.Windows.Forms.ToolStripComboBox
        Me.tsmIcone = New System.Windows.Forms.ToolStripMenuItem
        Me.tscIcone = New System.Windows.Forms.ToolStripComboBox
        Me.tsmBaudRateOnLine = New System.Windows.Forms.ToolStripMenuItem
        Me.tscBaudRateOnLine = New System.Windows.Forms.ToolStripComboBox
        Me.tsmFastLoadPages = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmQuestion = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripVariabile = New System.Windows.Forms.ToolStrip
        Me.tsbEsci = New System.Windows.Forms.ToolStripButton
        Me.tsbApri = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbAggiornaBoot = New System.Windows.Forms.ToolStripButton
        Me.tsbAggiornaSys = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbTxAppli = New System.Windows.Forms.ToolStripButton
        Me.tsbTxPagine = New System.Windows.Forms.ToolStripButton
        Me.tsbTxPLC = New System.Windows.Forms.ToolStripButton
        Me.lblNomeFile = New System.Windows.Forms.Label
        Me.lblValByteTx = New System.Windows.Forms.Label
        Me.lblValByteTotali = New System.Windows.Forms.Label
        Me.lblPercentuale = New System.Windows.Forms.Label
        Me.lblStato = New System.Windows.Forms.Label
        Me.lblFile = New System.Windows.Forms.Label
        Me.lblByteTx = New System.Windows.Forms.Label
        Me.lblByteTotali = New System.Windows.Forms.Label
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.tssLabelStato = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel13 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tssLabelFlag = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel15 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tssLabelCOM = New System.Windows.Forms.ToolStripStatusLabel
        Me.pBar = New System.Windows.Forms.ProgressBar
        Me.btnAnnulla = New ComponentFactory.Krypton.Toolkit.KryptonButton
        Me.TimerTesti = New System.Windows.Forms.Timer(Me.components)
        Me.DLC_Manager = New ComponentFactory.Krypton.Toolkit.KryptonManager(Me.components)
        Me.ToolTipHelp = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.PanelTrasmetti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelTrasmetti.SuspendLayout()
        CType(Me.PanelVers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelVers.SuspendLayout()
        CType(Me.picBoxVers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbTerminali, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStripMain.SuspendLayout()
        Me.ToolStripVariabile.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelTrasmetti
        '
        Me.PanelTrasmetti.Controls.Add(Me.PanelVers)
        Me.PanelTrasmetti.Controls.Add(Me.chkGTS)
        Me.PanelTrasmetti.Controls.Add(Me.picInfo)
        Me.PanelTrasmetti.Controls.Add(Me.tssTema)
        Me.PanelTrasmetti.Controls.Add(Me.tssIcone)
        Me.PanelTrasmetti.Controls.Add(Me.cmbTerminali)
        Me.PanelTrasmetti.Controls.Add(Me.rbModeTERM)
        Me.PanelTrasmetti.Controls.Add(Me.rbModePLC)
        Me.PanelTrasmetti.Controls.Add(Me.MenuStripMain)
        Me.PanelTrasmetti.Controls.Add(Me.ToolStripVariabile)
        Me.PanelTrasmetti.Controls.Add(Me.lblNomeFile)
        Me.PanelTrasmetti.Controls.Add(Me.lblValByteTx)
        Me.PanelTrasmetti.Controls.Add(Me.lblValByteTotali)
        Me.PanelTrasmetti.Controls.Add(Me.lblPercentuale)
        Me.PanelTrasmetti.Controls.Add(Me.lblStato)
        Me.PanelTrasmetti.Controls.Add(Me.lblFile)
        Me.PanelTrasmetti.Controls.Add(Me.lblByteTx)
        Me.PanelTrasmetti.Controls.Add(Me.lblByteTotali)
        Me.PanelTrasmetti.Controls.Add(Me.StatusStrip)
        Me.PanelTrasmetti.Controls.Add(Me.pBar)
        Me.PanelTrasmetti.Controls.Add(Me.btnAnnulla)
        Me.PanelTrasmetti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelTrasmetti.Location = New System.Drawing.Point(0, 0)
        Me.PanelTrasmetti.Name = "PanelTrasmetti"
        Me.PanelTrasmetti.PanelBackStyle = ComponentFactory.Krypton.Toolkit.PaletteBackStyle.PanelClient
        Me.PanelTrasmetti.Size = New System.Drawing.Size(848, 347)
        Me.PanelTrasmetti.TabIndex = 0
        '
        'PanelVers
        '
        Me.PanelVers.Controls.Add(Me.picBoxVers)
        Me.PanelVers.Controls.Add(Me.rbVersRidotta)
        Me.PanelVers.Controls.Add(Me.rbVersCompleta)
        Me.PanelVers.Location = New System.Drawing.Point(610, 12)
        Me.PanelVers.Name = "PanelVers"
        Me.PanelVers.Size = New System.Drawing.Size(226, 92)
        Me.PanelVers.TabIndex = 128
        '
        'picBoxVers
        '
        Me.picBoxVers.BackColor = System.Drawing.Color.Transparent
        Me.picBoxVers.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picBoxVers.Image = CType(resources.GetObject("picBoxVers.Image"), System.Drawing.Image)
        Me.picBoxVers.Location = New System.Drawing.Point(163, 14)
        Me.picBoxVers.Name = "picBoxVers"
        Me.picBoxVers.Size = New System.Drawing.Size(60, 64)
        Me.picBoxVers.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picBoxVers.TabIndex = 127
        Me.picBoxVers.TabStop = False
        '
        'rbVersRidotta
        '
        Me.rbVersRidotta.AutoSize = False
        Me.rbVersRidotta.Images.CheckedNormal = CType(resources.GetObject("rbVersRidotta.Images.CheckedNormal"), System.Drawing.Image)
        Me.rbVersRidotta.Images.CheckedPressed = CType(resources.GetObject("rbVersRidotta.Images.CheckedPressed"), System.Drawing.Image)
        Me.rbVersRidotta.Images.CheckedTracking = CType(resources.GetObject("rbVersRidotta.Images.CheckedTracking"), System.Drawing.Image)
        Me.rbVersRidotta.Images.UncheckedNormal = CType(resources.GetObject("rbVersRidotta.Images.UncheckedNormal"), System.Drawing.Image)
        Me.rbVersRidotta.Images.UncheckedPressed = CType(resources.GetObject("rbVersRidotta.Images.UncheckedPressed"), System.Drawing.Image)
        Me.rbVersRidotta.Images.UncheckedTracking = CType(resources.GetObject("rbVersRidotta.Images.UncheckedTracking"), System.Drawing.Image)
        Me.rbVersRidotta.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.rbVersRidotta.Location = New System.Drawing.Point(3, 14)
        Me.rbVersRidotta.Name = "rbVersRidotta"
        Me.rbVersRidotta.Size = New System.Drawing.Size(154, 29)
        Me.rbVersRidotta.StateCommon.Image.ImageH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.rbVersRidotta.StateCommon.Image.ImageV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.rbVersRidotta.TabIndex = 124
        Me.rbVersRidotta.Tag = "1"
        Me.rbVersRidotta.Values.Text = "Versione Ridotta"
        '
        'rbVersCompleta
        '
        Me.rbVersCompleta.AutoSize = False
        Me.rbVersCompleta.Checked = True
        Me.rbVersCompleta.Images.CheckedNormal = CType(resources.GetObject("rbVersCompleta.Images.CheckedNormal"), System.Drawing.Image)
        Me.rbVersCompleta.Images.CheckedPressed = CType(resources.GetObject("rbVersCompleta.Images.CheckedPressed"), System.Drawing.Image)
        Me.rbVersCompleta.Images.CheckedTracking = CType(resources.GetObject("rbVersCompleta.Images.CheckedTracking"), System.Drawing.Image)
        Me.rbVersCompleta.Images.UncheckedNormal = CType(resources.GetObject("rbVersCompleta.Images.UncheckedNormal"), System.Drawing.Image)
        Me.rbVersCompleta.Images.UncheckedPressed = CType(resources.GetObject("rbVersCompleta.Images.UncheckedPressed"), System.Drawing.Image)
        Me.rbVersCompleta.Images.UncheckedTracking = CType(resources.GetObject("rbVersCompleta.Images.UncheckedTracking"), System.Drawing.Image)
        Me.rbVersCompleta.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.rbVersCompleta.Location = New System.Drawing.Point(3, 49)
        Me.rbVersCompleta.Name = "rbVersCompleta"
        Me.rbVersCompleta.Size = New System.Drawing.Size(154, 29)
        Me.rbVersCompleta.StateCommon.Image.ImageH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.rbVersCompleta.StateCommon.Image.ImageV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.rbVersCompleta.TabIndex = 123
        Me.rbVersCompleta.Tag = "0"
        Me.rbVersCompleta.Values.Text = "Versione Completa"
        '
        'chkGTS
        '
        Me.chkGTS.AutoSize = False
        Me.chkGTS.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.chkGTS.Location = New System.Drawing.Point(444, 49)
        Me.chkGTS.Name = "chkGTS"
        Me.chkGTS.Size = New System.Drawing.Size(160, 29)
        Me.chkGTS.TabIndex = 127
        Me.chkGTS.Text = "GTS_128 / GTS_240"
        Me.chkGTS.Values.Text = "GTS_128 / GTS_240"
        '
        'picInfo
        '
        Me.picInfo.BackColor = System.Drawing.Color.Transparent
        Me.picInfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picInfo.Image = CType(resources.GetObject("picInfo.Image"), System.Drawing.Image)
        Me.picInfo.Location = New System.Drawing.Point(239, 49)
        Me.picInfo.Name = "picInfo"
        Me.picInfo.Size = New System.Drawing.Size(90, 58)
        Me.picInfo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picInfo.TabIndex = 126
        Me.picInfo.TabStop = False
        '
        'tssTema
        '
        Me.tssTema.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.tssTema.Location = New System.Drawing.Point(239, 235)
        Me.tssTema.Name = "tssTema"
        Me.tssTema.Size = New System.Drawing.Size(95, 20)
        Me.tssTema.TabIndex = 125
        Me.tssTema.Values.Image = CType(resources.GetObject("tssTema.Values.Image"), System.Drawing.Image)
        Me.tssTema.Values.Text = "Tema : Black"
        '
        'tssIcone
        '
        Me.tssIcone.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.tssIcone.Location = New System.Drawing.Point(239, 210)
        Me.tssIcone.Name = "tssIcone"
        Me.tssIcone.Size = New System.Drawing.Size(105, 20)
        Me.tssIcone.TabIndex = 124
        Me.tssIcone.Values.Image = CType(resources.GetObject("tssIcone.Values.Image"), System.Drawing.Image)
        Me.tssIcone.Values.Text = "Icone : Piccole"
        '
        'cmbTerminali
        '
        Me.cmbTerminali.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTerminali.DropDownWidth = 160
        Me.cmbTerminali.Location = New System.Drawing.Point(444, 80)
        Me.cmbTerminali.Name = "cmbTerminali"
        Me.cmbTerminali.Size = New System.Drawing.Size(160, 20)
        Me.cmbTerminali.StateCommon.ComboBox.Content.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTerminali.StateCommon.ComboBox.Content.Padding = New System.Windows.Forms.Padding(0)
        Me.cmbTerminali.StateCommon.Item.Content.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTerminali.StateCommon.Item.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.cmbTerminali.StateCommon.Item.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.cmbTerminali.StateNormal.ComboBox.Content.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTerminali.StateNormal.Item.Content.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTerminali.StateNormal.Item.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.cmbTerminali.StateNormal.Item.Content.ShortText.TextV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.cmbTerminali.TabIndex = 120
        '
        'rbModeTERM
        '
        Me.rbModeTERM.AutoSize = False
        Me.rbModeTERM.Images.CheckedNormal = CType(resources.GetObject("rbModeTERM.Images.CheckedNormal"), System.Drawing.Image)
        Me.rbModeTERM.Images.CheckedPressed = CType(resources.GetObject("rbModeTERM.Images.CheckedPressed"), System.Drawing.Image)
        Me.rbModeTERM.Images.CheckedTracking = CType(resources.GetObject("rbModeTERM.Images.CheckedTracking"), System.Drawing.Image)
        Me.rbModeTERM.Images.UncheckedNormal = CType(resources.GetObject("rbModeTERM.Images.UncheckedNormal"), System.Drawing.Image)
        Me.rbModeTERM.Images.UncheckedPressed = CType(resources.GetObject("rbModeTERM.Images.UncheckedPressed"), System.Drawing.Image)
        Me.rbModeTERM.Images.UncheckedTracking = CType(resources.GetObject("rbModeTERM.Images.UncheckedTracking"), System.Drawing.Image)
        Me.rbModeTERM.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.rbModeTERM.Location = New System.Drawing.Point(335, 49)
        Me.rbModeTERM.Name = "rbModeTERM"
        Me.rbModeTERM.Size = New System.Drawing.Size(103, 29)
        Me.rbModeTERM.StateCommon.Image.ImageH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.rbModeTERM.StateCommon.Image.ImageV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.rbModeTERM.TabIndex = 122
        Me.rbModeTERM.Tag = "1"
        Me.rbModeTERM.Values.Text = "Terminale"
        '
        'rbModePLC
        '
        Me.rbModePLC.AutoSize = False
        Me.rbModePLC.Checked = True
        Me.rbModePLC.Images.CheckedNormal = CType(resources.GetObject("rbModePLC.Images.CheckedNormal"), System.Drawing.Image)
        Me.rbModePLC.Images.CheckedPressed = CType(resources.GetObject("rbModePLC.Images.CheckedPressed"), System.Drawing.Image)
        Me.rbModePLC.Images.CheckedTracking = CType(resources.GetObject("rbModePLC.Images.CheckedTracking"), System.Drawing.Image)
        Me.rbModePLC.Images.UncheckedNormal = CType(resources.GetObject("rbModePLC.Images.UncheckedNormal"), System.Drawing.Image)
        Me.rbModePLC.Images.UncheckedPressed = CType(resources.GetObject("rbModePLC.Images.UncheckedPressed"), System.Drawing.Image)
        Me.rbModePLC.Images.UncheckedTracking = CType(resources.GetObject("rbModePLC.Images.UncheckedTracking"), System.Drawing.Image)
        Me.rbModePLC.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.rbModePLC.Location = New System.Drawing.Point(335, 78)
        Me.rbModePLC.Name = "rbModePLC"
        Me.rbModePLC.Size = New System.Drawing.Size(103, 29)
        Me.rbModePLC.StateCommon.Image.ImageH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Far
        Me.rbModePLC.StateCommon.Image.ImageV = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.rbModePLC.TabIndex = 121
        Me.rbModePLC.Tag = "0"
        Me.rbModePLC.Values.ExtraText = ":"
        Me.rbModePLC.Values.Text = "PLC"
        '
        'MenuStripMain
        '
        Me.MenuStripMain.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStripMain.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MenuStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFile, Me.tsmProgetto, Me.tsmOpzioni, Me.tsmQuestion})
        Me.MenuStripMain.Location = New System.Drawing.Point(257, 9)
        Me.MenuStripMain.Name = "MenuStripMain"
        Me.MenuStripMain.Size = New System.Drawing.Size(286, 24)
        Me.MenuStripMain.TabIndex = 14
        Me.MenuStripMain.Text = "MenuStrip"
        '
        'tsmFile
        '
        Me.tsmFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmApri, Me.ToolStripSeparator1, Me.tsmSetDefault, Me.tsmPT100Default, Me.ToolStripMenuItem1, Me.tsmEsci})
        Me.tsmFile.Name = "tsmFile"
        Me.tsmFile.Size = New System.Drawing.Size(37, 20)
        Me.tsmFile.Text = "&File"
        '
        'tsmApri
        '
        Me.tsmApri.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmApri.Name = "tsmApri"
        Me.tsmApri.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.tsmApri.Size = New System.Drawing.Size(232, 22)
        Me.tsmApri.Text = "&Apri"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(229, 6)
        '
        'tsmSetDefault
        '
        Me.tsmSetDefault.Name = "tsmSetDefault"
        Me.tsmSetDefault.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.tsmSetDefault.Size = New System.Drawing.Size(232, 22)
        Me.tsmSetDefault.Text = "Set Default da Remoto"
        '
        'tsmPT100Default
        '
        Me.tsmPT100Default.Name = "tsmPT100Default"
        Me.tsmPT100Default.ShortcutKeys = System.Windows.Forms.Keys.F10
        Me.tsmPT100Default.Size = New System.Drawing.Size(232, 22)
        Me.tsmPT100Default.Text = "PT100 Default da Remoto"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(229, 6)
        '
        'tsmEsci
        '
        Me.tsmEsci.Name = "tsmEsci"
        Me.tsmEsci.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.tsmEsci.Size = New System.Drawing.Size(232, 22)
        Me.tsmEsci.Text = "E&sci"
        '
        'tsmProgetto
        '
        Me.tsmProgetto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAggiornaBoot, Me.tsmAggiornaSistemaOperativo, Me.ToolStripSeparator5, Me.tsmInviaApplicazione, Me.tsmTrasmettiPagine, Me.tsmTrasmettiPLC, Me.ToolStripSeparator2, Me.tsmTrasmettiFont, Me.ToolStripSeparator9, Me.tsmAutoControlloPagine, Me.tsmControlloPagine})
        Me.tsmProgetto.Name = "tsmProgetto"
        Me.tsmProgetto.Size = New System.Drawing.Size(65, 20)
        Me.tsmProgetto.Text = "&Progetto"
        '
        'tsmAggiornaBoot
        '
        Me.tsmAggiornaBoot.Name = "tsmAggiornaBoot"
        Me.tsmAggiornaBoot.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.tsmAggiornaBoot.Size = New System.Drawing.Size(325, 22)
        Me.tsmAggiornaBoot.Text = "&Aggiorna Boot"
        '
        'tsmAggiornaSistemaOperativo
        '
        Me.tsmAggiornaSistemaOperativo.Name = "tsmAggiornaSistemaOperativo"
        Me.tsmAggiornaSistemaOperativo.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.tsmAggiornaSistemaOperativo.Size = New System.Drawing.Size(325, 22)
        Me.tsmAggiornaSistemaOperativo.Text = "&Aggiorna Sistema Operativo"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(322, 6)
        '
        'tsmInviaApplicazione
        '
        Me.tsmInviaApplicazione.Name = "tsmInviaApplicazione"
        Me.tsmInviaApplicazione.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.tsmInviaApplicazione.Size = New System.Drawing.Size(325, 22)
        Me.tsmInviaApplicazione.Text = "&Invia Applicazione"
        '
        'tsmTrasmettiPagine
        '
        Me.tsmTrasmettiPagine.Name = "tsmTrasmettiPagine"
        Me.tsmTrasmettiPagine.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.tsmTrasmettiPagine.Size = New System.Drawing.Size(325, 22)
        Me.tsmTrasmettiPagine.Text = "&Trasmetti Pagine"
        '
        'tsmTrasmettiPLC
        '
        Me.tsmTrasmettiPLC.Name = "tsmTrasmettiPLC"
        Me.tsmTrasmettiPLC.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.tsmTrasmettiPLC.Size = New System.Drawing.Size(325, 22)
        Me.tsmTrasmettiPLC.Text = "&Trasmetti PLC"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(322, 6)
        '
        'tsmTrasmettiFont
        '
        Me.tsmTrasmettiFont.Name = "tsmTrasmettiFont"
        Me.tsmTrasmettiFont.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.tsmTrasmettiFont.Size = New System.Drawing.Size(325, 22)
        Me.tsmTrasmettiFont.Text = "Trasmetti Font"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(322, 6)
        '
        'tsmAutoControlloPagine
        '
        Me.tsmAutoControlloPagine.Checked = True
        Me.tsmAutoControlloPagine.CheckOnClick = True
        Me.tsmAutoControlloPagine.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmAutoControlloPagine.Name = "tsmAutoControlloPagine"
        Me.tsmAutoControlloPagine.Size = New System.Drawing.Size(325, 22)
        Me.tsmAutoControlloPagine.Text = "Esegui Controllo Pagine Caricate in Automatico"
        '
        'tsmControlloPagine
        '
        Me.tsmControlloPagine.Name = "tsmControlloPagine"
        Me.tsmControlloPagine.ShortcutKeys = System.Windows.Forms.Keys.F11
        Me.tsmControlloPagine.Size = New System.Drawing.Size(325, 22)
        Me.tsmControlloPagine.Text = "Controllo Pagine Caricate"
        '
        'tsmOpzioni
        '
        Me.tsmOpzioni.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmTema, Me.tsmLinguaPC, Me.tsmPortaComPc, Me.tsmIcone, Me.tsmBaudRateOnLine, Me.tsmFastLoadPages})
        Me.tsmOpzioni.Name = "tsmOpzioni"
        Me.tsmOpzioni.Size = New System.Drawing.Size(60, 20)
        Me.tsmOpzioni.Text = "&Opzioni"
        '
        'tsmTema
        '
        Me.tsmTema.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmTemaOffice2010Blue, Me.tsmTemaOffice2010Silver, Me.tsmTemaOffice2010Black, Me.ToolStripSeparator6, Me.tsmTemaSparkleOrange, Me.tsmTemaSparklePurple, Me.tsmTemaSparkleBlue, Me.ToolStripSeparator8, Me.tsmTemaProfessionalSystem, Me.tsmTemaProfessionalOffice2003})
        Me.tsmTema.Name = "tsmTema"
        Me.tsmTema.Size = New System.Drawing.Size(232, 22)
        Me.tsmTema.Text = "&Temi del Programma"
        '
        'tsmTemaOffice2010Blue
        '
        Me.tsmTemaOffice2010Blue.Checked = True
        Me.tsmTemaOffice2010Blue.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmTemaOffice2010Blue.Name = "tsmTemaOffice2010Blue"
        Me.tsmTemaOffice2010Blue.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.tsmTemaOffice2010Blue.Size = New System.Drawing.Size(265, 22)
        Me.tsmTemaOffice2010Blue.Text = "&Blu"
        '
        'tsmTemaOffice2010Silver
        '
        Me.tsmTemaOffice2010Silver.Name = "tsmTemaOffice2010Silver"
        Me.tsmTemaOffice2010Silver.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.tsmTemaOffice2010Silver.Size = New System.Drawing.Size(265, 22)
        Me.tsmTemaOffice2010Silver.Text = "&Argento"
        '
        'tsmTemaOffice2010Black
        '
        Me.tsmTemaOffice2010Black.Name = "tsmTemaOffice2010Black"
        Me.tsmTemaOffice2010Black.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.tsmTemaOffice2010Black.Size = New System.Drawing.Size(265, 22)
        Me.tsmTemaOffice2010Black.Text = "&Nero"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(262, 6)
        '
        'tsmTemaSparkleOrange
        '
        Me.tsmTemaSparkleOrange.Name = "tsmTemaSparkleOrange"
        Me.tsmTemaSparkleOrange.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.tsmTemaSparkleOrange.Size = New System.Drawing.Size(265, 22)
        Me.tsmTemaSparkleOrange.Text = "&Scuro con Effetti Arancioni"
        '
        'tsmTemaSparklePurple
        '
        Me.tsmTemaSparklePurple.Name = "tsmTemaSparklePurple"
        Me.tsmTemaSparklePurple.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.tsmTemaSparklePurple.Size = New System.Drawing.Size(265, 22)
        Me.tsmTemaSparklePurple.Text = "&Scuro con Effetti Viola"
        '
        'tsmTemaSparkleBlue
        '
        Me.tsmTemaSparkleBlue.Name = "tsmTemaSparkleBlue"
        Me.tsmTemaSparkleBlue.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.tsmTemaSparkleBlue.Size = New System.Drawing.Size(265, 22)
        Me.tsmTemaSparkleBlue.Text = "&Scuro con Effetti Blu"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(262, 6)
        '
        'tsmTemaProfessionalSystem
        '
        Me.tsmTemaProfessionalSystem.Name = "tsmTemaProfessionalSystem"
        Me.tsmTemaProfessionalSystem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.tsmTemaProfessionalSystem.Size = New System.Drawing.Size(265, 22)
        Me.tsmTemaProfessionalSystem.Text = "&Sistema"
        '
        'tsmTemaProfessionalOffice2003
        '
        Me.tsmTemaProfessionalOffice2003.Name = "tsmTemaProfessionalOffice2003"
        Me.tsmTemaProfessionalOffice2003.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.tsmTemaProfessionalOffice2003.Size = New System.Drawing.Size(265, 22)
        Me.tsmTemaProfessionalOffice2003.Text = "&Professionale"
        '
        'tsmLinguaPC
        '
        Me.tsmLinguaPC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmItaliano, Me.tsmInglese, Me.tsmPolacco, Me.tsmTedesco})
        Me.tsmLinguaPC.Name = "tsmLinguaPC"
        Me.tsmLinguaPC.Size = New System.Drawing.Size(232, 22)
        Me.tsmLinguaPC.Text = "&Lingua PC"
        '
        'tsmItaliano
        '
        Me.tsmItaliano.Name = "tsmItaliano"
        Me.tsmItaliano.Size = New System.Drawing.Size(116, 22)
        Me.tsmItaliano.Tag = "0"
        Me.tsmItaliano.Text = "&Italiano"
        '
        'tsmInglese
        '
        Me.tsmInglese.Name = "tsmInglese"
        Me.tsmInglese.Size = New System.Drawing.Size(116, 22)
        Me.tsmInglese.Tag = "1"
        Me.tsmInglese.Text = "Ingles&e"
        '
        'tsmPolacco
        '
        Me.tsmPolacco.Name = "tsmPolacco"
        Me.tsmPolacco.Size = New System.Drawing.Size(116, 22)
        Me.tsmPolacco.Tag = "2"
        Me.tsmPolacco.Text = "&Polacco"
        '
        'tsmTedesco
        '
        Me.tsmTedesco.Enabled = False
        Me.tsmTedesco.Name = "tsmTedesco"
        Me.tsmTedesco.Size = New System.Drawing.Size(116, 22)
        Me.tsmTedesco.Tag = "3"
        Me.tsmTedesco.Text = "&Tedesco"
        '
        'tsmPortaComPc
        '
        Me.tsmPortaComPc.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscPortaComPc})
        Me.tsmPortaComPc.Name = "tsmPortaComPc"
        Me.tsmPortaComPc.Size = New System.Drawing.Size(232, 22)
        Me.tsmPortaComPc.Text = "Porta &COM PC"
        '
        'tscPortaComPc
        '
        Me.tscPortaComPc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscPortaComPc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tscPortaComPc.Items.AddRange(New Object() {"COM 1", "COM 2", "COM 3", "COM 4", "COM 5", "COM 6", "COM 7", "COM 8", "COM 9", "COM 10", "COM 11", "COM 12", "COM 13", "COM 14"})
        Me.tscPortaComPc.Name = "tscPortaComPc"
        Me.tscPortaComPc.Size = New System.Drawing.Size(121, 23)
        '
        'tsmIcone
        '
        Me.tsmIcone.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscIcone})
        Me.tsmIcone.Name = "tsmIcone"
        Me.tsmIcone.Size = New System.Drawing.Size(232, 22)
        Me.tsmIcone.Text = "&Icone"
        '
        'tscIcone
        '
        Me.tscIcone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscIcone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tscIcone.Items.AddRange(New Object() {"Grandi", "Piccole"})
        Me.tscIcone.Name = "tscIcone"
        Me.tscIcone.Size = New System.Drawing.Size(121, 23)
        '
        'tsmBaudRateOnLine
        '
        Me.tsmBaudRateOnLine.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscBaudRateOnLine})
        Me.tsmBaudRateOnLine.Name = "tsmBaudRateOnLine"
        Me.tsmBaudRateOnLine.Size = New System.Drawing.Size(232, 22)
        Me.tsmBaudRateOnLine.Text = "&Baud Rate OnLine"
        '
        'tscBaudRateOnLine
        '
        Me.tscBaudRateOnLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscBaudRateOnLine.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tscBaudRateOnLine.Items.AddRange(New Object() {"9600", "19200", "38400", "115200"})
        Me.tscBaudRateOnLine.Name = "tscBaudRateOnLine"
        Me.tscBaudRateOnLine.Size = New System.Drawing.Size(121, 23)
        '
        'tsmFastLoadPages
        '
        Me.tsmFastLoadPages.Checked = True
        Me.tsmFastLoadPages.CheckOnClick = True
        Me.tsmFastLoadPages.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmFastLoadPages.Name = "tsmFastLoadPages"
        Me.tsmFastLoadPages.Size = New System.Drawing.Size(232, 22)
        Me.tsmFastLoadPages.Text = "Caricamento Pagine : RAPIDO"
        '
        'tsmQuestion
        '
        Me.tsmQuestion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmHelp, Me.ToolStripSeparator7, Me.tsmInfo})
        Me.tsmQuestion.Name = "tsmQuestion"
        Me.tsmQuestion.Size = New System.Drawing.Size(24, 20)
        Me.tsmQuestion.Text = "&?"
        '
        'tsmHelp
        '
        Me.tsmHelp.Name = "tsmHelp"
        Me.tsmHelp.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.tsmHelp.Size = New System.Drawing.Size(153, 22)
        Me.tsmHelp.Text = "&Help"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(150, 6)
        '
        'tsmInfo
        '
        Me.tsmInfo.Name = "tsmInfo"
        Me.tsmInfo.Size = New System.Drawing.Size(153, 22)
        Me.tsmInfo.Text = "&Info"
        '
        'ToolStripVariabile
        '
        Me.ToolStripVariabile.AutoSize = False
        Me.ToolStripVariabile.Dock = System.Windows.Forms.DockStyle.Left
        Me.ToolStripVariabile.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripVariabile.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripVariabile.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStripVariabile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbEsci, Me.tsbApri, Me.ToolStripSeparator3, Me.tsbAggiornaBoot, Me.tsbAggiornaSys, Me.ToolStripSeparator4, Me.tsbTxAppli, Me.tsbTxPagine, Me.tsbTxPLC})
        Me.ToolStripVariabile.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripVariabile.Name = "ToolStripVariabile"
        Me.ToolStripVariabile.Size = New System.Drawing.Size(219, 304)
        Me.ToolStripVariabile.TabIndex = 13
        '
        'tsbEsci
        '
        Me.tsbEsci.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tsbEsci.Image = CType(resources.GetObject("tsbEsci.Image"), System.Drawing.Image)
        Me.tsbEsci.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbEsci.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEsci.Name = "tsbEsci"
        Me.tsbEsci.Size = New System.Drawing.Size(217, 36)
        Me.tsbEsci.Text = "Esci [F1]"
        Me.tsbEsci.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tsbEsci.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'tsbApri
        '
        Me.tsbApri.Image = CType(resources.GetObject("tsbApri.Image"), System.Drawing.Image)
        Me.tsbApri.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbApri.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbApri.Name = "tsbApri"
        Me.tsbApri.Size = New System.Drawing.Size(217, 36)
        Me.tsbApri.Text = "Apri [F2]"
        Me.tsbApri.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tsbApri.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(217, 6)
        '
        'tsbAggiornaBoot
        '
        Me.tsbAggiornaBoot.Image = CType(resources.GetObject("tsbAggiornaBoot.Image"), System.Drawing.Image)
        Me.tsbAggiornaBoot.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbAggiornaBoot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAggiornaBoot.Name = "tsbAggiornaBoot"
        Me.tsbAggiornaBoot.Size = New System.Drawing.Size(217, 36)
        Me.tsbAggiornaBoot.Text = "Aggiorna Boot [F3]"
        Me.tsbAggiornaBoot.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tsbAggiornaBoot.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'tsbAggiornaSys
        '
        Me.tsbAggiornaSys.Image = CType(resources.GetObject("tsbAggiornaSys.Image"), System.Drawing.Image)
        Me.tsbAggiornaSys.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbAggiornaSys.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAggiornaSys.Name = "tsbAggiornaSys"
        Me.tsbAggiornaSys.Size = New System.Drawing.Size(217, 36)
        Me.tsbAggiornaSys.Text = "            Aggiorna Sistema Operativo [F4]"
        Me.tsbAggiornaSys.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tsbAggiornaSys.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(217, 6)
        '
        'tsbTxAppli
        '
        Me.tsbTxAppli.Image = CType(resources.GetObject("tsbTxAppli.Image"), System.Drawing.Image)
        Me.tsbTxAppli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbTxAppli.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbTxAppli.Name = "tsbTxAppli"
        Me.tsbTxAppli.Size = New System.Drawing.Size(217, 36)
        Me.tsbTxAppli.Text = "             TX Applicazione [F5]"
        Me.tsbTxAppli.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tsbTxAppli.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'tsbTxPagine
        '
        Me.tsbTxPagine.Image = CType(resources.GetObject("tsbTxPagine.Image"), System.Drawing.Image)
        Me.tsbTxPagine.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbTxPagine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbTxPagine.Name = "tsbTxPagine"
        Me.tsbTxPagine.Size = New System.Drawing.Size(217, 36)
        Me.tsbTxPagine.Text = "TX Pagine [F6]"
        Me.tsbTxPagine.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tsbTxPagine.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'tsbTxPLC
        '
        Me.tsbTxPLC.Image = CType(resources.GetObject("tsbTxPLC.Image"), System.Drawing.Image)
        Me.tsbTxPLC.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbTxPLC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbTxPLC.Name = "tsbTxPLC"
        Me.tsbTxPLC.Size = New System.Drawing.Size(217, 36)
        Me.tsbTxPLC.Text = "Tx PLC [F7]"
        Me.tsbTxPLC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tsbTxPLC.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'lblNomeFile
        '
        Me.lblNomeFile.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblNomeFile.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblNomeFile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNomeFile.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNomeFile.Location = New System.Drawing.Point(444, 110)
        Me.lblNomeFile.Name = "lblNomeFile"
        Me.lblNomeFile.Size = New System.Drawing.Size(401, 45)
        Me.lblNomeFile.TabIndex = 1
        Me.lblNomeFile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblValByteTx
        '
        Me.lblValByteTx.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblValByteTx.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblValByteTx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblValByteTx.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValByteTx.Location = New System.Drawing.Point(732, 160)
        Me.lblValByteTx.Name = "lblValByteTx"
        Me.lblValByteTx.Size = New System.Drawing.Size(113, 45)
        Me.lblValByteTx.TabIndex = 5
        Me.lblValByteTx.Text = "0"
        Me.lblValByteTx.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblValByteTotali
        '
        Me.lblValByteTotali.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblValByteTotali.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblValByteTotali.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblValByteTotali.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValByteTotali.Location = New System.Drawing.Point(444, 160)
        Me.lblValByteTotali.Name = "lblValByteTotali"
        Me.lblValByteTotali.Size = New System.Drawing.Size(113, 45)
        Me.lblValByteTotali.TabIndex = 3
        Me.lblValByteTotali.Text = "0"
        Me.lblValByteTotali.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPercentuale
        '
        Me.lblPercentuale.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblPercentuale.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblPercentuale.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPercentuale.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercentuale.Location = New System.Drawing.Point(732, 210)
        Me.lblPercentuale.Name = "lblPercentuale"
        Me.lblPercentuale.Size = New System.Drawing.Size(113, 45)
        Me.lblPercentuale.TabIndex = 9
        Me.lblPercentuale.Text = "0 %"
        Me.lblPercentuale.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStato
        '
        Me.lblStato.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblStato.BackColor = System.Drawing.Color.Gainsboro
        Me.lblStato.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStato.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblStato.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStato.ForeColor = System.Drawing.Color.Black
        Me.lblStato.Image = CType(resources.GetObject("lblStato.Image"), System.Drawing.Image)
        Me.lblStato.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblStato.Location = New System.Drawing.Point(563, 210)
        Me.lblStato.Name = "lblStato"
        Me.lblStato.Size = New System.Drawing.Size(163, 45)
        Me.lblStato.TabIndex = 8
        Me.lblStato.Text = "Stato"
        Me.lblStato.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFile
        '
        Me.lblFile.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFile.BackColor = System.Drawing.Color.Gainsboro
        Me.lblFile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFile.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFile.ForeColor = System.Drawing.Color.Black
        Me.lblFile.Image = CType(resources.GetObject("lblFile.Image"), System.Drawing.Image)
        Me.lblFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFile.Location = New System.Drawing.Point(239, 110)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(199, 45)
        Me.lblFile.TabIndex = 0
        Me.lblFile.Text = "File da Trasmettere"
        Me.lblFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblByteTx
        '
        Me.lblByteTx.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblByteTx.BackColor = System.Drawing.Color.Gainsboro
        Me.lblByteTx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblByteTx.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblByteTx.ForeColor = System.Drawing.Color.Black
        Me.lblByteTx.Image = CType(resources.GetObject("lblByteTx.Image"), System.Drawing.Image)
        Me.lblByteTx.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblByteTx.Location = New System.Drawing.Point(563, 160)
        Me.lblByteTx.Name = "lblByteTx"
        Me.lblByteTx.Size = New System.Drawing.Size(163, 45)
        Me.lblByteTx.TabIndex = 4
        Me.lblByteTx.Text = "Bytes Trasmessi"
        Me.lblByteTx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblByteTotali
        '
        Me.lblByteTotali.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblByteTotali.BackColor = System.Drawing.Color.Gainsboro
        Me.lblByteTotali.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblByteTotali.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblByteTotali.ForeColor = System.Drawing.Color.Black
        Me.lblByteTotali.Image = CType(resources.GetObject("lblByteTotali.Image"), System.Drawing.Image)
        Me.lblByteTotali.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblByteTotali.Location = New System.Drawing.Point(239, 160)
        Me.lblByteTotali.Name = "lblByteTotali"
        Me.lblByteTotali.Size = New System.Drawing.Size(199, 45)
        Me.lblByteTotali.TabIndex = 2
        Me.lblByteTotali.Text = "Bytes da Trasmettere"
        Me.lblByteTotali.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StatusStrip
        '
        Me.StatusStrip.AutoSize = False
        Me.StatusStrip.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.StatusStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssLabelStato, Me.ToolStripStatusLabel13, Me.tssLabelFlag, Me.ToolStripStatusLabel15, Me.tssLabelCOM})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 304)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StatusStrip.Size = New System.Drawing.Size(848, 43)
        Me.StatusStrip.Stretch = False
        Me.StatusStrip.TabIndex = 12
        '
        'tssLabelStato
        '
        Me.tssLabelStato.AutoSize = False
        Me.tssLabelStato.Image = CType(resources.GetObject("tssLabelStato.Image"), System.Drawing.Image)
        Me.tssLabelStato.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tssLabelStato.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tssLabelStato.Name = "tssLabelStato"
        Me.tssLabelStato.Size = New System.Drawing.Size(540, 38)
        '
        'ToolStripStatusLabel13
        '
        Me.ToolStripStatusLabel13.Name = "ToolStripStatusLabel13"
        Me.ToolStripStatusLabel13.Size = New System.Drawing.Size(10, 38)
        Me.ToolStripStatusLabel13.Text = "|"
        '
        'tssLabelFlag
        '
        Me.tssLabelFlag.AutoSize = False
        Me.tssLabelFlag.Name = "tssLabelFlag"
        Me.tssLabelFlag.Size = New System.Drawing.Size(40, 38)
        '
        'ToolStripStatusLabel15
        '
        Me.ToolStripStatusLabel15.Name = "ToolStripStatusLabel15"
        Me.ToolStripStatusLabel15.Size = New System.Drawing.Size(10, 38)
        Me.ToolStripStatusLabel15.Text = "|"
        '
        'tssLabelCOM
        '
        Me.tssLabelCOM.AutoSize = False
        Me.tssLabelCOM.Image = CType(resources.GetObject("tssLabelCOM.Image"), System.Drawing.Image)
        Me.tssLabelCOM.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tssLabelCOM.Name = "tssLabelCOM"
        Me.tssLabelCOM.Size = New System.Drawing.Size(200, 38)
        Me.tssLabelCOM.Text = "COM 1 : 19200 , None , 8 , One"
        '
        'pBar
        '
        Me.pBar.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.pBar.BackColor = System.Drawing.Color.LemonChiffon
        Me.pBar.Location = New System.Drawing.Point(239, 262)
        Me.pBar.MarqueeAnimationSpeed = 1
        Me.pBar.Name = "pBar"
        Me.pBar.Size = New System.Drawing.Size(487, 39)
        Me.pBar.Step = 0
        Me.pBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pBar.TabIndex = 10
        '
        'btnAnnulla
        '
        Me.btnAnnulla.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnAnnulla.Enabled = False
        Me.btnAnnulla.Location = New System.Drawing.Point(732, 262)
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.Size = New System.Drawing.Size(113, 39)
        Me.btnAnnulla.TabIndex = 11
        Me.btnAnnulla.Values.Image = CType(resources.GetObject("btnAnnulla.Values.Image"), System.Drawing.Image)
        Me.btnAnnulla.Values.Text = "Annulla"
        '
        'ToolTipHelp
        '
        Me.ToolTipHelp.AutomaticDelay = 50
        Me.ToolTipHelp.AutoPopDelay = 30000
        Me.ToolTipHelp.BackColor = System.Drawing.Color.Khaki
        Me.ToolTipHelp.InitialDelay = 50
        Me.ToolTipHelp.ReshowDelay = 10
        Me.ToolTipHelp.ShowAlways = True
        Me.ToolTipHelp.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTipHelp.ToolTipTitle = "Help :"
        '
        'frmTrasmetti
        '
        Me.AcceptButton = Me.btnAnnulla
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(848, 347)
        Me.Controls.Add(Me.PanelTrasmetti)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "frmTrasmetti"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Trasmetti"
        CType(Me.PanelTrasmetti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelTrasmetti.ResumeLayout(False)
        Me.PanelTrasmetti.PerformLayout()
        CType(Me.PanelVers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelVers.ResumeLayout(False)
        CType(Me.picBoxVers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbTerminali, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStripMain.ResumeLayout(False)
        Me.MenuStripMain.PerformLayout()
        Me.ToolStripVariabile.ResumeLayout(False)
        Me.ToolStripVariabile.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
