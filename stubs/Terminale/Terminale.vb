' Stand-in for the operator terminal / PLC that LogicLoader talks to over the serial line. It opens
' the other end of the pseudo-terminal pair with SerialPort and answers each exchange of the
' transfer code as that code expects it: H8 boot loader, framed commands (STX "00" command check
' ETX, check = sum of the characters modulo 256 as two upper-case hex digits, as CalcolaCheck),
' erase and packets, CAN lines and page blocks, the page check, the PLC program and the Fujitsu boot
' ROM and RAM loader. It holds a flash memory (address to byte, FFh = erased) and writes it as
' S-records to the file named on its command line after each transfer.
' Use: mono Terminale.exe PORTA FILE_MEMORIA
Imports System.IO
Imports System.IO.Ports
Imports System.Text
Imports System.Threading

Module Terminale

    Const STX As Byte = &H2
    Const ETX As Byte = &H3
    Const ACK As Byte = &H6
    Const DIM_PACK As Integer = 128            ' dati di un pacchetto (DimPack del programma)
    Const SILENZIO As Integer = 6000           ' ms senza byte: si torna allo stato iniziale

    Private Enum Stato
        Attesa              ' stato iniziale
        Pacchetti           ' 4 byte di indirizzo e DIM_PACK byte di dati, ACK a ciascuno
        DopoCancellazione   ' STX: righe incorniciate, altrimenti pacchetti
        RamLoader           ' loader Fujitsu in esecuzione
    End Enum

    Private Porta As SerialPort
    Private FileMemoria As String
    Private ReadOnly Memoria As New SortedDictionary(Of Integer, Byte)
    Private Modificata As Boolean
    Private StatoAttuale As Stato = Stato.Attesa
    Private ReadOnly Pacchetto As New List(Of Byte)

    Sub Main(ByVal Argomenti As String())
        FileMemoria = Argomenti(1)
        Porta = New SerialPort(Argomenti(0), 19200, Parity.None, 8, StopBits.One)
        Porta.Open()
        Console.WriteLine("Terminale in ascolto su " & Argomenti(0) & ", memoria in " & FileMemoria)
        Do
            Dim B As Integer = Leggi(SILENZIO)
            If B < 0 Then
                ' La porta del programma e' chiusa: fine trasferimento
                ScriviMemoria()
                StatoAttuale = Stato.Attesa
                Pacchetto.Clear()
                Continue Do
            End If
            Select Case StatoAttuale
                Case Stato.Pacchetti
                    RiceviPacchetto(B)
                Case Stato.DopoCancellazione
                    If B = STX Then
                        StatoAttuale = Stato.Attesa
                        Cornice()
                    Else
                        StatoAttuale = Stato.Pacchetti
                        RiceviPacchetto(B)
                    End If
                Case Stato.RamLoader
                    ComandoRamLoader(B)
                Case Else
                    Comando(B)
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' Next byte, or -1 after Attesa ms of silence.
    ''' </summary>
    Private Function Leggi(ByVal Attesa As Integer) As Integer
        Porta.ReadTimeout = Attesa
        Try
            Return Porta.ReadByte()
        Catch ex As TimeoutException
            Return -1
        End Try
    End Function

    Private Function LeggiByte(ByVal Numero As Integer) As Byte()
        Dim Dati As New List(Of Byte)
        While Dati.Count < Numero
            Dim B As Integer = Leggi(SILENZIO)
            If B < 0 Then Exit While
            Dati.Add(CByte(B))
        End While
        Return Dati.ToArray()
    End Function

    Private Sub Invia(ByVal ParamArray Dati As Byte())
        Porta.Write(Dati, 0, Dati.Length)
    End Sub

    Private Sub InviaTesto(ByVal Testo As String)
        Invia(Encoding.ASCII.GetBytes(Testo))
    End Sub

    ''' <summary>
    ''' The address in the first four bytes, high byte first.
    ''' </summary>
    Private Function Indirizzo32(ByVal Dati As IList(Of Byte)) As Integer
        Return (CInt(Dati(0)) << 24) Or (CInt(Dati(1)) << 16) Or (CInt(Dati(2)) << 8) Or Dati(3)
    End Function

    Private Function Check(ByVal Testo As String) As String
        Dim Somma As Integer = 0
        For Each C As Char In Testo
            Somma += AscW(C)
        Next
        Return (Somma Mod 256).ToString("X2")
    End Function

    ''' <summary>
    ''' First byte of an exchange in the initial state.
    ''' </summary>
    Private Sub Comando(ByVal B As Integer)
        Select Case B
            Case &H0                    ' sincronizzazione H8
                Invia(&H0)
            Case &H55                   ' attivazione boot loader H8
                Invia(&HAA)
                BootLoaderH8()
            Case STX
                Cornice()
            Case &H1                    ' boot ROM Fujitsu
                CorniceFujitsu()
            Case AscW("V"c)
                InviaTesto("F")
        End Select
    End Sub

    ''' <summary>
    ''' Two length bytes, high first, and that many loader bytes, each echoed; AAh after the last
    ''' echo, then the packets of the file.
    ''' </summary>
    Private Sub BootLoaderH8()
        Dim Lunghezza As Byte() = LeggiByte(2)
        If Lunghezza.Length < 2 Then Exit Sub
        For I As Integer = 1 To Lunghezza(0) * 256 + Lunghezza(1)
            Dim B As Integer = Leggi(SILENZIO)
            If B < 0 Then Exit Sub
            Invia(CByte(B))
        Next
        Thread.Sleep(300)
        Invia(&HAA)
        StatoAttuale = Stato.Pacchetti
    End Sub

    Private Sub RiceviPacchetto(ByVal B As Integer)
        Pacchetto.Add(CByte(B))
        If Pacchetto.Count < 4 + DIM_PACK Then Exit Sub
        If Pacchetto.All(Function(X) X = &HFF) Then
            ' Pacchetto di fine trasmissione
            StatoAttuale = Stato.Attesa
            ScriviMemoria()
        Else
            Scrivi(Indirizzo32(Pacchetto), Pacchetto.Skip(4).ToArray())
        End If
        Pacchetto.Clear()
        Invia(ACK)
    End Sub

    Private Sub Scrivi(ByVal Indirizzo As Integer, ByVal Dati As Byte())
        For I As Integer = 0 To Dati.Length - 1
            If Dati(I) = &HFF Then
                Memoria.Remove(Indirizzo + I)
            Else
                Memoria(Indirizzo + I) = Dati(I)
            End If
        Next
        Modificata = True
    End Sub

    ''' <summary>
    ''' After STX: a bare STX (nothing follows), a page block "00s" or a frame up to ETX.
    ''' </summary>
    Private Sub Cornice()
        Dim B As Integer = Leggi(150)
        If B < 0 Then
            ' STX da solo: cancellazione avviata, poi fine cancellazione
            Invia(&H16)
            Thread.Sleep(300)
            Invia(ACK)
            StatoAttuale = Stato.DopoCancellazione
            Exit Sub
        End If
        Dim Testo As New StringBuilder
        Do While B >= 0 AndAlso B <> ETX
            Testo.Append(ChrW(B))
            If Testo.ToString() = "00s" Then
                Dim Blocco As Byte() = LeggiByte(4 + 256)
                If Blocco.Length = 260 Then
                    If Not Blocco.All(Function(X) X = &HFF) Then
                        Scrivi(Indirizzo32(Blocco), Blocco.Skip(4).ToArray())
                    End If
                    Invia(ACK)
                End If
                Exit Sub
            End If
            B = Leggi(SILENZIO)
        Loop
        If B < 0 Then Exit Sub
        Dim Riga As String = Testo.ToString()
        If Riga.StartsWith("00") AndAlso Riga.Length >= 4 Then
            Dim Cmd As String = Riga.Substring(2, Riga.Length - 4)
            ' Una cornice con check errato resta senza risposta
            If Check(Riga.Substring(0, Riga.Length - 2)) <> Riga.Substring(Riga.Length - 2) Then Exit Sub
            ComandoIncorniciato(Cmd)
        ElseIf Riga = "SC" Then
            ' Avvio del programma PLC, poi pronto
            Invia(ACK)
            Thread.Sleep(1000)
            Invia(STX, ACK, ETX)
        Else
            Record(Riga)
            Invia(STX, ACK, ETX)
        End If
    End Sub

    Private Sub ComandoIncorniciato(ByVal Cmd As String)
        Console.WriteLine(Cmd)
        Select Case True
            Case Cmd = "menu", Cmd = "clf"
                InviaTesto("ok")
            Case Cmd = "CLF", Cmd = "GOD", Cmd = "SYS", Cmd = "PAG", Cmd = "LDF"
                Invia(ACK)
            Case Cmd = "RESET"
                Invia(STX, ACK, ETX)
                ScriviMemoria()
            Case Cmd.StartsWith("f") AndAlso Cmd.Length = 11
                ' Lettura: indirizzo a 8 cifre e numero di parole a 2 cifre
                Dim Indirizzo As Integer = Convert.ToInt32(Cmd.Substring(1, 8), 16)
                Dim Esadecimale As New StringBuilder
                For I As Integer = 0 To 2 * Convert.ToInt32(Cmd.Substring(9, 2), 16) - 1
                    Dim Valore As Byte = &HFF
                    Memoria.TryGetValue(Indirizzo + I, Valore)
                    Esadecimale.Append(Valore.ToString("X2"))
                Next
                InviaTesto(ChrW(STX) & Esadecimale.ToString() & Check(Esadecimale.ToString()) & ChrW(ETX))
            Case Cmd.StartsWith("S")
                Record(Cmd)
                Invia(STX, ACK, ETX)
            Case Else
                ' MENU e i passi della PT100
                Invia(STX, ACK, ETX)
        End Select
    End Sub

    ''' <summary>
    ''' Stores the data of an S1, S2 or S3 record.
    ''' </summary>
    Private Sub Record(ByVal Riga As String)
        Dim DimAddr As Integer
        Select Case Riga.Substring(0, Math.Min(2, Riga.Length))
            Case "S1" : DimAddr = 4
            Case "S2" : DimAddr = 6
            Case "S3" : DimAddr = 8
            Case Else : Exit Sub
        End Select
        Dim Dati As New List(Of Byte)
        For I As Integer = 4 + DimAddr To Riga.Length - 4 Step 2
            Dati.Add(Convert.ToByte(Riga.Substring(I, 2), 16))
        Next
        Scrivi(Convert.ToInt32(Riga.Substring(4, DimAddr), 16), Dati.ToArray())
    End Sub

    ''' <summary>
    ''' Boot ROM frame: 01h, operation, 4 address bytes (low first); 02h: two length bytes; 03h: two
    ''' length bytes (low first) and that many data bytes, which go to RAM; 04h: the loader runs.
    ''' </summary>
    Private Sub CorniceFujitsu()
        Dim Testa As Byte() = LeggiByte(5)
        If Testa.Length < 5 Then Exit Sub
        Select Case Testa(0)
            Case &H2
                LeggiByte(2)
            Case &H3
                Dim Lunghezza As Byte() = LeggiByte(2)
                If Lunghezza.Length = 2 Then LeggiByte(Lunghezza(0) + 256 * Lunghezza(1))
            Case &H4
                StatoAttuale = Stato.RamLoader
        End Select
    End Sub

    Private Sub ComandoRamLoader(ByVal B As Integer)
        Select Case ChrW(B)
            Case "V"c : InviaTesto("F")
            Case "R"c, "i"c : Leggi(SILENZIO) : InviaTesto(">")
            Case "b"c : InviaTesto("check")
            Case "c"c : InviaTesto("OK")
            Case "n"c : InviaTesto("data")
            Case "H"c
                LeggiByte(6)            ' EXDWL e CR
                InviaTesto("HEXDWL")
            Case "S"c
                Dim Resto As Byte() = LeggiByte(2)
                If Resto.Length < 2 OrElse Resto(0) <> AscW("2"c) Then Exit Sub
                ' Indirizzo di 3 byte, dati e checksum
                Dim Record As Byte() = LeggiByte(Resto(1))
                If Record.Length < 4 Then Exit Sub
                Scrivi((CInt(Record(0)) << 16) Or (CInt(Record(1)) << 8) Or Record(2), Record.Skip(3).Take(Record.Length - 4).ToArray())
                Invia(ACK)
        End Select
    End Sub

    ''' <summary>
    ''' The memory as S3 records of up to 16 bytes, one run of consecutive addresses at a time.
    ''' </summary>
    Private Sub ScriviMemoria()
        If Not Modificata Then Exit Sub
        Dim Righe As New List(Of String) From {"S0030000FC"}
        Dim Indirizzi As Integer() = Memoria.Keys.ToArray()
        Dim I As Integer = 0
        While I < Indirizzi.Length
            Dim Inizio As Integer = Indirizzi(I)
            Dim Dati As New List(Of Byte)
            Do
                Dati.Add(Memoria(Indirizzi(I)))
                I += 1
            Loop While I < Indirizzi.Length AndAlso Dati.Count < 16 AndAlso Indirizzi(I) = Inizio + Dati.Count
            Dim Corpo As New List(Of Byte)
            Corpo.Add(CByte(Dati.Count + 5))
            Corpo.AddRange(BitConverter.GetBytes(Inizio).Reverse())
            Corpo.AddRange(Dati)
            Dim Somma As Integer = Corpo.Sum(Function(X) CInt(X))
            Righe.Add("S3" & String.Concat(Corpo.Select(Function(X) X.ToString("X2"))) & (255 - (Somma Mod 256)).ToString("X2"))
        End While
        Righe.Add("S70500000000FA")
        File.WriteAllLines(FileMemoria, Righe)
        Modificata = False
    End Sub

End Module
