Partial Public Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Gestione Form"
    Private Sub frmTrasmetti_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        WorkDirectory = Application.StartupPath
        SysDlcDirectory = WorkDirectory + "/Sys_Dlc"
        Me.Icon = SceltaIconaForm()

        ' Reload rereads the persisted values, so any unsaved in-memory setting changes are
        ' discarded before the controls are filled.
        My.Settings.Reload()

        SpuntaLingua()

        ImpostaTema(My.Settings.Tema)

        AggiornaLingua(True)
        CercaTerminali(False, cmbTerminali.Text)
        ' A saved index larger than the item count makes SelectedIndex throw, and -1 clears the
        ' selection.
        tscPortaComPc.SelectedIndex = My.Settings.PortaComPC
        tscIcone.SelectedIndex = My.Settings.Icone
        ' When VERSIONE_PROGRAMMA is not 0, the saved PLC_Term value is ignored and PLC mode is
        ' forced.
        rbModeTERM.Checked = If(VERSIONE_PROGRAMMA = 0, My.Settings.PLC_Term, False)
        ' This must follow the previous line because it reads the Checked state set there.
        rbModePLC.Checked = If(VERSIONE_PROGRAMMA = 0, Not rbModeTERM.Checked, True)
        rbVersRidotta.Checked = My.Settings.VersioneRidotta
        ' This runs after rbVersRidotta is set, so exactly one of the pair ends up checked.
        rbVersCompleta.Checked = Not rbVersRidotta.Checked
        chkGTS.Checked = My.Settings.GTS
        tscBaudRateOnLine.SelectedIndex = My.Settings.BaudRateOnLine
        tsmFastLoadPages.Checked = My.Settings.FastLoadPages
        tsmAutoControlloPagine.Checked = My.Settings.AutoCheckPages

        'Chiusura PopUp Iniziale
        My.Forms.frmSplashScreen.Close()
        AggiornaStatusStripMain()
        FlgTx = 2
        tsbApri.Enabled = VERSIONE_PROGRAMMA = 0
        tsmApri.Enabled = VERSIONE_PROGRAMMA = 0
        rbModeTERM.Enabled = VERSIONE_PROGRAMMA = 0
        rbModeTERM.Visible = VERSIONE_PROGRAMMA = 0
        chkGTS.Visible = VERSIONE_PROGRAMMA = 0

        ' Version 1 derives the file from the terminal model. Every other version restores the
        ' last opened path, even an empty one.
        Select Case VERSIONE_PROGRAMMA
            Case 1
                AggiornaNomeApply()
            Case Else
                NomeFileApply = My.Settings.DirectoryApri
                lblNomeFile.Text = NomeFileApply
                lblNomeFile.BackColor = Color.White
        End Select

    End Sub

    Private Sub SpuntaLingua()
        ' Exactly one language item is checked only when LinguaPC is 0 to 3. Any other value
        ' leaves all four unchecked.
        tsmItaliano.Checked = My.Settings.LinguaPC = 0
        tsmInglese.Checked = My.Settings.LinguaPC = 1
        tsmPolacco.Checked = My.Settings.LinguaPC = 2
        tsmTedesco.Checked = My.Settings.LinguaPC = 3
    End Sub

    ''' <summary>
    ''' Applies the palette of theme number Tema and checks its menu item.
    ''' </summary>
    Private Sub ImpostaTema(ByVal Tema As Integer)
        ' Theme numbers 0 and 2 to 7 pick their own palette. Case Else covers 1 and any unknown
        ' stored value, falling back to Office2010Silver with index 1. The last argument always
        ' equals the theme number that was applied.
        Select Case Tema
            Case 0
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.Office2010Blue
                UpdateCollapsedSizing(True, False, False, False, False, False, False, False, 0)
            Case 2
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.Office2010Black
                UpdateCollapsedSizing(False, False, True, False, False, False, False, False, 2)
            Case 3
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.SparkleOrange
                UpdateCollapsedSizing(False, False, False, True, False, False, False, False, 3)
            Case 4
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.SparklePurple
                UpdateCollapsedSizing(False, False, False, False, True, False, False, False, 4)
            Case 5
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.SparkleBlue
                UpdateCollapsedSizing(False, False, False, False, False, True, False, False, 5)
            Case 6
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.ProfessionalSystem
                UpdateCollapsedSizing(False, False, False, False, False, False, True, False, 6)
            Case 7
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.ProfessionalOffice2003
                UpdateCollapsedSizing(False, False, False, False, False, False, False, True, 7)
            Case Else
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.Office2010Silver
                UpdateCollapsedSizing(False, True, False, False, False, False, False, False, 1)
        End Select
    End Sub

    ''' <summary>
    ''' Closing blocks the UI thread until the transfer thread has ended.
    ''' </summary>
    Private Sub frmTrasmetti_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If ThreadTx IsNot Nothing Then
            ThreadTx.Join()
        End If
    End Sub

    Private Sub btnAnnulla_Click(sender As System.Object, e As System.EventArgs) Handles btnAnnulla.Click
        ' This only raises the flag. Nothing is stopped here.
        FlgAnnulla = True
    End Sub

    ''' <summary>
    ''' Checks the menu item of the applied theme, stores its number and refreshes the status strip.
    ''' </summary>
    Private Sub UpdateCollapsedSizing(ByVal Blue As Boolean, ByVal Silver As Boolean, ByVal Black As Boolean, ByVal Orange As Boolean, _
                                      ByVal Purple As Boolean, ByVal SparkleBlue As Boolean, ByVal Sistema As Boolean, ByVal Office2003 As Boolean, ByVal Tema As Integer)
        tsmTemaOffice2010Blue.Checked = Blue
        tsmTemaOffice2010Silver.Checked = Silver
        tsmTemaOffice2010Black.Checked = Black
        tsmTemaSparkleOrange.Checked = Orange
        tsmTemaSparklePurple.Checked = Purple
        tsmTemaSparkleBlue.Checked = SparkleBlue
        tsmTemaProfessionalSystem.Checked = Sistema
        tsmTemaProfessionalOffice2003.Checked = Office2003
        My.Settings.Tema = Tema
        ' At start the texts are not loaded yet; Load refreshes the strip after AggiornaLingua.
        If ResourcesLang IsNot Nothing Then AggiornaStatusStripMain()
    End Sub

    ''' <summary>
    ''' The chosen terminal is stored and applied; AbilitazioniPulsanti loads it in PLC mode.
    ''' </summary>
    Private Sub cmbTerminali_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbTerminali.SelectedIndexChanged
        My.Settings.NomeTerm = cmbTerminali.SelectedIndex
        AbilitazioniPulsanti()
        If VERSIONE_PROGRAMMA = PROGRAMMA.IXNENOR Then AggiornaNomeApply()
    End Sub

    Private Sub rbModeTERM_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbModeTERM.CheckedChanged
        My.Settings.PLC_Term = rbModeTERM.Checked
        AbilitazioniPulsanti()
    End Sub

    Private Sub AggiornaNomeApply()
        ' This builds the same folder as SysDlcDirectory, so both depend on WorkDirectory being
        ' set first in Load.
        NomeFileApply = WorkDirectory + "/Sys_Dlc"
        If cmbTerminali.Text = "KS_483" Then
            NomeFileApply += "/KS_483/user_KS483.s20"
        Else
            NomeFileApply += "/KS_412B/user_KS412B.s20"
        End If
        lblNomeFile.Text = NomeFileApply
        lblNomeFile.BackColor = Color.White
    End Sub

#End Region

#Region "Comandi della Finestra"

    Private Sub tsbApri_Click(sender As System.Object, e As System.EventArgs) Handles tsbApri.Click, tsmApri.Click
        Using Dialogo As New OpenFileDialog
            Dialogo.Filter = "S-Record (*.s20)|*.s20"
            If My.Settings.DirectoryApri <> String.Empty Then Dialogo.InitialDirectory = System.IO.Path.GetDirectoryName(My.Settings.DirectoryApri)
            If Dialogo.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            NomeFileApply = Dialogo.FileName
        End Using
        lblNomeFile.Text = NomeFileApply
        lblNomeFile.BackColor = Color.White
        My.Settings.DirectoryApri = NomeFileApply
    End Sub

    Private Sub tsbEsci_Click(sender As System.Object, e As System.EventArgs) Handles tsbEsci.Click, tsmEsci.Click
        Me.Close()
    End Sub

    Private Sub chkGTS_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkGTS.CheckedChanged
        My.Settings.GTS = chkGTS.Checked
    End Sub

    Private Sub tsmTema_Click(sender As System.Object, e As System.EventArgs) Handles tsmTemaOffice2010Blue.Click, tsmTemaOffice2010Silver.Click, _
            tsmTemaOffice2010Black.Click, tsmTemaSparkleOrange.Click, tsmTemaSparklePurple.Click, tsmTemaSparkleBlue.Click, _
            tsmTemaProfessionalSystem.Click, tsmTemaProfessionalOffice2003.Click
        ' Numero del tema nell'ordine di ImpostaTema
        ImpostaTema(Array.IndexOf({tsmTemaOffice2010Blue, tsmTemaOffice2010Silver, tsmTemaOffice2010Black, tsmTemaSparkleOrange, _
                                   tsmTemaSparklePurple, tsmTemaSparkleBlue, tsmTemaProfessionalSystem, tsmTemaProfessionalOffice2003}, sender))
    End Sub

    Private Sub tsmLingua_Click(sender As System.Object, e As System.EventArgs) Handles tsmItaliano.Click, tsmInglese.Click, tsmPolacco.Click, tsmTedesco.Click
        My.Settings.LinguaPC = CInt(CType(sender, ToolStripMenuItem).Tag)
        SpuntaLingua()
        AggiornaLingua(False)
        AggiornaStatusStripMain()
    End Sub

    Private Sub tscPortaComPc_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles tscPortaComPc.SelectedIndexChanged
        If tscPortaComPc.SelectedIndex < 0 Then Exit Sub
        My.Settings.PortaComPC = tscPortaComPc.SelectedIndex
        AggiornaStatusStripMain()
    End Sub

    Private Sub tscIcone_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles tscIcone.SelectedIndexChanged
        ' AggiornaLingua svuota e riempie l'elenco
        If tscIcone.SelectedIndex < 0 Then Exit Sub
        My.Settings.Icone = tscIcone.SelectedIndex
        AggiornaIcone(My.Settings.Icone)
        AggiornaStatusStripMain()
    End Sub

    Private Sub tscBaudRateOnLine_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles tscBaudRateOnLine.SelectedIndexChanged
        If tscBaudRateOnLine.SelectedIndex < 0 Then Exit Sub
        My.Settings.BaudRateOnLine = tscBaudRateOnLine.SelectedIndex
        AggiornaStatusStripMain()
    End Sub

    Private Sub tsmAutoControlloPagine_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles tsmAutoControlloPagine.CheckedChanged
        My.Settings.AutoCheckPages = tsmAutoControlloPagine.Checked
    End Sub

    Private Sub tsmFastLoadPages_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles tsmFastLoadPages.CheckedChanged
        My.Settings.FastLoadPages = tsmFastLoadPages.Checked
    End Sub

    Private Sub tsmInfo_Click(sender As System.Object, e As System.EventArgs) Handles tsmInfo.Click
        frmInfo.ShowDialog(Me)
    End Sub

    Private Sub tsmHelp_Click(sender As System.Object, e As System.EventArgs) Handles tsmHelp.Click
        Help.ShowHelp(Me, WorkDirectory & "/Help/LogicLoader.htm")
    End Sub

    Private Sub tsmPT100Default_Click(sender As System.Object, e As System.EventArgs) Handles tsmPT100Default.Click
        frmPT100.ShowDialog(Me)
    End Sub

#End Region

#Region "Comandi di Trasmissione"

    ''' <summary>
    ''' Common start of a transfer command: FlgTx as TimerTesti_Tick reads it, texts and buttons, then
    ''' the file check (a missing file leaves its message to TimerTesti_Tick) and the worker on ThreadTx.
    ''' </summary>
    Private Sub AvviaTrasmissione(ByVal Tipo As Integer, ByVal FileOK As Func(Of Boolean), ByVal Lavoro As System.Threading.ThreadStart)
        FlgTx = Tipo
        AggiornaTestiTrasmissione()
        AbiPulsantiTrasmissione(False)
        If Not FileOK() Then Exit Sub
        ThreadTx = New System.Threading.Thread(Lavoro)
        ThreadTx.Start()
    End Sub

    Private Function TerminaleCAN() As Boolean
        Return Terminale.CanOpen OrElse Terminale.Microprocessore.Contains("ARM")
    End Function

    ''' <summary>
    ''' Pages and/or PLC program: in one CAN transfer, or through the version D procedure.
    ''' </summary>
    Private Sub InviaPaginePLC(ByVal Pagine As Boolean, ByVal PLC As Boolean)
        FlgTxPages = Pagine
        FlgTxPLC = PLC
        If TerminaleCAN() Then
            AvviaTrasmissione(2, AddressOf AggiornaApplicazione, AddressOf TxApplicationCAN)
        Else
            AvviaTrasmissione(If(PLC, 5, 2), AddressOf AggiornaApplicazione, AddressOf EseguiAggiornaApplicazioneVersioneD)
        End If
    End Sub

    Private Sub tsbAggiornaBoot_Click(sender As System.Object, e As System.EventArgs) Handles tsbAggiornaBoot.Click, tsmAggiornaBoot.Click
        AvviaTrasmissione(0, AddressOf AggiornaBoot, AddressOf EseguiAggiornaBoot)
    End Sub

    Private Sub tsbAggiornaSys_Click(sender As System.Object, e As System.EventArgs) Handles tsbAggiornaSys.Click, tsmAggiornaSistemaOperativo.Click
        If Terminale.Microprocessore.Contains("FUJITSU") Then
            AvviaTrasmissione(1, AddressOf AggiornaSistemaOperativo, AddressOf TxProgrammaFujitsu)
        Else
            AvviaTrasmissione(1, AddressOf AggiornaSistemaOperativo, Sub() EseguiProceduraTrasmissione("SYS"))
        End If
    End Sub

    Private Sub tsbTxAppli_Click(sender As System.Object, e As System.EventArgs) Handles tsbTxAppli.Click, tsmInviaApplicazione.Click
        If rbModeTERM.Checked Then
            ' In modo terminale il terminale puo' non essere ancora caricato
            If Terminale Is Nothing Then Terminale = New StrutturaTerminale
            NomeFilePages = NomeFileApply
            AvviaTrasmissione(3, AddressOf AggiornaApplicazione, AddressOf InviaProgrammaPlc)
        ElseIf TerminaleCAN() Then
            InviaPaginePLC(True, True)
        ElseIf Terminale.Micro36109 Then
            AvviaTrasmissione(2, AddressOf AggiornaApplicazione, AddressOf TxApplication36109)
        ElseIf Terminale.Versione_D Then
            InviaPaginePLC(True, True)
        Else
            AvviaTrasmissione(2, AddressOf AggiornaApplicazione, Sub() EseguiProceduraTrasmissione("GOD"))
        End If
    End Sub

    Private Sub tsbTxPagine_Click(sender As System.Object, e As System.EventArgs) Handles tsbTxPagine.Click, tsmTrasmettiPagine.Click
        InviaPaginePLC(True, False)
    End Sub

    Private Sub tsbTxPLC_Click(sender As System.Object, e As System.EventArgs) Handles tsbTxPLC.Click, tsmTrasmettiPLC.Click
        InviaPaginePLC(False, True)
    End Sub

    Private Sub tsmTrasmettiFont_Click(sender As System.Object, e As System.EventArgs) Handles tsmTrasmettiFont.Click
        ' Ne' pagine ne' PLC: solo la sezione Fonts del file
        FlgTxPages = False
        FlgTxPLC = False
        AvviaTrasmissione(2, AddressOf AggiornaApplicazione, AddressOf TxApplicationCAN)
    End Sub

    Private Sub tsmControlloPagine_Click(sender As System.Object, e As System.EventArgs) Handles tsmControlloPagine.Click
        AvviaTrasmissione(6, Function() True, AddressOf CheckLoadedPages)
    End Sub

    Private Sub tsmSetDefault_Click(sender As System.Object, e As System.EventArgs) Handles tsmSetDefault.Click
        Try
            SendMenu()
        Catch ex As Exception
            MessageBox.Show(ex.Message, ResourcesLang(112), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

End Class
