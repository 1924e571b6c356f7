' Runs one of three device commands (F1 or button one, F2 or button two, F3 or button three) over
' the shared ComRS232 serial port and reports whether the device accepted it. Every button and its
' key lead into EseguiComandoPID. That method confirms the reset, sets the port speed through
' frmTrasmetti, sends a fixed three-step frame sequence, and retries each step until it gets an
' acknowledgement. It then closes the port and shows the wait form's result.
Imports System.Threading

Public Class frmPT100
    Private NewVal As String

    ''' <summary>
    ''' F1–F3 call the button handlers directly, so the keyboard and the mouse run identical code.
    ''' </summary>
    Private Sub frmPT100_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode

            Case Keys.F1
                btnPtInferiore_Click(sender, e)

            Case Keys.F2
                btnPtSuperiore_Click(sender, e)

            Case Keys.F3
                btnSetDefault_Click(sender, e)

        End Select

    End Sub

    Private Sub frmPT100_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Icon = SceltaIconaForm()
        Me.Text = ResourcesLang(1324)
        lblTitolo.Text = ResourcesLang(1324)
        btnAnnulla.Text = ResourcesLang(10)

        btnPtInferiore.Text = ResourcesLang(1167) & " [F1]"
        btnPtSuperiore.Text = ResourcesLang(1168) & " [F2]"
        btnSetDefault.Text = ResourcesLang(1169) & " [F3]"

        ' Starting focus on the cancel button means an early Enter press closes the form instead
        ' of sending a command.
        Me.ActiveControl = btnAnnulla

    End Sub

    Private Sub btnAnnulla_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAnnulla.Click

        NewVal = String.Empty
        Me.Close()

    End Sub

    Private Sub btnPtInferiore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPtInferiore.Click
        EseguiComandoPID(1)
    End Sub

    Private Sub btnPtSuperiore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPtSuperiore.Click
        EseguiComandoPID(2)
    End Sub

    Private Sub btnSetDefault_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetDefault.Click
        EseguiComandoPID(3)
    End Sub

    ''' <summary>
    ''' Cmd 1 and 2 send at once. Cmd 3 first needs a Yes answer. The same three-step exchange then
    ''' runs for all of them, and only the middle frame changes.
    ''' </summary>
    Private Sub EseguiComandoPID(ByVal Cmd As Integer)

        'conferma
        Dim Flag As Boolean = True
        If Cmd = 3 Then
            If MessageBox.Show(ResourcesLang(1323), ResourcesLang(1324), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Flag = True
            Else
                Flag = False
            End If
        End If


        If Flag Then
            Dim ErroreInvio As Integer = 0
            frmWait.lblMessaggio.Text = ResourcesLang(1324)
            frmWait.lblInfo.Text = String.Empty
            frmWait.Show()
            Try
                ' The shared FlgTx is set before frmTrasmetti configures the port.
                FlgTx = 4
                ' Setting 1 and any value not listed fall to Case Else, giving 19200 baud.
                Select Case My.Settings.BaudRateOnLine
                    Case 0 : frmTrasmetti.SettingPort(9600)
                    Case 2 : frmTrasmetti.SettingPort(38400)
                    Case 3 : frmTrasmetti.SettingPort(115200)
                    Case 4 : frmTrasmetti.SettingPort(230400)
                    Case 5 : frmTrasmetti.SettingPort(460800)
                    Case Else : frmTrasmetti.SettingPort(19200)
                End Select

                ComRS232.Open()

                Dim ErroreRisposta As Integer = 0
                For J As Integer = 0 To 2
                    Dim DatoDigit, CommandStr, Cks As String
                    Select Case J
                        Case 0
                            CommandStr = "00D00000003" & _
                             Convert.ToChar(4)

                        Case 1

                            ' The middle frame ends in 4 for Cmd 1, 5 for Cmd 2 and 6 for anything
                            ' else. The first and last steps are the same for every command.
                            Select Case Cmd
                                Case 1
                                    CommandStr = "00D00000004" & _
                                    Convert.ToChar(4)

                                Case 2
                                    CommandStr = "00D00000005" & _
                                    Convert.ToChar(4)

                                Case Else
                                    CommandStr = "00D00000006" & _
                                     Convert.ToChar(4)

                            End Select

                        Case Else
                            CommandStr = "00D00000000" & _
                            Convert.ToChar(4)

                    End Select

                    Cks = frmTrasmetti.CalcolaCheck(CommandStr)
                    ' Each frame is STX, then the EOT-terminated command, then the checksum
                    ' frmTrasmetti computes over that command, then ETX.
                    DatoDigit = Convert.ToChar(2) & CommandStr & _
                        Cks & Convert.ToChar(3)

                    ' Clearing the input buffer stops a late reply from the previous step being
                    ' read as this step's answer.
                    ComRS232.DiscardInBuffer()
                    ComRS232.ReadTimeout = 3000

                    ComRS232.Write(DatoDigit)
                    Dim Ricevuto As String = frmTrasmetti.AttesaRS232Stringa(Convert.ToChar(3), False, 2000)
                    ' An ACK character anywhere in the reply counts the step as accepted.
                    ' ErroreInvio tallies accepted steps, and the retry counter restarts for the
                    ' next step.
                    If Ricevuto.Contains(Convert.ToChar(6)) Then
                        frmWait.lblInfo.Text = "DATA.00 - Step " & (J + 1).ToString & " - OK "
                        ErroreInvio += 1
                        ErroreRisposta = 0
                        Thread.Sleep(1000)
                    Else

                        frmWait.lblInfo.Text = ResourcesLang(317) & " DATA.00 - Step " & (J + 1).ToString & " ... n^ " & (ErroreRisposta + 1).ToString
                        ' Decrementing J cancels the coming Next increment, so the same step is
                        ' resent. ErroreRisposta counts consecutive failures on that step.
                        J -= 1
                        ErroreRisposta += 1
                        '
                        If ErroreRisposta > 3 Then
                            ' On the fourth straight failure (ErroreRisposta 4 > 3), the accepted
                            ' tally is zeroed so the final check reports an error, even if earlier
                            ' steps succeeded.
                            ErroreInvio = 0
                            Exit For
                        End If

                    End If
                    frmWait.Refresh()

                    Thread.Sleep(500)
                Next
                Thread.Sleep(500)
                ComRS232.Close()

            Catch ex As Exception

                ' Any exception also zeroes the tally, so the result message below reports
                ' failure.
                ErroreInvio = 0
                MessageBox.Show(ex.Message, ResourcesLang(112), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' Termina and closing the wait form run whether the exchange finished, aborted or
                ' threw.
                frmTrasmetti.Termina()
                frmWait.Close()
            End Try

            ' Success needs all three steps acknowledged. 1166 + Cmd gives 1167–1169, the same
            ' strings used for the button labels, so the message names the command that ran.
            If ErroreInvio < 3 Then
                MessageBox.Show(ResourcesLang(1166 + Cmd) & vbCrLf & ResourcesLang(399), ResourcesLang(1324), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(ResourcesLang(1166 + Cmd) & vbCrLf & ResourcesLang(353), ResourcesLang(1324), MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
        End If

    End Sub
End Class
