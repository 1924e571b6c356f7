Imports System.IO
Imports System.Reflection
Imports Xunit
Imports LogicLoader

''' <summary>
''' The rules the transfers rest on: S-record parsing, the frame check, a missing file and a
''' terminal that does not answer.
''' </summary>
<Collection("Banco")>
Public Class RegoleTrasmissioneTest

    Private ReadOnly Frm As frmTrasmetti = Banco.Frm

    ''' <summary>
    ''' Reads a private instance field of frmTrasmetti. GetField returns Nothing for a name that
    ''' does not exist.
    ''' </summary>
    Private Function Campo(ByVal Nome As String) As FieldInfo
        Return GetType(frmTrasmetti).GetField(Nome, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    <Fact>
    Public Sub CalcolaCheck_SommaModulo256InDueCifreEsadecimali()
        ' "00MENU": 48 + 48 + 77 + 69 + 78 + 85 = 405, 405 - 256 = 149 = 95h
        Assert.Equal("95", Frm.CalcolaCheck("00MENU"))
        ' A sum below 16 still gives two digits: 4 becomes "04".
        Assert.Equal("04", Frm.CalcolaCheck(ChrW(4)))
    End Sub

    <Fact>
    Public Sub RecordS_CreaListaFromFileEStoreLine()
        Dim Nome = Banco.Scrivi(Banco.Percorso("Prove", "regole.s20"), {
            Banco.Record("1"c, &H1010, Enumerable.Repeat(CByte(&HA), 16).ToArray()),
            Banco.Record("2"c, &H1F40, Enumerable.Repeat(CByte(&HB), 8).ToArray()),
            Banco.Record("1"c, &H1010, {1, 2, 3, 4}),
            "S9030000FC"})
        ' The port is set up before the file is read by reflection through the private
        ' CreaListaFromFile.
        Frm.SettingPort(19200)
        Dim Lista = CType(GetType(frmTrasmetti).GetMethod("CreaListaFromFile", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Frm, {Nome}), List(Of Byte))
        ' Limiti sui blocchi da 128 byte, piu' un blocco di riempimento
        Assert.Equal(&H1000, Campo("pMinAddr").GetValue(Frm))
        ' The list is indexed by absolute address. The highest record ends at &H1F47; rounding up
        ' to &H1F80 and adding one block of &H80 gives &H2000.
        Assert.Equal(&H2000, Lista.Count)
        ' The later S1 record at &H1010 overwrites the first four &H0A bytes, so the last record
        ' wins.
        Assert.Equal({1, 2, 3, 4, &HA}, Lista.Skip(&H1010).Take(5).Select(Function(B) CInt(B)))
        Assert.Equal(&HB, Lista(&H1F47))
        ' &H1020 is just past the 16 bytes of the first record, so it keeps the &HFF fill.
        Assert.Equal(&HFF, Lista(&H1020))

        Campo("ElencoByte").SetValue(Frm, Enumerable.Repeat(CByte(&HFF), &H10001).ToList())
        ' pMaxAddr is reset to 0 so that the value written by Store_Line can be seen.
        Campo("pMaxAddr").SetValue(Frm, 0)
        Frm.Store_Line(Banco.Record("2"c, &H10100, {5, 6, 7}), True)
        Dim Elenco = CType(Campo("ElencoByte").GetValue(Frm), List(Of Byte))
        ' With True, the S2 bytes land at index &H100, which is &H10000 below the record address.
        Assert.Equal({&HFF, 5, 6, 7, &HFF}, Elenco.Skip(&HFF).Take(5).Select(Function(B) CInt(B)))
        ' La fine conta anche indirizzo e checksum: &H10100 + 7 - 1
        Assert.Equal(&H10106, Campo("pMaxAddr").GetValue(Frm))
        ' L'indirizzo S1, di 16 bit, e' relativo all'inizio dell'applicazione
        Frm.Store_Line(Banco.Record("1"c, &H200, {8, 9}), False)
        Assert.Equal({8, 9}, Elenco.Skip(&H200).Take(2).Select(Function(B) CInt(B)))
    End Sub

    <Fact>
    Public Sub FileMancante_MessaggioEPulsantiRiabilitati()
        Dim Boot = Banco.Percorso("Sys_Dlc", "KS_36109", "BOOT.S20")
        ' The boot file is deleted so the command cannot find it.
        File.Delete(Boot)
        Banco.ScegliTerminale("KS_36109")
        Banco.Esegui(Sub() Frm.tsbAggiornaBoot.PerformClick())
        ' The status is text 109, then the path with "/" separators, then a space and text 110.
        Assert.Equal(ResourcesLang(109) & Banco.Percorso("Sys_Dlc") & "/KS_36109/BOOT.S20 " & ResourcesLang(110), Banco.Stato())
        Assert.Contains(ResourcesLang(111), Banco.Dialoghi)
        ' After the failure the button is enabled again.
        Assert.True(Banco.UI(Function() Frm.tsbAggiornaBoot.Enabled))
    End Sub

    <Fact>
    Public Sub TerminaleMuto_PLCNonRisponde()
        Banco.Scrivi(Banco.Percorso("Prove", "app.s20"), Banco.Righe("2"c, &H4000, &H4100, 18))
        Banco.ScegliTerminale("T_322")
        ' Suspends the simulator, as in the PT100 test, so the PLC gives no answer. Status text
        ' 317 is expected.
        Process.Start("kill", "-STOP " & Banco.Simulatore.Id).WaitForExit()
        Try
            Banco.Esegui(Sub() Frm.tsbTxAppli.PerformClick())
        Finally
            Process.Start("kill", "-CONT " & Banco.Simulatore.Id).WaitForExit()
        End Try
        Assert.Equal(ResourcesLang(317), Banco.Stato())
    End Sub

End Class
