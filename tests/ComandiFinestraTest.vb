Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports LogicLoader

''' <summary>
''' The main window's commands: open, exit, terminal and mode, options, info, help and PT100.
''' </summary>
<Collection("Banco")>
Public Class ComandiFinestraTest

    ''' <summary>
    ''' Every class in the "Banco" collection drives this same form and the same settings object, so
    ''' xUnit runs them one after another. Any test that changes a shared setting sets it back
    ''' before it ends.
    ''' </summary>
    Private ReadOnly Frm As frmTrasmetti = Banco.Frm
    Private ReadOnly Impostazioni As Global.LogicLoader.My.MySettings = Global.LogicLoader.My.Settings
    ''' <summary>
    ''' Shared flag that the click posted by ApriDialogo sets once the clicked command has returned.
    ''' ScegliFile polls it so that it only goes on after the command has finished its work.
    ''' </summary>
    Private Shared Eseguito As Boolean                ' il comando cliccato da ApriDialogo e' tornato

    ''' <summary>
    ''' Each test starts in PLC mode with LasciaAperto cleared. ApriDialogo and ScegliFile set
    ''' LasciaAperto only while they are driving a dialog.
    ''' </summary>
    Public Sub New()
        Banco.UI(Sub() Frm.rbModePLC.Checked = True)
        Banco.LasciaAperto = False
    End Sub

    ''' <summary>
    ''' Clicks a command that opens a dialog and waits for the dialog of type Tipo to open.
    ''' </summary>
    Private Function ApriDialogo(ByVal Comando As ToolStripItem, ByVal Tipo As String) As Form
        ' LasciaAperto stays True until the caller has finished with the dialog. ScegliFile and
        ' ComandoPT100 clear it afterwards.
        Banco.LasciaAperto = True
        Eseguito = False
        ' BeginInvoke queues the click on the UI thread so that Banco.UI returns at once. If the
        ' command shows its dialog modally, a direct PerformClick would block until the dialog
        ' closed, and the loop below could never see it.
        Banco.UI(Sub() Frm.BeginInvoke(New Action(Sub()
                                                       Comando.PerformClick()
                                                       Eseguito = True
                                                   End Sub)))
        ' Polls 100 times at 100 ms, about 10 s in all, before the TimeoutException that names the
        ' expected type.
        For I As Integer = 1 To 100
            ' Forms are matched on the bare runtime type name without namespace, for example
            ' "DialogForm" or "frmPT100".
            Dim Dialogo = Banco.UI(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.GetType().Name = Tipo))
            ' A form can be in OpenForms before it is shown, so Visible is checked as well, read
            ' on the UI thread.
            If Dialogo IsNot Nothing AndAlso Banco.UI(Function() Dialogo.Visible) Then
                ' Il dialogo finisce di impostarsi dopo essere apparso
                Threading.Thread.Sleep(500)
                Return Dialogo
            End If
            Threading.Thread.Sleep(100)
        Next
        Throw New TimeoutException(Tipo)
    End Function

    ''' <summary>
    ''' With Nome set to Nothing the name box is left as it is, which is what the Cancel case uses.
    ''' Pulsante is the button's caption, such as "Open" or "Cancel".
    ''' </summary>
    Private Sub ScegliFile(ByVal Nome As String, ByVal Pulsante As String)
        Dim Dialogo = ApriDialogo(Frm.tsbApri, "DialogForm")
        Banco.UI(Sub()
                     If Nome IsNot Nothing Then
                         ' Picks the ComboBox whose exact type is ComboBox, not a subclass, and
                         ' whose text does not hold the "*.s20" filter, so the path goes into the
                         ' file name box.
                         Dialogo.Controls.OfType(Of ComboBox).First(Function(C) C.GetType() Is GetType(ComboBox) AndAlso Not C.Text.Contains("*.s20")).Text = Nome
                     End If
                     Dialogo.Controls.OfType(Of Button).First(Function(B) B.Text = Pulsante).PerformClick()
                 End Sub)
        ' Il comando continua dopo la chiusura del dialogo: si attende che sia tornato
        For I As Integer = 1 To 50
            If Eseguito Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Banco.LasciaAperto = False
    End Sub

    <Fact>
    Public Sub Apri_SceltaDelFileEAnnullamento()
        Dim App = Banco.Scrivi(Banco.Percorso("Prove", "app.s20"), Banco.Righe("1"c, 0, 16, 0))
        Dim Altro = Banco.Scrivi(Banco.Percorso("Prove", "altro.s20"), Banco.Righe("1"c, 0, 16, 0))
        ' Opening a file puts its full path both in lblNomeFile and in the DirectoryApri setting.
        ScegliFile(Altro, "Open")
        Assert.Equal(Altro, Banco.UI(Function() Frm.Controls.Find("lblNomeFile", True)(0).Text))
        Assert.Equal(Altro, Impostazioni.DirectoryApri)

        ' Cancel must leave DirectoryApri as it was after the previous open.
        ScegliFile(Nothing, "Cancel")
        Assert.Equal(Altro, Impostazioni.DirectoryApri)

        ScegliFile(App, "Open")
        Assert.Equal(App, Impostazioni.DirectoryApri)
    End Sub

    <Fact>
    Public Sub Esci_ChiudeEAlRiavvioTieneLeImpostazioni()
        ' A theme other than Office2010Blue is chosen first, so that the restart can show it was
        ' kept.
        Banco.UI(Sub() Frm.tsmTemaOffice2010Black.PerformClick())
        Banco.UI(Sub() Frm.tsbEsci.PerformClick())
        ' Exit disposes the shared form. From here on only Banco.Frm, the new form made by
        ' Riavvia, is usable, because the Frm field still points to the disposed one.
        Assert.True(Banco.UI(Function() Frm.IsDisposed))

        ' Come My.Application all'uscita
        Impostazioni.DirectoryApri = Banco.Percorso("Prove", "app.s20")
        Impostazioni.Save()
        Banco.Riavvia()
        Assert.True(Banco.UI(Function() Banco.Frm.tsmTemaOffice2010Black.Checked))
        ' Puts Office2010Blue back and saves, so later tests start from the theme the other tests
        ' also return to.
        Banco.UI(Sub() Banco.Frm.tsmTemaOffice2010Blue.PerformClick())
        Impostazioni.Save()
    End Sub

    <Fact>
    Public Sub Terminale_SceltaSalvataECaricata()
        Banco.ScegliTerminale("KS_667")
        ' KS_667 is stored as NomeTerm 5 and T_322 as 0. Of these two terminals, only KS_667
        ' enables the page check.
        Assert.Equal(5, Impostazioni.NomeTerm)
        Assert.Equal("KS_667", Terminale.Nome)
        Assert.True(Banco.UI(Function() Frm.tsmControlloPagine.Enabled))

        Banco.ScegliTerminale("T_322")
        Assert.Equal(0, Impostazioni.NomeTerm)
        Assert.Equal("T_322", Terminale.Nome)
        Assert.False(Banco.UI(Function() Frm.tsmControlloPagine.Enabled))
    End Sub

    <Fact>
    Public Sub ModoTerminaleEGTS()
        Banco.UI(Sub() Frm.rbModeTERM.PerformClick())
        Assert.True(Impostazioni.PLC_Term)
        Assert.False(Banco.UI(Function() Frm.tsbAggiornaBoot.Enabled))
        ' GTS can be switched on only while terminal mode is selected.
        Banco.UI(Sub() Frm.chkGTS.Checked = True)
        Assert.True(Impostazioni.GTS)

        ' Going back to PLC mode clears GTS as well as PLC_Term, and enables the boot update
        ' again.
        Banco.UI(Sub() Frm.rbModePLC.PerformClick())
        Assert.False(Impostazioni.PLC_Term)
        Assert.False(Impostazioni.GTS)
        Assert.True(Banco.UI(Function() Frm.tsbAggiornaBoot.Enabled))
    End Sub

    <Fact>
    Public Sub Tema_PaletteSpuntaEStatusStrip()
        Banco.UI(Sub() Frm.tsmTemaSparkleOrange.PerformClick())
        ' SparkleOrange is stored as Tema 3. Its status strip text is text 580, then " : ", then
        ' text 658.
        Assert.Equal(3, Impostazioni.Tema)
        Assert.Equal(ComponentFactory.Krypton.Toolkit.PaletteModeManager.SparkleOrange, Banco.UI(Function() Frm.DLC_Manager.GlobalPaletteMode))
        Assert.False(Banco.UI(Function() Frm.tsmTemaOffice2010Blue.Checked))
        Assert.True(Banco.UI(Function() Frm.tsmTemaSparkleOrange.Checked))
        Assert.Equal(ResourcesLang(580) & " : " & ResourcesLang(658), Banco.UI(Function() Frm.tssTema.Text))
        ' Restores Office2010Blue for the other tests.
        Banco.UI(Sub() Frm.tsmTemaOffice2010Blue.PerformClick())
    End Sub

    <Fact>
    Public Sub Lingua_TestiNellaNuovaLingua()
        Banco.UI(Sub() Frm.tsmInglese.PerformClick())
        ' Try/Finally puts Italian back even when an assertion fails, so the later tests never run
        ' with English texts.
        Try
            Assert.Equal(1, Impostazioni.LinguaPC)
            ' ResourcesLang is reloaded with the new language, so the same index now returns the
            ' English text.
            Assert.Equal("Operation cancelled by the user", ResourcesLang(316))
            Assert.Equal("Open [F2]", Banco.UI(Function() Frm.tsbApri.Text))
            Assert.True(Banco.UI(Function() Frm.tsmInglese.Checked AndAlso Not Frm.tsmItaliano.Checked))
            Assert.StartsWith("Icons : ", Banco.UI(Function() Frm.tssIcone.Text))
        Finally
            Banco.UI(Sub() Frm.tsmItaliano.PerformClick())
        End Try
    End Sub

    <Fact>
    Public Sub PortaIconeEBaudRate_SalvatiENellaStatusStrip()
        ' Indexes start at 0, so index 2 is COM3. The port is set back to index 0 afterwards.
        Banco.UI(Sub() Frm.tscPortaComPc.SelectedIndex = 2)
        Assert.Equal(2, Impostazioni.PortaComPC)
        Assert.StartsWith("COM3 : ", Banco.UI(Function() Frm.tssLabelCOM.Text))
        Banco.UI(Sub() Frm.tscPortaComPc.SelectedIndex = 0)

        ' Icone 0 gives the menu 32×32 images.
        Banco.UI(Sub() Frm.tscIcone.SelectedIndex = 0)
        Assert.Equal(0, Impostazioni.Icone)
        Assert.Equal(New Drawing.Size(32, 32), Banco.UI(Function() Frm.MenuStripMain.ImageScalingSize))
        Assert.NotNull(Banco.UI(Function() Frm.tsmInfo.Image))

        Banco.UI(Sub() Frm.tscBaudRateOnLine.SelectedIndex = 2)
        Assert.Equal(2, Impostazioni.BaudRateOnLine)
        ' Baud rate index 2 shows as 38400 in the same COM label.
        Assert.Contains(" : 38400 , ", Banco.UI(Function() Frm.tssLabelCOM.Text))
    End Sub

    <Fact>
    Public Sub ControlloAutomaticoECaricamentoRapido_Salvati()
        Banco.ScegliTerminale("KS_667")
        ' The first click turns AutoCheckPages off, so it was on for KS_667. The second click
        ' restores it.
        Banco.UI(Sub() Frm.tsmAutoControlloPagine.PerformClick())
        Assert.False(Impostazioni.AutoCheckPages)
        Banco.UI(Sub() Frm.tsmAutoControlloPagine.PerformClick())
        Assert.True(Impostazioni.AutoCheckPages)

        ' Sempre disabilitato da AbilitazioniPulsanti: si cambia la spunta
        Banco.UI(Sub() Frm.tsmFastLoadPages.Checked = False)
        Assert.False(Impostazioni.FastLoadPages)
        ' Puts the FastLoadPages check back.
        Banco.UI(Sub() Frm.tsmFastLoadPages.Checked = True)
    End Sub

    <Fact>
    Public Sub Info_FinestraDiDialogo()
        Banco.Esegui(Sub() Frm.tsmInfo.PerformClick())
        ' Il titolo e' il testo 107 e il titolo dell'assembly d'avvio
        Assert.Contains(Banco.Dialoghi, Function(D) D.StartsWith(ResourcesLang(107) & " "))
    End Sub

    <Fact>
    Public Sub Help_AperturaDellaPaginaConIlVisualizzatore()
        Dim Pagina = Banco.Percorso("Help", "LogicLoader.htm")
        ' Dates the page back to 2000 so the loop below can tell when it has been written again.
        File.SetLastWriteTime(Pagina, New Date(2000, 1, 1))
        ' The help command is expected to open the page with the viewer named in MONO_HELP_VIEWER.
        ' Setting it to touch stamps the page with the current time, which the test can see.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", "touch")
        Banco.UI(Sub() Frm.tsmHelp.PerformClick())
        ' Waits up to 5 s for the page's write year to move past 2000.
        For I As Integer = 1 To 50
            If File.GetLastWriteTime(Pagina).Year > 2000 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.True(File.GetLastWriteTime(Pagina).Year > 2000)
    End Sub

    ''' <summary>
    ''' PT100 dialog (enabled as in the IXNENOR edition) and one of its commands.
    ''' </summary>
    Private Sub ComandoPT100(ByVal Pulsante As String)
        Banco.ScegliTerminale("KS_667")
        ' Enabled by hand because the PT100 item is only enabled in that edition.
        Banco.UI(Sub() Frm.tsmPT100Default.Enabled = True)
        Dim Dialogo = CType(ApriDialogo(Frm.tsmPT100Default, "frmPT100"), frmPT100)
        ' Cleared at once so the dialog closes normally once the button's command ends.
        Banco.LasciaAperto = False
        ' Testi is cleared under the same lock as Dialoghi, so only the texts from this button
        ' remain.
        SyncLock Banco.Dialoghi : Banco.Testi.Clear() : End SyncLock
        ' Pulsante is the control's name, found anywhere inside the dialog.
        Banco.UI(Sub() CType(Dialogo.Controls.Find(Pulsante, True)(0), Button).PerformClick())
    End Sub

    <Fact>
    Public Sub PT100_PassoConfermatoDalTerminale()
        ComandoPT100("btnPtInferiore")
        ' The answer appears as two texts, 1167 and 353, joined by CRLF.
        Assert.Contains(ResourcesLang(1167) & vbCrLf & ResourcesLang(353), Banco.Testi)
    End Sub

    <Fact>
    Public Sub PT100_TerminaleMutoPassoRifiutato()
        ' SIGSTOP suspends the terminal simulator, so it gives no answer. The Finally resumes it
        ' with SIGCONT, otherwise every later test would find it frozen.
        Process.Start("kill", "-STOP " & Banco.Simulatore.Id).WaitForExit()
        Try
            ComandoPT100("btnPtSuperiore")
        Finally
            Process.Start("kill", "-CONT " & Banco.Simulatore.Id).WaitForExit()
        End Try
        ' With no answer the step is refused: text 1168, then CRLF, then text 399.
        Assert.Contains(ResourcesLang(1168) & vbCrLf & ResourcesLang(399), Banco.Testi)
    End Sub

End Class
