Imports System.IO
Imports System.Diagnostics
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports LogicLoader

''' <summary>
''' The transfer commands, clicked on the loaded form, against the terminal stand-in.
''' </summary>
<Collection("Banco")>
Public Class ComandiTrasmissioneTest

    Private ReadOnly Frm As frmTrasmetti = Banco.Frm
    ''' <summary>
    ''' Every transfer test writes its application into this same file.
    ''' </summary>
    Private ReadOnly App As String = Banco.Percorso("Prove", "app.s20")

    Public Sub New()
        Banco.UI(Sub() Frm.rbModePLC.Checked = True)
        Banco.LasciaAperto = False
        ' Answer given to the program's questions. Only the font test changes it, to Yes.
        Banco.Risposta = DialogResult.OK
    End Sub

    ''' <summary>
    ''' An application file of a CAN terminal: pages, then the application (Set_Up).
    ''' </summary>
    Private Sub FileCAN(ByVal Seme As Integer)
        ' The pages are also written alone to pages.s20, so that a check can cover just the pages.
        Dim Pagine = Banco.Righe("2"c, &H200000, &H200280, Seme)
        Banco.Scrivi(Banco.Percorso("Prove", "pages.s20"), Pagine)
        ' app.s20 holds a Pages section, then a Set_Up section with the application at
        ' &H10000–&H10140. The application uses the next Seme, so its data is not the same as the
        ' pages.
        Banco.Scrivi(App, {Banco.Sezione("Pages")}.Concat(Pagine).Concat({Banco.Sezione("Set_Up")}).Concat(Banco.Righe("2"c, &H10000, &H10140, Seme + 1)))
    End Sub

    <Fact>
    Public Sub AggiornaBoot_H8_CaricaIlFileDopoIlLoader()
        ' The boot file goes in Sys_Dlc/<terminal>/BOOT.S20. After the update, the status must be
        ' text 325 and the simulator's memory must match the file.
        Dim Boot = Banco.Scrivi(Banco.Percorso("Sys_Dlc", "T_322", "BOOT.S20"), Banco.Righe("2"c, &H1000, &H1400, 1))
        Banco.ScegliTerminale("T_322")
        Banco.Esegui(Sub() Frm.tsbAggiornaBoot.PerformClick())
        Assert.Equal(ResourcesLang(325), Banco.Stato())
        Banco.VerificaMemoria(Boot)
    End Sub

    <Fact>
    Public Sub AggiornaSistema_SYS()
        Dim Sys = Banco.Scrivi(Banco.Percorso("Sys_Dlc", "KS_412B", "SYSTEM.S20"), Banco.Righe("2"c, &H2000, &H2800, 2))
        Banco.ScegliTerminale("KS_412B")
        Banco.Esegui(Sub() Frm.tsmAggiornaSistemaOperativo.PerformClick())
        Assert.Equal(ResourcesLang(325), Banco.Stato())
        Banco.VerificaMemoria(Sys)
    End Sub

    <Fact>
    Public Sub AggiornaSistema_FujitsuConLoaderInRam()
        ' The Fujitsu loader file must be there for the update to run, but only SYSTEM.S20 at
        ' &HF80000 is checked in memory.
        Banco.Scrivi(Banco.Percorso("Sys_Dlc", "KS_FUJI", "BOOTFUJI.S20"), Banco.Righe("2"c, &H30000, &H30000 + &H2B00, 3))
        Dim Sys = Banco.Scrivi(Banco.Percorso("Sys_Dlc", "KS_FUJI", "SYSTEM.S20"), Banco.Righe("2"c, &HF80000, &HF80400, 4))
        Banco.ScegliTerminale("KS_FUJI")
        Banco.Esegui(Sub() Frm.tsbAggiornaSys.PerformClick())
        Assert.Equal(ResourcesLang(325), Banco.Stato())
        Banco.VerificaMemoria(Sys)
    End Sub

    <Fact>
    Public Sub InviaApplicazione_GOD()
        ' This path uses S1 records, with 16-bit addresses. The other tests use S2.
        Banco.Scrivi(App, Banco.Righe("1"c, &H4000, &H4400, 5))
        Banco.ScegliTerminale("T_322")
        Banco.Esegui(Sub() Frm.tsbTxAppli.PerformClick())
        Assert.Equal(ResourcesLang(325), Banco.Stato())
        Banco.VerificaMemoria(App)
    End Sub

    <Fact>
    Public Sub InviaApplicazione_CAN_PagineApplicazioneEControlloAutomatico()
        FileCAN(6)
        Banco.ScegliTerminale("KS_667")
        Banco.Esegui(Sub() Frm.tsmInviaApplicazione.PerformClick())
        Banco.VerificaMemoria(App)
        ' Esito del controllo automatico delle pagine
        Assert.Equal(ResourcesLang(353), Banco.Stato())
    End Sub

    <Fact>
    Public Sub InviaApplicazione_36109()
        ' Two areas with a gap between them: the first 64 records from &H10000, then a block at
        ' &H18000.
        Banco.Scrivi(App, Banco.Righe("2"c, &H10000, &H10400, 7).Take(64).Concat(Banco.Righe("2"c, &H18000, &H18100, 8)))
        Banco.ScegliTerminale("KS_36109")
        Banco.Esegui(Sub() Frm.tsbTxAppli.PerformClick())
        Assert.Equal(ResourcesLang(325), Banco.Stato())
        Banco.VerificaMemoria(App)
    End Sub

    <Fact>
    Public Sub InviaApplicazione_VersioneD_PagineEUser()
        Banco.Scrivi(App, Banco.Righe("2"c, &H6000, &H6400, 9))
        ' user.s20 sits beside the application and must be sent with it. Both files are then
        ' checked in memory.
        Dim User = Banco.Scrivi(Banco.Percorso("Prove", "user.s20"), Banco.Righe("2"c, &H8000, &H8200, 10))
        Banco.ScegliTerminale("KS_483")
        Banco.Esegui(Sub() Frm.tsbTxAppli.PerformClick())
        Assert.Equal(ResourcesLang(325), Banco.Stato())
        Banco.VerificaMemoria(App)
        Banco.VerificaMemoria(User)
        ' The label shows the application file, not user.s20.
        Assert.Equal(App, Banco.UI(Function() Frm.Controls.Find("lblNomeFile", True)(0).Text))
    End Sub

    <Fact>
    Public Sub InviaApplicazione_ModoTerminale_ProgrammaPLC()
        Banco.Scrivi(App, Banco.Righe("2"c, &H9000, &H9200, 11))
        ' With no terminal selected, terminal mode still sends the program.
        Terminale = Nothing
        Banco.UI(Sub() Frm.rbModeTERM.Checked = True)
        Banco.Esegui(Sub() Frm.tsbTxAppli.PerformClick())
        Assert.Equal(ResourcesLang(325), Banco.Stato())
        Banco.VerificaMemoria(App)
    End Sub

    <Fact>
    Public Sub TrasmettiPagine_CAN_SoloPagine()
        FileCAN(12)
        Banco.ScegliTerminale("KS_667")
        Banco.Esegui(Sub() Frm.tsbTxPagine.PerformClick())
        Assert.Equal(ResourcesLang(325), Banco.Stato())
        ' Only the pages are checked, since this command sends nothing from Set_Up.
        Banco.VerificaMemoria(Banco.Percorso("Prove", "pages.s20"))
    End Sub

    <Fact>
    Public Sub TrasmettiPLC_VersioneD_User()
        Banco.Scrivi(App, Banco.Righe("2"c, &H6000, &H6100, 13))
        Dim User = Banco.Scrivi(Banco.Percorso("Prove", "user.s20"), Banco.Righe("2"c, &H8000, &H8200, 14))
        Banco.ScegliTerminale("KS_483")
        Banco.Esegui(Sub() Frm.tsbTxPLC.PerformClick())
        Assert.Equal(ResourcesLang(325), Banco.Stato())
        ' The PLC command on KS_483 sends user.s20, and the label still names the application.
        Banco.VerificaMemoria(User)
        Assert.Equal(App, Banco.UI(Function() Frm.Controls.Find("lblNomeFile", True)(0).Text))
    End Sub

    <Fact>
    Public Sub TrasmettiFont_DopoLaConferma()
        Dim Font = Banco.Righe("2"c, &H300000, &H300100, 15)
        Banco.Scrivi(App, {Banco.Sezione("Fonts")}.Concat(Font))
        Banco.ScegliTerminale("KS_667")
        ' Yes confirms the font question, whose text is 1315.
        Banco.Risposta = DialogResult.Yes
        Banco.Esegui(Sub() Frm.tsmTrasmettiFont.PerformClick())
        Assert.Contains(ResourcesLang(1315), Banco.Dialoghi)
        Banco.VerificaMemoria(App)
    End Sub

    <Fact>
    Public Sub ControlloPagine_PassaSuPagineUgualiFallisceSuUnByteCambiato()
        FileCAN(16)
        Banco.ScegliTerminale("KS_667")
        ' The pages are sent first, so the check compares them with what the terminal holds.
        Banco.Esegui(Sub() Frm.tsbTxPagine.PerformClick())

        Banco.Esegui(Sub() Frm.tsmControlloPagine.PerformClick())
        Assert.Equal(ResourcesLang(353), Banco.Stato())

        Dim Pagine = File.ReadAllLines(Banco.Percorso("Prove", "pages.s20"))
        Pagine(3) = Banco.Record("2"c, Convert.ToInt32(Pagine(3).Substring(4, 6), 16) + 1, {1, 2, 3, 4})
        File.WriteAllLines(Banco.Percorso("Prove", "pages.s20"), Pagine)
        Banco.Esegui(Sub() Frm.tsmControlloPagine.PerformClick())
        Assert.Equal(ResourcesLang(112), Banco.Stato())
    End Sub

    <Fact>
    Public Sub SetDefault_MenuRiceveOk()
        Banco.ScegliTerminale("KS_667")
        ' Clears Uscita, under its own lock, so only what this command produces is compared.
        SyncLock Banco.Uscita : Banco.Uscita.Clear() : End SyncLock
        Banco.Esegui(Sub() Frm.tsmSetDefault.PerformClick())
        ' Once trimmed and with empty lines dropped, the output must be exactly "MENU" and then
        ' "menu".
        Assert.Equal({"MENU", "menu"}, Banco.Uscita.ToString().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(R) R.Trim()).ToArray())
    End Sub

    <Fact>
    Public Sub Annulla_DuranteLaTrasmissione()
        Banco.Scrivi(App, Banco.Righe("2"c, &H4000, &H4400, 17))
        Banco.ScegliTerminale("T_322")
        ' Banco.UI is used instead of Esegui, so the click returns while the transfer is still
        ' running.
        Banco.UI(Sub() Frm.tsbTxAppli.PerformClick())
        ' Waits 1.5 s so that the cancel arrives in the middle of the transfer.
        Threading.Thread.Sleep(1500)
        Banco.Esegui(Sub() Frm.btnAnnulla.PerformClick())
        ' Cancelling gives status text 316 and a dialog with text 191.
        Assert.Equal(ResourcesLang(316), Banco.Stato())
        Assert.Contains(ResourcesLang(191), Banco.Dialoghi)
        ' Il terminale torna al primo stato dopo qualche secondo di silenzio
        Threading.Thread.Sleep(7000)
    End Sub

End Class
