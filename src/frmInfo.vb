' Fills an about dialog on load from the assembly info and picks the background, link and contact
' text by program edition. The link opens the site only in the kernel edition, and OK closes the
' form.
Imports System.Windows.Forms

Public Class frmInfo

    Private Sub frmInfo_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim nomeTemp As String

        Me.Icon = SceltaIconaForm()

        ' An empty title falls back to the assembly name without extension, so the caption never
        ' ends blank.
        If My.Application.Info.Title <> "" Then
            nomeTemp = My.Application.Info.Title
        Else
            nomeTemp = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If

        ' Impostazione del titolo del form
        Me.Text = String.Format(ResourcesLang(107) & " {0}", nomeTemp)

        ' Only the kernel edition gets its background, link and contact text; any other edition
        ' clears both texts.
        If VERSIONE_PROGRAMMA = PROGRAMMA.KERNEL Then
            picSfondoKernel.Visible = True
            picSfondoIXNENOR.Visible = False
            LinkLabelWebSite.Text = "www.softwarehouse.example"
            TextBoxDescription.Text = My.Application.Info.Description & vbCrLf & String.Empty & vbCrLf & "Via Esempio n^ 10" & vbCrLf & "00000 Città - ITALY" & _
                                      vbCrLf & "Tel : 000/000000" & vbCrLf & "Fax : 000/000001"
        Else
            picSfondoKernel.Visible = False
            picSfondoIXNENOR.Visible = True
            LinkLabelWebSite.Text = String.Empty
            TextBoxDescription.Text = String.Empty
        End If

        ' Impostazione delle informazioni varie
        LabelProductName.Text = My.Application.Info.ProductName
        ' Version.ToString gives all four parts, e.g. 1.2.0.0.
        LabelVersion.Text = String.Format(ResourcesLang(108) & " {0}", My.Application.Info.Version.ToString)
        LabelData.Text = "Data " & My.Application.Info.Copyright
        LabelCompanyName.Text = My.Application.Info.CompanyName

    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub LinkLabelWebSite_LinkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabelWebSite.LinkClicked
        ' This repeats the load-time edition check, so elsewhere the empty link does nothing.
        If VERSIONE_PROGRAMMA = PROGRAMMA.KERNEL Then
            System.Diagnostics.Process.Start("http://www.softwarehouse.example")
        End If
    End Sub

End Class
