' Declares the designer half of a Krypton-themed form, with toolbar buttons, a terminal combo box,
' mode radio buttons and menu items for options. It also holds the fixed sizes, addresses and
' reply bytes for a packet-based memory transfer. Each control is declared Friend WithEvents, so
' Handles clauses in the class can bind to its events. The private fields form the shared state
' for a transfer: file names, retry count, address range, byte list and byte counters.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, so managed components are released
        ' then and not from the finalizer. components stays Nothing when no container-hosted
        ' component was added, hence the check.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs even when disposing is False, so the form's own window and unmanaged
        ' resources are still released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStripVariabile As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbEsci As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbApri As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbAggiornaBoot As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAggiornaSys As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbTxAppli As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbTxPagine As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbTxPLC As System.Windows.Forms.ToolStripButton
    Friend WithEvents DLC_Manager As ComponentFactory.Krypton.Toolkit.KryptonManager
    Friend WithEvents cmbTerminali As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents rbModeTERM As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents rbModePLC As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents tssIcone As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents tssTema As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents ToolTipHelp As System.Windows.Forms.ToolTip
    Friend WithEvents picInfo As System.Windows.Forms.PictureBox
    Friend WithEvents chkGTS As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents tsmBaudRateOnLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscBaudRateOnLine As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmSetDefault As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelVers As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents rbVersRidotta As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents rbVersCompleta As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents picBoxVers As System.Windows.Forms.PictureBox
    Friend WithEvents tsmFastLoadPages As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmTrasmettiFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPT100Default As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmAutoControlloPagine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmControlloPagine As System.Windows.Forms.ToolStripMenuItem

#Region " Costanti "

  ''' <summary>
  ''' Upper bound for the attempts that Cnt_Retry counts before a transfer step is given up.
  ''' </summary>
  Const MAX_NUM_RETRY As Integer = 3                    ' tentativi di Retry

  ''' <summary>
  ''' 0x2B00 is 11008 bytes, which splits into exactly 86 frames of LOAD_LEN bytes.
  ''' </summary>
  Const BOOT_LEN As Integer = &H2B00                    ' dimensione boot
  ''' <summary>
  ''' With 128-byte frames, each 32768-byte application or page area divides into 256 frames with no
  ''' remainder.
  ''' </summary>
  Const LOAD_LEN As Integer = &H0080                    ' lunghezza frame pacchetti 128 Byte
  Const APPLI_LEN As Integer = &H8000                   ' lunghezza area applicazione (32768)
  Const APPLI_START As Integer = &H10000                ' 65536
  Const PAGES_LEN As Integer = &H8000                   ' lunghezza area pagine (32768)
  ''' <summary>
  ''' APPLI_START plus APPLI_LEN is 0x18000, equal to PAGES_START, so the page area begins right
  ''' where the application area ends and itself ends at 0x20000.
  ''' </summary>
  Const PAGES_START As Integer = &H18000                ' 98304
  ''' <summary>
  ''' 0x79 and 0x1F are the acknowledge and not-acknowledge reply bytes of the STM32 system
  ''' bootloader protocol.
  ''' </summary>
  Const STM_ACK As Integer = &H79                      ' 121
  Const STM_NAK As Integer = &H1F                       ' 31

  Const SMALL_DELAY As Integer = 3                      ' delay trasmissione width e custom

  ''' <summary>
  ''' Both addresses are offsets above 0x8000000: 0x2800 (10240) for STM100 and 0x4000 (16384) for
  ''' STM200, so the two targets differ by 0x1800 (6144) bytes.
  ''' </summary>
  Const SYSTEM_START_100 As Integer = &H8002800          ' zona di memoria BOOT per STM100
  Const SYSTEM_START_200 As Integer = &H8004000          ' zona di memoria BOOT per STM200

#End Region

  Private Cnt_Retry As Integer                          ' conteggio prove di retry
  Private VersPc As String
  Private VersDlc As String
  Private MsgCompila As String
  Private TitCompila As String
  Private FlgLoadAppli As Boolean
  Private FlgTxPages As Boolean
  Private FlgTxPLC As Boolean

  Private DatiCOM As String
  Private TimeOutTx As Integer
  Private Messaggio As String
  Private Titolo As String

  ' Gestione Eprom esterna
  Private pMinAddr As Integer
  ''' <summary>
  ''' pMinAddr and pMaxAddr bound an address range, and DimAddr, AddrTmp and DimPack hold sizes and
  ''' positions within it.
  ''' </summary>
  Private pMaxAddr As Integer
  Private DimAddr As Integer
  Private AddrTmp As Integer
  Private DimPack As Integer
  Private S8_Count As Integer
  Private FlgPageCan As Boolean
  Private FlgAppliCan As Boolean
  Private FileLine As String
  Private sTmp As String         ' variabile buffer per ricezione comandi dal Pc

	Private NomeFileBoot As String
	Private NomeFileSys As String
	Private NomeFileApply As String
	Private NomeFilePages As String
	Private SaveNomeFileApply As String
  ''' <summary>
  ''' BootArray keeps data as text strings, while ElencoByte keeps it as raw bytes.
  ''' </summary>
  Private BootArray As List(Of String)
  Private ElencoByte As List(Of Byte)
  ''' <summary>
  ''' ValByteTotali and ValByteTX are Integers; VB's / operator still yields a Double ratio, e.g. 64
  ''' / 256 gives 0.25, whereas \ would give 0.
  ''' </summary>
  Private ValByteTotali As Integer
  Private ValByteTX As Integer
  Private LabelStato As String
	Private SelectTx As String                ' sola applicazione o sola pagine

  Private Hex_Base As Integer
  Private Delay_STM As String
  Private ErrorSTM As Integer

End Class
