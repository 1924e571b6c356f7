' Sends S1/S2 record files to a PLC over a serial port and reports progress through fields that a
' form timer reads. EseguiProceduraTrasmissione opens the port through SettingPort and sends a
' frame of STX, "00", the command, a check from CalcolaCheck and ETX. It then waits for one-byte
' replies through AttesaRisposta and AttesaRS232Integer, builds an address image with
' CreaListaFromFile and hands it block by block to Load_Line. The transfer code writes LabelStato,
' ValByteTX/ValByteTotali, Messaggio, Titolo, FlgOK and FlgClose, and TimerTesti_Tick copies them
' to the controls. Once FlgClose is set, the tick shows the final message. FlgAnnulla cancels a
' run and is checked between steps and inside the polling loops.
Imports System.IO
Imports LogicLoader.Variabili_Costanti

Partial Public Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'Costanti di ritardo

    Private Const DELAY_SHOW As Integer = 2000      'Ritardo visualizzazione   
    ''' <summary>
    ''' Used as the number of reply attempts in AttesaRisposta, so with TimeOutTx at 1000 ms the
    ''' erase acknowledgement may take about 30 seconds.
    ''' </summary>
    Private Const DELAY_SEND As Integer = 30        'Ritardo invio messaggi

#Region "Procedure di procedura Trasmissione"
    ''' <summary>
    ''' Comando selects the file ("SYS" uses NomeFileSys, anything else NomeFileApply), and "PAG"
    ''' gets special handling below. Every outcome ends with the result fields set, except the
    ''' Versione_D "PAG" path, which leaves the port open for the caller.
    ''' </summary>
    Public Sub EseguiProceduraTrasmissione(ByVal Comando As Object)

        Try

            'Imposta stato attuale e per lo stato Client/Server
            LabelStato = ResourcesLang(315) 'Trasmissione DAU_BOOT
            ' SettingPort builds a new SerialPort object, so it must come before Open. Transfers
            ' always run at 19200 whatever the on-line baud setting is.
            SettingPort(19200)
            ' A missing or busy port throws here, and the general Catch shows the exception text
            ' as the error.
            ComRS232.Open()                                      'Apre la porta sotto ad Errore
            ComRS232.ReadTimeout = 1000
            'Interruzione su annulla
            If FlgAnnulla Then Throw New System.ApplicationException(ResourcesLang(316))
            ComRS232.DiscardInBuffer()
            ' Example for "SYS": the text is "00SYS", whose character codes 48+48+83+89+83 add up
            ' to 351. 351 mod 256 is 95, so the check is "5F" and the frame sent is STX "00SYS5F"
            ' ETX.
            sTmp = "00" & Comando.ToString
            sTmp = Convert.ToChar(&H2) & sTmp & CalcolaCheck(sTmp) & Convert.ToChar(&H3)
            ComRS232.Write(sTmp)
            ' Up to 10 attempts of about TimeOutTx each. From the second timeout on, the same
            ' frame is resent, and the status line shows message 315 with the attempt count.
            If Not AttesaRisposta(10, &H6, sTmp, True, 315) Then ' CONNESSIONE "plc ok"
                Termina()
                Messaggio = ResourcesLang(317) 'PLC non risponde : verifica connessioni , tensionie alimentazione ed il baud rate !
                Titolo = ResourcesLang(112) 'Errore del Sistema
                FlgOK = False
                FlgClose = True
                Exit Sub
            End If
            ' Attesa della connessione e procedura per verifica comunicazione
            If FlgAnnulla Then Throw New System.ApplicationException(ResourcesLang(316)) 'Operazione annullata dall'utente

            'Invio dello Start-Download  CheckTrasm --> "ACK"
            LabelStato = "PLC OK !"
            LabelStato = ResourcesLang(318) 'Trasmissione procedura di start
            ' sTmp now holds only STX, and it is also what AttesaRisposta resends on retries in
            ' this phase and in the erase wait below.
            sTmp = Convert.ToChar(&H2)
            ComRS232.DiscardInBuffer()
            ComRS232.Write(sTmp)
            If Not AttesaRisposta(10, &H16, sTmp, True, 318) Then 'Invio dei packet
                Termina()
                Messaggio = ResourcesLang(320) 'PLC occupata !
                Titolo = ResourcesLang(112) 'Errore del Sistema
                FlgOK = False
                FlgClose = True
                Exit Sub
            End If
            If FlgAnnulla Then Throw New System.ApplicationException(ResourcesLang(316)) 'Operazione annullata dall'utente

            'Invio del comando di CANCELLAZIONE CheckTrasm --> "ACK"
            LabelStato = ResourcesLang(319) 'Attesa di Cancella BOOT
            ' The same sTmp (STX) is resent on retries, and up to DELAY_SEND attempts are allowed.
            If Not AttesaRisposta(DELAY_SEND, &H6, sTmp, True, 319) Then
                Termina()
                Messaggio = ResourcesLang(405)  'PLC non iniziato bene
                Titolo = ResourcesLang(112) 'Errore del Sistema
                FlgOK = False
                FlgClose = True
                Exit Sub
            End If
            If FlgAnnulla Then Throw New System.ApplicationException(ResourcesLang(316)) 'Operazione annullata dall'utente

            'Attesa fine cacellazione e trasmissione PLC tramite "Ack"
            LabelStato = ResourcesLang(321) 'Attesa fine cancellazione
            ' Blocks the calling thread for ERASE_TIME ms. No reply is read during this time.
            System.Threading.Thread.Sleep(ERASE_TIME)
            LabelStato = ResourcesLang(322) 'Trasmissione pacchetti 
            'Trasmissione del FILE hex
            Dim Nfile As String
            Nfile = If(Comando.ToString = "SYS", NomeFileSys, NomeFileApply)

            ' LoadFileS20 returns True when cancelled part-way, which is why FlgAnnulla is tested
            ' again after the end step.
            If Not LoadFileS20(Nfile) Then
                Termina()
                Messaggio = ResourcesLang(407)  'File non caricato!
                Titolo = ResourcesLang(112) 'Errore del Sistema
                FlgOK = False
                FlgClose = True
                Exit Sub
            End If
            ' Fails with the same message and flags as a failed file load.
            If Not Load_End(32) Then
                Termina()
                Messaggio = ResourcesLang(407)  'File non caricato!
                Titolo = ResourcesLang(112) 'Errore del Sistema
                FlgOK = False
                FlgClose = True
                Exit Sub
            End If
            If FlgAnnulla Then Throw New System.ApplicationException(ResourcesLang(316)) 'Operazione annullata dall'utente
            ' A system load followed by an application load ends successfully with an empty
            ' Messaggio, so the timer closes the run without a message box.
            If Comando.ToString = "SYS" And FlgLoadAppli Then
                LabelStato = ResourcesLang(325) 'Fine trasmissione
                Termina()
                Messaggio = String.Empty
                Titolo = String.Empty
                Variabili_Costanti.FlgOK = True
                Variabili_Costanti.FlgClose = True
                Exit Sub
            Else
                ' The branch is skipped only when Versione_D is set and the command is "PAG". In
                ' that case nothing is closed or flagged here, and
                ' EseguiAggiornaApplicazioneVersioneD continues with the same open port.
                If (Not Terminale.Versione_D) Or Comando.ToString <> "PAG" Then
                    LabelStato = ResourcesLang(325) 'Fine trasmissione
                    Termina()
                    ' With Opzioni(1) a system load just reports completion. An application load
                    ' waits and then sends pages.s20 if the file is found.
                    If Terminale.Opzioni(1) Then
                        If Comando.ToString = "SYS" Then
                            Messaggio = ResourcesLang(325)  'Fine trasmissione
                            Titolo = ResourcesLang(421) 'Caricamento sistema
                        Else
                            'Operazione di avvio Programmazione PLC (se necessario)
                            LabelStato = ResourcesLang(314)  'Attesa Applicazione
                            ' Fixed 9-second wait before the pages program is sent. Nothing is
                            ' read from the port meanwhile.
                            System.Threading.Thread.Sleep(9000)
                            If Terminale.Plc Then
                                ' pages.s20 is taken from the folder of the application file.
                                NomeFilePages = System.IO.Path.GetDirectoryName(NomeFileApply) & "/pages.s20"
                            Else
                                NomeFilePages = WorkDirectory & "/pages.s20"
                            End If
                            ' FileEsiste fills Messaggio and Titolo itself when the pages file is
                            ' missing. Termina has already run, so InviaProgrammaPlc starts
                            ' without the port used above.
                            If FileEsiste(NomeFilePages) Then InviaProgrammaPlc()
                        End If
                        Variabili_Costanti.FlgOK = True
                        Variabili_Costanti.FlgClose = True
                    Else
                        Messaggio = ResourcesLang(325)  'Fine trasmissione
                        ' Picks title 421 for a system load and 607 for an application load.
                        Titolo = ResourcesLang(If(Comando.ToString = "SYS", 421, 607)) 'Caricamento sistema / Applicazione
                        Variabili_Costanti.FlgOK = True
                        Variabili_Costanti.FlgClose = True
                    End If
                End If
            End If


        Catch exApp As System.ApplicationException
            ' The port is released before the result fields are set, so the timer never reports
            ' while the port is still held.
            Termina()
            Messaggio = ResourcesLang(316) 'Operazione annullata dall'utente
            Titolo = ResourcesLang(191) 'Informazione di sistema
            FlgOK = False
            FlgClose = True

        Catch ex As Exception
            Termina()
            Messaggio = ex.Message
            Titolo = ResourcesLang(112) 'Errore del Sistema
            FlgOK = False
            FlgClose = True

        End Try


    End Sub

    ''' <summary>
    ''' Besides the check, a missing file fills the message fields and sets FlgClose through
    ''' FileEsiste.
    ''' </summary>
    Public Function AggiornaApplicazione() As Boolean
        Return FileEsiste(NomeFileApply)
    End Function

    ''' <summary>
    ''' When the file is missing it also sets the message, clears FlgOK and sets FlgClose, which
    ''' ends the run through the timer. It does not release the port, so callers that hold it call
    ''' Termina themselves.
    ''' </summary>
    Private Function FileEsiste(ByVal NomeFile As String) As Boolean
        If Not File.Exists(NomeFile) Then
            Messaggio = ResourcesLang(109) & NomeFile & " " & ResourcesLang(110) '" non presente"
            Titolo = ResourcesLang(111)
            FlgOK = False
            FlgClose = True
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Runs the Versione_D update: optionally the pages transfer as "PAG", then, after a pause,
    ''' user.s20 from the application folder as "GOD". NomeFileApply is pointed at user.s20 only for
    ''' the duration of that call.
    ''' </summary>
    Public Sub EseguiAggiornaApplicazioneVersioneD()
        Try
            If FlgTxPages Then
                EseguiProceduraTrasmissione("PAG")
                ' The check covers both outcomes of the "PAG" run: Termina may already have set
                ' ComRS232 to Nothing, or the port is still open on the Versione_D path.
                If ComRS232 IsNot Nothing Then ComRS232.Close()
            End If
            ' A cancelled run has already set the cancel message and FlgClose inside
            ' EseguiProceduraTrasmissione.
            If FlgAnnulla Then Exit Sub
            If FlgTxPLC Then
                ' The pause separates the two transfers only when pages were actually sent.
                If FlgTxPages Then System.Threading.Thread.Sleep(DELAY_SHOW)
                SaveNomeFileApply = NomeFileApply
                ' Example: an application at C:\prj\app.s20 gives C:\prj/user.s20.
                NomeFileApply = System.IO.Path.GetDirectoryName(NomeFileApply) & "/user.s20"
                If FileEsiste(NomeFileApply) Then EseguiProceduraTrasmissione("GOD")
                ' EseguiProceduraTrasmissione catches its own exceptions, so the restore is always
                ' reached. The timer also restores it when FlgTx is 5.
                NomeFileApply = SaveNomeFileApply
            Else
                LabelStato = ResourcesLang(325)  'Fine trasmissione
                Termina()
                Messaggio = ResourcesLang(325) 'Fine trasmissione
                Titolo = ResourcesLang(607) 'Caricamento Applicazione
                Variabili_Costanti.FlgOK = True
                Variabili_Costanti.FlgClose = True
            End If
        Catch ex As Exception
            Termina()
            Messaggio = ex.Message
            Titolo = ResourcesLang(112) 'Errore del Sistema
            FlgOK = False
            FlgClose = True
        End Try
    End Sub

#End Region

#Region "Funzioni Trasmissione"
    ''' <summary>
    ''' A new port on "COM" and PortaComPC + 1 at the given speed, no parity, 8 bits, one stop bit.
    ''' Every wait lasts TimeOutTx (about one second) and every packet carries DimPack bytes.
    ''' </summary>
    Public Sub SettingPort(ByVal Baud As Integer)
        ' PortaComPC is zero-based: a setting of 0 opens "COM1". The object is created closed, so
        ' callers must call Open.
        ComRS232 = New System.IO.Ports.SerialPort("COM" & (My.Settings.PortaComPC + 1), Baud, System.IO.Ports.Parity.None, 8, System.IO.Ports.StopBits.One)
        TimeOutTx = 1000
        ' DimPack must be set here before CreaListaFromFile or LoadFileS20 run, since both take
        ' modulo and step by it.
        DimPack = LOAD_LEN
        ' Example status text: "COM1 : 19200 , None , 8 , One".
        DatiCOM = ComRS232.PortName & " : " & ComRS232.BaudRate.ToString & " , " & ComRS232.Parity.ToString & " , " & ComRS232.DataBits.ToString & " , " & ComRS232.StopBits.ToString
    End Sub

    ''' <summary>
    ''' Check of a framed command: the sum of the characters modulo 256 as two upper-case hex digits.
    ''' </summary>
    Public Function CalcolaCheck(ByVal Testo As String) As String
        ' AscW adds UTF-16 code units, so only characters below 256 map one-to-one to the bytes on
        ' the line. An empty text gives "00".
        Dim Somma As Integer = 0
        For Each C As Char In Testo
            Somma += AscW(C)
        Next
        Return (Somma Mod 256).ToString("X2")
    End Function

    ''' <summary>
    ''' Pulses the control lines (both low for 500 ms after opening, both high for 300 ms, then RTS
    ''' low). It then sends a 00h byte up to 10 times, waiting about TimeOutTx for a 00h back. It
    ''' returns True on cancel, so callers must test FlgAnnulla.
    ''' </summary>
    Private Function Sincronizzazione() As Boolean
        LabelStato = ResourcesLang(307) '"Attesa di collegamento" ' "Sincronizzazione..."
        ComRS232.DtrEnable = False
        ComRS232.RtsEnable = False
        ComRS232.Open()                                      'Apre la porta sotto ad Errore
        System.Threading.Thread.Sleep(500)
        ComRS232.RtsEnable = True
        ComRS232.DtrEnable = True
        System.Threading.Thread.Sleep(300)
        ComRS232.RtsEnable = False
        ComRS232.ReadTimeout = 1000
        Dim Risp As Boolean = False
        For J As Byte = 1 To 10
            Try
                If FlgAnnulla Then Return True 'Test di annullo progressivo
                ComRS232.DiscardInBuffer()
                ComRS232.Write(Convert.ToChar(0))                         'Invio della sequenza 00h per sicronizzazione
                Dim sRisp As String = AttesaRS232Integer(0, True, TimeOutTx)      'Attesa di sequenza "00"
                ' AttesaRS232Integer returns either just the matched character, the raw received
                ' text, or an exception message, so testing the first character tells a match from
                ' the rest.
                If sRisp.Length > 0 Then 'Ricezione di 00h?
                    If Asc(sRisp.Substring(0, 1)) = 0 Then
                        Risp = True
                        Exit For
                    End If
                End If
                ' With TimeOutTx at 1000 ms each attempt takes about a second, so the counter
                ' reads as seconds.
                LabelStato = ResourcesLang(307) & " " & J.ToString & " sec."  ' "Attesa ticket " & J.ToString & " sec."
            Catch ex As Exception
                Return False
            End Try
        Next J
        Return Risp
    End Function

    ''' <summary>
    ''' Sends 55h when the port is open and waits up to TimeOutTx for an AAh reply. The 5000 ms
    ''' ReadTimeout does not extend that wait.
    ''' </summary>
    Private Function Pausa_AA() As Boolean
        'Read Com 0 --> Attesa di risposta
        LabelStato = ResourcesLang(309)  '"Verifica stato del PLC" 'Verifica dello stato del PLC
        ComRS232.ReadTimeout = 5000
        If ComRS232.IsOpen Then
            ComRS232.Write(Convert.ToChar(&H55)) 'Attesa di attivazione Bootloader
        End If
        Dim sRisp As String = AttesaRS232Integer(&HAA, True, TimeOutTx)
        If sRisp.Length > 0 Then 'Ricezione di AAh?
            If Asc(sRisp.Substring(0, 1)) = &HAA Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Sends the boot image from BootArray: first the byte count, then each byte, checking that it
    ''' is echoed back before the next one. It returns True on cancel, and False on a missing echo,
    ''' a wrong final reply or an exception.
    ''' </summary>
    Private Function Load_Boot() As Boolean
        LabelStato = ResourcesLang(311)  'Load File BOOT.INI
        ElencoByte = CreaListaBootIni()
        ValByteTX = 0
        ValByteTotali = ElencoByte.Count

        'Start Procedure trasferimento
        ComRS232.ReadTimeout = DELAY_SHOW
        If ComRS232.IsOpen Then
            ComRS232.Encoding = System.Text.Encoding.Default
            ComRS232.DiscardInBuffer()
            ' The count goes high byte first: 300 bytes are sent as 1 then 44.
            ComRS232.Write(Convert.ToChar(ElencoByte.Count \ 256))
            ComRS232.Write(Convert.ToChar(ElencoByte.Count Mod 256))
            System.Threading.Thread.Sleep(500)
        End If
        Try
            Dim TrasmissioneOK As Boolean = True
            ComRS232.DiscardInBuffer()
            'Trasmissione Totale dei Bytes
            Dim DataToSend As Byte()
            DataToSend = New Byte(0) {}
            ' Sizes the buffer to the list, so an empty list yields an empty array and the send
            ' loop does nothing.
            System.Array.Resize(DataToSend, ElencoByte.Count)
            For J As Integer = 0 To ElencoByte.Count - 1
                DataToSend(J) = ElencoByte(J)
            Next

            For K As Integer = 0 To ElencoByte.Count - 1           'Legge tutte le linee di boot
                If FlgAnnulla Then Return True 'Test di annullo progressivo
                ValByteTX = K
                Dim sRisp As String = String.Empty
                If ComRS232.IsOpen Then
                    ' One byte per write, so each byte can be matched against its echo before the
                    ' next one is sent.
                    ComRS232.Write(DataToSend, K, 1)
                    sRisp = AttesaRS232Integer(ElencoByte(K), True, TimeOutTx)
                    If sRisp.Length <= 0 OrElse Asc(sRisp.Substring(0, 1)) <> ElencoByte(K) Then
                        TrasmissioneOK = False
                        Exit For
                    End If
                End If
            Next K
            ' The counter is set to full even when the loop stopped early. Only the return value
            ' tells a failure.
            ValByteTX = ValByteTotali
            If TrasmissioneOK Then
                ' Collects replies until a 06h arrives or 4 seconds pass, and the collected text
                ' must start with AAh to count as success.
                Dim sRisp As String = AttesaRS232Stringa(Convert.ToChar(&H6), True, 4000)
                If sRisp.Length <= 0 OrElse Asc(sRisp.Substring(0, 1)) <> &HAA Then
                    TrasmissioneOK = False
                End If
            End If
            Return TrasmissioneOK
        Catch ex As Exception
            LabelStato = ResourcesLang(313)  'Trasmissione sotto errore..."
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds the image, then sends it in DimPack blocks from pMinAddr up to and including the
    ''' padding block. Example with DimPack 16 and records starting at 0105h and 01F3h: the image
    ''' ends at 0210h, blocks start at 0100h through 0200h, and 272 bytes are counted.
    ''' </summary>
    Private Function LoadFileS20(ByVal NomeFileTx As String) As Boolean
        ValByteTX = 0
        ValByteTotali = 0
        ' A missing file also sets FlgClose and the message through FileEsiste.
        If Not FileEsiste(NomeFileTx) Then Return False
        ElencoByte = CreaListaFromFile(NomeFileTx)
        ValByteTX = 0
        ValByteTotali = pMaxAddr - pMinAddr
        'Start Procedure trasferimento


        For I As Integer = pMinAddr To pMaxAddr - DimPack Step DimPack
            ' Cancellation returns True, so the caller must test FlgAnnulla afterwards.
            If FlgAnnulla Then Return True 'Test di annullo progressivo
            'Carica RIGA
            If Not Load_Line(I, DimPack, False) Then Return False
            ' Progress is counted from pMinAddr because the image itself starts at address 0.
            ValByteTX = I - pMinAddr
        Next I
        ValByteTX = ValByteTotali
        Return True
    End Function

    ''' <summary>
    ''' Sends a framed RESET and waits about TimeOutTx for 06h, then releases the port. An empty
    ''' message closes the run without a message box, and FlgOK is always cleared.
    ''' </summary>
    Public Sub Transmission_Error(ByVal Message_Error As String)
        'Messaggio segnalazione di errore
        If Message_Error <> String.Empty Then
            LabelStato = Message_Error
        End If
        ' Needs ComRS232 to exist. The reply is ignored, and Ker_Command turns a port error into
        ' returned text instead of throwing.
        Ker_Command("RESET", False, Convert.ToChar(&H6)) '06h)
        System.Threading.Thread.Sleep(500)
        Termina()
        If Message_Error <> String.Empty Then
            Messaggio = LabelStato
            Titolo = ResourcesLang(406) 'Errore procedura Trasmissione
        Else
            Messaggio = String.Empty
            Titolo = String.Empty
        End If
        FlgOK = False
        FlgClose = True
        Exit Sub

    End Sub

    ''' <summary>
    ''' Tries Attesa times, each waiting up to TimeOutTx for the single byte Risposta. Comando is
    ''' resent only after the second and later timeouts. It returns True on cancel as well as on a
    ''' match, so callers recheck FlgAnnulla, and it returns False on a port exception.
    ''' </summary>
    Private Function AttesaRisposta(ByVal Attesa As Integer, ByVal Risposta As Integer, _
                                    ByVal Comando As String, ByVal FlgRitrasmetti As Boolean, ByVal NumMessagge As Integer) As Boolean
        ' Messaggi della trasmissione
        ' "Attesa di collegamento "
        ' "Cancellazione in corso..."
        ' "Attesa Connessio TX Start"
        ' "Trasmissione in corso..."

        For I As Integer = 1 To Attesa
            Try
                Dim sRisp As String = AttesaRS232Integer(Risposta, True, TimeOutTx)
                If sRisp.Length > 0 Then 'Ricezione della risposta?
                    If Asc(sRisp.Substring(0, 1)) = Risposta Then
                        Return True
                    End If
                End If
                LabelStato = ResourcesLang(NumMessagge) & " " & I.ToString & " sec." 'Testo attivo in Trasmissione
                If I > 1 And FlgRitrasmetti Then
                    ComRS232.DiscardInBuffer()                           'Svuota i Buffer di lettura
                    ComRS232.Write(Comando)                              'ReInvia la trasmissione del comando
                End If
            Catch ex As Exception
                Return False
            End Try
            ' AttesaRS232Integer swallows its own cancel exception, so cancellation is noticed
            ' here instead.
            If FlgAnnulla Then Return True 'Test di annullo progressivo
        Next I
        Return False
    End Function

    ''' <summary>
    ''' Polls without sleeping until the received text contains CheckRisp or TimeOutAttesa ms pass.
    ''' Ticks are 100 ns, hence the factor of 10000. All received text is returned, or the exception
    ''' message when FlgMessage is set.
    ''' </summary>
    Public Function AttesaRS232Stringa(ByVal CheckRisp As String, ByVal FlgMessage As Boolean, ByVal TimeOutAttesa As Integer) As String
        Dim S As String = String.Empty
        Dim TimeInizio As Long = Now.Ticks
        Try
            ComRS232.Encoding = System.Text.Encoding.Default()
            Do
                If ComRS232.BytesToRead > 0 Then S &= ComRS232.ReadExisting()
                If FlgAnnulla Then Throw New System.ApplicationException(ResourcesLang(316)) 'Operazione annullata dall'utente
            Loop While Now.Ticks - TimeInizio < TimeOutAttesa * 10000 AndAlso Not S.Contains(CheckRisp)
        Catch ex As Exception
            If FlgMessage Then S = ex.Message
        End Try
        Return S
    End Function

    ''' <summary>
    ''' As soon as any received character equals CheckRisp, only that character is returned. For
    ''' example "x" followed by 06h, when waiting for 6, gives a string holding only 06h. On timeout
    ''' the raw text is returned, and on an exception its message when FlgMessage is set.
    ''' </summary>
    Public Function AttesaRS232Integer(ByVal CheckRisp As Integer, ByVal FlgMessage As Boolean, ByVal TimeOutAttesa As Integer) As String

        Dim S As String = String.Empty
        Dim TimeInizio As Long = Now.Ticks
        Try
            ComRS232.Encoding = System.Text.Encoding.Default()
            Do
                ' Only what is buffered is read (Mono's ReadExisting waits ReadTimeout on an empty
                ' buffer), so the port's ReadTimeout never bounds this loop; only TimeOutAttesa does.
                If ComRS232.BytesToRead > 0 Then S &= ComRS232.ReadExisting()
                For I As Integer = 0 To S.Length - 1
                    If Asc(S.Substring(I, 1)) = CheckRisp Then
                        S = S.Substring(I, 1)
                        Return S
                    End If
                Next I
                If FlgAnnulla Then Throw New System.ApplicationException(ResourcesLang(316)) 'Operazione annullata dall'utente
            Loop While Now.Ticks - TimeInizio < TimeOutAttesa * 10000 AndAlso (S.Length <= 0 OrElse Asc(S.Substring(0, 1)) <> CheckRisp)
        Catch ex As Exception
            If FlgMessage Then S = ex.Message
        End Try
        Return S
    End Function

    ''' <summary>
    ''' Concatenates the data bytes of the S1/S2 lines in BootArray order; addresses only update
    ''' pMinAddr/pMaxAddr. Example: in S1060100AABBCC the address is 0100, J takes 8 and 10 to add
    ''' AAh and BBh, and the last pair is skipped. A line shorter than two characters makes
    ''' Substring throw, which ends in the Catch with the partial list returned.
    ''' </summary>
    Private Function CreaListaBootIni() As List(Of Byte)
        Dim ListaDep As New List(Of Byte)
        Try
            pMinAddr = Integer.MaxValue
            pMaxAddr = 0

            If BootArray.Count > 0 Then
                For I As Integer = 0 To BootArray.Count - 1
                    If BootArray(I).Substring(0, 2) = "S1" Then DimAddr = 4
                    If BootArray(I).Substring(0, 2) = "S2" Then DimAddr = 6
                    If BootArray(I).Substring(0, 2) = "S1" Or BootArray(I).Substring(0, 2) = "S2" Then
                        AddrTmp = Convert.ToInt32(BootArray(I).Substring(4, DimAddr), 16)

                        If AddrTmp < pMinAddr Then pMinAddr = AddrTmp    'ricerca il minimo valore
                        If AddrTmp > pMaxAddr Then pMaxAddr = AddrTmp    'ricerca il massimo valore
                        For J As Integer = 4 + DimAddr To BootArray(I).Length - 4 Step 2           'Dopo l'indirizzo fino a ..-4 per togliere il check
                            Dim B As Byte = Convert.ToByte(BootArray(I).Substring(J, 2), 16)
                            ListaDep.Add(B)
                        Next J
                    End If
                Next I
            End If
        Catch ex As Exception
            Termina()
            Messaggio = ex.Message
            Titolo = ResourcesLang(112) 'Errore del Sistema
            FlgOK = False
            FlgClose = True
        End Try
        Return ListaDep

    End Function

    ''' <summary>
    ''' Reads the file twice. The first pass finds the lowest and highest record addresses, rounded
    ''' to DimPack boundaries. The second pass writes each data byte at its absolute address in a
    ''' list prefilled with FFh, so list index equals address.
    ''' </summary>
    Private Function CreaListaFromFile(ByVal NomeFileTx As String) As List(Of Byte)
        Dim ListaDep As New List(Of Byte)
        Dim FileS20 As StreamReader = Nothing
        'Ricerca di Riga 
        Try
            pMinAddr = Integer.MaxValue
            pMaxAddr = 0
            FileS20 = New StreamReader(NomeFileTx, System.Text.Encoding.UTF8)
            While Not FileS20.EndOfStream
                FileLine = FileS20.ReadLine
                If FileLine.Substring(0, 2) = "S1" Then DimAddr = 4
                If FileLine.Substring(0, 2) = "S2" Then DimAddr = 6
                If FileLine.Substring(0, 2) = "S1" Or FileLine.Substring(0, 2) = "S2" Then
                    AddrTmp = Convert.ToInt32(FileLine.Substring(4, DimAddr), 16)

                    If AddrTmp < pMinAddr Then pMinAddr = AddrTmp    'ricerca il minimo valore
                    If AddrTmp > pMaxAddr Then pMaxAddr = AddrTmp    'ricerca il massimo valore
                    ' Rounds the minimum down: with DimPack 16, 0105h becomes 0100h.
                    If pMinAddr Mod DimPack > 0 Then
                        pMinAddr = pMinAddr - (pMinAddr Mod DimPack)
                    End If
                    If pMaxAddr Mod DimPack > 0 Then
                        ' Rounds the highest start address up: with DimPack 16, 01F3h becomes
                        ' 0200h.
                        pMaxAddr = pMaxAddr + (DimPack - (pMaxAddr Mod DimPack))
                    End If
                End If
            End While
            ' The extra LOAD_LEN bytes give one more full block, which LoadFileS20 reaches because
            ' LOAD_LEN equals DimPack after SettingPort.
            pMaxAddr = pMaxAddr + LOAD_LEN 'Aggiunge una cella di Padding
            ' The list covers addresses 0 to pMaxAddr-1, and addresses no record writes stay FFh.
            For I As Integer = 0 To pMaxAddr - 1
                ListaDep.Add(&HFF)
            Next I
            FileS20.Close()

            FileS20 = New StreamReader(NomeFileTx, System.Text.Encoding.UTF8)
            While Not FileS20.EndOfStream
                FileLine = FileS20.ReadLine
                If FileLine.Substring(0, 2) = "S1" Then DimAddr = 4
                If FileLine.Substring(0, 2) = "S2" Then DimAddr = 6
                If FileLine.Substring(0, 2) = "S1" Or FileLine.Substring(0, 2) = "S2" Then
                    AddrTmp = Convert.ToInt32(FileLine.Substring(4, DimAddr), 16)
                    For I As Integer = 4 + DimAddr To FileLine.Length - 4 Step 2           'Dopo l'indirizzo fino a ..-4 per togliere il check
                        ListaDep(AddrTmp) = Convert.ToByte(FileLine.Substring(I, 2), 16)
                        AddrTmp += 1
                    Next
                End If
            End While
            If FileS20 IsNot Nothing Then FileS20.Close()
        Catch ex As Exception
            Termina()
            If FileS20 IsNot Nothing Then FileS20.Close()
            Messaggio = ex.Message
            Titolo = ResourcesLang(112) 'Errore del Sistema
            FlgOK = False
            FlgClose = True
        End Try
        Return ListaDep
    End Function

    ''' <summary>
    ''' Pulses RTS and drops DTR before closing, then sets ComRS232 to Nothing, so the next transfer
    ''' must call SettingPort again. Errors are swallowed, so it can run from any failure path even
    ''' when the port never opened.
    ''' </summary>
    Public Sub Termina()
        Try
            If ComRS232 IsNot Nothing Then
                ComRS232.RtsEnable = True
                System.Threading.Thread.Sleep(300)
                ComRS232.DtrEnable = False
                System.Threading.Thread.Sleep(200)
                ComRS232.RtsEnable = False
                ComRS232.Close()
                ComRS232 = Nothing
                DatiCOM = String.Empty
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' With FlgOnlyCommand the text is sent as given, otherwise it is framed as STX "00" text check
    ''' ETX. It waits TimeOutTx, not the 3000 ms ReadTimeout, for CheckRisp, and returns all
    ''' received text or the exception message.
    ''' </summary>
    Public Function Ker_Command(ByVal StrCommand As String, ByVal FlgOnlyCommand As Boolean, ByVal CheckRisp As String) As String
        Dim Buff As String = String.Empty
        Dim App As String
        Try
            If FlgOnlyCommand Then
                App = StrCommand
            Else
                App = Convert.ToChar(&H2) & "00" & StrCommand & CalcolaCheck("00" & StrCommand) & Convert.ToChar(&H3)
            End If
            ComRS232.DiscardInBuffer()
            ComRS232.ReadTimeout = 3000
            ComRS232.Write(App)
            Buff = AttesaRS232Stringa(CheckRisp, True, TimeOutTx)
        Catch ex As Exception
            Buff = ex.Message
        End Try
        Return Buff

    End Function

    ''' <summary>
    ''' Opens at the on-line speed (setting 0 gives 9600, 2 gives 38400, 3 gives 115200, anything
    ''' else 19200). It makes up to three tries of a framed "MENU". After an ACK it switches to
    ''' 19200 and sends lowercase "menu", and success is a reply containing "ok" in any case. An
    ''' exception from Open reaches the caller.
    ''' </summary>
    Public Function SendMenu() As Boolean
        Dim I As Integer
        Dim sNum As String = "00"
        Select Case My.Settings.BaudRateOnLine
            Case 0 : SettingPort(9600)
            Case 2 : SettingPort(38400)
            Case 3 : SettingPort(115200)
            Case Else : SettingPort(19200)
        End Select
        ComRS232.Open()
        For I = 1 To 3
            Dim CommandSnd As String = Convert.ToChar(2) & sNum & "MENU" & CalcolaCheck(sNum & "MENU") & Convert.ToChar(&H3)
            Dim sRes As String = Ker_Command(CommandSnd, True, Convert.ToChar(&H6))
            If sRes.ToUpper.Contains(Convert.ToChar(&H6)) Then
                System.Threading.Thread.Sleep(500)
                ' The new speed takes effect on the open port, and the status text is rebuilt to
                ' match.
                ComRS232.BaudRate = 19200
                DatiCOM = ComRS232.PortName & " : " & ComRS232.BaudRate.ToString & " , " & ComRS232.Parity.ToString & " , " & ComRS232.DataBits.ToString & " , " & ComRS232.StopBits.ToString
                CommandSnd = Convert.ToChar(2) & "00" & "menu" & CalcolaCheck("00" & "menu") & Convert.ToChar(&H3)
                sRes = Ker_Command(CommandSnd, True, "ok")
                If sRes.ToUpper.Contains("OK") Then
                    Exit For
                End If
            End If
        Next
        ComRS232.Close()
        ' I is 4 after the loop only when no attempt was answered with ok.
        Return I <= 3
    End Function

#End Region

    ''' <summary>
    ''' Resets the counters and captions and starts TimerTesti, which must be running before a
    ''' transfer so progress and the final message are shown.
    ''' </summary>
    Public Sub AggiornaTestiTrasmissione()
        Me.Text = ResourcesLang(150) '"Caricamento Memoria"
        Messaggio = String.Empty
        Titolo = String.Empty
        ValByteTotali = 0
        ValByteTX = 0
        TimerTesti.Enabled = True
        lblFile.Text = ResourcesLang(299) 'File : "
        lblByteTotali.Text = ResourcesLang(300)  'Totale : "
        lblByteTx.Text = ResourcesLang(301)  'Trasmessi : "
        lblStato.Text = ResourcesLang(302)  'Stato : "
        lblPercentuale.Text = "0 %"
        btnAnnulla.Text = ResourcesLang(10)
        pBar.Value = 0
        Refresh()
    End Sub

    ''' <summary>
    ''' Copies the shared transfer fields into the controls on each tick. FlgTx picks the caption
    ''' and file label. When FlgClose is set it stops itself, shows Messaggio if it is not empty,
    ''' and re-enables the buttons.
    ''' </summary>
    Private Sub TimerTesti_Tick(sender As System.Object, e As System.EventArgs) Handles TimerTesti.Tick
        Try
            tssLabelStato.Text = LabelStato
            If FlgTx = 6 Then
                Me.Text = ResourcesLang(150) & " - " & ResourcesLang(115)

                lblFile.Text = ResourcesLang(117)
                lblNomeFile.Text = NomeFilePages

            Else
                Me.Text = ResourcesLang(150)
                lblFile.Text = ResourcesLang(299)
                lblNomeFile.Text = NomeFileApply
            End If
            If DatiCOM <> String.Empty Then
                tssLabelCOM.Text = DatiCOM
            End If
            lblValByteTotali.Text = ValByteTotali.ToString
            lblValByteTotali.Refresh()
            ' Maximum is set before Value because a ProgressBar rejects a Value above its Maximum.
            pBar.Maximum = ValByteTotali
            pBar.Value = ValByteTX
            lblValByteTx.Text = ValByteTX.ToString
            lblValByteTx.Refresh()
            ' The division gives a Double, so 136 of 272 shows "50 %" and 100 of 272 shows the
            ' full decimal value.
            lblPercentuale.Text = If(ValByteTotali = 0, "0", (100 * ValByteTX / ValByteTotali).ToString) & " %"
            pBar.Refresh()
            pBar.PerformStep()
            StatusStrip.Refresh()
            Select Case FlgTx
                Case 0
                    lblNomeFile.Text = ResourcesLang(311)
                    lblNomeFile.BackColor = Color.SteelBlue
                Case 1
                    lblNomeFile.Text = ResourcesLang(418)
                    lblNomeFile.BackColor = Color.LightBlue
                Case 2, 5
                    lblNomeFile.Text = NomeFileApply
                    lblNomeFile.BackColor = Color.White
                Case 3
                    lblNomeFile.Text = NomeFilePages
                    lblNomeFile.BackColor = Color.White
            End Select
            If FlgClose Then
                'disabilitare il timer
                TimerTesti.Enabled = False
                'compilazione campi testo
                If Messaggio <> String.Empty Then
                    ' For FlgTx 6 the status strip keeps LabelStato instead of the message text.
                    If FlgTx = 6 Then
                        tssLabelStato.Text = LabelStato
                    Else
                        tssLabelStato.Text = Messaggio
                    End If

                    ' The cancel message is recognised by its text and shown with a warning icon.
                    ' Otherwise the icon follows FlgOK.
                    If Messaggio = ResourcesLang(316) Then
                        MessageBox.Show(Messaggio, Titolo, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        MessageBox.Show(Messaggio, Titolo, MessageBoxButtons.OK, If(FlgOK, MessageBoxIcon.Information, MessageBoxIcon.Error))
                    End If
                End If
                If FlgTx = 5 Then
                    NomeFileApply = SaveNomeFileApply
                End If
                AbiPulsantiTrasmissione(True)
                DatiCOM = String.Empty
            End If
        Catch ex As Exception
            ' On any display error the form closes once the user confirms the box.
            If MessageBox.Show(ex.Message, ResourcesLang(112), MessageBoxButtons.OK, MessageBoxIcon.Error) = DialogResult.OK Then
                Me.Close()
                TimerTesti.Enabled = False
            End If
        End Try
    End Sub

End Class
