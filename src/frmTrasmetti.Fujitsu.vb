' Runs a serial download into a target CPU over ComRS232, in a fixed sequence driven by
' TxProgrammaFujitsu. The sequence resets the CPU, synchronises with it, sends a RAM loader taken
' from an S-record file, starts that loader, erases flash, and then sends every S2 record of
' NomeFileSys. The steps share the port, BootArray, the progress counters and the FlgAnnulla
' cancel flag. Order matters: Reset_CPU opens the port at 9600 baud, and only BootIniFuji switches
' it to 115200 for the steps that follow.
Imports System.IO
Imports System.Text
Imports System.Threading
Imports ComponentFactory.Krypton.Toolkit

Partial Public Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Gestione Protocollo Fujitsu - Renesas"

    ''' <summary>
    ''' SyncroFuji, LoadBootFuji, Erase_Flash and LoadFileS20Fuji return True on cancel, so each
    ''' ElseIf turns a cancel into an ApplicationException, which is reported as a cancel. Any other
    ''' exception is reported with its own message. A step that returns False calls
    ''' Transmission_Error and exits without calling Termina.
    ''' </summary>
    Public Sub TxProgrammaFujitsu()
        Try
            '****************************************
            'Carica Boot file FUJITSU
            '****************************************
            BootFileFujitsu()

            '****************************************
            'Reset_CPU
            '****************************************
            LabelStato = "Reset CPU..."
            Reset_CPU()

            '****************************************
            'SYNCHRONIZATION BOOT MODE
            '****************************************
            If Not SyncroFuji() Then
                Transmission_Error(ResourcesLang(308))
                Exit Sub
            ElseIf FlgAnnulla Then
                Throw New ApplicationException(ResourcesLang(316))
            End If

            '****************************************
            'Change of transmission frequency
            '****************************************
            LabelStato = ResourcesLang(414)

            ' Both fixed frames go out at 9600 baud, and no reply is read; the 500 ms pauses are
            ' the only pacing.
            Dim Changefreq As Byte() = {&H1, &H3, &HF4, &HBF, 0, 0, 1, 0, &HFF}
            ComRS232.DiscardInBuffer()
            ComRS232.Write(Changefreq, 0, 9)
            Thread.Sleep(500)

            Dim ChangefreqCmd As Byte() = {&H1, &H2, &HF4, &HBF, 0, 0, 4, 0}
            ComRS232.DiscardInBuffer()
            ComRS232.Write(ChangefreqCmd, 0, 8)
            Thread.Sleep(500)

            '****************************************
            'Transferring Boot file
            '****************************************
            LabelStato = ResourcesLang(311)
            If Not LoadBootFuji() Then
                Transmission_Error(ResourcesLang(313))
                Exit Sub
            ElseIf FlgAnnulla Then
                Throw New ApplicationException(ResourcesLang(316))
            End If

            '****************************************
            'Initialization BOOT file (Writing in ram execution)
            '****************************************
            LabelStato = ResourcesLang(309)
            If Not BootIniFuji() Then
                Transmission_Error(ResourcesLang(310))
                Exit Sub
            ElseIf FlgAnnulla Then
                Throw New ApplicationException(ResourcesLang(316))
            End If

            '****************************************
            'ERASE BLOCK
            '****************************************
            LabelStato = ResourcesLang(409)
            If Not Erase_Flash() Then
                Transmission_Error(ResourcesLang(415))
                Exit Sub
            ElseIf FlgAnnulla Then
                Throw New ApplicationException(ResourcesLang(316))
            End If
            Thread.Sleep(DELAY_TIME)

            ' After the erase, "n" must be answered with "data" and "HEXDWL" plus a carriage
            ' return must come back, before any S2 record is sent.
            If Not Ker_Command("n", True, "data").Contains("data") Then
                Transmission_Error(ResourcesLang(416))
                Exit Sub
            ElseIf Not Ker_Command("HEXDWL" & Convert.ToChar(13), True, "HEXDWL").Contains("HEXDWL") Then
                Transmission_Error(ResourcesLang(417))
                Exit Sub
            End If

            '****************************************
            'Loading S20 file
            '****************************************
            LabelStato = ResourcesLang(418)
            If Not LoadFileS20Fuji() Then
                Transmission_Error(ResourcesLang(324))
                Exit Sub
            ElseIf FlgAnnulla Then
                Throw New ApplicationException(ResourcesLang(316))
            End If

            '****************************************
            'Terminazione
            '****************************************
            LabelStato = ResourcesLang(325)
            Termina()

            ' When FlgLoadAppli is set, the completion message and title are left empty.
            If FlgLoadAppli = False Then
                Messaggio = ResourcesLang(325)
                Titolo = ResourcesLang(421)
            Else
                Messaggio = String.Empty
                Titolo = String.Empty
            End If


            FlgOK = True
            FlgClose = True

        Catch ex As ApplicationException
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

    ''' <summary>
    ''' Fills BootArray with the data fields of the RAM loader, the S-record file
    ''' SysDlcDirectory &amp; Terminale.PathBoot, as hex text in file order.
    ''' </summary>
    Private Sub BootFileFujitsu()
        Dim DimAddr As Integer
        ' BootArray is reused across runs, so it is cleared rather than appended to.
        If BootArray Is Nothing Then BootArray = New List(Of String)
        BootArray.Clear()
        ' Example: a 42-character S1 line keeps 42 - 6 - 4 = 32 characters from index 8, which is
        ' 16 data bytes without the type, count, address or checksum.
        For Each Linea As String In File.ReadAllLines(SysDlcDirectory & Terminale.PathBoot)
            ' The address width is 4, 6 or 8 hex characters for S1, S2 or S3, and every other
            ' record type is skipped. A line shorter than two characters makes Substring throw.
            Select Case Linea.Substring(0, 2)
                Case "S1" : DimAddr = 4
                Case "S2" : DimAddr = 6
                Case "S3" : DimAddr = 8
                Case Else : Continue For
            End Select
            ' Dopo tipo, lunghezza e indirizzo fino al check escluso
            BootArray.Add(Linea.Substring(4 + DimAddr, Linea.Length - 6 - DimAddr))
        Next
    End Sub

    ''' <summary>
    ''' RTS is pulsed high for 50 ms and then DTR is raised: at once for a CanOpen terminal,
    ''' otherwise after 300 ms. SyncroFuji sets ComRS232 to Nothing before calling this, so this
    ''' relies on SettingPort to supply the port.
    ''' </summary>
    Public Sub Reset_CPU()
        SettingPort(9600)

        ComRS232.Open()
        ComRS232.RtsEnable = True
        Thread.Sleep(50)
        ComRS232.RtsEnable = False

        If Terminale.CanOpen Then
            ComRS232.DtrEnable = True
            Thread.Sleep(10)
        Else
            Thread.Sleep(300)
            ComRS232.DtrEnable = True
        End If
    End Sub

    ''' <summary>
    ''' Each attempt sends "V" and expects character 70, the "F" that BootIniFuji also checks for. A
    ''' miss closes the port and resets the CPU. Because i &gt;= 10 fails before the tenth send, at
    ''' most 9 attempts are made.
    ''' </summary>
    Public Function SyncroFuji() As Boolean
        LabelStato = ResourcesLang(307)

        For i As Integer = 1 To 11
            If FlgAnnulla Then Return True

            LabelStato = ResourcesLang(307) & ResourcesLang(314) & " " & i.ToString

            If i >= 10 Then
                Transmission_Error(ResourcesLang(308))
                Return False
            End If

            If Ker_Command("V", True, Convert.ToChar(70)).Contains(Convert.ToChar(70)) Then Exit For
            ComRS232.Close()
            ComRS232 = Nothing
            Reset_CPU()

        Next
        Return True
    End Function

    ''' <summary>
    ''' After the 8-byte header, exactly BOOT_LEN bytes are written one at a time, with Command(0)
    ''' reused as the buffer. Byte i comes from characters 2i and 2i+1 of the joined hex (for
    ''' example, i = 3 reads characters 6–7). Too little boot data makes Substring throw, and any
    ''' extra data is not sent.
    ''' </summary>
    Public Function LoadBootFuji() As Boolean
        Dim Indice As Integer
        Dim Dati As String = String.Empty

        Dim Command As Byte() = {&H1, &H3, 0, 0, &H3, 0, 0, &H2B}
        pMinAddr = 0
        pMaxAddr = BOOT_LEN
        ValByteTotali = BOOT_LEN

        ComRS232.DiscardInBuffer()
        ComRS232.Write(Command, 0, 8)
        Thread.Sleep(DELAY_TIME)

        For j = 0 To BootArray.Count - 1
            Dati += BootArray(j)
        Next

        Indice = 0
        For i As Integer = 0 To BOOT_LEN - 1
            If FlgAnnulla Then Return True

            ' Inside the loop i stays below BOOT_LEN, so ValByteTX simply follows i.
            ValByteTX = If(i >= BOOT_LEN, BOOT_LEN, i)

            'Invio dati
            ComRS232.DiscardInBuffer()
            Command(0) = Convert.ToByte(Dati.Substring(Indice, 2), 16)
            ComRS232.Write(Command, 0, 1)
            Indice += 2

        Next

        ValByteTX = ValByteTotali

        Thread.Sleep(DELAY_TIME)
        Return True

    End Function

    ''' <summary>
    ''' The three frames are sent at 9600 baud before the switch to 115200. Each reply must then
    ''' contain its text, in order: "V" twice answered with "F", "R" and "i" answered with "&gt;",
    ''' and "b" answered with "check". The first miss returns False.
    ''' </summary>
    Public Function BootIniFuji() As Boolean
        Dim SendFF_FF As Byte() = {&H1, &H3, &H80, &H6, 0, 0, 1, 0, 0}
        Dim Start_Address As Byte() = {&H1, &H3, &H81, &H6, 0, 0, 1, 0, &HFF}
        Dim Parameter_size As Byte() = {&H1, &H3, &HFE, &HFF, 2, 0, 2, 0, 0, &HD0, 1, 4, 0, 0, 3, 0}

        ComRS232.DiscardInBuffer()
        ComRS232.Write(SendFF_FF, 0, 9)
        Thread.Sleep(DELAY_TIME)

        ComRS232.DiscardInBuffer()
        ComRS232.Write(Start_Address, 0, 9)
        Thread.Sleep(DELAY_TIME)

        ComRS232.DiscardInBuffer()
        ComRS232.Write(Parameter_size, 0, 16)
        Thread.Sleep(DELAY_TIME)

        ComRS232.BaudRate = 115200
        DatiCOM = ComRS232.PortName & " : " & ComRS232.BaudRate.ToString & " , " & ComRS232.Parity.ToString & " , " & ComRS232.DataBits.ToString & " , " & ComRS232.StopBits.ToString

        If Not Ker_Command("V", True, "F").Contains("F") Then Return False
        If Not Ker_Command("V", True, "F").Contains("F") Then Return False

        If Not Ker_Command("R" & Convert.ToChar(13), True, ">").Contains(">") Then Return False
        'Writing in ram execution   Writing of flash ROM----------
        If Not Ker_Command("i" & Convert.ToChar(13), True, ">").Contains(">") Then Return False
        If Not Ker_Command("b", True, "check").Contains("check") Then Return False

        Thread.Sleep(1000)
        Return True
    End Function

    Public Function Erase_Flash() As Boolean
        Dim Risposta As String = String.Empty
        Dim Ris As Boolean = False

        ComRS232.DiscardInBuffer()
        ' "c" is sent only once; the loop afterwards just waits for "OK" and shows the attempt
        ' count in the status label.
        ComRS232.Write("c")

        'c clear block all    Timeout 50 se
        For i As Integer = 1 To 51
            Try
                If FlgAnnulla Then Return True
                ' i reaches 50 before 51, so at most 49 waits of TimeOutTx each are
                ' made before the erase counts as failed.
                If i >= 50 Then
                    Ris = False
                    Exit For
                End If

                Risposta = AttesaRS232Stringa("OK", True, TimeOutTx)
                If Risposta.Contains("OK") Then
                    Ris = True
                    Exit For
                End If

                LabelStato = ResourcesLang(410) & " " & i.ToString & " sec."

            Catch ex As Exception
                ' An exception during the wait counts as a failed erase instead of reaching the
                ' caller's handler.
                Return False
            End Try

        Next

        Return Ris

    End Function

    ''' <summary>
    ''' Every line counts toward pMaxAddr and ValByteTotali, so lines that are not S2 still advance
    ''' the progress count without being sent. Each S2 line is written as the text "S2" followed by
    ''' its hex pairs as binary bytes, and it must be answered with character 6 within TimeOutTx.
    ''' </summary>
    Public Function LoadFileS20Fuji() As Boolean
        Dim FileSys As New StreamReader(NomeFileSys, Encoding.UTF8)
        Dim lines As New List(Of String)
        Dim risposta As String

        pMinAddr = 0
        pMaxAddr = 0
        Do Until FileSys.EndOfStream
            pMaxAddr += 1
            lines.Add(FileSys.ReadLine())
        Loop
        FileSys.Close()

        ValByteTotali = pMaxAddr
        ValByteTX = 0

        For i As Integer = 0 To pMaxAddr - 1
            If FlgAnnulla Then Return True
            ValByteTX = i
            If lines(i).Substring(0, 2) = "S2" Then

                Dim Comando As Byte() = {Convert.ToByte(lines(i).Substring(2, 2), 16), Convert.ToByte(lines(i).Substring(4, 2), 16), Convert.ToByte(lines(i).Substring(6, 2), 16), _
                                         Convert.ToByte(lines(i).Substring(8, 2), 16)}

                ' Count - 3 bytes are added from character 10 onward. Example: a count of 0x14
                ' gives j = 0..16, so Comando holds 21 bytes: the count, 3 address bytes, 16 data
                ' bytes and the checksum.
                For j As Integer = 0 To Convert.ToInt32(lines(i).Substring(2, 2), 16) - 4
                    Array.Resize(Comando, j + 5)
                    Comando(j + 4) = Convert.ToByte(lines(i).Substring(10 + (j * 2), 2), 16)
                Next

                'Scrive Comando
                ComRS232.DiscardInBuffer()
                ComRS232.Write("S2")
                ComRS232.Write(Comando, 0, Comando.Count)
                risposta = AttesaRS232Stringa(Convert.ToChar(6), True, TimeOutTx)

                ' On a missing reply, this method sets the result fields itself before it returns
                ' False.
                If Not risposta.Contains(Convert.ToChar(6)) Then
                    Messaggio = ResourcesLang(407)
                    Titolo = ResourcesLang(405)
                    FlgOK = False
                    FlgClose = True
                    Return False
                End If

            End If
        Next

        ValByteTX = ValByteTotali
        Thread.Sleep(1000)

        Return True
    End Function

#End Region

End Class
