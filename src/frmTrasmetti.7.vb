Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports System.Text

Partial Public Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Abilitazione Pulsanti"
    ''' <summary>
    ''' This applies the mode, terminal and edition rules to every command. Later blocks override
    ''' earlier ones, so the reduced-edition block must stay last.
    ''' </summary>
    Private Sub AbilitazioniPulsanti()

        tsbTxAppli.Enabled = True
        tsmInviaApplicazione.Enabled = True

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

            If ResourcesLang IsNot Nothing Then ToolTipHelp.SetToolTip(picInfo, ResourcesLang(1117))

            cmbTerminali.Enabled = False

            tsmSetDefault.Enabled = False
            tsmPT100Default.Enabled = False
            tsmTrasmettiFont.Enabled = False

            tsmFastLoadPages.Enabled = False

        Else

            chkGTS.Enabled = False

            chkGTS.Checked = False

            ' In PLC mode Terminale must exist before CercaTerminali and the property reads below.
            If Terminale Is Nothing Then
                Terminale = New StrutturaTerminale
            End If

            CercaTerminali(True, cmbTerminali.Text)

            ' The boot update is disabled only for CanOpen terminals whose Microprocessore lacks
            ' "ARM".
            If Terminale.CanOpen And Not Terminale.Microprocessore.Contains("ARM") Then
                tsbAggiornaBoot.Enabled = False
                tsmAggiornaBoot.Enabled = False
            Else
                tsbAggiornaBoot.Enabled = True
                tsmAggiornaBoot.Enabled = True
            End If

            tsbAggiornaSys.Enabled = True

            tsmAggiornaSistemaOperativo.Enabled = True

            ' The comparison ignores case, so "yes" and "Yes" also enable the command.
            tsbTxPagine.Enabled = If(Terminale.TxPagine.ToUpper = "YES", True, False)
            tsmTrasmettiPagine.Enabled = If(Terminale.TxPagine.ToUpper = "YES", True, False)

            tsbTxPLC.Enabled = If(Terminale.TxPlc.ToUpper = "YES", True, False)
            tsmTrasmettiPLC.Enabled = If(Terminale.TxPlc.ToUpper = "YES", True, False)

            ' Tooltip priority is Versione_D, then CanOpen or Micro36109, then Opzioni(1), then
            ' the default text.
            If ResourcesLang IsNot Nothing Then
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
            ' This selects baud index 3 for CanOpen terminals and index 1 otherwise.
            tscBaudRateOnLine.SelectedIndex = If(Terminale.CanOpen, 3, 1)

            cmbTerminali.Enabled = True

            tsmSetDefault.Enabled = True
            tsmPT100Default.Enabled = If(VERSIONE_PROGRAMMA <> 0, True, False)
            ' Fonts are enabled only when NumColors equals APPLI_START (65536).
            tsmTrasmettiFont.Enabled = If(NumColors = APPLI_START, True, False)

            tsmFastLoadPages.Enabled = False


        End If


        ' Terminale may still be Nothing in TERM mode, hence the guard. Page checks are offered
        ' only for KS_667 names in PLC mode.
        Dim FlgKS667 As Boolean = (Terminale IsNot Nothing AndAlso Terminale.Nome.ToUpper.Contains("KS_667") AndAlso Not rbModeTERM.Checked)

        tsmAutoControlloPagine.Enabled = FlgKS667
        tsmAutoControlloPagine.Visible = FlgKS667

        tsmControlloPagine.Enabled = FlgKS667
        tsmControlloPagine.Visible = FlgKS667

        ToolStripSeparator9.Visible = FlgKS667

        ' Fast page loading ends disabled in every mode.
        tsmFastLoadPages.Enabled = False

        ' The reduced edition disables these even when the PLC branch enabled them.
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
    ''' This locks every command during a transfer and leaves only btnAnnulla usable.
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

            ' A blanket enable would turn on commands the current mode forbids, so the rules are
            ' reapplied before the transfer state is reset.
            AbilitazioniPulsanti()

            FlgTx = 2
            FlgClose = False
            FlgAnnulla = False

            ValByteTX = 0
            ValByteTotali = 0

            LabelStato = String.Empty
            TimerTesti.Enabled = True

            Me.Text = ResourcesLang(150)

        End If

    End Sub

    ''' <summary>
    ''' This saves the edition choice immediately.
    ''' </summary>
    Private Sub rbVersRidotta_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbVersRidotta.CheckedChanged
        AbilitazioniPulsanti()

        My.Settings.VersioneRidotta = rbVersRidotta.Checked
        My.Settings.Save()
    End Sub

#End Region

#Region "Controllo delle pagine caricate"

    Public Sub CheckLoadedPages()

        Try

            LabelStato = ResourcesLang(115) & " ...."

            Thread.Sleep(1000)

            SettingPort(115200)

            If Not ComRS232.IsOpen Then ComRS232.Open()
            ComRS232.ReadTimeout = DELAY_SHOW

            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))

            ' pages.s20 is always taken from the same folder as the application file.
            Dim NomeDir As String = System.IO.Path.GetDirectoryName(NomeFileApply)

            NomeFilePages = NomeDir & "/pages.s20"

            Dim Lett_S20 As New StreamReader(NomeFilePages, System.Text.Encoding.UTF8)
            Dim F_Pages As New List(Of String)

            F_Pages.Clear()

            ' pMaxAddr ends as the line count, and progress (ValByteTotali/ValByteTX) counts
            ' lines, not bytes.
            pMinAddr = 0
            pMaxAddr = 0
            While Lett_S20.EndOfStream = False
                pMaxAddr += 1
                F_Pages.Add(Lett_S20.ReadLine())
            End While

            Lett_S20.Close()

            ValByteTotali = pMaxAddr
            ValByteTX = 0

            Dim ix As Integer

            ' "MENU" is tried up to 20 times, and the 21st pass reports Err.1.
            For ix = 1 To 21

                LabelStato = ResourcesLang(404) & " " & ix.ToString & " sec."

                If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))

                If ix > 20 Then
                    Transmission_Error(ResourcesLang(317) & " [Err.1]")
                    Exit Sub
                End If

                If Ker_Command("MENU", False, Convert.ToChar(3)).Contains(Convert.ToChar(3)) Then Exit For

            Next

            ' "menu"/"ok" is tried up to 20 times as well, and the 21st pass reports Err.2.
            For ix = 1 To 21

                LabelStato = ResourcesLang(314) & " " & ix.ToString & " sec."

                If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))

                If ix > 20 Then
                    Transmission_Error(ResourcesLang(407) & " [Err.2]")
                    Exit Sub
                End If

                If Ker_Command("menu", False, "ok").Contains("ok") Then Exit For

            Next

            LabelStato = ResourcesLang(115) & " ...."

            For cntAddr As Integer = 0 To pMaxAddr - 1

                If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))

                ValByteTX = cntAddr

                ' When FlgRemote is set, stale input is not discarded and the 5000 ms timeout is
                ' not set.
                If FlgRemote = False Then
                    ComRS232.DiscardInBuffer()
                    ComRS232.ReadTimeout = 5000
                End If

                Dim Address As Integer
                Dim NumByteAppl As Integer
                Dim lCheck As String
                Dim SizePage As Integer

                ' Byte 1 of an S-record line is its type digit, and types 1, 2 and 3 carry 4, 6
                ' and 8 hex address digits from position 4. SizePage is the address byte count
                ' plus one checksum byte. Any other type gets Address -1, so the line is not
                ' checked.
                Select Case F_Pages.Item(cntAddr).Substring(1, 1)
                    Case "1"
                        Address = Convert.ToInt32(F_Pages.Item(cntAddr).Substring(4, 4), 16)
                        SizePage = 3
                    Case "2"
                        Address = Convert.ToInt32(F_Pages.Item(cntAddr).Substring(4, 6), 16)
                        SizePage = 4
                    Case "3"
                        Address = Convert.ToInt32(F_Pages.Item(cntAddr).Substring(4, 8), 16)
                        SizePage = 5
                    Case Else
                        Address = -1
                        SizePage = 0
                End Select

                Debug.Print("Trasmissione Blocco " & cntAddr.ToString)

                ' The byte count at positions 2-3 minus SizePage gives the data bytes, and the
                ' integer halving drops any odd byte. For example, S1 count 0x13 = 19, minus 3, is
                ' 16 bytes, so NumByteAppl = 8 and 32 hex chars are compared.
                NumByteAppl = (Convert.ToInt32(F_Pages.Item(cntAddr).Substring(2, 2), 16) - SizePage) \ 2

                If Address >= 0 Then

                    ' The request is "00f", an 8-digit hex address and a 2-digit hex count. For
                    ' example, address 0x1234 with count 8 gives "00f0000123408". It is then
                    ' framed by char 2, CalcolaCheck and char 3.
                    lCheck = "00f" & Hex(Address).PadLeft(8, "0"c) & Hex(NumByteAppl).PadLeft(2, "0"c)

                    Dim nTent As Integer = 0

                    ' This makes up to 5 attempts. An empty reply, "Read Error" or a reply under 8
                    ' chars starts another one, and only a reply of 8 chars or more ends the loop
                    ' early.
                    Do

                        nTent += 1

                        Dim Rec_Appl As String = Convert.ToChar(2) & lCheck & CalcolaCheck(lCheck) & Convert.ToChar(3)

                        ComRS232.Write(Rec_Appl)

                        Risposta = AttesaRS232Stringa(Convert.ToChar(3), True, 1500)

                        If Risposta <> String.Empty Then

                            If Risposta = "Read Error" Then
                                Continue Do
                            ElseIf Risposta.Length >= 8 Then
                                Exit Do
                            End If
                        End If

                    Loop While nTent < 5

                    If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))

                    ' After the last attempt the reply is still unusable, so the terminal is reset
                    ' and the result is reported through Messaggio, Titolo, FlgOK and FlgClose.
                    If Risposta = String.Empty OrElse Risposta = "Read Error" OrElse Risposta.Length < 8 Then
                        LabelStato = ResourcesLang(112)
                        Ker_Command("RESET", False, Convert.ToChar(6)).Contains(Convert.ToChar(6))
                        Termina()
                        Messaggio = ResourcesLang(407)
                        Titolo = ResourcesLang(115)
                        FlgOK = False
                        FlgClose = True
                        Exit Sub
                    End If

                    Dim FlgUguali As Boolean = False

                    Dim S1 As String = String.Empty
                    Dim S2 As String = String.Empty

                    ' A reply shorter than NumByteAppl*4+4 leaves S1 and S2 empty and counts as a
                    ' mismatch. The reply data is read from index 1, and the file data starts
                    ' right after type, count and address (SizePage*2+2, which is 8 for S1).
                    If Risposta.Length >= (NumByteAppl * 4 + 4) Then
                        S1 = Risposta.Substring(1, NumByteAppl * 4)
                        S2 = F_Pages.Item(cntAddr).Substring(SizePage * 2 + 2, NumByteAppl * 4)
                        If S1 = S2 Then FlgUguali = True
                    End If

                    If Not FlgUguali Then

                        Dim lErr As String = ResourcesLang(112) & " : " & ResourcesLang(63) & " = " & cntAddr.ToString & vbCrLf & _
                                             "Len = " & Risposta.Length & " ; " & NumByteAppl & vbCrLf & _
                                             "Read = " & S1 & vbCrLf & _
                                             "File S20 = " & S2

                        Ker_Command("RESET", False, Convert.ToChar(6)).Contains(Convert.ToChar(6))

                        LabelStato = ResourcesLang(112)
                        Termina()

                        Messaggio = lErr
                        Titolo = ResourcesLang(115)
                        FlgOK = False
                        FlgClose = True
                        Exit Sub

                    End If

                    Thread.Sleep(2)

                End If

            Next

            ValByteTX = pMaxAddr

            Ker_Command("RESET", False, Convert.ToChar(6)).Contains(Convert.ToChar(6))

            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))

            LabelStato = ResourcesLang(353)

            Termina()

            ' When FlgLoadAppli is set, success leaves Messaggio and Titolo empty.
            If Not FlgLoadAppli Then
                Messaggio = ResourcesLang(353)
                Titolo = ResourcesLang(115)
            Else
                Messaggio = String.Empty
                Titolo = String.Empty
            End If

            FlgOK = True
            FlgClose = True

        Catch ex As ApplicationException

            ' Cancellation arrives here as ApplicationException, and the terminal is sent RESET
            ' before closing. The general Catch below ends without sending RESET.
            Ker_Command("RESET", False, Convert.ToChar(6)).Contains(Convert.ToChar(6))

            Termina()

            Messaggio = ResourcesLang(316)
            Titolo = ResourcesLang(191)

            FlgOK = False
            FlgClose = True

        Catch ex As Exception

            Termina()

            Messaggio = ex.Message
            Titolo = ResourcesLang(112)

            FlgOK = False
            FlgClose = True

        End Try

    End Sub

#End Region

End Class
