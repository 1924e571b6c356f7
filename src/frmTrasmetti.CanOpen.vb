' Streams a Motorola S-record style hex file to a terminal over the serial port, switching the
' load mode whenever a marker line appears in the file. TxApplicationCAN walks the lines. A marker
' triggers a MENU/menu handshake, then Clear_Flash, Clear_Appli or Clear_Fonts. Each erase sets
' FlgPageCan or FlgAppliCan, and those flags route later lines to Load_Line_Can or Load_Appli_Can,
' or, with 65536 colours, into 264-byte block frames built by InviaLineaByte. The loaders clear
' the mode flags themselves on a termination record. Every routine polls the shared FlgAnnulla
' cancel flag, updates LabelStato, and the outcome is handed back through Messaggio, Titolo, FlgOK
' and FlgClose.
Imports System.IO
Imports System.Threading
Partial Public Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "FUNZIONI"
  

#Region "PROGRAMMA CANOPEN"

#Region "VARIE"

    ''' <summary>
    ''' Programma CanOpen
    ''' </summary>
    Public Sub TxApplicationCAN()
        Dim i As Integer, k As Integer

        Dim ByteToTx As String ' variabile che conterrà la stringa completa da mandare
        Dim ByteToRx As String ' variabile che conterrà gli ACK
        Dim StrLine(0) As String
        Dim StrLineApp() As String


        Try
            ' The whole file is read up front, so the progress counters can be sized by line count
            ' rather than by bytes, despite the names ValByteTotali and ValByteTX.
            StrLine = System.IO.File.ReadAllLines(NomeFileApply)

            ' S8_Count is reset here because Load_Appli_Can counts termination records across the
            ' whole run.
            pMaxAddr = StrLine.Count
            FlgPageCan = False
            FlgAppliCan = False
            pMinAddr = 0
            ValByteTotali = pMaxAddr
            ValByteTX = 0
            S8_Count = 0
            LabelStato = ResourcesLang(315)

            ' CanOpen or ARM terminals run at 115200 baud; all others run at 19200.
            SettingPort(If(Terminale.CanOpen OrElse Terminale.Microprocessore.Contains("ARM"), 115200, 19200))
            ComRS232.Open()


            For i = 0 To StrLine.Count - 1

                ' Cancellation is always raised as ApplicationException, so the first Catch below
                ' can tell a user abort apart from a real failure.
                If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))
                If ValByteTX < ValByteTotali Then ValByteTX += 1

                ' A marker line starts a new section. The pages marker counts only when pages were
                ' requested and the terminal does not route pages through the PLC path. The
                ' application and fonts markers always count.
                If (StrLine(i).ToUpper.Contains("5061676573") And FlgTxPages And Not Terminale.FlgInvPagPlc) Or StrLine(i).ToUpper.Contains("5365745F5570") Or StrLine(i).ToUpper.Contains("466F6E7473") Then
                    ' Reaching the application marker without FlgTxPLC ends the transfer, so
                    ' nothing after it is sent.
                    If StrLine(i).ToUpper.Contains("5365745F5570") And Not FlgTxPLC Then
                        Transmission_Error(String.Empty)
                        Exit For
                    End If
                    ' The fonts section needs explicit user confirmation before the terminal is
                    ' erased.
                    If StrLine(i).ToUpper.Contains("466F6E7473") Then
                        If MessageBox.Show(ResourcesLang(1314), ResourcesLang(1315), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                            Transmission_Error(String.Empty)
                            Exit For
                        End If
                    End If

                    ' k runs to 21 so that 20 attempts are made; the 21st pass only reports the
                    ' timeout.
                    For k = 1 To 21
                        LabelStato = ResourcesLang(404) & " " & k.ToString & " sec."
                        If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))
                        If k > 20 Then
                            Transmission_Error(ResourcesLang(317) & " [Err.2]")
                            Exit Sub
                        End If
                        ByteToRx = Ker_Command("MENU", False, Convert.ToChar(3))
                        If ByteToRx.Contains(Convert.ToChar(3)) Then Exit For
                    Next
                    ' "menu" is tried up to 20 times as well.
                    For k = 1 To 21
                        LabelStato = ResourcesLang(314) & " " & k.ToString & " sec."
                        If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))
                        If k > 20 Then
                            Transmission_Error(ResourcesLang(407) & "[Err.1]")
                            Exit Sub
                        End If
                        ByteToRx = Ker_Command("menu", False, "ok")
                        If ByteToRx.Contains("ok") Then Exit For
                    Next

                    ' Only the pages marker erases flash and enters page mode. FlgAppliCan is
                    ' cleared so the same line is not also sent as application data.
                    If Not Terminale.FlgInvPagPlc AndAlso StrLine(i).ToUpper.Contains("5061676573") Then
                        If Not Clear_Flash() Then
                            Transmission_Error(ResourcesLang(415))
                            Exit Sub
                        Else
                            FlgPageCan = True
                            FlgAppliCan = False
                        End If
                    End If
                    If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))

                    ' The application and fonts markers both end up in application mode, so font
                    ' records are loaded through Load_Appli_Can.
                    If StrLine(i).ToUpper.Contains("5365745F5570") Then
                        If Not Clear_Appli() Then
                            Transmission_Error(ResourcesLang(324))
                            Exit Sub
                        Else
                            FlgPageCan = False
                            FlgAppliCan = True
                        End If

                    End If
                    If StrLine(i).ToUpper.Contains("466F6E7473") Then
                        If Not Clear_Fonts() Then
                            Transmission_Error(ResourcesLang(324))
                            Exit Sub
                        Else
                            FlgPageCan = False
                            FlgAppliCan = True
                        End If
                    End If

                End If

                If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))

                'S1/S2/S3
                If FlgPageCan AndAlso NumColors = 65536 AndAlso StrLine(i).Length > 2 Then
                    If StrLine(i).Substring(0, 2) = "S1" OrElse StrLine(i).Substring(0, 2) = "S2" OrElse StrLine(i).Substring(0, 2) = "S3" Then
                        Dim n As Integer = 16
                        ' FlgPageCan is already true inside this branch, so indA is always "SA"
                        ' here.
                        Dim indA As String = If(FlgPageCan, "SA", "SB")
                        Dim indI As Integer = 0
                        ' The record type fixes the address width: S1 has 4 hex digits, S2 has 6
                        ' and S3 has 8.
                        Select Case StrLine(i).Substring(1, 1)
                            Case "1" : indI = 4
                            Case "2" : indI = 6
                            Case Else : indI = 8
                        End Select
                        ' The address starts after the "S", the type digit and the two count
                        ' digits, and is widened to 8 digits. For example, S1 address "1A00"
                        ' becomes "00001A00".
                        Dim IndrLine As String = StrLine(i).Substring(4, indI).PadLeft(8, "0"c)

                        ReDim StrLineApp(n - 1)
                        Dim StrLineOrig As String = StrLine(i)
                        Dim StrLineTemp As String = String.Empty
                        For k = 0 To n - 1
                            ' This keeps only the data field by dropping the header, address and
                            ' the 2-digit checksum. For an S1 line of 42 characters it takes 32
                            ' characters starting at index 8. Later lines are cut with the first
                            ' line's indI.
                            StrLineApp(k) = StrLineOrig.Substring(indI + 4, StrLineOrig.Length - indI - 6)
                            StrLineTemp &= StrLineOrig.Substring(indI + 4, StrLineOrig.Length - indI - 6)

                            ' A termination record stops the grouping early, although its own
                            ' field has already been appended.
                            If StrLineOrig.Substring(0, 2) = "S7" OrElse StrLineOrig.Substring(0, 2) = "S8" OrElse StrLineOrig.Substring(0, 2) = "S9" Then Exit For


                            ' Up to 16 records are consumed per block by advancing the outer
                            ' loop's i directly. The outer Next then moves past the last record
                            ' taken.
                            If i < StrLine.Count - 1 AndAlso k < n - 1 Then
                                i += 1
                                StrLineOrig = StrLine(i)
                                If ValByteTX < ValByteTotali Then ValByteTX += 1
                            End If
                        Next
                        ' The data is padded with "F" to 512 hex digits (256 bytes), so every
                        ' block has the same size.
                        StrLineTemp = StrLineTemp.PadRight(512, "F"c)
                        ' The length is 256 data bytes + 4 address bytes + 1 = 261, which is
                        ' "0105". Division here is floating, and Hex rounds the result.
                        ' InviaLineaByte skips these first 6 characters.
                        ByteToTx = indA & Hex(StrLineTemp.Length / 2 + IndrLine.Length / 2 + 1).PadLeft(4, "0"c) & IndrLine & StrLineTemp
                        ByteToTx &= "CC"
                        InviaLineaByte(ByteToTx)
                        ' Each block must be acknowledged with ACK (0x06) before the next one is
                        ' built.
                        ByteToRx = AttesaRS232Stringa(Convert.ToChar(6), True, TimeOutTx)

                        If Not ByteToRx.Contains(Convert.ToChar(6)) Then
                            Transmission_Error(ResourcesLang(413) & " [Err.1]")
                            Exit Sub
                        End If
                        ' If the block ended on a termination record, one all-0xFF block is sent
                        ' to close the page area, and page mode is left.
                        If FlgPageCan Then
                            Select Case StrLine(i).Substring(1, 1)
                                Case "7", "8", "9"
                                    InviaLineaByte(String.Empty)
                                    ByteToRx = AttesaRS232Stringa(Convert.ToChar(6), True, TimeOutTx)
                                    If Not ByteToRx.Contains(Convert.ToChar(6)) Then
                                        Transmission_Error(ResourcesLang(413) & " [Err.2]")
                                        Exit Sub
                                    End If
                                    FlgPageCan = False
                            End Select
                        Else
                            'S9
                            Select Case StrLine(i).Substring(1, 1)
                                Case "7", "8", "9"
                                    FlgAppliCan = False
                            End Select
                        End If
                    End If

                End If

                If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))


                ' Records already sent as blocks jump straight to LineOK, so they are not sent a
                ' second time through Load_Line_Can.
                If FlgPageCan Then
                    If NumColors = 65536 AndAlso StrLine(i).Length > 2 AndAlso StrLine(i).Substring(0, 2) = "S1" Then GoTo LineOK
                    If NumColors = 65536 AndAlso StrLine(i).Length > 2 AndAlso StrLine(i).Substring(0, 2) = "S2" Then GoTo LineOK
                    If NumColors = 65536 AndAlso StrLine(i).Length > 2 AndAlso StrLine(i).Substring(0, 2) = "S3" Then GoTo LineOK
                    If Not Load_Line_Can(StrLine(i)) Then
                        Transmission_Error(ResourcesLang(413) & " [Err.3]")
                        Exit Sub
                    End If
LineOK:
                    ' Once page mode has ended and no PLC application follows, the rest of the
                    ' file is ignored.
                    If Not FlgPageCan And Not FlgTxPLC Then Exit For
                End If

                ' A failed application line aborts at once, after the retries inside
                ' Load_Appli_Can.
                If FlgAppliCan AndAlso Not Load_Appli_Can(StrLine(i)) Then
                    Transmission_Error(ResourcesLang(405))
                    Exit Sub
                End If
                If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))
            Next


            ' Only 65536-colour terminals are told to RESET after loading; the reply is not
            ' checked.
            If NumColors = 65536 Then
                ByteToRx = Ker_Command("RESET", False, Convert.ToChar(6))
            End If

            ValByteTX = ValByteTotali
            LabelStato = ResourcesLang(325)

            Termina()


            ' For terminals whose name contains KS_667, a pages.s20 file next to the application
            ' file is verified after loading when the setting is on.
            If My.Settings.AutoCheckPages AndAlso Terminale.Nome.ToUpper.Contains("KS_667") Then
                FlgTx = 6
                NomeFilePages = System.IO.Path.GetDirectoryName(NomeFileApply) & "/pages.s20"
                If FileEsiste(NomeFilePages) Then CheckLoadedPages()

            End If


            Messaggio = ResourcesLang(325)
            Titolo = ResourcesLang(607)
            FlgOK = True
            FlgClose = True

        Catch ex As ApplicationException
            ' This path is reached only through a cancellation throw. The port is closed by
            ' Termina, and the form is flagged to close with a failed result.
            Termina()
            Messaggio = ResourcesLang(316)
            Titolo = ResourcesLang(191)
            FlgOK = False
            FlgClose = True
        Catch ex As Exception
            ' Any other error, such as a missing file or port, or a malformed line, ends here with
            ' its own message.
            Termina()
            Messaggio = ex.Message
            Titolo = ResourcesLang(112)
            FlgOK = False
            FlgClose = True
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fixed 264-byte frame: STX (2), 0x30, 0x30, 0x73, then 260 payload bytes taken from
    ''' the hex text starting at character 6.
    ''' </summary>
    Private Sub InviaLineaByte(ByVal LineToSend As String)
        Dim ByteToTx(263) As Byte

        ByteToTx(0) = 2
        ByteToTx(1) = &H30
        ByteToTx(2) = &H30
        ByteToTx(3) = &H73
        For i As Integer = 0 To 259
            ' An empty string gives a payload of all 0xFF bytes, used as the closing block after a
            ' termination record.
            If LineToSend = String.Empty Then
                ByteToTx(i + 4) = &HFF
            Else
                ' The payload reads 520 hex digits: the 8 address digits and the 512 data digits.
                ' The trailing "CC" appended by the caller lies beyond them.
                ByteToTx(i + 4) = Convert.ToByte(LineToSend.Substring(i * 2 + 6, 2), 16)
            End If

        Next
        ComRS232.Write(ByteToTx, 0, 264)
    End Sub

    ''' <summary>
    ''' Clear Cancellazione Flash-Rom
    ''' </summary>
    Public Function Clear_Flash() As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim ByteToRx As String


        LabelStato = ResourcesLang(315) : Thread.Sleep(500)
        LabelStato = ResourcesLang(409)
        ' Erasing allows far longer waits with 65536 colours. The loop errors when i reaches TMax,
        ' so 599 or 49 attempts are actually made.
        Dim TMax As Integer = If(NumColors = 65536, 600, 50)
        For i = 1 To TMax
            LabelStato = ResourcesLang(410) & " " & i.ToString & " sec."
            ' A cancel returns True so the caller proceeds to its own FlgAnnulla check and throws
            ' there, instead of reporting an erase error.
            If FlgAnnulla Then Return True
            If i >= TMax Then
                Transmission_Error(ResourcesLang(411)) : Return False
            End If
            ByteToRx = Ker_Command("CLF", False, Convert.ToChar(6))

            If ByteToRx.Contains(Convert.ToChar(6)) Then Exit For
        Next

        For j = 1 To TMax
            LabelStato = ResourcesLang(410) & " " & j.ToString & " sec."
            If FlgAnnulla Then Return True
            If j >= TMax Then
                Transmission_Error(ResourcesLang(411)) : Return False
            End If
            ' The lowercase "clf" polls until the terminal answers "ok". A reply containing "N" is
            ' taken as still busy and waits a full second before the next poll.
            ByteToRx = Ker_Command("clf", False, "ok")
            If ByteToRx.Contains("N") Then
                Thread.Sleep(1000)
            Else
                Thread.Sleep(10)
            End If
            If ByteToRx.Contains("ok") Then Exit For
        Next
        LabelStato = ResourcesLang(419)
        Return True
    End Function

    ''' <summary>
    ''' Clear Cancellazione Appl
    ''' </summary>
    Public Function Clear_Appli() As Boolean
        Dim i As Integer
        Dim j As Integer

        Dim ByteToRx As String


        LabelStato = ResourcesLang(315) : Thread.Sleep(500)

        '----------------------------------------
        LabelStato = ResourcesLang(307)

        ' The loops run to 11 but fail at 10, so 9 attempts of "GOD" are made, each expecting ACK.
        For i = 1 To 11
            LabelStato = ResourcesLang(404) & " " & i.ToString & " sec."
            If FlgAnnulla Then Return True
            If i >= 10 Then
                Transmission_Error(ResourcesLang(317)) : Return False
            End If
            ByteToRx = Ker_Command("GOD", False, Convert.ToChar(6))

            If ByteToRx.Contains(Convert.ToChar(6)) Then Exit For
        Next
        '----------------------------------------

        LabelStato = ResourcesLang(307)
        For j = 1 To 11
            LabelStato = ResourcesLang(307) & ResourcesLang(314) & " " & j.ToString & " sec."
            If FlgAnnulla Then Return True
            If j >= 10 Then
                Transmission_Error(ResourcesLang(308)) : Return False
            End If
            ' A bare STX is sent until the terminal answers with 0x16.
            ByteToRx = Ker_Command(Convert.ToChar(2), True, Convert.ToChar(&H16))
            If ByteToRx.Contains(Convert.ToChar(&H16)) Then Exit For
        Next


        LabelStato = ResourcesLang(409)
        ' The erase result is then awaited: either ACK or 0x0F counts as done. A read exception is
        ' treated as an erase failure instead of being passed to TxApplicationCAN.
        For i = 1 To 11
            Try
                ByteToRx = AttesaRS232Stringa(Convert.ToChar(6), True, TimeOutTx)
                If ByteToRx.Contains(Convert.ToChar(6)) Or ByteToRx.Contains(Convert.ToChar(&HF)) Then
                    Exit For
                Else
                    LabelStato = ResourcesLang(410) & " " & i.ToString & " sec."
                    If i >= 10 Then
                        Transmission_Error(ResourcesLang(411)) : Return False
                    End If
                End If
            Catch ex As Exception
                Transmission_Error(ResourcesLang(411)) : Return False
            End Try
            If FlgAnnulla Then Return True
        Next

        LabelStato = ResourcesLang(419)
        Return True
    End Function

    ''' <summary>
    ''' Clear Cancellazione Fonts
    ''' </summary>
    Public Function Clear_Fonts() As Boolean
        Dim i As Integer
        Dim j As Integer

        Dim ByteToRx As String


        ' This follows the same three-stage handshake as Clear_Appli, but starts with a shorter
        ' pause and opens with "LDF".
        LabelStato = ResourcesLang(315) : Thread.Sleep(100)

        '----------------------------------------
        LabelStato = ResourcesLang(307)

        For i = 1 To 11
            LabelStato = ResourcesLang(404) & " " & i.ToString & " sec."
            If FlgAnnulla Then Return True
            If i >= 10 Then
                Transmission_Error(ResourcesLang(317)) : Return False
            End If
            ByteToRx = Ker_Command("LDF", False, Convert.ToChar(6))

            If ByteToRx.Contains(Convert.ToChar(6)) Then Exit For
        Next
        '----------------------------------------

        LabelStato = ResourcesLang(307)
        For j = 1 To 11
            LabelStato = ResourcesLang(307) & ResourcesLang(314) & " " & j.ToString & " sec."
            If FlgAnnulla Then Return True
            If j >= 10 Then
                Transmission_Error(ResourcesLang(308)) : Return False
            End If
            ByteToRx = Ker_Command(Convert.ToChar(2), True, Convert.ToChar(&H16))
            If ByteToRx.Contains(Convert.ToChar(&H16)) Then Exit For
        Next


        LabelStato = ResourcesLang(409)
        For i = 1 To 11
            Try
                ByteToRx = AttesaRS232Stringa(Convert.ToChar(6), True, TimeOutTx)
                If ByteToRx.Contains(Convert.ToChar(6)) Or ByteToRx.Contains(Convert.ToChar(&HF)) Then
                    Exit For
                Else
                    LabelStato = ResourcesLang(410) & " " & i.ToString & " sec."
                    If i >= 10 Then
                        Transmission_Error(ResourcesLang(411)) : Return False
                    End If
                End If
            Catch ex As Exception
                Transmission_Error(ResourcesLang(411)) : Return False
            End Try
            If FlgAnnulla Then Return True
        Next

        LabelStato = ResourcesLang(1316)
        Return True
    End Function

#End Region


#Region "LOAD CANOPEN"

    ''' <summary>
    ''' Carica linea Pagine CanOpen
    ''' </summary>
    ''' <param name="StrLine"></param>
    ''' <returns></returns>
    Public Function Load_Line_Can(ByVal StrLine As String) As Boolean
        ' The line is sent as is, expecting ETX (3), with up to 3 tries: i starts at 1 and grows
        ' only on failure.
        Dim i As Byte = 1 : Dim FlgLoadLineOK As Boolean = False
        Do
            ' A record type outside this list sends nothing and leaves FlgLoadLineOK false, so
            ' after three passes the function returns False.
            Select Case StrLine.Substring(1, 1)
                Case "1", "2", "3", "A", "B"
                    FlgLoadLineOK = Ker_Command(StrLine, False, Convert.ToChar(3)).Contains(Convert.ToChar(3))
                ' A termination record is sent and then ends page mode, which TxApplicationCAN
                ' checks right after this call.
                Case "7", "8", "9"
                    FlgLoadLineOK = Ker_Command(StrLine, False, Convert.ToChar(3)).Contains(Convert.ToChar(3))
                    FlgPageCan = False
            End Select
            ' A line whose second and third characters are "10" also ends page mode.
            If StrLine.Substring(1, 2) = "10" Then FlgPageCan = False
            If Not FlgLoadLineOK Then i += 1
        Loop While Not FlgLoadLineOK AndAlso i <= 3
        Return FlgLoadLineOK
    End Function

    ''' <summary>
    ''' Carica linea Applicativo CanOpen
    ''' </summary>
    ''' <param name="StrLine"></param>
    ''' <returns></returns>
    Public Function Load_Appli_Can(ByVal StrLine As String) As Boolean
        ' Application lines are framed as STX + line + ETX and must be answered with ACK, with the
        ' same 3-try retry as Load_Line_Can.
        Dim i As Byte = 1 : Dim FlgLoadLineOK As Boolean = False
        Do
            Select Case StrLine.Substring(1, 1)
                Case "1", "2", "3", "A", "B"
                    FlgLoadLineOK = Ker_Command((Convert.ToChar(2) & StrLine & Convert.ToChar(3)), True, Convert.ToChar(6)).Contains(Convert.ToChar(6))
                Case "7", "8", "9"
                    ' In PLC page mode the file holds two termination records. The first is
                    ' acknowledged locally without being sent. From the second on, the record is
                    ' sent and application mode ends.
                    If Terminale.FlgInvPagPlc Then
                        S8_Count += 1
                        If S8_Count > 1 Then
                            FlgLoadLineOK = Ker_Command((Convert.ToChar(2) & StrLine & Convert.ToChar(3)), True, Convert.ToChar(6)).Contains(Convert.ToChar(6))
                            FlgAppliCan = False

                        Else
                            FlgLoadLineOK = True
                        End If
                    Else
                        FlgLoadLineOK = Ker_Command((Convert.ToChar(2) & StrLine & Convert.ToChar(3)), True, Convert.ToChar(6)).Contains(Convert.ToChar(6))
                        FlgAppliCan = False
                    End If
            End Select
            If Not FlgLoadLineOK Then i += 1
        Loop While Not FlgLoadLineOK AndAlso i <= 3
        Return FlgLoadLineOK

    End Function

#End Region

#End Region

#End Region

End Class
