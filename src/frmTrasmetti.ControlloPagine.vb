' Checks that the memory pages on a device connected over the serial port match the records in
' pages.s20. It reads the whole file into a list. It then waits until the device answers both the
' "MENU" and "menu" commands. For each record it sends a framed read request and compares the hex
' data that comes back with the data field of that record. The first mismatch, missing reply,
' cancellation or exception resets the device where shown, calls Termina and leaves its outcome in
' Messaggio, Titolo, FlgOK and FlgClose. Progress is published through LabelStato, ValByteTotali
' and ValByteTX.
Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports System.Text

Partial Public Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Controllo delle pagine caricate"

    ''' <summary>
    ''' Runs synchronously and blocks the calling thread on sleeps and serial reads, so callers
    ''' learn the result only from the shared flags and message fields, since there is no return
    ''' value.
    ''' </summary>
    Public Sub CheckLoadedPages()

        Try

            LabelStato = ResourcesLang(115) & " ...."

            Thread.Sleep(1000)

            SettingPort(115200)

            ' ReadTimeout is set after the port is opened, so it also applies when the port was
            ' already open.
            If Not ComRS232.IsOpen Then ComRS232.Open()
            ComRS232.ReadTimeout = DELAY_SHOW

            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))

            ' pages.s20 is always taken from the same folder as the application file.
            Dim NomeDir As String = System.IO.Path.GetDirectoryName(NomeFileApply)

            NomeFilePages = NomeDir & "/pages.s20"

            Dim Lett_S20 As New StreamReader(NomeFilePages, System.Text.Encoding.UTF8)
            Dim F_Pages As New List(Of String)

            ' pMaxAddr ends up as the number of lines read, not as an address: a 300-line file
            ' gives 300, and the later loop visits indexes 0 to 299.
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

            ' Each pass sends "MENU" and stops once the reply holds an ETX character. Pass 21
            ' reports Err.1 and returns without the RESET or the Termina call used on the other
            ' failure paths.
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

                ' In remote mode the input buffer is left alone and the current timeout is kept.
                If FlgRemote = False Then
                    ComRS232.DiscardInBuffer()
                    ComRS232.ReadTimeout = 5000
                End If

                Dim Address As Integer
                Dim NumByteAppl As Integer
                Dim lCheck As String
                Dim SizePage As Integer

                ' The digit after the record type selects the address width: 4, 6 or 8 hex digits
                ' for types 1, 2 and 3. Any other type gets Address -1, so no request is sent for
                ' it.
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

                ' SizePage is the number of address bytes plus one checksum byte. For an S1 line
                ' with count 13 hex (19), 19-3 = 16 data bytes, and \2 gives NumByteAppl 8, which
                ' is half the data byte count.
                NumByteAppl = (Convert.ToInt32(F_Pages.Item(cntAddr).Substring(2, 2), 16) - SizePage) \ 2

                If Address >= 0 Then

                    ' Address 1A00 hex with NumByteAppl 8 gives the payload "00f00001A0008". Hex
                    ' yields uppercase digits, padded to 8 and 2 characters.
                    lCheck = "00f" & Hex(Address).PadLeft(8, "0"c) & Hex(NumByteAppl).PadLeft(2, "0"c)

                    Dim nTent As Integer = 0

                    Do

                        nTent += 1

                        ' The frame is STX, the payload, the CalcolaCheck result for that payload,
                        ' then ETX.
                        Dim Rec_Appl As String = Convert.ToChar(2) & lCheck & CalcolaCheck(lCheck) & Convert.ToChar(3)

                        ComRS232.Write(Rec_Appl)

                        ' Waits for ETX with 1500 as the timeout argument. "Read Error" or a reply
                        ' shorter than 8 characters triggers a retry, for at most 5 sends per
                        ' block.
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

                    If Risposta = String.Empty OrElse Risposta = "Read Error" OrElse Risposta.Length < 8 Then
                        LabelStato = ResourcesLang(112)
                        Ker_Command("RESET", False, Convert.ToChar(6))
                        Termina()
                        Messaggio = ResourcesLang(407)
                        Titolo = ResourcesLang(115)
                        FlgOK = False
                        FlgClose = True
                        Exit Sub
                    End If

                    Dim FlgUguali As Boolean = False

                    Dim DatiLetti As String = String.Empty
                    Dim DatiFile As String = String.Empty

                    ' A reply shorter than NumByteAppl*4+4 leaves DatiLetti and DatiFile empty and
                    ' counts as a mismatch. The reply data is read from index 1, and the file data
                    ' starts right after type, count and address (SizePage*2+2, which is 8 for S1).
                    If Risposta.Length >= (NumByteAppl * 4 + 4) Then
                        ' With NumByteAppl 8 the reply must be at least 36 characters long, and 32
                        ' hex characters are compared. String equality is case-sensitive, so the
                        ' device must return hex digits in the same case as the file.
                        DatiLetti = Risposta.Substring(1, NumByteAppl * 4)
                        DatiFile = F_Pages.Item(cntAddr).Substring(SizePage * 2 + 2, NumByteAppl * 4)
                        If DatiLetti = DatiFile Then FlgUguali = True
                    End If

                    If Not FlgUguali Then

                        Dim lErr As String = ResourcesLang(112) & " : " & ResourcesLang(63) & " = " & cntAddr.ToString & vbCrLf & _
                                             "Len = " & Risposta.Length & " ; " & NumByteAppl & vbCrLf & _
                                             "Read = " & DatiLetti & vbCrLf & _
                                             "File S20 = " & DatiFile

                        Ker_Command("RESET", False, Convert.ToChar(6))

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

            ' Sets the progress counter to the total so the display shows completion.
            ValByteTX = pMaxAddr

            Ker_Command("RESET", False, Convert.ToChar(6))

            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))

            LabelStato = ResourcesLang(353)

            Termina()

            ' When FlgLoadAppli is set, success is reported with empty texts instead of the
            ' completion message.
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

            ' This branch is reached through the FlgAnnulla checks. The device is reset before
            ' Termina, as on the data failure paths.
            Ker_Command("RESET", False, Convert.ToChar(6))

            Termina()

            Messaggio = ResourcesLang(316)
            Titolo = ResourcesLang(191)

            FlgOK = False
            FlgClose = True

        Catch ex As Exception

            ' Other exceptions skip the device RESET and show the exception text. Examples are a
            ' missing pages.s20, port errors, or a line too short for the Substring calls above.
            Termina()

            Messaggio = ex.Message
            Titolo = ResourcesLang(112)

            FlgOK = False
            FlgClose = True

        End Try

    End Sub

#End Region

End Class
