' Drives two serial transfers from this form: sending a program file to the PLC line by line, and
' a boot update that fills a fixed list of boot lines for the selected microprocessor before
' loading a file. Both routines set up the port first, check FlgAnnulla between steps and turn it
' into an ApplicationException, and report the outcome only through Messaggio, Titolo, FlgOK and
' FlgClose, with FlgClose set True on every exit path. Progress is shown through LabelStato and
' the ValByteTX/ValByteTotali pair. AggiornaBoot and AggiornaSistemaOperativo build the file paths
' and reset the counters; EseguiAggiornaBoot reads NomeFileBoot without setting it, so
' AggiornaBoot has to run before it.
Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports System.Text
Imports LogicLoader.Variabili_Costanti

Partial Public Class frmTrasmetti
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' Milliseconds paused between the two status messages shown just before the program file is
    ''' sent.
    ''' </summary>
    Private Const ERASE_TIME As Integer = 50
    Private Const DELAY_TIME As Integer = 110

    ''' <summary>
    ''' Sends the file named by NomeFilePages in four stages: open the port, send the start request
    ''' and wait for its reply, wait for the terminal to be ready, then send each line of the file
    ''' as its own frame and wait for a reply before the next. Nothing is returned; callers read
    ''' FlgOK for success and Messaggio/Titolo for the text to show.
    ''' </summary>
    Public Sub InviaProgrammaPlc()
        Dim FilePages As StreamReader = Nothing
        Try

            LabelStato = ResourcesLang(315)

            ' Baud rate choice: PLC_Term with GTS gives 38400, while PLC_Term without GTS and any
            ' case without PLC_Term both give 19200.
            If My.Settings.PLC_Term Then
                If Not My.Settings.GTS Then
                    SettingPort(19200)
                Else
                    SettingPort(38400)
                End If
            Else
                SettingPort(19200)
            End If

            ' ReadTimeout is set after Open and applies to later blocking reads on the port, not
            ' to ReadExisting, which returns at once with whatever is buffered.
            ComRS232.Open()
            'Leggo se mi ha mandato il Routine Call START
            ComRS232.ReadTimeout = 1000

            ' Cancellation is raised as an ApplicationException so that the first Catch below
            ' handles it, with its own message and title.
            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))
            ' Clears old input so that anything read afterwards arrived after the start request
            ' was written.
            ComRS232.DiscardInBuffer()
            sTmp = Convert.ToChar(2) & "SC" & Convert.ToChar(3)
            ComRS232.Write(sTmp)

            ' No valid reply to the start request ends the routine here with FlgOK False; Termina
            ' is called before the message fields are set, as on every other exit.
            If Not AttesaRisposta(10, 6, sTmp, True, 315) Then
                Termina()
                Messaggio = ResourcesLang(317)
                Titolo = ResourcesLang(112)
                FlgOK = False
                FlgClose = True
                Exit Sub
            End If

            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))

            ' With option 6 set, the code trusts a fixed half-second pause; otherwise it polls for
            ' a ready frame of STX, ACK, ETX.
            If Terminale.Opzioni(6) Then
                Thread.Sleep(500)
            Else
                sTmp = String.Empty
                ' Drop anything received before the wait, so only bytes arriving from the wait on
                ' are checked for the frame.
                ComRS232.DiscardInBuffer()
                Thread.Sleep(500)
                ' Up to 50 polls one second apart, so about 50 seconds at most; a Byte counter is
                ' enough for that range. After the last poll the code goes on to the transfer
                ' whether or not the frame was seen.
                For i As Byte = 1 To 50
                    ' sTmp is replaced on each pass, so each check looks only at the bytes read in
                    ' that pass.
                    sTmp = ComRS232.ReadExisting

                    If sTmp.Contains(Convert.ToChar(2) & Convert.ToChar(6) & Convert.ToChar(3)) Then
                        Exit For
                    Else
                        ' The label shows the elapsed poll count, e.g. the third failed poll shows
                        ' the text followed by "3 sec.".
                        LabelStato = ResourcesLang(410) & " " & i.ToString & " sec."
                        Thread.Sleep(1000)
                        If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))
                    End If

                Next
            End If

            LabelStato = ResourcesLang(321)
            Thread.Sleep(ERASE_TIME)
            LabelStato = ResourcesLang(322)

            ' The file check comes after the handshake, so a missing file is only reported once
            ' the terminal has already answered the start request.
            If Not File.Exists(NomeFilePages) Then
                Termina()
                Messaggio = ResourcesLang(109) & NomeFilePages & ResourcesLang(110)
                Titolo = ResourcesLang(111)
                FlgOK = False
                FlgClose = True
                Exit Sub
            End If

            FilePages = New StreamReader(NomeFilePages, Encoding.UTF8)
            ValByteTX = 0
            ' Progress counts lines, not bytes: ValByteTotali is the line count, taken by reading
            ' the whole file a second time. An empty file gives 0, the loop sends nothing and the
            ' routine reports success.
            ValByteTotali = File.ReadAllLines(NomeFilePages).Length
            While Not FilePages.EndOfStream
                FileLine = FilePages.ReadLine
                If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))
                ' Each line is wrapped as STX, the line text, ETX, the same framing used for the
                ' start request.
                sTmp = Convert.ToChar(2) & FileLine & Convert.ToChar(3)
                ComRS232.Write(sTmp)
                ' A missing reply for any line stops the transfer; the reader is closed here
                ' because this exit leaves through Exit Sub, not through a Catch.
                If Not AttesaRisposta(10, 3, sTmp, True, 322) Then
                    FilePages.Close()
                    Termina()
                    Messaggio = ResourcesLang(317)
                    Titolo = ResourcesLang(112)
                    FlgOK = False
                    FlgClose = True
                    Exit Sub
                End If
                ValByteTX = ValByteTX + 1
                ' Extra pacing for PLC terminals: 160 ms per line, so a 200-line file adds 32
                ' seconds of sleeps on top of the reply waits.
                If Terminale.Plc Then Thread.Sleep(160)

            End While
            FilePages.Close()

            ' Forces the progress counter to the total so the display ends at full even if the two
            ' readings of the file differed.
            ValByteTX = ValByteTotali
            LabelStato = ResourcesLang(325)
            Termina()
            Messaggio = ResourcesLang(325)
            Titolo = ResourcesLang(607)
            FlgOK = True
            FlgClose = True


        Catch exApp As ApplicationException
            ' Reached by every FlgAnnulla check and also by any other ApplicationException thrown
            ' inside the Try; all of them are reported as a cancellation.
            Termina()
            If FilePages IsNot Nothing Then FilePages.Close()
            Messaggio = ResourcesLang(316)
            Titolo = ResourcesLang(191)
            FlgOK = False
            FlgClose = True
        Catch ex As Exception
            ' Any other failure, such as the port not opening or a read or write error, shows the
            ' exception text with the error title.
            Termina()
            If FilePages IsNot Nothing Then FilePages.Close()
            Messaggio = ex.Message
            Titolo = ResourcesLang(112)
            FlgOK = False
            FlgClose = True
        End Try
    End Sub

    ''' <summary>
    ''' This only resets the counters and checks that the file exists; it sends nothing.
    ''' </summary>
    Public Function AggiornaBoot() As Boolean
        ValByteTX = 0
        ValByteTotali = 0
        ' Plain string concatenation, so the separator between SysDlcDirectory and PathBoot must
        ' already be present in one of the two values.
        NomeFileBoot = SysDlcDirectory & Terminale.PathBoot
        Return FileEsiste(NomeFileBoot)
    End Function

    ''' <summary>
    ''' Runs the boot update in a fixed order: port at 9600, fill BootArray for the microprocessor,
    ''' Sincronizzazione, Pausa_AA, Load_Boot, a half-second pause, then LoadFileS20 on
    ''' NomeFileBoot. Each failing step ends the routine with its own message (308, 310, 317, 313),
    ''' so the message shown identifies the step that failed.
    ''' </summary>
    Public Sub EseguiAggiornaBoot()
        Try
            SettingPort(9600)
            ' BootArray is filled before any exchange with the terminal, so the list for
            ' Terminale.Microprocessore is ready when the later steps run.
            BootFile(Terminale.Microprocessore)

            If Not Sincronizzazione() Then
                Termina()
                Messaggio = ResourcesLang(308)
                Titolo = ResourcesLang(112)
                FlgOK = False
                FlgClose = True
                Exit Sub
            End If
            ' The cancel flag is checked only between steps, so a cancel request takes effect once
            ' the running step returns.
            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))
            If Not Pausa_AA() Then
                Termina()
                Messaggio = ResourcesLang(310)
                Titolo = ResourcesLang(112)
                FlgOK = False
                FlgClose = True
                Exit Sub
            End If

            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))
            If Not Load_Boot() Then
                Termina()
                Messaggio = ResourcesLang(317)
                Titolo = ResourcesLang(112)
                FlgOK = False
                FlgClose = True
                Exit Sub
            End If

            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))
            LabelStato = ResourcesLang(311)
            ' Half-second pause between the Load_Boot step and the file load.
            Thread.Sleep(500)

            ' For 36109 processors only, the rate is raised from 9600 to 19200 before the file
            ' load; other processors stay at 9600.
            If Terminale.Micro36109 Then
                ComRS232.BaudRate = 19200
            End If
            ' Records the settings used for the file load as text, e.g. "COM1 : 19200 , None , 8 ,
            ' One" for a 36109 processor on COM1.
            DatiCOM = ComRS232.PortName & " : " & ComRS232.BaudRate.ToString & " , " & ComRS232.Parity.ToString & " , " & ComRS232.DataBits.ToString & " , " & ComRS232.StopBits.ToString

            ' NomeFileBoot is read here but set only by AggiornaBoot.
            If Not LoadFileS20(NomeFileBoot) Then
                Termina()
                Messaggio = ResourcesLang(313)
                Titolo = ResourcesLang(112)
                FlgOK = False
                FlgClose = True
                Exit Sub
            End If

            If FlgAnnulla Then Throw New ApplicationException(ResourcesLang(316))

            LabelStato = ResourcesLang(312)
            ' Termina is called only after the success status text is set, then the fields for the
            ' final message are filled.
            Termina()

            Messaggio = ResourcesLang(325)
            Titolo = ResourcesLang(305)
            FlgOK = True
            FlgClose = True
        Catch exApp As ApplicationException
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
    ''' Fills BootArray with the fixed boot lines for the given processor type, one string per list
    ''' entry, kept in the order they must be used; each of the four lists ends with the same short
    ''' line.
    ''' </summary>
    Private Sub BootFile(ByVal Tipo As String)
        ' The list is created on first use and cleared on every call, so lines from an earlier
        ' processor type never remain.
        If BootArray Is Nothing Then BootArray = New List(Of String)
        BootArray.Clear()
        ' There is no Case Else: a type other than the four listed leaves BootArray empty rather
        ' than raising an error.
        Select Case Tipo
            Case "2134"
                'BootFile BOOTA7L.SYS
                Me.BootArray.Add("S214FFE08004807A0700FFEFFA5C000130FE065C00B2")
                Me.BootArray.Add("S214FFE09001407FC37030550855445C00013440F69C")
                Me.BootArray.Add("S214FFE0A05C00013C6AAE00FFE2105C0001326AAE23")
                Me.BootArray.Add("S214FFE0B000FFE2115C0001286AAE00FFE2125C007E")
                Me.BootArray.Add("S214FFE0C0011E6AAE00FFE213F8207A0100FFE21499")
                Me.BootArray.Add("S214FFE0D05C00010C689E0B011A0846F454706A181F")
                Me.BootArray.Add("S214FFE0E0FF8070607906000A5C0001027A0000FF7C")
                Me.BootArray.Add("S214FFE0F0E2147A0100FFE234FA205C0001027904A0")
                Me.BootArray.Add("S214FFE100019018337A0000FFE23401006B2100FF14")
                Me.BootArray.Add("S214FFE110E210FA205C0000E87F817000790600328A")
                Me.BootArray.Add("S214FFE1205C0000CA6A18FF807000790600965C00E3")
                Me.BootArray.Add("S214FFE13000BC6A18FF8072007906000A5C0000AE19")
                Me.BootArray.Add("S214FFE1407F8172007906000A5C0000A26A18FF80D1")
                Me.BootArray.Add("S214FFE1507020790600045C0000947A0000FFE23429")
                Me.BootArray.Add("S214FFE16001006B2100FFE210FB20110BFEFF689EF3")
                Me.BootArray.Add("S214FFE170790600025C000076690569161716645674")
                Me.BootArray.Add("S214FFE18069867926FFFF4702F3010BF00BF11A0BA6")
                Me.BootArray.Add("S214FFE19046DA6A18FF807220790600045550A300FD")
                Me.BootArray.Add("S214FFE1A047101B545860FF5A6A18FF807260FE15AE")
                Me.BootArray.Add("S214FFE1B054706A18FF807260FE0654701888388A9A")
                Me.BootArray.Add("S214FFE1C03888388CF8003888F830388A7F8C727038")
                Me.BootArray.Add("S214FFE1D054707E8C737047FA3E8B7F8C72705470CF")
                Me.BootArray.Add("S214FFE1E07E8C736047FA7F8C72602E8D54706DF054")
                Me.BootArray.Add("S214FFE1F0790000051B5046FC1B5646F46D705470A4")
                Me.BootArray.Add("S214FFE200680268920B700B711A0A46F4547000008D")
                Me.BootArray.Add("S9030000FC")
            Case "2145B"
                'BootFile BootA45.SYS
                Me.BootArray.Add("S00B0000626F6F745F34356216")
                Me.BootArray.Add("S214FFD08040FE64663231343504807A0700FFE87E5E")
                Me.BootArray.Add("S214FFD090790620005C0002225C0001ECFE065C00C4")
                Me.BootArray.Add("S214FFD0A001FC7FC37030550855445C0001F040F624")
                Me.BootArray.Add("S214FFD0B05C0001F86AAE00FFE0805C0001EE6AAE3D")
                Me.BootArray.Add("S214FFD0C000FFE0815C0001E46AAE00FFE0825C00E6")
                Me.BootArray.Add("S214FFD0D001DA6AAE00FFE083F8807A0100FFE084A1")
                Me.BootArray.Add("S214FFD0E05C0001C8689E0B011A0846F454706A1863")
                Me.BootArray.Add("S214FFD0F0FF807060790600025C0001BE7A0000FFC8")
                Me.BootArray.Add("S214FFD100E0847A0100FFE104FA805C0001BE790644")
                Me.BootArray.Add("S214FFD11000016BA600FFE20618EE6AAE00FFE2040F")
                Me.BootArray.Add("S214FFD1207A0000FFE10401006B2100FFE080FA8037")
                Me.BootArray.Add("S214FFD1305C0001986B2600FFE20679260006420691")
                Me.BootArray.Add("S214FFD140790500C840047905001E5C00010E6A18C8")
                Me.BootArray.Add("S214FFD150FF807020790600045C00015E7A0000FF05")
                Me.BootArray.Add("S214FFD160E0847A0100FFE1047A0200FFE184010017")
                Me.BootArray.Add("S214FFD1706B2300FFE080FE806AAE00FFE207FEFF43")
                Me.BootArray.Add("S214FFD18068BE790600025C000130690669351D56E7")
                Me.BootArray.Add("S214FFD1904708FE016AAE00FFE2046B2600FFE206C8")
                Me.BootArray.Add("S214FFD1A07926000642066916645669A669061715AB")
                Me.BootArray.Add("S214FFD1B0645669966A2E00FFE2071A0E47106AAE9B")
                Me.BootArray.Add("S214FFD1C000FFE2070B800B810B820B8340B06A18CF")
                Me.BootArray.Add("S214FFD1D0FF807220790600045C0000DE6B2600FFED")
                Me.BootArray.Add("S214FFD1E0E20679260006423201006DF001006DF17D")
                Me.BootArray.Add("S214FFD1F001006DF27A0000FFE18401006B2100FF61")
                Me.BootArray.Add("S214FFD200E080FA805C0000C401006D7201006D7161")
                Me.BootArray.Add("S214FFD21001006D707905000A55426A2E00FFE20490")
                Me.BootArray.Add("S214FFD22047286B2600FFE2060B066BA600FFE2060A")
                Me.BootArray.Add("S214FFD230792603E85860FEE06A18FF807260790678")
                Me.BootArray.Add("S214FFD24000645C000074FE1554706A18FF807260FC")
                Me.BootArray.Add("S214FFD250790600645C000062FE0654707F817000F1")
                Me.BootArray.Add("S214FFD2607906003255546A18FF8070000D56554AED")
                Me.BootArray.Add("S214FFD2706A18FF8072007906000A553E7F817200A9")
                Me.BootArray.Add("S214FFD2807906000A553454701888388A3888388CDE")
                Me.BootArray.Add("S214FFD290F8003888F830388A7F8C727054707E8C2D")
                Me.BootArray.Add("S214FFD2A0737047FA3E8B7F8C727054707E8C7360FF")
                Me.BootArray.Add("S214FFD2B047FA7F8C72602E8D54706DF079000005F2")
                Me.BootArray.Add("S214FFD2C01B5046FC1B5646F46D70547068026892FD")
                Me.BootArray.Add("S20EFFD2D00B700B711A0A46F4547037")
                Me.BootArray.Add("S9030000FC")
            Case "2148A"
                'BootFile BOOTA48.SYS
                Me.BootArray.Add("S214FFE08040FE64663231343904807A0700FFEFFAC7")
                Me.BootArray.Add("S214FFE0905C0001ECFE065C0001FC7FC37030550897")
                Me.BootArray.Add("S214FFE0A055445C0001F040F65C0001F86AAE00FFE4")
                Me.BootArray.Add("S214FFE0B0E2D45C0001EE6AAE00FFE2D55C0001E44C")
                Me.BootArray.Add("S214FFE0C06AAE00FFE2D65C0001DA6AAE00FFE2D776")
                Me.BootArray.Add("S214FFE0D0F8807A0100FFE2D85C0001C8689E0B0159")
                Me.BootArray.Add("S214FFE0E01A0846F454706A18FF80706079060002BA")
                Me.BootArray.Add("S214FFE0F05C0001BE7A0000FFE2D87A0100FFE35819")
                Me.BootArray.Add("S214FFE100FA805C0001BE790600016BA600FFE45AA8")
                Me.BootArray.Add("S214FFE11018EE6AAE00FFE4587A0000FFE3580100ED")
                Me.BootArray.Add("S214FFE1206B2100FFE2D4FA805C0001986B2600FFAB")
                Me.BootArray.Add("S214FFE130E45A792600064206790500C840047905A8")
                Me.BootArray.Add("S214FFE140001E5C00010E6A18FF807020790600042E")
                Me.BootArray.Add("S214FFE1505C00015E7A0000FFE2D87A0100FFE35818")
                Me.BootArray.Add("S214FFE1607A0200FFE3D801006B2300FFE2D4FE80B3")
                Me.BootArray.Add("S214FFE1706AAE00FFE45BFEFF68BE790600025C0045")
                Me.BootArray.Add("S214FFE1800130690669351D564708FE016AAE00FF75")
                Me.BootArray.Add("S214FFE190E4586B2600FFE45A792600064206691605")
                Me.BootArray.Add("S214FFE1A0645669A669061715645669966A2E00FFB7")
                Me.BootArray.Add("S214FFE1B0E45B1A0E47106AAE00FFE45B0B800B8130")
                Me.BootArray.Add("S214FFE1C00B820B8340B06A18FF807220790600042A")
                Me.BootArray.Add("S214FFE1D05C0000DE6B2600FFE45A7926000642321A")
                Me.BootArray.Add("S214FFE1E001006DF001006DF101006DF27A0000FF95")
                Me.BootArray.Add("S214FFE1F0E3D801006B2100FFE2D4FA805C0000C484")
                Me.BootArray.Add("S214FFE20001006D7201006D7101006D707905000AE5")
                Me.BootArray.Add("S214FFE21055426A2E00FFE45847286B2600FFE45A53")
                Me.BootArray.Add("S214FFE2200B066BA600FFE45A792603E85860FEE06B")
                Me.BootArray.Add("S214FFE2306A18FF807260790600645C000074FE1541")
                Me.BootArray.Add("S214FFE24054706A18FF807260790600645C00006292")
                Me.BootArray.Add("S214FFE250FE0654707F8170007906003255546A18A6")
                Me.BootArray.Add("S214FFE260FF8070000D56554A6A18FF8072007906C7")
                Me.BootArray.Add("S214FFE270000A553E7F8172007906000A55345470B5")
                Me.BootArray.Add("S214FFE2801888388A3888388CF8003888F830388A02")
                Me.BootArray.Add("S214FFE2907F8C727054707E8C737047FA3E8B7F8CC7")
                Me.BootArray.Add("S214FFE2A0727054707E8C736047FA7F8C72602E8D0E")
                Me.BootArray.Add("S214FFE2B054706DF0790000051B5046FC1B5646F463")
                Me.BootArray.Add("S214FFE2C06D705470680268920B700B711A0A46F4F0")
                Me.BootArray.Add("S208FFE2D05470000082")
                Me.BootArray.Add("S9030000FC")
            Case "36109"
                'BootFile(boot36109.SYS)
                Me.BootArray.Add("S214FFF78004807A0700FFFEEE5518FE0655507A06EF")
                Me.BootArray.Add("S214FFF7900000000001006BA000FFFB805C0000760D")
                Me.BootArray.Add("S214FFF7A040FA18886AA800FFFFAA6AA800FFFFA809")
                Me.BootArray.Add("S214FFF7B06AA800FFFFAC6A2800FFFFA911086AA825")
                Me.BootArray.Add("S214FFF7C000FFFFA9F8006AA800FFFFA8F8306AA8A4")
                Me.BootArray.Add("S214FFF7D000FFFFAA6A3800FFFFAC727054706A30F1")
                Me.BootArray.Add("S214FFF7E000FFFFAC737047F66AAE00FFFFAB5470C6")
                Me.BootArray.Add("S214FFF7F06A3000FFFFAC736047F66A2E00FFFFAD6E")
                Me.BootArray.Add("S214FFF80054706DF0790000011B5046FC1B5646F401")
                Me.BootArray.Add("S20AFFF8106D705470547089")
                Me.BootArray.Add("S214FFF816FEFD6AAE00FFFFE5FE806AAE00FFFF9BB9")
                Me.BootArray.Add("S214FFF8265EFFFA4001006B2600FFFB8055065EFF73")
                Me.BootArray.Add("S214FFF836F7DE54706DF001006DF101006DF2010008")
                Me.BootArray.Add("S214FFF8466DF301006DF40FE1793700101888A88074")
                Me.BootArray.Add("S214FFF85644200C8E175617F678606A2D00FFFB8439")
                Me.BootArray.Add("S214FFF8660C8E175617F678606AAD00FFFC04880103")
                Me.BootArray.Add("S214FFF87640DCFE406AAE00FFFF90790600015EFFA1")
                Me.BootArray.Add("S214FFF886F80201006FF1000419666FF600027906AA")
                Me.BootArray.Add("S214FFF89600015EFFF80218EE68FE6F760002792614")
                Me.BootArray.Add("S214FFF8A6000644067906000F4004790600646DF6E6")
                Me.BootArray.Add("S214FFF8B67A0500FFFC0401006F7600065EFFF9D2AC")
                Me.BootArray.Add("S214FFF8C60B87FE446AAE00FFFF90790600045EFFD4")
                Me.BootArray.Add("S214FFF8D6F80201006F7100047A0200FFFB847A04C7")
                Me.BootArray.Add("S214FFF8E600FFFC047A0600FFFC8401006FF60008A2")
                Me.BootArray.Add("S214FFF8F601006F76000401006FF6000C1888A8401A")
                Me.BootArray.Add("S214FFF9064470FEFF689E18EEAE0244048E0140F871")
                Me.BootArray.Add("S214FFF91601006F75000C695669251D564704F001F0")
                Me.BootArray.Add("S214FFF92668F06F7E0002792E0006441E0C8B175376")
                Me.BootArray.Add("S214FFF93617F378306A2000FFFC040C0B17530D3EB6")
                Me.BootArray.Add("S214FFF946646E01006F73000869BE1716645669C6B3")
                Me.BootArray.Add("S214FFF9560BD10BD201006F7600080BD66FF6000AA6")
                Me.BootArray.Add("S214FFF96601006F76000C0BD66FF6000E0BD48801DF")
                Me.BootArray.Add("S214FFF976408CFE406AAE00FFFF90790600025EFFEF")
                Me.BootArray.Add("S214FFF986F8026F7600020B566FF600021B567926B4")
                Me.BootArray.Add("S214FFF99601F44406687E5860FEF418EE6AAE00FF71")
                Me.BootArray.Add("S214FFF9A6FF90790607D05EFFF802687E4704FE15CD")
                Me.BootArray.Add("S214FFF9B64002FE067917001001006D7401006D7394")
                Me.BootArray.Add("S214FFF9C601006D7201006D716D7054706DF001006F")
                Me.BootArray.Add("S214FFF9D66DF11888A880440C6C500FE10B76689082")
                Me.BootArray.Add("S214FFF9E6880140F0FE506AAE00FFFF901966792642")
                Me.BootArray.Add("S214FFF9F6001444040B5640F6FE516AAE00FFFF9015")
                Me.BootArray.Add("S214FFFA0619666F75000A1D5644040B5640F4FE50E1")
                Me.BootArray.Add("S214FFFA166AAE00FFFF9019667926000244040B566D")
                Me.BootArray.Add("S214FFFA2640F6FE406AAE00FFFF9019667926000292")
                Me.BootArray.Add("S214FFFA3644040B5640F65AFFF9CA01106DF05EFFF6")
                Me.BootArray.Add("S214FFFA46F7F00CE817500C8018885EFFF7F017568D")
                Me.BootArray.Add("S214FFFA5609605EFFF7F00CE917510C9118995EFFE7")
                Me.BootArray.Add("S214FFFA66F7F017560961177001006BA000FFFB80C1")
                Me.BootArray.Add("S214FFFA7601006B2600FFFB800D6E196601006BA664")
                Me.BootArray.Add("S214FFFA8600FFFB80177101006B2600FFFB800A96BE")
                Me.BootArray.Add("S214FFFA9601006BA600FFFB801888A88044165EFF51")
                Me.BootArray.Add("S214FFFAA6F7F00C8D175517F578506AAE00FFFB84F6")
                Me.BootArray.Add("S20EFFFAB6880140E601106D715470E0")
                Me.BootArray.Add("S9030000FC")
        End Select
    End Sub

    ''' <summary>
    ''' Prepares an operating-system update the same way AggiornaBoot prepares the boot update:
    ''' resets both progress counters and returns whether the file built from SysDlcDirectory and
    ''' PathSys exists.
    ''' </summary>
    Public Function AggiornaSistemaOperativo() As Boolean
        ValByteTX = 0
        ValByteTotali = 0
        ' As with NomeFileBoot, the path is joined by plain concatenation, so the separator must
        ' already be present in one of the two parts.
        NomeFileSys = SysDlcDirectory & Terminale.PathSys

        Return FileEsiste(NomeFileSys)
    End Function

End Class
