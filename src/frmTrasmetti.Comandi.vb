' Holds startup, the menu commands and the enabling logic of a form that sends files to a chosen
' terminal over several transfer procedures. Load copies the saved options from My.Settings into
' the controls, and most change handlers write their new value straight back to My.Settings. Every
' transfer command goes through AvviaTrasmissione, which records the transfer kind in FlgTx,
' disables the controls and runs the chosen worker on ThreadTx. AbiPulsantiTrasmissione(True)
' later restores the idle state. AbilitazioniPulsanti recomputes which commands are enabled from
' the TERM/PLC mode, the full or reduced version and the properties of the loaded terminal.
Partial Public Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Gestione Form"
    ''' <summary>
    ''' Order matters here: settings are reloaded before anything reads them, and texts are loaded
    ''' by AggiornaLingua before the remaining controls are set. Setting SelectedIndex or Checked
    ''' fires the change handlers below, which write the same values back to My.Settings and may
    ''' call AbilitazioniPulsanti.
    ''' </summary>
    Private Sub frmTrasmetti_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        WorkDirectory = Application.StartupPath
        SysDlcDirectory = WorkDirectory + "/Sys_Dlc"
        Me.Icon = SceltaIconaForm()

        ' Discards any unsaved in-memory changes, so every value read below comes from the stored
        ' settings.
        My.Settings.Reload()

        SpuntaLingua()

        ImpostaTema(My.Settings.Tema)

        AggiornaLingua(True)
        CercaTerminali(False, cmbTerminali.Text)
        tscPortaComPc.SelectedIndex = My.Settings.PortaComPC
        tscIcone.SelectedIndex = My.Settings.Icone
        ' In the IXNENOR edition the saved PLC_Term value is ignored and PLC mode is forced.
        rbModeTERM.Checked = If(VERSIONE_PROGRAMMA = PROGRAMMA.KERNEL, My.Settings.PLC_Term, False)
        ' Set explicitly as the opposite of rbModeTERM, so the two buttons never both show the
        ' same state after loading.
        rbModePLC.Checked = If(VERSIONE_PROGRAMMA = PROGRAMMA.KERNEL, Not rbModeTERM.Checked, True)
        rbVersRidotta.Checked = My.Settings.VersioneRidotta
        ' Setting this fires rbVersRidotta_CheckedChanged when the value changes, which also saves
        ' all settings at once.
        rbVersCompleta.Checked = Not rbVersRidotta.Checked
        chkGTS.Checked = My.Settings.GTS
        ' Comes after the mode buttons, so the saved baud index replaces the 3 or 1 that
        ' AbilitazioniPulsanti may have chosen while those earlier changes fired.
        tscBaudRateOnLine.SelectedIndex = My.Settings.BaudRateOnLine
        tsmFastLoadPages.Checked = My.Settings.FastLoadPages
        tsmAutoControlloPagine.Checked = My.Settings.AutoCheckPages

        'Chiusura PopUp Iniziale
        My.Forms.frmSplashScreen.Close()
        AggiornaStatusStripMain()
        ' This is the same idle value that AbiPulsantiTrasmissione(True) restores after a
        ' transfer.
        FlgTx = 2
        ' File opening, terminal mode and GTS are offered only in the KERNEL edition; the other
        ' editions use a fixed or derived file in PLC mode.
        tsbApri.Enabled = VERSIONE_PROGRAMMA = PROGRAMMA.KERNEL
        tsmApri.Enabled = VERSIONE_PROGRAMMA = PROGRAMMA.KERNEL
        rbModeTERM.Enabled = VERSIONE_PROGRAMMA = PROGRAMMA.KERNEL
        rbModeTERM.Visible = VERSIONE_PROGRAMMA = PROGRAMMA.KERNEL
        chkGTS.Visible = VERSIONE_PROGRAMMA = PROGRAMMA.KERNEL

        ' The IXNENOR edition derives the file from the terminal model. Every other edition
        ' restores the last opened path, even an empty one.
        Select Case VERSIONE_PROGRAMMA
            Case PROGRAMMA.IXNENOR
                AggiornaNomeApply()
            Case Else
                NomeFileApply = My.Settings.DirectoryApri
                lblNomeFile.Text = NomeFileApply
                lblNomeFile.BackColor = Color.White
        End Select

    End Sub

    ''' <summary>
    ''' Each language item is checked only when LinguaPC equals its number from 0 to 3; any other
    ''' stored value leaves all four unchecked.
    ''' </summary>
    Private Sub SpuntaLingua()
        tsmItaliano.Checked = My.Settings.LinguaPC = 0
        tsmInglese.Checked = My.Settings.LinguaPC = 1
        tsmPolacco.Checked = My.Settings.LinguaPC = 2
        tsmTedesco.Checked = My.Settings.LinguaPC = 3
    End Sub

    ''' <summary>
    ''' Applies the palette of theme number Tema and checks its menu item.
    ''' </summary>
    Private Sub ImpostaTema(ByVal Tema As Integer)
        ' Numbers 0 and 2 to 7 each select their own palette. Any other value, including 1,
        ' selects Silver and stores 1. For example, a stored Tema of 9 shows Silver and is
        ' rewritten as 1.
        Select Case Tema
            Case 0
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.Office2010Blue
                SpuntaTema(True, False, False, False, False, False, False, False, 0)
            Case 2
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.Office2010Black
                SpuntaTema(False, False, True, False, False, False, False, False, 2)
            Case 3
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.SparkleOrange
                SpuntaTema(False, False, False, True, False, False, False, False, 3)
            Case 4
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.SparklePurple
                SpuntaTema(False, False, False, False, True, False, False, False, 4)
            Case 5
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.SparkleBlue
                SpuntaTema(False, False, False, False, False, True, False, False, 5)
            Case 6
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.ProfessionalSystem
                SpuntaTema(False, False, False, False, False, False, True, False, 6)
            Case 7
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.ProfessionalOffice2003
                SpuntaTema(False, False, False, False, False, False, False, True, 7)
            Case Else
                DLC_Manager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.Office2010Silver
                SpuntaTema(False, True, False, False, False, False, False, False, 1)
        End Select
    End Sub

    ''' <summary>
    ''' The form cannot finish closing while a transfer runs: the UI thread waits on Join with no
    ''' timeout. Join on a thread that has already ended returns at once.
    ''' </summary>
    Private Sub frmTrasmetti_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If ThreadTx IsNot Nothing Then
            ThreadTx.Join()
        End If
    End Sub

    ''' <summary>
    ''' This only raises the flag. The button is enabled only while a transfer runs, and
    ''' AbiPulsantiTrasmissione(True) clears the flag again.
    ''' </summary>
    Private Sub btnAnnulla_Click(sender As System.Object, e As System.EventArgs) Handles btnAnnulla.Click
        FlgAnnulla = True
    End Sub

    ''' <summary>
    ''' Checks the menu item of the applied theme, stores its number and refreshes the status strip.
    ''' </summary>
    Private Sub SpuntaTema(ByVal Blue As Boolean, ByVal Silver As Boolean, ByVal Black As Boolean, ByVal Orange As Boolean, _
                           ByVal Purple As Boolean, ByVal SparkleBlue As Boolean, ByVal Sistema As Boolean, ByVal Office2003 As Boolean, ByVal Tema As Integer)
        ' ImpostaTema always passes exactly one True, matching the number in Tema, so one theme
        ' item ends up checked.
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
        ' This stores the list index, not the terminal name.
        My.Settings.NomeTerm = cmbTerminali.SelectedIndex
        AbilitazioniPulsanti()
        If VERSIONE_PROGRAMMA = PROGRAMMA.IXNENOR Then AggiornaNomeApply()
    End Sub

    ''' <summary>
    ''' The handler is attached to rbModeTERM alone, so every mode change is stored through its
    ''' Checked value.
    ''' </summary>
    Private Sub rbModeTERM_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbModeTERM.CheckedChanged
        My.Settings.PLC_Term = rbModeTERM.Checked
        AbilitazioniPulsanti()
    End Sub

    ''' <summary>
    ''' Only an exact "KS_483" selects that folder. Any other text, including an empty one, gives
    ''' the KS_412B file. For example, "KS_483B" yields .../KS_412B/user_KS412B.s20.
    ''' </summary>
    Private Sub AggiornaNomeApply()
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

    ''' <summary>
    ''' Cancelling the dialog exits before anything is assigned, so the previous file stays
    ''' selected. The Using block disposes the dialog on both paths.
    ''' </summary>
    Private Sub tsbApri_Click(sender As System.Object, e As System.EventArgs) Handles tsbApri.Click, tsmApri.Click
        Using Dialogo As New OpenFileDialog
            Dialogo.Filter = "S-Record (*.s20)|*.s20"
            ' DirectoryApri holds the full path of the last file, so its folder is extracted here
            ' to open the dialog in the same place.
            If My.Settings.DirectoryApri <> String.Empty Then Dialogo.InitialDirectory = System.IO.Path.GetDirectoryName(My.Settings.DirectoryApri)
            If Dialogo.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            NomeFileApply = Dialogo.FileName
        End Using
        lblNomeFile.Text = NomeFileApply
        lblNomeFile.BackColor = Color.White
        ' This stores the whole file name. Load shows it again directly in the editions other than
        ' IXNENOR.
        My.Settings.DirectoryApri = NomeFileApply
    End Sub

    Private Sub tsbEsci_Click(sender As System.Object, e As System.EventArgs) Handles tsbEsci.Click, tsmEsci.Click
        Me.Close()
    End Sub

    Private Sub chkGTS_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkGTS.CheckedChanged
        My.Settings.GTS = chkGTS.Checked
    End Sub

    ''' <summary>
    ''' One handler serves all eight theme items; the sender's position in the array below becomes
    ''' the theme number.
    ''' </summary>
    Private Sub tsmTema_Click(sender As System.Object, e As System.EventArgs) Handles tsmTemaOffice2010Blue.Click, tsmTemaOffice2010Silver.Click, _
            tsmTemaOffice2010Black.Click, tsmTemaSparkleOrange.Click, tsmTemaSparklePurple.Click, tsmTemaSparkleBlue.Click, _
            tsmTemaProfessionalSystem.Click, tsmTemaProfessionalOffice2003.Click
        ' Numero del tema nell'ordine di ImpostaTema
        ImpostaTema(Array.IndexOf({tsmTemaOffice2010Blue, tsmTemaOffice2010Silver, tsmTemaOffice2010Black, tsmTemaSparkleOrange, _
                                   tsmTemaSparklePurple, tsmTemaSparkleBlue, tsmTemaProfessionalSystem, tsmTemaProfessionalOffice2003}, sender))
    End Sub

    Private Sub tsmLingua_Click(sender As System.Object, e As System.EventArgs) Handles tsmItaliano.Click, tsmInglese.Click, tsmPolacco.Click, tsmTedesco.Click
        ' The Tag of each language item must hold its number from 0 to 3. CInt of an empty Tag
        ' gives 0, which is Italian.
        My.Settings.LinguaPC = CInt(CType(sender, ToolStripMenuItem).Tag)
        SpuntaLingua()
        ' Menu checks are updated before the texts are reloaded, then the status strip is
        ' refreshed with the new language.
        AggiornaLingua(False)
        AggiornaStatusStripMain()
    End Sub

    Private Sub tscPortaComPc_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles tscPortaComPc.SelectedIndexChanged
        ' An index of -1 appears when the list is empty or has nothing selected. Returning keeps
        ' the saved index instead of storing -1.
        If tscPortaComPc.SelectedIndex < 0 Then Exit Sub
        My.Settings.PortaComPC = tscPortaComPc.SelectedIndex
        AggiornaStatusStripMain()
    End Sub

    Private Sub tscIcone_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles tscIcone.SelectedIndexChanged
        ' AggiornaLingua svuota e riempie l'elenco
        If tscIcone.SelectedIndex < 0 Then Exit Sub
        ' The index is stored before AggiornaIcone is called, which receives it from the settings.
        My.Settings.Icone = tscIcone.SelectedIndex
        AggiornaIcone(My.Settings.Icone)
        AggiornaStatusStripMain()
    End Sub

    Private Sub tscBaudRateOnLine_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles tscBaudRateOnLine.SelectedIndexChanged
        ' AbilitazioniPulsanti also sets this index (3 for CanOpen, otherwise 1) in PLC mode, and
        ' that change passes through here and replaces the saved value.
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
        ' Opens the HTML help file found under the program folder.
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
        ' FlgTx is set first, so AggiornaTestiTrasmissione shows the texts for this transfer kind.
        ' The kinds used here are 0 boot, 1 system, 2 application/pages/fonts, 3 terminal mode, 5
        ' version D with PLC and 6 page check.
        FlgTx = Tipo
        AggiornaTestiTrasmissione()
        AbiPulsantiTrasmissione(False)
        ' The controls are already disabled when the check fails, and the method returns without
        ' starting any thread.
        If Not FileOK() Then Exit Sub
        ' Lavoro runs on a new thread, off the UI thread. ThreadTx keeps only the latest one, and
        ' FormClosing waits on that one.
        ThreadTx = New System.Threading.Thread(Lavoro)
        ThreadTx.Start()
    End Sub

    Private Function TerminaleCAN() As Boolean
        ' The Contains check is case sensitive. For example, a terminal that is not CanOpen but
        ' has "ARM" in its processor name still counts as CAN.
        Return Terminale.CanOpen OrElse Terminale.Microprocessore.Contains("ARM")
    End Function

    ''' <summary>
    ''' Pages and/or PLC program: in one CAN transfer, or through the version D procedure.
    ''' </summary>
    Private Sub InviaPaginePLC(ByVal Pagine As Boolean, ByVal PLC As Boolean)
        ' The flags are set before the worker starts, so it reads the choice of pages and PLC.
        FlgTxPages = Pagine
        FlgTxPLC = PLC
        If TerminaleCAN() Then
            AvviaTrasmissione(2, AddressOf AggiornaApplicazione, AddressOf TxApplicationCAN)
        Else
            ' Any terminal that is not CAN takes the version D procedure here. Kind 5 marks a run
            ' that includes the PLC: Pagine only gives 2, while Pagine and PLC give 5.
            AvviaTrasmissione(If(PLC, 5, 2), AddressOf AggiornaApplicazione, AddressOf EseguiAggiornaApplicazioneVersioneD)
        End If
    End Sub

    Private Sub tsbAggiornaBoot_Click(sender As System.Object, e As System.EventArgs) Handles tsbAggiornaBoot.Click, tsmAggiornaBoot.Click
        AvviaTrasmissione(0, AddressOf AggiornaBoot, AddressOf EseguiAggiornaBoot)
    End Sub

    Private Sub tsbAggiornaSys_Click(sender As System.Object, e As System.EventArgs) Handles tsbAggiornaSys.Click, tsmAggiornaSistemaOperativo.Click
        ' Only a processor name containing "FUJITSU" in capitals uses the dedicated procedure;
        ' every other name goes to the generic one with "SYS".
        If Terminale.Microprocessore.Contains("FUJITSU") Then
            AvviaTrasmissione(1, AddressOf AggiornaSistemaOperativo, AddressOf TxProgrammaFujitsu)
        Else
            AvviaTrasmissione(1, AddressOf AggiornaSistemaOperativo, Sub() EseguiProceduraTrasmissione("SYS"))
        End If
    End Sub

    Private Sub tsbTxAppli_Click(sender As System.Object, e As System.EventArgs) Handles tsbTxAppli.Click, tsmInviaApplicazione.Click
        ' The order of the tests decides the path. Terminal mode comes first. CAN comes before
        ' Micro36109, so a CAN terminal with Micro36109 takes the CAN path. Version D follows, and
        ' every remaining terminal uses the "GOD" procedure.
        If rbModeTERM.Checked Then
            ' In modo terminale il terminale puo' non essere ancora caricato
            If Terminale Is Nothing Then Terminale = New StrutturaTerminale
            ' In terminal mode the opened file is also used as the pages file.
            NomeFilePages = NomeFileApply
            AvviaTrasmissione(3, AddressOf AggiornaApplicazione, AddressOf InviaProgrammaPlc)
        ElseIf TerminaleCAN() Then
            ' On CAN and version D terminals the application is sent as pages plus PLC through
            ' InviaPaginePLC.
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
        ' This always takes the CAN path, whatever the terminal. The menu is enabled only in PLC
        ' mode, in the full version and for a 65536-colour display.
        AvviaTrasmissione(2, AddressOf AggiornaApplicazione, AddressOf TxApplicationCAN)
    End Sub

    Private Sub tsmControlloPagine_Click(sender As System.Object, e As System.EventArgs) Handles tsmControlloPagine.Click
        ' No file is needed, so the check always passes. The menu is shown only for KS_667
        ' terminals in PLC mode.
        AvviaTrasmissione(6, Function() True, AddressOf CheckLoadedPages)
    End Sub

    ''' <summary>
    ''' SendMenu runs on the UI thread and not through AvviaTrasmissione, so controls stay enabled.
    ''' Any exception is shown with the error title ResourcesLang(112).
    ''' </summary>
    Private Sub tsmSetDefault_Click(sender As System.Object, e As System.EventArgs) Handles tsmSetDefault.Click
        Try
            SendMenu()
        Catch ex As Exception
            MessageBox.Show(ex.Message, ResourcesLang(112), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Abilitazione Pulsanti"
    ''' <summary>
    ''' Called after mode, terminal or version changes and after each transfer. The reduced-version
    ''' block comes last, so it overrides every enable set earlier. tsbTxAppli stays enabled in
    ''' every case.
    ''' </summary>
    Private Sub AbilitazioniPulsanti()

        tsbTxAppli.Enabled = True
        tsmInviaApplicazione.Enabled = True

        ' The full-version commands are hidden in the reduced version, and their separators are
        ' hidden with them.
        tsbAggiornaBoot.Visible = rbVersCompleta.Checked
        tsbAggiornaSys.Visible = rbVersCompleta.Checked
        tsbTxPagine.Visible = rbVersCompleta.Checked
        tsbTxPLC.Visible = rbVersCompleta.Checked

        tsmAggiornaBoot.Visible = rbVersCompleta.Checked
        tsmAggiornaSistemaOperativo.Visible = rbVersCompleta.Checked
        tsmTrasmettiPagine.Visible = rbVersCompleta.Checked
        tsmTrasmettiPLC.Visible = rbVersCompleta.Checked
        tsmSetDefault.Visible = rbVersCompleta.Checked
        tsmPT100Default.Visible = rbVersCompleta.Checked
        tsmTrasmettiFont.Visible = rbVersCompleta.Checked
        ToolStripSeparator1.Visible = rbVersCompleta.Checked
        ToolStripSeparator2.Visible = rbVersCompleta.Checked
        ToolStripSeparator3.Visible = rbVersCompleta.Checked
        ToolStripSeparator5.Visible = rbVersCompleta.Checked


        If rbModeTERM.Checked = True Then

            chkGTS.Enabled = True

            tsbAggiornaBoot.Enabled = False
            tsbAggiornaSys.Enabled = False
            tsbTxPagine.Enabled = False
            tsbTxPLC.Enabled = False

            tsmAggiornaBoot.Enabled = False
            tsmAggiornaSistemaOperativo.Enabled = False
            tsmTrasmettiPagine.Enabled = False
            tsmTrasmettiPLC.Enabled = False
            tsmBaudRateOnLine.Enabled = False

            ' ResourcesLang is Nothing when this runs during Load before the texts are loaded, so
            ' the tooltip is skipped then.
            If ResourcesLang IsNot Nothing Then ToolTipHelp.SetToolTip(picInfo, ResourcesLang(1117))

            cmbTerminali.Enabled = False

            tsmSetDefault.Enabled = False
            tsmPT100Default.Enabled = False
            tsmTrasmettiFont.Enabled = False

            tsmFastLoadPages.Enabled = False

        Else

            chkGTS.Enabled = False

            chkGTS.Checked = False

            If Terminale Is Nothing Then
                Terminale = New StrutturaTerminale
            End If

            ' In PLC mode the selected terminal is loaded into Terminale, so every test below
            ' reads the current model.
            CercaTerminali(True, cmbTerminali.Text)

            ' Boot update is blocked only for CanOpen terminals without an ARM processor. For
            ' example, a CanOpen ARM terminal keeps it enabled.
            If Terminale.CanOpen And Not Terminale.Microprocessore.Contains("ARM") Then
                tsbAggiornaBoot.Enabled = False
                tsmAggiornaBoot.Enabled = False
            Else
                tsbAggiornaBoot.Enabled = True
                tsmAggiornaBoot.Enabled = True
            End If

            tsbAggiornaSys.Enabled = True

            tsmAggiornaSistemaOperativo.Enabled = True

            ' The comparison ignores case: "yes" or "Yes" in the terminal data also enable pages.
            ' Any other text disables them.
            tsbTxPagine.Enabled = Terminale.TxPagine.ToUpper = "YES"
            tsmTrasmettiPagine.Enabled = Terminale.TxPagine.ToUpper = "YES"

            tsbTxPLC.Enabled = Terminale.TxPlc.ToUpper = "YES"
            tsmTrasmettiPLC.Enabled = Terminale.TxPlc.ToUpper = "YES"

            If ResourcesLang IsNot Nothing Then
                ' Tooltip priority: version D first, then CanOpen or Micro36109, then option 1,
                ' otherwise the same text as terminal mode.
                If Terminale.Versione_D Then
                    ToolTipHelp.SetToolTip(picInfo, ResourcesLang(1115))
                ElseIf Terminale.CanOpen Or Terminale.Micro36109 Then
                    ToolTipHelp.SetToolTip(picInfo, ResourcesLang(1116))
                ElseIf Terminale.Opzioni(1) = True Then
                    ToolTipHelp.SetToolTip(picInfo, ResourcesLang(1118))
                Else
                    ToolTipHelp.SetToolTip(picInfo, ResourcesLang(1117))
                End If
            End If

            tsmBaudRateOnLine.Enabled = True
            ' This fires tscBaudRateOnLine_SelectedIndexChanged, which saves the value.
            tscBaudRateOnLine.SelectedIndex = If(Terminale.CanOpen, 3, 1)

            cmbTerminali.Enabled = True

            tsmSetDefault.Enabled = True
            ' PT100 defaults are enabled in PLC mode only outside the KERNEL edition.
            tsmPT100Default.Enabled = VERSIONE_PROGRAMMA <> PROGRAMMA.KERNEL
            ' Fonts are enabled only for a display of 65536 colours.
            tsmTrasmettiFont.Enabled = NumColors = 65536

            tsmFastLoadPages.Enabled = False


        End If


        ' AndAlso stops at a missing terminal, which can happen in terminal mode. The name is
        ' compared in capitals, so "ks_667" also matches.
        Dim FlgKS667 As Boolean = (Terminale IsNot Nothing AndAlso Terminale.Nome.ToUpper.Contains("KS_667") AndAlso Not rbModeTERM.Checked)

        tsmAutoControlloPagine.Enabled = FlgKS667
        tsmAutoControlloPagine.Visible = FlgKS667

        tsmControlloPagine.Enabled = FlgKS667
        tsmControlloPagine.Visible = FlgKS667

        ToolStripSeparator9.Visible = FlgKS667

        ' tsmFastLoadPages ends disabled on every path through this method.
        tsmFastLoadPages.Enabled = False

        If rbVersRidotta.Checked Then
            tsbAggiornaBoot.Enabled = False
            tsbAggiornaSys.Enabled = False
            tsbTxPagine.Enabled = False
            tsbTxPLC.Enabled = False

            tsmAggiornaBoot.Enabled = False
            tsmAggiornaSistemaOperativo.Enabled = False
            tsmTrasmettiPagine.Enabled = False
            tsmTrasmettiPLC.Enabled = False
            tsmSetDefault.Enabled = False
            tsmPT100Default.Enabled = False
            tsmTrasmettiFont.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' With False, every command is disabled and only Cancel is enabled. With True, everything is
    ''' re-enabled, then AbilitazioniPulsanti narrows the enables back to what the mode and terminal
    ''' allow.
    ''' </summary>
    Private Sub AbiPulsantiTrasmissione(ByVal Flg_Ena As Boolean)

        tsbEsci.Enabled = Flg_Ena
        tsbApri.Enabled = Flg_Ena
        tsbAggiornaBoot.Enabled = Flg_Ena
        tsbAggiornaSys.Enabled = Flg_Ena
        tsbTxAppli.Enabled = Flg_Ena
        tsbTxPagine.Enabled = Flg_Ena
        tsbTxPLC.Enabled = Flg_Ena

        tsmEsci.Enabled = Flg_Ena
        tsmApri.Enabled = Flg_Ena
        tsmAggiornaBoot.Enabled = Flg_Ena
        tsmAggiornaSistemaOperativo.Enabled = Flg_Ena
        tsmTrasmettiPagine.Enabled = Flg_Ena
        tsmTrasmettiPLC.Enabled = Flg_Ena
        tsmInviaApplicazione.Enabled = Flg_Ena
        cmbTerminali.Enabled = Flg_Ena
        tsmOpzioni.Enabled = Flg_Ena
        tsmQuestion.Enabled = Flg_Ena

        btnAnnulla.Enabled = Not Flg_Ena
        rbModeTERM.Enabled = Flg_Ena
        rbModePLC.Enabled = Flg_Ena

        tsmAutoControlloPagine.Enabled = Flg_Ena
        tsmControlloPagine.Enabled = Flg_Ena

        If Flg_Ena Then

            ' This must follow the blanket enables above; otherwise commands that the terminal
            ' does not support would stay enabled.
            AbilitazioniPulsanti()

            ' The idle transfer state is restored: flags, byte counters and status text are
            ' cleared, and the text timer restarts.
            FlgTx = 2
            FlgClose = False
            FlgAnnulla = False

            ValByteTX = 0
            ValByteTotali = 0

            LabelStato = String.Empty
            TimerTesti.Enabled = True

            ' The window title is reset to its idle text.
            Me.Text = ResourcesLang(150)

        End If

    End Sub

    Private Sub rbVersRidotta_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbVersRidotta.CheckedChanged
        AbilitazioniPulsanti()

        ' This is the only handler in the file that calls My.Settings.Save, so the other changed
        ' settings are written at this point too.
        My.Settings.VersioneRidotta = rbVersRidotta.Checked
        My.Settings.Save()
    End Sub

#End Region

End Class
