' Sends an S-record firmware image to a serial device. TxApplication36109 fills ElencoByte with
' &HFF and overlays S1/S2 records through Store_Line. It then runs a fixed handshake: MENU, menu,
' GOD, the erase command &H2, and a wait for acknowledgement. After that it streams the buffer in
' LOAD_LEN chunks through Load_Line from APPLI_START and then PAGES_START, and closes with
' Load_End. ElencoByte, pMinAddr/pMaxAddr, ValByteTX and FlgAnnulla are shared form state.
' Cancellation throws ApplicationException, which the outer handler turns into Messaggio, Titolo,
' FlgOK and FlgClose.
Imports System.IO

Partial Public Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

   Public Sub TxApplication36109()
      Dim srFileIn As StreamReader = Nothing
      Dim Indirizzo As Integer
      Dim LineaStringa As String
      Dim ik As Integer
      Dim RispRx As String
      Dim Addr32, Addr16 As Integer

      Try
         LabelStato = ResourcesLang(315)
         ' The port runs at 115200 baud when Terminale.CanOpen is true, otherwise at 19200; it
         ' must be configured before ComRS232.Open.
         SettingPort(If(Terminale.CanOpen, 115200, 19200))
         'apertura porta seriale
         ComRS232.Open()
         ElencoByte = New List(Of Byte)
         pMinAddr = &H0
         ' pMinAddr and pMaxAddr start as 0 and APPLI_START, and Store_Line only ever widens them.
         pMaxAddr = APPLI_START 'solo applicazione
         'accumulo dei dati da trasmettere
         ValByteTotali = (pMaxAddr - pMinAddr)
         ' The loop is inclusive, so it adds APPLI_START + 1 bytes of &HFF. Positions that no
         ' record overwrites stay &HFF, and Load_Line skips chunks made only of that value.
         For ik = pMinAddr To pMaxAddr
            ElencoByte.Add(&HFF)
         Next
         'apertura file S-record
         srFileIn = New StreamReader(NomeFileApply, System.Text.Encoding.UTF8)
         Do While Not srFileIn.EndOfStream
            FileLine = srFileIn.ReadLine()
            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))
            LineaStringa = String.Empty
            For ik = 2 To FileLine.Length - 4 Step 2
               LineaStringa &= If(Convert.ToInt32(FileLine.Substring(ik, 2), 16) = 0, " "c,
                                  Convert.ToChar(Convert.ToInt32(FileLine.Substring(ik, 2), 16)))
            Next
            ' -----------------------------------
            ' AGGIUNTO IL SUPPORTO AL FORMATO S20
            Select Case FileLine.Substring(0, 2)
               ' Only S1 (16-bit address) and S2 (24-bit address) records are stored; S0, S9 and
               ' any other record type are read but ignored.
               Case "S1"
                  Store_Line(FileLine, False)
               Case "S2"
                  Store_Line(FileLine, True)
               Case Else
                  'nessuna conversione
            End Select
            ' -----------------------------------
         Loop
         srFileIn.Close()
         ValByteTX = 0
         LabelStato = ResourcesLang(314)
         'CHIAMATA monitor: ---------------------------------------------------
         For ik = 1 To 11
            LabelStato = ResourcesLang(404) & " " & ik.ToString & " sec."
            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))
            ' ik > 10 allows 10 attempts here and in the loops that follow.
            If ik > 10 Then
               srFileIn.Close()
               Transmission_Error(ResourcesLang(317))
               Exit Sub
            End If
            ' Each handshake step resends its command once per iteration and stops as soon as the
            ' reply contains the expected marker, here &H6.
            RispRx = Ker_Command("MENU", False, Convert.ToChar(&H6))
            If RispRx.Contains(Convert.ToChar(&H6)) Then Exit For
         Next
         For ik = 1 To 11
            LabelStato = ResourcesLang(314) & " " & ik.ToString & " sec."
            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))
            If ik > 10 Then
               srFileIn.Close()
               Transmission_Error(ResourcesLang(407))
               Exit Sub
            End If
            ' The lowercase "menu" step expects the text "ok" in the reply rather than a control
            ' character.
            RispRx = Ker_Command("menu", False, "ok")
            If RispRx.Contains("ok") Then Exit For
         Next
         For ik = 1 To 11
            LabelStato = ResourcesLang(404) & " " & ik.ToString & " sec."
            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))
            If ik > 10 Then
               srFileIn.Close()
               Transmission_Error(ResourcesLang(408))
               Exit Sub
            End If
            RispRx = Ker_Command("GOD", False, Convert.ToChar(&H6))
            If RispRx.Contains(Convert.ToChar(&H6)) Then Exit For
         Next

         'CHIAMATA delete flash: ----------------------------------------------
         LabelStato = ResourcesLang(307)
         For ik = 1 To 11
            LabelStato = ResourcesLang(307) & ResourcesLang(314) & " " & ik.ToString & " sec."
            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))
            If ik > 10 Then
               srFileIn.Close()
               Transmission_Error(ResourcesLang(308))
               Exit Sub
            End If
            ' The erase step sends character &H2 and waits for &H16 in the reply.
            RispRx = Ker_Command(Convert.ToChar(&H2), True, Convert.ToChar(&H16))
            If RispRx.Contains(Convert.ToChar(&H16)) Then Exit For
         Next

         LabelStato = ResourcesLang(409)

         ' ****************************************************************************************
         ' chiamata load code modificata in forma estesa per ulteriore verifica appena prima di 
         ' Caricare il codice.
         ' serve a verificare che effettivamente il PDK3808 risponda all'nvio della sequenza di
         ' Caricamento.
         ' il comando viene ripetuto 10 volte in attesa che il PDK3808 renta disponibile la memoria
         ' flash senza la quale non sarebbe poso che il PDK accetti qualunque altro comando di caricamento
         ' ***************************************************************************************
         For ik = 1 To 11
            ' This loop sends nothing and only waits for &H6 or &HF. It uses ik >= 10, so at most
            ' 10 waits happen. A failure inside the wait is reported as error 411 instead of
            ' reaching the outer generic handler.
            Try

               RispRx = AttesaRS232Stringa(Convert.ToChar(&H6), False, TimeOutTx)
               If RispRx.Contains(Convert.ToChar(&H6)) Or RispRx.Contains(Convert.ToChar(&HF)) Then Exit For

               LabelStato = ResourcesLang(410) & " " & ik.ToString & " sec."
               If ik >= 10 Then
                  srFileIn.Close()
                  Transmission_Error(ResourcesLang(411))
                  Exit Sub
               End If

            Catch ex As Exception
               srFileIn.Close()
               Transmission_Error(ResourcesLang(411))
               Exit Sub
            End Try
            ' The cancel check sits outside the inner Try, so its ApplicationException reaches the
            ' outer cancel handler rather than the inner catch.
            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))

         Next

         LabelStato = ResourcesLang(322)

         Indirizzo = APPLI_START
         ' The loop runs (&H7F80 \ LOAD_LEN) + 1 times, each sending one LOAD_LEN chunk starting
         ' at APPLI_START and advancing Indirizzo by the same step.
         For Addr32 = 0 To &H7F80 Step LOAD_LEN
            Threading.Thread.Sleep(1)
            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))

            ' Flash programming
            If Not Load_Line(Indirizzo, LOAD_LEN, True) Then
               srFileIn.Close()
               Transmission_Error(ResourcesLang(405))
               Exit Sub
            End If
            ' Progress for the first region is the offset within it, since pMinAddr stays 0.
            ValByteTX = (Addr32 - pMinAddr)
            Indirizzo += LOAD_LEN
         Next

         ' The second region starts at PAGES_START, but Load_Line still indexes ElencoByte by
         ' Address - APPLI_START, so it reads from the same buffer.
         Indirizzo = PAGES_START
         For Addr16 = 0 To &H7F80 Step LOAD_LEN
            Threading.Thread.Sleep(1)
            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))

            ' Flash programming
            If Not Load_Line(Indirizzo, LOAD_LEN, True) Then
               srFileIn.Close()
               Transmission_Error(ResourcesLang(324))
               Exit Sub
            End If
            ' Progress for the second region is shifted by APPLI_LEN so the bar continues after
            ' the first region.
            ValByteTX = (Addr16 - pMinAddr) + APPLI_LEN
            Indirizzo += LOAD_LEN
         Next

         ' Fine trasmissione codice
         If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))
         ' The terminator first has the size of a data packet, 4 address bytes plus LOAD_LEN data
         ' bytes.
         If Not Load_End(LOAD_LEN + 4) Then
            srFileIn.Close()
            Transmission_Error(ResourcesLang(324))
            Exit Sub
         End If

         If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))
         srFileIn.Close()
         ValByteTX = ValByteTotali

         LabelStato = ResourcesLang(325)
         Termina()

         'compilazione campi testo
         Messaggio = ResourcesLang(325)
         Titolo = ResourcesLang(607)
         'settaggio flag per la terminazione delle trasmissioni
         FlgOK = True
         FlgClose = True

      Catch exAa As ApplicationException
         Termina()
         If srFileIn IsNot Nothing Then srFileIn.Close()
         'compilazione campi testo
         Messaggio = ResourcesLang(316)
         Titolo = ResourcesLang(191)
         'settaggio flag per la terminazione delle trasmissioni
         FlgOK = False
         FlgClose = True
      Catch ex As Exception
         Termina()
         If srFileIn IsNot Nothing Then srFileIn.Close()
         'compilazione campi testo
         Messaggio = ex.Message
         Titolo = ResourcesLang(112)
         'settaggio flag per la terminazione delle trasmissioni
         FlgOK = False
         FlgClose = True
      End Try
   End Sub

   Public Sub Store_Line(ByVal Line As String, ByVal FlgS20 As Boolean)
      ' Parses one S-record and copies its data bytes into ElencoByte, widening pMinAddr/pMaxAddr
      ' on the way.
      Dim i As Integer
      Dim AddressTmp As Integer
      Dim Lung As Integer
      Dim Dati As String
      'Lunghezza del record
      Lung = Convert.ToInt32(Line.Substring(2, 2), 16)
      If FlgS20 Then
         AddressTmp = Convert.ToInt32(Line.Substring(4, 6), 16)
      Else
         AddressTmp = Convert.ToInt32(Line.Substring(4, 4), 16)
      End If

      ' The bound is the record's start address plus Lung - 1. For S1 records it is taken before
      ' APPLI_START is added.
      AddressTmp += (Lung - 1)

      If pMinAddr > AddressTmp Then
         pMinAddr = AddressTmp
      End If
      If pMaxAddr < AddressTmp Then
         pMaxAddr = AddressTmp
      End If
      'Indirizzo e dati
      If FlgS20 Then
         ' An S2 address takes 3 bytes, so the data starts at position 10 and is Lung - 4 bytes
         ' long.
         Dati = Line.Substring(10, (Lung - 4) * 2)  ' - 4(cksum+addr2byte) tolto size cks 2 address.
         AddressTmp = Convert.ToInt32(Line.Substring(4, 6), 16)
      Else
         Dati = Line.Substring(8, (Lung - 3) * 2) ' - 3 tolto size cks 2 address 
         ' The 16-bit S1 address is an offset into the application area.
         AddressTmp = Convert.ToInt32(Line.Substring(4, 4), 16) + APPLI_START
      End If
      i = 0
      ' Each hex pair goes to the next consecutive address, so the record's bytes land
      ' contiguously from AddressTmp.
      For k As Integer = 0 To Dati.Length - 2 Step 2
         ' The index is the address minus APPLI_START. An S2 record below APPLI_START or past
         ' APPLI_START + &H10000 throws ArgumentOutOfRangeException.
         ElencoByte.Item(AddressTmp + i - APPLI_START) = Convert.ToByte(Dati.Substring(k, 2), 16)
         i += 1
      Next
   End Sub

   ''Scrittura line to PDK3808
   Public Function Load_Line(ByVal Address As Integer, ByVal Load_Len As Integer, ByVal Flg36109 As Boolean) As Boolean
      ' Sends one chunk as a 4-byte address followed by data, and returns True when the chunk is
      ' all &HFF or the device answers &H6.
      Dim ik As Integer
      Dim Indice As Integer
      Dim ia As Integer
      Dim sAddress4bytes(3) As Byte
      Dim sBuf As Byte
      Dim DatOk As Boolean
      Dim sComString As String

      DatOk = False
      Dim BufRS232(4 + LOAD_LEN) As Byte 'modificato in accordo al nuovo invio: 2019

      ' The address becomes 8 hex digits split into 4 big-endian bytes; for example, &H12345 gives
      ' "00012345", which becomes 00 01 23 45.
      sTmp = Convert.ToString(Address, 16)
      sTmp = sTmp.PadLeft(8, "0"c)
      For ik = 0 To 7 Step 2
         sAddress4bytes(ik \ 2) = Convert.ToByte(sTmp.Substring(ik, 2), 16)
      Next

      ' This scan stops at the first non-&HFF byte. If none is found, nothing is sent and the
      ' function still returns True, so blank flash is skipped.
      For ia = 0 To Load_Len - 1
         sBuf = If(Flg36109, ElencoByte.Item(Address + ia - APPLI_START), ElencoByte.Item(Address + ia))
         If sBuf <> &HFF Then
            DatOk = True
            Exit For
         End If
      Next
      If DatOk = True Then
         ComRS232.Encoding = System.Text.Encoding.Default
         ' Stale input is discarded so the acknowledgement read below belongs to this packet.
         ComRS232.DiscardInBuffer()
         ' BufRS232 holds 5 + LOAD_LEN bytes (VB upper bound), while DimPack + 4 bytes are filled
         ' and written; the data index shifts back by the 4 address bytes.
         For ic As Integer = 0 To (DimPack + 4) - 1
            If ic < 4 Then
               BufRS232(ic) = sAddress4bytes(ic)
            Else
               Indice = If(Flg36109, Address + ic - APPLI_START - 4, Address + ic - 4)
               BufRS232(ic) = ElencoByte.Item(Indice)
            End If
         Next
         ComRS232.Write(BufRS232, 0, DimPack + 4)

         ' Anything other than &H6 within TimeOutTx makes the chunk fail, and the caller aborts
         ' the transfer.
         sComString = AttesaRS232Stringa(Convert.ToChar(&H6), True, TimeOutTx)
         If Not sComString.Contains(Convert.ToChar(&H6)) Then
            Return False
         End If
      End If
      Return True
   End Function


   Public Function Load_End(ByVal Num255 As Short) As Boolean
      ' Repeatedly sends a block of &HFF bytes until the device acknowledges with &H6, for up to
      ' 60 attempts.
      Dim ik As Integer
      Dim sString As String
      Dim ic As Integer

      Dim BufferTerminazione(0) As Byte
      Array.Resize(BufferTerminazione, Num255)
      For ik = 0 To Num255 - 1
         BufferTerminazione(ik) = &HFF
      Next
      ' Each attempt waits 500 ms for the reply.
      ComRS232.ReadTimeout = 500
      For ic = 1 To 60
         Try
            ' The first three attempts send the full Num255 bytes; from the fourth on, only 4
            ' bytes of &HFF are sent.
            If ic = 4 Then
               Num255 = 4
               Array.Resize(BufferTerminazione, Num255)
               For ik = 0 To Num255 - 1
                  BufferTerminazione(ik) = &HFF
               Next
            End If
            ComRS232.Write(BufferTerminazione, 0, Num255)

            sString = AttesaRS232Stringa(Convert.ToChar(&H6), True, 500)

            If sString.Contains(Convert.ToChar(&H6)) Then
               Return True
            Else
               LabelStato = ResourcesLang(323) & " " & ic.ToString & " sec."
            End If
         Catch exA As Exception
            ' Any exception during an attempt ends the termination phase as a failure immediately.
            Return False
         End Try
         ' Cancellation returns True so the caller skips the error branch and then throws at its
         ' own FlgAnnulla check.
         If FlgAnnulla Then Return True
      Next

      Return False
   End Function

End Class
