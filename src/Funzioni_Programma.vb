''' <summary>
''' Loads the interface language, menu icons, terminal configuration and status bar texts into the
''' main transfer form and into shared module-level state. AggiornaLingua rebuilds the shared
''' ResourcesLang dictionary from a language text file and relabels frmTrasmetti. AggiornaIcone,
''' CercaTerminali and AggiornaStatusStripMain then read texts from that dictionary, so it has to be
''' loaded before them. CercaTerminali reads Terminal.cfg in one of two modes: it either builds the
''' terminal lists on the form or fills the shared Variabili_Costanti.Terminale record from one
''' named section. Errors are reported in message boxes instead of being passed to the caller.
''' </summary>
Module Funzioni_Programma

    ''' <summary>
    ''' Chooses the language file from My.Settings.LinguaPC, stores each non-empty line in
    ''' ResourcesLang under consecutive keys starting at 0, and then rewrites the form texts from
    ''' fixed keys. Only non-empty lines consume a key, so for the lines "Open", "", "Exit" the keys
    ''' are 0 = "Open" and 1 = "Exit". Adding or removing a non-empty line shifts every later key
    ''' and mislabels the controls that use them.
    ''' </summary>
    Public Sub AggiornaLingua(ByVal FlgAvvio As Boolean)
        Dim Path As String
        '-------------------------------
        Select Case My.Settings.LinguaPC
            Case 0 '  'Italiano
                Path = WorkDirectory + "/Languages/Italiano.txt"
            Case 1 '  'Inglese
                Path = WorkDirectory + "/Languages/Inglese.txt"
            Case 2 '  'Polacco
                Path = WorkDirectory + "/Languages/Polacco.txt"
            ' Every value above 2 loads the German file here, but the flag switch below sets an
            ' image only for values 0 to 3. A value of 4 or more therefore loads German text and
            ' leaves the previous flag image in place.
            Case Else  'Tedesco
                Path = WorkDirectory + "/Languages/Tedesco.txt"
        End Select
        '-------------------------------
        If Not System.IO.File.Exists(Path) Then
            ' The early exit happens before ResourcesLang is replaced, so the dictionary and the
            ' labels from the previous language stay as they were.
            MessageBox.Show("The file '" & Path & "' does not exists! ", "File Not Found!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim Stringa As String
        Dim ResKey As Integer

        ' The language files are decoded with Encoding.Default, while Terminal.cfg below is read
        ' as UTF-8, so the two kinds of file must be saved in their matching encodings.
        Dim SReader As New System.IO.StreamReader(Path, System.Text.Encoding.Default)
        Try
            ResKey = 0
            ' A fresh dictionary is built on every call, so no entries from the previous language
            ' survive. Any key below that the file does not reach throws KeyNotFoundException,
            ' which jumps to the catch and leaves every later control with its old text.
            ResourcesLang = New Generic.Dictionary(Of Integer, String)
            Do While SReader.EndOfStream = False
                Stringa = SReader.ReadLine
                ' Blank lines are skipped before the key is assigned, which keeps the numbering
                ' dense.
                If Stringa.Length > 0 Then
                    ResourcesLang(ResKey) = Stringa
                    ResKey += 1
                End If
            Loop

            ' The form's default instance is updated in place, so every label change is visible
            ' immediately on the open form.
            With frmTrasmetti
                Select Case My.Settings.LinguaPC
                    Case 0
                        .tssLabelFlag.Image = My.Resources.ITA
                    Case 1
                        .tssLabelFlag.Image = My.Resources.ENG
                    Case 2
                        .tssLabelFlag.Image = My.Resources.POL
                    Case 3
                        .tssLabelFlag.Image = My.Resources.TED
                End Select
                .rbModeTERM.Text = ResourcesLang(1112)

                ' Toolbar buttons get the plain text plus the shortcut key hint. The matching menu
                ' items get a leading "&", which makes the first letter the item's access key.
                .tsbApri.Text = ResourcesLang(1) + " [F2]"
                .tsmApri.Text = "&" + ResourcesLang(1)
                .tsmSetDefault.Text = "&" + ResourcesLang(1126)
                .tsmPT100Default.Text = "&" + ResourcesLang(1324)
                .tsbEsci.Text = ResourcesLang(9) + " [F1]"
                .tsmEsci.Text = "&" + ResourcesLang(9)
                .tsbTxAppli.Text = ResourcesLang(41) + " [F5]"
                .tsmInviaApplicazione.Text = "&" + ResourcesLang(41)
                .tsbTxPagine.Text = ResourcesLang(42) + " [F6]"
                .tsmTrasmettiPagine.Text = "&" + ResourcesLang(42)
                .tsbTxPLC.Text = ResourcesLang(43) + " [F7]"
                .tsmTrasmettiPLC.Text = "&" + ResourcesLang(43)
                .tsmTrasmettiFont.Text = "&" + ResourcesLang(150) + " Font"
                .tsbAggiornaBoot.Text = ResourcesLang(45) + " [F3]"
                .tsmAggiornaBoot.Text = "&" + ResourcesLang(45)
                .tsbAggiornaSys.Text = "            " + ResourcesLang(46) + " [F4]"
                .tsmAggiornaSistemaOperativo.Text = "&" + ResourcesLang(46)
                .tsmTema.Text = "&" + ResourcesLang(580)
                .tsmTemaOffice2010Blue.Text = "&" + ResourcesLang(657)
                .tsmTemaOffice2010Silver.Text = "&" + ResourcesLang(582)
                .tsmTemaOffice2010Black.Text = "&" + ResourcesLang(581)
                .tsmTemaSparkleOrange.Text = "&" + ResourcesLang(658)
                .tsmTemaSparklePurple.Text = "&" + ResourcesLang(659)
                .tsmTemaSparkleBlue.Text = "&" + ResourcesLang(660)
                .tsmTemaProfessionalSystem.Text = "&" + ResourcesLang(661)
                .tsmTemaProfessionalOffice2003.Text = "&" + ResourcesLang(662)

                .tsmLinguaPC.Text = "&" + ResourcesLang(71)

                .tsmItaliano.Text = "&" + ResourcesLang(72)
                .tsmInglese.Text = "&" + ResourcesLang(73)
                .tsmPolacco.Text = "&" + ResourcesLang(74)
                .tsmTedesco.Text = "&" + ResourcesLang(477)

                .tsmPortaComPc.Text = "&" + ResourcesLang(75)
                .tsmIcone.Text = "&" + ResourcesLang(86)

                ' The two entries of the icon-size combo are re-added in the new language. The
                ' saved setting then reselects one of them, so My.Settings.Icone must be 0 or 1,
                ' or the assignment throws and ends in the catch.
                .tscIcone.Items.Clear()
                .tscIcone.Items.Add(ResourcesLang(87))
                .tscIcone.Items.Add(ResourcesLang(88))
                .tscIcone.SelectedIndex = My.Settings.Icone

                .tsmBaudRateOnLine.Text = "&" + ResourcesLang(90)
                ' The label chosen here reflects the FastLoadPages setting at the time of the
                ' call, taking key 1305 when the setting is on and 1304 when it is off.
                If My.Settings.FastLoadPages Then
                    .tsmFastLoadPages.Text = "&" + ResourcesLang(1305)
                Else
                    .tsmFastLoadPages.Text = "&" + ResourcesLang(1304)
                End If
                .tsmHelp.Text = "&" + ResourcesLang(98)
                .tsmInfo.Text = "&" + ResourcesLang(99)
                .tsmProgetto.Text = "&" + ResourcesLang(102)
                .tsmOpzioni.Text = "&" + ResourcesLang(105)

                .tsbApri.ToolTipText = ResourcesLang(1)
                .tsbAggiornaBoot.ToolTipText = ResourcesLang(45)

                .rbVersRidotta.Text = ResourcesLang(1302)
                .rbVersCompleta.Text = ResourcesLang(1303)

                .tsmAutoControlloPagine.Text = "&" + ResourcesLang(114)
                .tsmControlloPagine.Text = "&" + ResourcesLang(115)

                ' Runs only after every lookup above has succeeded, and lets the form refresh the
                ' texts that belong to the transmission area.
                frmTrasmetti.AggiornaTestiTrasmissione()

            End With
            ' The reader is closed on the success path here and again in the catch.
            SReader.Close()

        Catch ex As Exception
            ' The dialog title is itself read from the dictionary, so it relies on the loaded file
            ' reaching key 112.
            MessageBox.Show(ex.Message, ResourcesLang(112), MessageBoxButtons.OK, MessageBoxIcon.Error)
            SReader.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Swaps every menu icon for the 32-pixel set when DimIcone is 0 and for the 16-pixel set for
    ''' any other value. The images shown before the call are gathered first and disposed only after
    ''' all the new ones are assigned.
    ''' </summary>
    Public Sub AggiornaIcone(ByVal DimIcone As Integer)
        Dim Txt As String
        Dim Vecchie As New List(Of Image)
        Try
            With frmTrasmetti
                ' Gathering happens before any image is replaced, so the list holds the icons
                ' currently shown on MenuStripMain and its submenus, and none of the new ones.
                ImmaginiMenu(.MenuStripMain.Items, Vecchie)
                Txt = String.Empty
                If DimIcone = 0 Then
                    ' ImageScalingSize sets the size at which menu images are drawn, so it is kept
                    ' in step with the folder the icons are loaded from.
                    .MenuStripMain.ImageScalingSize = New Size(32, 32)
                    Txt = "/Resources/Icone_32"
                Else
                    .MenuStripMain.ImageScalingSize = New Size(16, 16)
                    Txt = "/Resources/Icone_16"
                End If

                ' Image.FromFile keeps each PNG open for the lifetime of the image. The first
                ' missing file throws and stops the loop, which leaves a mix of new and old icons
                ' and releases none.
                .tsmFile.Image = Image.FromFile(WorkDirectory + Txt + "/File.png")
                .tsmApri.Image = Image.FromFile(WorkDirectory + Txt + "/Apri.png")
                .tsmSetDefault.Image = Image.FromFile(WorkDirectory + Txt + "/SetDef.png")
                ' Loading the same file twice creates two separate Image objects, and each keeps
                ' its own handle on the file. The same applies to Help.png and BaudOnl.png below.
                .tsmPT100Default.Image = Image.FromFile(WorkDirectory + Txt + "/SetDef.png")
                .tsmEsci.Image = Image.FromFile(WorkDirectory + Txt + "/Esci.png")

                .tsmProgetto.Image = Image.FromFile(WorkDirectory + Txt + "/Progetto.png")
                .tsmInviaApplicazione.Image = Image.FromFile(WorkDirectory + Txt + "/TxAppli.png")
                .tsmTrasmettiPagine.Image = Image.FromFile(WorkDirectory + Txt + "/TxPagine.png")
                .tsmTrasmettiPLC.Image = Image.FromFile(WorkDirectory + Txt + "/TxPLC.png")
                .tsmTrasmettiFont.Image = Image.FromFile(WorkDirectory + Txt + "/TxAuto.png")
                .tsmAggiornaBoot.Image = Image.FromFile(WorkDirectory + Txt + "/TxBoot.png")
                .tsmAggiornaSistemaOperativo.Image = Image.FromFile(WorkDirectory + Txt + "/TxSys.png")

                .tsmOpzioni.Image = Image.FromFile(WorkDirectory + Txt + "/Opzioni.png")

                .tsmTema.Image = Image.FromFile(WorkDirectory + Txt + "/Temi.png")
                .tsmTemaOffice2010Blue.Image = Image.FromFile(WorkDirectory + Txt + "/Blue.png")
                .tsmTemaOffice2010Silver.Image = Image.FromFile(WorkDirectory + Txt + "/Silver.png")
                .tsmTemaOffice2010Black.Image = Image.FromFile(WorkDirectory + Txt + "/Black.png")
                .tsmTemaSparkleOrange.Image = Image.FromFile(WorkDirectory + Txt + "/DarkOran.png")
                .tsmTemaSparklePurple.Image = Image.FromFile(WorkDirectory + Txt + "/DarkPurp.png")
                .tsmTemaSparkleBlue.Image = Image.FromFile(WorkDirectory + Txt + "/DarkBlue.png")
                .tsmTemaProfessionalSystem.Image = Image.FromFile(WorkDirectory + Txt + "/System.png")
                .tsmTemaProfessionalOffice2003.Image = Image.FromFile(WorkDirectory + Txt + "/Profes.png")

                .tsmLinguaPC.Image = Image.FromFile(WorkDirectory + Txt + "/LinguaPC.png")
                .tsmItaliano.Image = Image.FromFile(WorkDirectory + Txt + "/Italiano.png")
                .tsmInglese.Image = Image.FromFile(WorkDirectory + Txt + "/Inglese.png")
                .tsmPolacco.Image = Image.FromFile(WorkDirectory + Txt + "/Polacco.png")
                .tsmTedesco.Image = Image.FromFile(WorkDirectory + Txt + "/Tedesco.png")
                .tsmPortaComPc.Image = Image.FromFile(WorkDirectory + Txt + "/PortaCOM.png")

                .tsmIcone.Image = Image.FromFile(WorkDirectory + Txt + "/Icone.png")
                .tsmBaudRateOnLine.Image = Image.FromFile(WorkDirectory + Txt + "/BaudOnl.png")

                .tsmQuestion.Image = Image.FromFile(WorkDirectory + Txt + "/Help.png")
                .tsmHelp.Image = Image.FromFile(WorkDirectory + Txt + "/Help.png")
                .tsmInfo.Image = Image.FromFile(WorkDirectory + Txt + "/Info.png")

                .tsmControlloPagine.Image = Image.FromFile(WorkDirectory + Txt + "/BaudOnl.png")

                ' The icons of the previous call are released once every new one is set.
                Vecchie.ForEach(Sub(Vecchia) Vecchia.Dispose())
            End With

        Catch ex As Exception
            ' The dialog title comes from ResourcesLang, so AggiornaLingua must already have
            ' filled the dictionary.
            MessageBox.Show(ex.Message, ResourcesLang(112), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the images of Voci and of their submenus, at every level, to Immagini.
    ''' </summary>
    Private Sub ImmaginiMenu(ByVal Voci As ToolStripItemCollection, ByVal Immagini As List(Of Image))
        ' Only ToolStripMenuItem entries are searched further, through DropDownItems. Separators
        ' and other item types add just their own image, if they have one. An image shared by two
        ' items is added to the list twice.
        For Each Voce As ToolStripItem In Voci
            If Voce.Image IsNot Nothing Then Immagini.Add(Voce.Image)
            If TypeOf Voce Is ToolStripMenuItem Then ImmaginiMenu(CType(Voce, ToolStripMenuItem).DropDownItems, Immagini)
        Next
    End Sub

    Public Function SceltaIconaForm() As System.Drawing.Icon
        ' Only the IXNENOR edition uses LogicLoader_Ixnenor. Every other edition uses the default icon.
        Select Case VERSIONE_PROGRAMMA
            Case PROGRAMMA.IXNENOR
                Return My.Resources.LogicLoader_Ixnenor
            Case Else
                Return My.Resources.LogicLoader
        End Select

    End Function

    ''' <summary>
    ''' Reads Terminal.cfg in one of two modes. When FlgLeggiConfig is False, it scans the whole
    ''' file, fills TerminalePLC and TerminaleARM, lists terminals in cmbTerminali and restores the
    ''' saved selection. When FlgLeggiConfig is True, it finds the section named TerminaleScelto and
    ''' copies its key=value lines into Variabili_Costanti.Terminale. The result is True only when
    ''' Flags reaches 2, which happens in the second mode once the section is found and closed. The
    ''' first mode never changes Flags, so it returns False even when it succeeds.
    ''' </summary>
    Public Function CercaTerminali(ByVal FlgLeggiConfig As Boolean, ByVal TerminaleScelto As String) As Boolean
        Dim PathFile As String
        PathFile = WorkDirectory & "/Resources/Terminal.cfg"

        If Not System.IO.File.Exists(PathFile) Then
            MessageBox.Show(ResourcesLang(109) & PathFile & " " & ResourcesLang(110), ResourcesLang(111), MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' FlgOK is cleared only here and in the catch, and never set back to True in this
            ' function.
            FlgOK = False
            Return False
        End If

        Dim SReader As New System.IO.StreamReader(PathFile, System.Text.Encoding.UTF8)
        Dim Stringa As String
        Dim Posizione As Integer
        Dim Terminale As String
        Dim N_Elementi As Integer
        Dim Flags As Byte

        Terminale = String.Empty
        Flags = 0
        Try
            ' Both maps are emptied in either mode, so loading one terminal's configuration also
            ' discards the lists built by an earlier listing call.
            frmTrasmetti.TerminalePLC.Clear()
            frmTrasmetti.TerminaleARM.Clear()
            If FlgLeggiConfig = False Then
                frmTrasmetti.cmbTerminali.Items.Clear()
            End If

            ' Flags works as a small state machine: 0 means the target header is still being
            ' searched for, 1 means its keys are being read, and 2 means the section has ended and
            ' the loop stops.
            Do While ((SReader.EndOfStream = False) And (Flags < 2))
                Stringa = SReader.ReadLine
                If Stringa.Length > 0 Then
                    If FlgLeggiConfig = False Then
                        ' A header such as "[T_322]" yields "T_322", because the first and last
                        ' characters are dropped on the assumption that the line ends with "]".
                        If Stringa.Substring(0, 1) = "[" Then
                            Terminale = Stringa.Substring(1, Stringa.Length - 2)
                        End If
                        If Stringa.Length > 3 Then
                            ' Substring(4) skips "PLC" and the one separator character after it,
                            ' so "PLC=YES" yields "YES". Dictionary.Add throws if two sections
                            ' with a PLC line share the same name, and the whole scan then ends in
                            ' the catch.
                            If (Stringa.Substring(0, 3).ToUpper = "PLC") Then
                                If Terminale <> String.Empty Then
                                    frmTrasmetti.TerminalePLC.Add(Terminale, Stringa.Substring(4).ToUpper = "YES")
                                    ' T_322 is listed in the combo even when its PLC value is not
                                    ' YES.
                                    If (Stringa.Substring(4).ToUpper = "YES") Or (Terminale = "T_322") Then
                                        frmTrasmetti.cmbTerminali.Items.Add(Terminale)
                                    End If
                                End If
                            End If
                        End If
                        If Stringa.Length > 15 Then
                            ' Substring(4) starts inside the key itself, at "OPROCESSORE=...". The
                            ' search for "ARM" therefore covers the rest of the key, which does
                            ' not contain it, and in practice tests only the value.
                            If Stringa.Substring(0, 15).ToUpper = "MICROPROCESSORE" Then
                                If Terminale <> String.Empty Then
                                    frmTrasmetti.TerminaleARM.Add(Terminale, Stringa.Substring(4).ToUpper.Contains("ARM"))
                                End If
                            End If
                        End If
                        If Stringa.Length > 8 Then
                            ' A PASSWORD line ends the current section. Until the next header is
                            ' read, later PLC or MICROPROCESSORE lines are not attributed to any
                            ' terminal.
                            If Stringa.Substring(0, 8).ToUpper = "PASSWORD" Then
                                Terminale = String.Empty
                            End If
                        End If
                    Else
                        Select Case Flags
                            Case 0
                                If Stringa.Substring(0, 1) = "[" Then
                                    ' The header has to match the requested name exactly,
                                    ' including letter case.
                                    If TerminaleScelto = Stringa.Substring(1, Stringa.Length - 2) Then
                                        Variabili_Costanti.Terminale.Nome = TerminaleScelto
                                        Variabili_Costanti.Terminale.Programmazione = False
                                        Flags = 1
                                    End If
                                End If
                            Case 1
                                Posizione = Stringa.IndexOf("=")
                                ' Every line inside the section must contain "=" after at least
                                ' one character. The next "[...]" header, or any other line
                                ' without it, ends reading through the Else branch.
                                If Posizione > 0 Then
                                    With Variabili_Costanti.Terminale
                                        ' Keys are matched regardless of case, unknown keys are
                                        ' ignored, and most values are stored upper-cased.
                                        Select Case Stringa.Substring(0, Posizione).ToUpper
                                            Case "PATHBOOT"
                                                .PathBoot = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "PATHSYS"
                                                .PathSys = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "FLGINVPAGPLC"
                                                .FlgInvPagPlc = Stringa.Substring(Posizione + 1).ToUpper = "YES"
                                            Case "AUTOUPDATE"
                                                .AutoUpdate = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "MICROPROCESSORE"
                                                .Microprocessore = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "DISPLAY"
                                                .Display = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "PLC"
                                                .Plc = Stringa.Substring(Posizione + 1).ToUpper = "YES"
                                                SavePLC = .Plc
                                            Case "MEMORY"
                                                Dim I As Integer
                                                I = 0
                                                ' The search for a comma starts at index 0, which
                                                ' works because the key contains none. For
                                                ' "MEMORY=A,B,C,D" the commas sit at 8, 10 and 12,
                                                ' giving Memoria(0) to Memoria(3) = A, B, C and D.
                                                ' With fewer than three commas a negative length
                                                ' reaches Substring, which throws and ends in the
                                                ' catch.
                                                N_Elementi = Stringa.IndexOf(",", I)
                                                If N_Elementi >= 0 Then
                                                    .Memoria(0) = Stringa.Substring(Posizione + 1, N_Elementi - Posizione - 1).ToUpper
                                                    I = Stringa.IndexOf(",", N_Elementi + 1)
                                                    .Memoria(1) = Stringa.Substring(N_Elementi + 1, I - N_Elementi - 1).ToUpper
                                                    N_Elementi = Stringa.IndexOf(",", I + 1)
                                                    .Memoria(2) = Stringa.Substring(I + 1, N_Elementi - I - 1).ToUpper
                                                    .Memoria(3) = Stringa.Substring(N_Elementi + 1).ToUpper
                                                End If
                                            Case "N_COLS"
                                                ' Convert.ToByte accepts only 0 to 255. Anything
                                                ' else throws OverflowException or FormatException,
                                                ' and the catch ends the read with False.
                                                .NumCols = Convert.ToByte(Stringa.Substring(Posizione + 1))
                                            Case "N_ROWS"
                                                .NumRows = Convert.ToByte(Stringa.Substring(Posizione + 1))
                                            Case "X_MAX"
                                                Dim I As Integer
                                                I = Stringa.IndexOf(",", 0)
                                                ' "X_MAX=320,8" has "=" at 5 and the comma at 9,
                                                ' which gives XMax = 320 and Griglia_X = 8. The same
                                                ' layout is used for Y_MAX.
                                                .XMax = Convert.ToInt32(Stringa.Substring(Posizione + 1, I - Posizione - 1))
                                                .Griglia_X = Convert.ToInt32(Stringa.Substring(I + 1))
                                            Case "Y_MAX"
                                                Dim I As Integer
                                                I = Stringa.IndexOf(",", 0)
                                                .YMax = Convert.ToInt32(Stringa.Substring(Posizione + 1, I - Posizione - 1))
                                                .Griglia_Y = Convert.ToInt32(Stringa.Substring(I + 1))
                                            Case "DISPLAYPOSITION"
                                                .DisplayPosition = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "LEDS"
                                                .Led = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "DIM_LEDS"
                                                .Dim_Led = Stringa.Substring(Posizione + 1).ToUpper
                                            ' The value on the KEYS line itself is ignored. Each
                                            ' following line describes one key as
                                            ' Name:Symbol,Operand,X1,X2,Y1,Y2,XLed,YLed;, and the
                                            ' block ends at the first line without a colon. That
                                            ' ending line is consumed here, so the outer switch
                                            ' never sees it. If the file ends inside the block,
                                            ' ReadLine returns Nothing and the IndexOf call
                                            ' throws.
                                            Case "KEYS"
                                                Dim I As Integer
                                                Dim J As Integer
                                                .Key.Clear()
                                                Do
                                                    I = 0
                                                    Stringa = SReader.ReadLine
                                                    J = Stringa.IndexOf(":", I)
                                                    If J >= 0 Then
                                                        .Key.Add(New ParamKey)
                                                        .Key.Item(.Key.Count - 1).Nome = Stringa.Substring(I, J - I)
                                                        ' The LED flag is a substring test against the LEDS
                                                        ' value, so LEDS must come before KEYS in the
                                                        ' section. A key name that appears inside a longer
                                                        ' listed name also counts as a match.
                                                        .Key.Item(.Key.Count - 1).Led = Variabili_Costanti.Terminale.Led.Contains(.Key.Item(.Key.Count - 1).Nome)
                                                        N_Elementi = Stringa.IndexOf(",", I)
                                                        .Key.Item(.Key.Count - 1).Simbolico = Trim(Stringa.Substring(J + 1, N_Elementi - J - 1))
                                                        I = Stringa.IndexOf(",", N_Elementi + 1)
                                                        .Key.Item(.Key.Count - 1).Operando = Trim(Stringa.Substring(N_Elementi + 1, I - N_Elementi - 1))
                                                        N_Elementi = Stringa.IndexOf(",", I + 1)
                                                        .Key.Item(.Key.Count - 1).X1 = Convert.ToInt32(Stringa.Substring(I + 1, N_Elementi - I - 1))
                                                        I = Stringa.IndexOf(",", N_Elementi + 1)
                                                        .Key.Item(.Key.Count - 1).X2 = Convert.ToInt32(Stringa.Substring(N_Elementi + 1, I - N_Elementi - 1))
                                                        N_Elementi = Stringa.IndexOf(",", I + 1)
                                                        .Key.Item(.Key.Count - 1).Y1 = Convert.ToInt32(Stringa.Substring(I + 1, N_Elementi - I - 1))
                                                        I = Stringa.IndexOf(",", N_Elementi + 1)
                                                        .Key.Item(.Key.Count - 1).Y2 = Convert.ToInt32(Stringa.Substring(N_Elementi + 1, I - N_Elementi - 1))
                                                        N_Elementi = Stringa.IndexOf(",", I + 1)
                                                        .Key.Item(.Key.Count - 1).X_Led = Convert.ToInt32(Stringa.Substring(I + 1, N_Elementi - I - 1))
                                                        I = Stringa.IndexOf(";", N_Elementi + 1)
                                                        .Key.Item(.Key.Count - 1).Y_Led = Convert.ToInt32(Stringa.Substring(N_Elementi + 1, I - N_Elementi - 1))
                                                    End If
                                                Loop While J >= 0
                                            Case "KEYS_MACRO"
                                                .Key_Macro = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "ELENCO_MACRO"
                                                .Elenco_Macro = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "SERIAL"
                                                .Seriali = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "PROTO_0"
                                                .Protocolli(0) = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "PROTO_1"
                                                .Protocolli(1) = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "PROTO_2"
                                                .Protocolli(2) = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "PROTO_3"
                                                .Protocolli(3) = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "PROTO_4"
                                                .Protocolli(4) = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "PROTO_5"
                                                .Protocolli(5) = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "PROTO_CAN"
                                                .ElencoProtoCan = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "BAUD_CAN"
                                                .ElencoBaudCan = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "INPUTS"
                                                .Inputs = Stringa.Substring(Posizione + 1).ToUpper
                                                .SetFiltri.Clear()
                                                ' When the value contains "_", the number after the
                                                ' last "_" sets the size of the list. "I_15" adds 16
                                                ' zeros, because the For loop includes both 0 and
                                                ' 15. A suffix that is not a number throws
                                                ' FormatException.
                                                If .Inputs.LastIndexOf("_") + 1 > 0 Then
                                                    Dim I As Integer
                                                    For I = 0 To Convert.ToInt32(.Inputs.Substring(.Inputs.LastIndexOf("_") + 1))
                                                        .SetFiltri.Add(0)
                                                    Next
                                                End If
                                            Case "OUTPUTS"
                                                .Outputs = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "TYPE"
                                                Dim I As Integer
                                                I = Stringa.IndexOf(",", Posizione + 1)
                                                .NumType = Stringa.Substring(Posizione + 1, I - Posizione - 1).ToUpper
                                                NumPID = Stringa.Substring(I + 1)
                                            Case "TIMERS"
                                                .Timers = Stringa.Substring(Posizione + 1).ToUpper
                                                .SetTimer.Clear()
                                                If .Timers.LastIndexOf("_") + 1 > 0 Then
                                                    Dim I As Integer
                                                    ' The sizing rule is the same as for INPUTS, except
                                                    ' that each entry starts as True.
                                                    For I = 0 To Convert.ToInt32(.Timers.Substring(.Timers.LastIndexOf("_") + 1))
                                                        .SetTimer.Add(True)
                                                    Next
                                                End If
                                            Case "COUNTERS"
                                                .Counters = Stringa.Substring(Posizione + 1).ToUpper
                                                .SetCounter.Clear()
                                                If .Counters.LastIndexOf("_") + 1 > 0 Then
                                                    Dim I As Integer
                                                    For I = 0 To Convert.ToInt32(.Counters.Substring(.Counters.LastIndexOf("_") + 1))
                                                        .SetCounter.Add(True)
                                                    Next
                                                End If
                                            Case "FLAGS"
                                                .Flags = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "DATA"
                                                .Data = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "SYS"
                                                .SysFlag = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "ENCO_INPUTS"
                                                ' The value is expected to end with one separator
                                                ' character and a single-character count.
                                                ' "ENCO_INPUTS=E_8,2" has length 17 and "=" at 11,
                                                ' so EncoInputs is the 3 characters "E_8" and
                                                ' NumENCO is "2".
                                                .EncoInputs = Stringa.Substring(Posizione + 1, Stringa.Length - Posizione - 3).ToUpper
                                                NumENCO = Stringa.Last.ToString
                                            Case "VAR_FORM"
                                                .Var_Form = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "VAR_ATTR"
                                                .Var_Attr = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "VAR_DIM"
                                                .Var_Dim = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "PAGE_ADDR"
                                                .Page_Addr = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "TMR_ADDR"
                                                .Timer_Addr = Stringa.Substring(Posizione + 1).ToUpper

                                            Case "CNT_ADDR"
                                                .Counter_Addr = Stringa.Substring(Posizione + 1).ToUpper

                                            Case "EEPROM"
                                                .EEProm = Stringa.Substring(Posizione + 1).ToUpper

                                            Case "CAN_OPEN"
                                                Dim I As Integer
                                                .CanOpen = Stringa.Substring(Posizione + 1).ToUpper = "YES"
                                                SaveCAN = .CanOpen
                                                ' CAN_OPEN=YES replaces SetFiltri with 1024 zeros,
                                                ' indices 0 to 1023. Whichever of INPUTS and
                                                ' CAN_OPEN comes later in the section decides the
                                                ' final size.
                                                If .CanOpen Then
                                                    .SetFiltri.Clear()
                                                    I = 0
                                                    Do
                                                        .SetFiltri.Add(0)
                                                        I += 1
                                                    Loop While I <= 1023
                                                End If
                                            Case "LADDER_INTERPRETATO"
                                                .LadderInterpretato = Stringa.Substring(Posizione + 1).ToUpper = "YES"
                                            Case "VERSIONE_D"
                                                .Versione_D = Stringa.Substring(Posizione + 1).ToUpper = "YES"
                                            Case "MICRO36109"
                                                .Micro36109 = Stringa.Substring(Posizione + 1).ToUpper = "YES"
                                            Case "DISPLAYCOLORI"
                                                Dim I As Integer
                                                I = Stringa.IndexOf(",", Posizione + 1)
                                                ' The line has the form "DISPLAYCOLORI=YES,n". The
                                                ' flag comes before the comma, and the text after it
                                                ' is stored unchanged in NumColors.
                                                .DisplayColori = Stringa.Substring(Posizione + 1, I - Posizione - 1).ToUpper = "YES"
                                                NumColors = Stringa.Substring(I + 1)
                                            Case "CHKVIEW"
                                                .SettingsView = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "NUM_EXPA"
                                                .NumExpa = Convert.ToInt32(Stringa.Substring(Posizione + 1))
                                            Case "SETTIMECICLO"
                                                Dim I As Integer
                                                I = Stringa.IndexOf(",", 0)
                                                .TCiclo = Convert.ToInt32(Stringa.Substring(Posizione + 1, I - Posizione - 1))
                                                .Zoom = Convert.ToInt32(Stringa.Substring(I + 1))
                                            Case "FILTRIORG"
                                                .Filtri_ORG = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "TIMERORG"
                                                .Timer_ORG = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "COUNTERORG"
                                                .Counter_ORG = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "TXPAGINE"
                                                .TxPagine = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "TXPLC"
                                                .TxPlc = Stringa.Substring(Posizione + 1).ToUpper
                                            Case "AREADISPONIBILE"
                                                Dim I As Integer
                                                I = 0
                                                N_Elementi = Stringa.IndexOf(",", I)
                                                If N_Elementi >= 0 Then
                                                    ' Eight comma-separated fields are read without
                                                    ' upper-casing. The seventh field starts two
                                                    ' characters after its comma, so one character right
                                                    ' after that comma, such as a space, is dropped.
                                                    .AreaDisponibile(0) = Stringa.Substring(Posizione + 1, N_Elementi - Posizione - 1)
                                                    I = Stringa.IndexOf(",", N_Elementi + 1)
                                                    .AreaDisponibile(1) = Stringa.Substring(N_Elementi + 1, I - N_Elementi - 1)
                                                    N_Elementi = Stringa.IndexOf(",", I + 1)
                                                    .AreaDisponibile(2) = Stringa.Substring(I + 1, N_Elementi - I - 1)
                                                    I = Stringa.IndexOf(",", N_Elementi + 1)
                                                    .AreaDisponibile(3) = Stringa.Substring(N_Elementi + 1, I - N_Elementi - 1)
                                                    N_Elementi = Stringa.IndexOf(",", I + 1)
                                                    .AreaDisponibile(4) = Stringa.Substring(I + 1, N_Elementi - I - 1)
                                                    I = Stringa.IndexOf(",", N_Elementi + 1)
                                                    .AreaDisponibile(5) = Stringa.Substring(N_Elementi + 1, I - N_Elementi - 1)
                                                    N_Elementi = Stringa.IndexOf(",", I + 1)
                                                    .AreaDisponibile(6) = Stringa.Substring(I + 2, N_Elementi - I - 2)
                                                    .AreaDisponibile(7) = Stringa.Substring(N_Elementi + 1)
                                                End If

                                            Case "OPZIONI"
                                                Dim I As Integer
                                                Dim J As Integer
                                                ' Fourteen fields go into Opzioni(0) to Opzioni(13),
                                                ' and the thirteenth must also be followed by a
                                                ' comma, so the value needs at least fourteen
                                                ' commas. Any text after the last comma is ignored,
                                                ' and a comma that is missing earlier makes
                                                ' Substring throw.
                                                I = Stringa.IndexOf(",", 0)
                                                J = 0
                                                If I >= 0 Then
                                                    .Opzioni(0) = Stringa.Substring(Posizione + 1, I - Posizione - 1)
                                                    J = Stringa.IndexOf(",", I + 1)
                                                    .Opzioni(1) = Stringa.Substring(I + 1, J - I - 1)
                                                    I = Stringa.IndexOf(",", J + 1)
                                                    .Opzioni(2) = Stringa.Substring(J + 1, I - J - 1)
                                                    J = Stringa.IndexOf(",", I + 1)
                                                    .Opzioni(3) = Stringa.Substring(I + 1, J - I - 1)
                                                    I = Stringa.IndexOf(",", J + 1)
                                                    .Opzioni(4) = Stringa.Substring(J + 1, I - J - 1)
                                                    J = Stringa.IndexOf(",", I + 1)
                                                    .Opzioni(5) = Stringa.Substring(I + 1, J - I - 1)
                                                    I = Stringa.IndexOf(",", J + 1)
                                                    .Opzioni(6) = Stringa.Substring(J + 1, I - J - 1)
                                                    J = Stringa.IndexOf(",", I + 1)
                                                    .Opzioni(7) = Stringa.Substring(I + 1, J - I - 1)
                                                    I = Stringa.IndexOf(",", J + 1)
                                                    .Opzioni(8) = Stringa.Substring(J + 1, I - J - 1)
                                                    J = Stringa.IndexOf(",", I + 1)
                                                    .Opzioni(9) = Stringa.Substring(I + 1, J - I - 1)
                                                    I = Stringa.IndexOf(",", J + 1)
                                                    .Opzioni(10) = Stringa.Substring(J + 1, I - J - 1)
                                                    J = Stringa.IndexOf(",", I + 1)
                                                    .Opzioni(11) = Stringa.Substring(I + 1, J - I - 1)
                                                    I = Stringa.IndexOf(",", J + 1)
                                                    .Opzioni(12) = Stringa.Substring(J + 1, I - J - 1)
                                                    J = Stringa.IndexOf(",", I + 1)
                                                    .Opzioni(13) = Stringa.Substring(I + 1, J - I - 1)
                                                End If

                                            Case "PASSWORD"
                                                .Password = Stringa.Substring(Posizione + 1).ToUpper
                                                ' PASSWORD closes the section normally, which stops
                                                ' the loop and makes the function return True.
                                                Flags = 2
                                        End Select
                                    End With
                                Else
                                    Flags = 2
                                End If
                        End Select
                    End If
                End If
            Loop
            If FlgLeggiConfig = False Then
                If frmTrasmetti.cmbTerminali.Items.Count > 0 Then
                    With frmTrasmetti
                        ' A saved index past the end of the rebuilt list falls back to the first
                        ' terminal. This can happen when Terminal.cfg now lists fewer terminals
                        ' than when the index was saved.
                        If My.Settings.NomeTerm > .cmbTerminali.Items.Count - 1 Then
                            .cmbTerminali.SelectedIndex = 0
                        Else
                            .cmbTerminali.SelectedIndex = My.Settings.NomeTerm
                        End If
                    End With
                End If
            End If

            SReader.Close()
            Return (Flags >= 2)

        Catch ex As Exception
            ' This dialog uses a fixed English title instead of a text from ResourcesLang, so it
            ' still works when no language file has been loaded.
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            SReader.Close()
            FlgOK = False

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rewrites the three status bar texts for the port, icon size and theme from the current
    ''' settings and the texts in ResourcesLang.
    ''' </summary>
    Public Sub AggiornaStatusStripMain()

        Dim Baud As String()

        Try
            With frmTrasmetti

                ' The setting BaudRateOnLine is used as an index into this six-entry list, so it
                ' must be 0 to 5. A larger index throws and ends in the catch.
                Baud = New String() {"9600", "19200", "38400", "115200", "230400", "460800"}

                ' PortaComPC is zero-based, so with PortaComPC 2 and BaudRateOnLine 3 the label
                ' reads "COM3 : 115200 , None , 8 , One".
                .tssLabelCOM.Text = "COM" & (My.Settings.PortaComPC + 1) & " : " & Baud(My.Settings.BaudRateOnLine) & " , None , 8 , One"
                .tssIcone.Text = ResourcesLang(86) & " : " & If(My.Settings.Icone = 0, ResourcesLang(87), ResourcesLang(88))
                ' Theme numbers 0 to 6 map to the same keys used for the theme menu items in
                ' AggiornaLingua, in menu order starting with the blue Office 2010 theme at 0. Any
                ' other value shows the Office 2003 text.
                Select Case My.Settings.Tema
                    Case 0
                        .tssTema.Text = ResourcesLang(580) & " : " & ResourcesLang(657)
                    Case 1
                        .tssTema.Text = ResourcesLang(580) & " : " & ResourcesLang(582)
                    Case 2
                        .tssTema.Text = ResourcesLang(580) & " : " & ResourcesLang(581)
                    Case 3
                        .tssTema.Text = ResourcesLang(580) & " : " & ResourcesLang(658)
                    Case 4
                        .tssTema.Text = ResourcesLang(580) & " : " & ResourcesLang(659)
                    Case 5
                        .tssTema.Text = ResourcesLang(580) & " : " & ResourcesLang(660)
                    Case 6
                        .tssTema.Text = ResourcesLang(580) & " : " & ResourcesLang(661)
                    Case Else
                        .tssTema.Text = ResourcesLang(580) & " : " & ResourcesLang(662)
                End Select

            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Module
