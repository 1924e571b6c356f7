Imports System.IO.Ports
Imports System.Threading

''' <summary>
''' Shared state of the forms and of Funzioni_Programma.
''' </summary>
Module Variabili_Costanti

    Public Enum PROGRAMMA
        KERNEL = 0
        IXNENOR = 1
    End Enum

    ' Edizione del programma, scelta solo in compilazione (-p:Edizione=IXNENOR)
#If IXNENOR Then
    Public Const VERSIONE_PROGRAMMA As PROGRAMMA = PROGRAMMA.IXNENOR
#Else
    Public Const VERSIONE_PROGRAMMA As PROGRAMMA = PROGRAMMA.KERNEL
#End If

    Public ResourcesLang As Dictionary(Of Integer, String)     ' testi della lingua scelta
    Public ComRS232 As SerialPort
    Public Terminale As StrutturaTerminale
    Public WorkDirectory As String
    Public SysDlcDirectory As String

    Public FlgAnnulla As Boolean
    Public FlgOK As Boolean
    Public FlgClose As Boolean
    Public FlgRemote As Boolean
    Public FlgTx As Integer                                      ' tipo di trasmissione in corso
    Public ThreadTx As Thread

    Public Risposta As String
    Public NumColors As String
    Public NumPID As String
    Public NumENCO As String
    Public SavePLC As Boolean
    Public SaveCAN As Boolean
    Public Separatore As String = "."

End Module
