''' <summary>
''' Splash form that shows one of two edition logos when it loads and, once first displayed,
''' repaints itself and opens frmTrasmetti.
''' </summary>
Public NotInheritable Class frmSplashScreen

    Private Sub frmSplashScreen_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Runs on Shown; repainting first draws the splash in full before the next form opens.
        Me.Refresh()
        frmTrasmetti.Show()
    End Sub

    Private Sub SplashScreen_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Application.EnableVisualStyles()

        ' The KERNEL edition shows its logo, the IXNENOR edition its own.
        If VERSIONE_PROGRAMMA = PROGRAMMA.KERNEL Then
            picLogoKernel.Visible = True
            picLogoIXNENOR.Visible = False
        Else
            picLogoKernel.Visible = False
            picLogoIXNENOR.Visible = True

        End If

    End Sub
End Class
