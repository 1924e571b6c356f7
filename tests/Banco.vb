Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports LogicLoader

''' <summary>
''' Test bench shared by all tests: the program's folder as working directory, a socat pair whose
''' COM1 end the program opens, the terminal stand-in on the other end, and frmTrasmetti loaded on
''' its own UI thread, as MyApplication starts it. Message boxes are answered with Risposta.
''' </summary>
Public Class Banco
    Implements IDisposable

    Public Shared Frm As frmTrasmetti
    Public Shared Cartella As String
    Public Shared Risposta As DialogResult = DialogResult.OK
    Public Shared LasciaAperto As Boolean                          ' le finestre non di messaggio restano aperte
    Public Shared ReadOnly Dialoghi As New List(Of String)        ' titoli delle finestre risposte
    Public Shared ReadOnly Testi As New List(Of String)           ' testi delle finestre di messaggio
    Private Shared StatoRisposto As String                        ' stato mostrato quando si risponde a un messaggio
    Public Shared ReadOnly Uscita As New Text.StringBuilder        ' comandi visti dal terminale
    Public Shared Simulatore As Process
    Private ReadOnly Socat As Process
    Private Shared ThreadUI As Control                            ' controllo del thread della finestra

    Public Sub New()
        Cartella = Application.StartupPath
        ' Mono apre COM1 nella cartella di lavoro
        Environment.CurrentDirectory = Cartella
        Directory.CreateDirectory(Percorso("Prove"))
        With Global.LogicLoader.My.Settings
            .Reset()
            .DirectoryApri = Percorso("Prove", "app.s20")
            .Save()
        End With

        File.Delete(Percorso("COM1"))
        Socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=COM1 pty,raw,echo=0,link=TERMINALE") With {.UseShellExecute = False})
        For I As Integer = 1 To 50
            If File.Exists(Percorso("TERMINALE")) Then Exit For
            Thread.Sleep(100)
        Next
        Simulatore = New Process With {.StartInfo = New ProcessStartInfo("mono", "Terminale.exe TERMINALE memoria.s37") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}}
        AddHandler Simulatore.OutputDataReceived, Sub(S, E)
                                                      SyncLock Uscita
                                                          Uscita.AppendLine(E.Data)
                                                      End SyncLock
                                                  End Sub
        Simulatore.Start()
        Simulatore.BeginOutputReadLine()

        Dim Pronto As New ManualResetEventSlim(False)
        Dim Avvio As New Thread(Sub()
                                       Dim Risponditore As New Windows.Forms.Timer With {.Interval = 200}
                                       AddHandler Risponditore.Tick, AddressOf RispondiDialoghi
                                       Risponditore.Start()
                                       ThreadUI = New Control
                                       ThreadUI.CreateControl()
                                       Dim Maniglia = ThreadUI.Handle
                                       Frm = Global.LogicLoader.My.MyProject.Forms.frmTrasmetti
                                       Frm.Show()
                                       Pronto.Set()
                                       Application.Run()
                                   End Sub)
        Avvio.SetApartmentState(ApartmentState.STA)
        Avvio.Start()
        Pronto.Wait()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        UI(Sub() Application.ExitThread())
        Simulatore.Kill()
        Socat.Kill()
    End Sub

    Public Shared Function Percorso(ParamArray Parti As String()) As String
        Return Path.Combine({Cartella}.Concat(Parti).ToArray())
    End Function

    ''' <summary>
    ''' Answers the open message boxes with Risposta, and closes the other dialogs unless
    ''' LasciaAperto; their titles and the message texts are kept.
    ''' </summary>
    Private Shared Sub RispondiDialoghi(ByVal sender As Object, ByVal e As EventArgs)
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToArray()
            Dim Messaggio = F.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If F.Tag IsNot Nothing OrElse Not F.Modal OrElse (Messaggio Is Nothing AndAlso LasciaAperto) Then Continue For
            F.Tag = "risposto"
            SyncLock Dialoghi
                Dialoghi.Add(F.Text)
                If Messaggio IsNot Nothing Then
                    Testi.Add(CStr(Messaggio.GetValue(F)))
                    StatoRisposto = Frm.tssLabelStato.Text
                End If
            End SyncLock
            F.BeginInvoke(New Action(Sub() F.DialogResult = If(Messaggio Is Nothing, DialogResult.OK, Risposta)))
        Next
    End Sub

    ''' <summary>
    ''' A new frmTrasmetti, loaded as at a restart, after the old one has closed.
    ''' </summary>
    Public Shared Sub Riavvia()
        UI(Sub()
               Frm = Global.LogicLoader.My.MyProject.Forms.frmTrasmetti
               Frm.Show()
           End Sub)
    End Sub

    ''' <summary>
    ''' Runs an action on the form's UI thread.
    ''' </summary>
    Public Shared Sub UI(ByVal Azione As Action)
        ThreadUI.Invoke(Azione)
    End Sub

    Public Shared Function UI(Of T)(ByVal Funzione As Func(Of T)) As T
        Return CType(ThreadUI.Invoke(Funzione), T)
    End Function

    Public Shared Sub ScegliTerminale(ByVal Nome As String)
        UI(Sub() Frm.cmbTerminali.SelectedItem = Nome)
    End Sub

    ''' <summary>
    ''' Clicks a command and waits until its transfer has ended and its closing message is answered.
    ''' </summary>
    Public Shared Sub Esegui(ByVal Comando As Action)
        File.Delete(Percorso("memoria.s37"))
        SyncLock Dialoghi
            Dialoghi.Clear()
            Testi.Clear()
            StatoRisposto = Nothing
        End SyncLock
        UI(Comando)
        Dim Limite As Date = Now.AddMinutes(2)
        Do
            Thread.Sleep(100)
            Dim T As Thread = ThreadTx
            If (T Is Nothing OrElse Not T.IsAlive) AndAlso Not FlgClose Then Exit Do
            If Now > Limite Then Throw New TimeoutException("trasferimento non concluso")
        Loop
    End Sub

    ''' <summary>
    ''' The status strip as it stood when the closing message was answered.
    ''' </summary>
    Public Shared Function Stato() As String
        SyncLock Dialoghi
            Return StatoRisposto
        End SyncLock
    End Function

    ''' <summary>
    ''' An S1, S2 or S3 record with its checksum.
    ''' </summary>
    Public Shared Function Record(ByVal Tipo As Char, ByVal Indirizzo As Integer, ByVal Dati As Byte()) As String
        Dim DimAddr As Integer = If("123".Contains(Tipo), AscW(Tipo) - 47, 59 - AscW(Tipo))
        Dim Corpo As New List(Of Byte) From {CByte(Dati.Length + DimAddr + 1)}
        Corpo.AddRange(BitConverter.GetBytes(Indirizzo).Take(DimAddr).Reverse())
        Corpo.AddRange(Dati)
        Return "S" & Tipo & String.Concat(Corpo.Select(Function(B) B.ToString("X2"))) & (255 - Corpo.Sum(Function(B) CInt(B)) Mod 256).ToString("X2")
    End Function

    ''' <summary>
    ''' Records of 16 random bytes (never FFh, the erased value) from Da up to A, and the termination
    ''' record of their type.
    ''' </summary>
    Public Shared Function Righe(ByVal Tipo As Char, ByVal Da As Integer, ByVal A As Integer, ByVal Seme As Integer) As List(Of String)
        Dim Caso As New Random(Seme)
        Dim Lista As New List(Of String)
        For Indirizzo As Integer = Da To A - 1 Step 16
            Lista.Add(Record(Tipo, Indirizzo, Enumerable.Range(0, 16).Select(Function(I) CByte(Caso.Next(0, 255))).ToArray()))
        Next
        Lista.Add(Record(ChrW(AscW("9"c) + AscW("1"c) - AscW(Tipo)), 0, {}))
        Return Lista
    End Function

    ''' <summary>
    ''' A section header of a project file: an SA record holding the section name in hex.
    ''' </summary>
    Public Shared Function Sezione(ByVal Nome As String) As String
        Return "SA" & (Nome.Length + 3).ToString("X2") & "0000" & String.Concat(Nome.Select(Function(C) AscW(C).ToString("X2"))) & "00"
    End Function

    Public Shared Function Scrivi(ByVal Nome As String, ByVal Righe As IEnumerable(Of String)) As String
        Directory.CreateDirectory(Path.GetDirectoryName(Nome))
        File.WriteAllLines(Nome, {"S00600004844521B"}.Concat(Righe))
        Return Nome
    End Function

    Public Shared Function LeggiRecord(ByVal Nome As String) As Dictionary(Of Integer, Byte)
        Dim Dati As New Dictionary(Of Integer, Byte)
        For Each Riga As String In File.ReadAllLines(Nome)
            Dim DimAddr As Integer = "123".IndexOf(Riga(1)) * 2 + 4
            If Riga(0) <> "S"c OrElse DimAddr < 4 Then Continue For
            Dim Indirizzo As Integer = Convert.ToInt32(Riga.Substring(4, DimAddr), 16)
            For I As Integer = 4 + DimAddr To Riga.Length - 4 Step 2
                Dati(Indirizzo + (I - 4 - DimAddr) \ 2) = Convert.ToByte(Riga.Substring(I, 2), 16)
            Next
        Next
        Return Dati
    End Function

    ''' <summary>
    ''' Waits for the stand-in's memory file and checks that it holds every data byte of the file sent.
    ''' </summary>
    Public Shared Sub VerificaMemoria(ByVal FileInviato As String)
        Dim Memoria As String = Percorso("memoria.s37")
        For I As Integer = 1 To 150
            If File.Exists(Memoria) Then Exit For
            Thread.Sleep(100)
        Next
        Dim Scritti As Dictionary(Of Integer, Byte) = LeggiRecord(Memoria)
        For Each Dato In LeggiRecord(FileInviato)
            Assert.True(Scritti.ContainsKey(Dato.Key) AndAlso Scritti(Dato.Key) = Dato.Value, "indirizzo " & Dato.Key.ToString("X"))
        Next
    End Sub

End Class

<CollectionDefinition("Banco")>
Public Class BancoCollezione
    Implements ICollectionFixture(Of Banco)
End Class
