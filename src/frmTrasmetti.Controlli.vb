Partial Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Maps a string key to a flag. It is created when the field initializes, so it exists and is
    ''' empty before the constructor runs. Add with a key already present throws, while assigning
    ''' through the indexer overwrites the old flag.
    ''' </summary>
    Friend TerminalePLC As New Dictionary(Of String, Boolean)
    ''' <summary>
    ''' Has the same shape as TerminalePLC but is a separate map, so the same key can carry a
    ''' different flag in each.
    ''' </summary>
    Friend TerminaleARM As New Dictionary(Of String, Boolean)

    ''' <summary>
    ''' InitializeComponent must run first, because until it does every WithEvents control field
    ''' below is Nothing and any access to one throws NullReferenceException.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' As a WithEvents field, assigning a new panel here detaches Handles-clause handlers from the
    ''' old instance and attaches them to the new one. The same holds for every control field below.
    ''' </summary>
    Friend WithEvents PanelTrasmetti As ComponentFactory.Krypton.Toolkit.KryptonPanel
    ''' <summary>
    ''' Being Private, only code inside frmTrasmetti can move the bar. Its Value must stay between
    ''' Minimum and Maximum, or setting it throws.
    ''' </summary>
    Private WithEvents pBar As System.Windows.Forms.ProgressBar
    Friend WithEvents btnAnnulla As ComponentFactory.Krypton.Toolkit.KryptonButton
    Private WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents tssLabelStato As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel13 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssLabelFlag As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel15 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssLabelCOM As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents lblStato As System.Windows.Forms.Label
    Private WithEvents lblFile As System.Windows.Forms.Label
    Private WithEvents lblByteTx As System.Windows.Forms.Label
    Private WithEvents lblByteTotali As System.Windows.Forms.Label
    Private WithEvents lblNomeFile As System.Windows.Forms.Label
    Private WithEvents lblValByteTx As System.Windows.Forms.Label
    Private WithEvents lblValByteTotali As System.Windows.Forms.Label
    Private WithEvents lblPercentuale As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can update the labels
    ''' directly. Code on a worker thread cannot do that safely without marshalling to the UI
    ''' thread.
    ''' </summary>
    Friend WithEvents TimerTesti As System.Windows.Forms.Timer
    Friend WithEvents MenuStripMain As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmApri As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmEsci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmProgetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmInviaApplicazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmTrasmettiPagine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmTrasmettiPLC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmAggiornaBoot As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAggiornaSistemaOperativo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOpzioni As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmTema As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmTemaOffice2010Blue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmTemaOffice2010Silver As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmTemaOffice2010Black As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmTemaSparkleOrange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmTemaSparklePurple As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmTemaSparkleBlue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmTemaProfessionalSystem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmTemaProfessionalOffice2003 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmLinguaPC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItaliano As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmInglese As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPolacco As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmTedesco As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPortaComPc As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' When no item is selected, SelectedItem is Nothing and SelectedIndex is -1, so code that
    ''' reads this menu-hosted combo has to handle that case.
    ''' </summary>
    Friend WithEvents tscPortaComPc As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsmIcone As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Follows the same rules as tscPortaComPc: with no selection, SelectedItem is Nothing and
    ''' SelectedIndex is -1.
    ''' </summary>
    Friend WithEvents tscIcone As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsmQuestion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmInfo As System.Windows.Forms.ToolStripMenuItem
End Class
