''' <summary>
''' Wait window shown while frmPT100 talks to the terminal.
''' </summary>
Public Class frmWait

End Class
