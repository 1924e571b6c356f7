Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports LogicLoader

''' <summary>
''' The start as MyApplication joins it: the default frmTrasmetti, shown and loaded.
''' </summary>
<Collection("Banco")>
Public Class AvvioTest

    <Fact>
    Public Sub Avvio_CaricaTerminaliLinguaEStatusStrip()
        Dim Frm = Banco.Frm
        ' The list is read on the form's thread through Banco.UI and must hold exactly these seven
        ' names in this order, so adding or moving a terminal breaks the test.
        Assert.Equal({"T_322", "KS_412B", "KS_483", "KS_36109", "KS_660", "KS_667", "KS_FUJI"},
                     Banco.UI(Function() Frm.cmbTerminali.Items.Cast(Of String).ToArray()))

        ' LinguaPC picks the language file by index, 0 Italiano to 3 Tedesco; Banco resets the
        ' settings, so the default value is read here.
        Dim Lingua = {"Italiano", "Inglese", "Polacco", "Tedesco"}(Global.LogicLoader.My.Settings.LinguaPC)
        Dim Righe = File.ReadAllLines(Banco.Percorso("Languages", Lingua & ".txt"), System.Text.Encoding.Default).
                        Where(Function(R) R.Length > 0).ToArray()
        ' Blank lines are dropped before counting, so ResourcesLang must hold one entry per
        ' non-blank line, and index 316 lines up only on those terms.
        Assert.Equal(Righe.Length, ResourcesLang.Count)
        Assert.Equal(Righe(316), ResourcesLang(316))
        Assert.Equal(Righe(1) & " [F2]", Banco.UI(Function() Frm.tsbApri.Text))

        ' The port number is PortaComPC plus one, so a setting of 0 gives "COM1 : ", then the baud
        ' rate shown on the toolbar and the fixed " , None , 8 , One".
        Assert.Equal("COM" & (Global.LogicLoader.My.Settings.PortaComPC + 1) & " : " & Banco.UI(Function() Frm.tscBaudRateOnLine.Text) & " , None , 8 , One",
                     Banco.UI(Function() Frm.tssLabelCOM.Text))
    End Sub

End Class
