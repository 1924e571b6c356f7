''' <summary>
''' Holds the whole configuration of one terminal as public fields. Most values are strings with
''' text defaults such as "NONE", or comma- and semicolon-separated lists; fixed-size arrays and
''' growable lists hold the rest. The parameterless constructor gives every field a default and
''' creates the key list, the three setting lists and six StrutturaSeriale objects. The copy
''' constructor builds new lists, new ParamKey and new StrutturaSeriale objects and copies array
''' elements one by one, so changing a copy's keys, lists, arrays or serial settings leaves the
''' source unchanged. ParamKey holds one entry of the key list and StrutturaSeriale holds the
''' settings of one serial line.
''' </summary>
Public Class StrutturaTerminale

    Public Nome As String
    Public PathBoot As String
    Public PathSys As String
    Public FlgInvPagPlc As Boolean
    Public AutoUpdate As String
    Public Microprocessore As String
    Public Display As String
    Public Plc As Boolean
    ''' <summary>
    ''' VB array bounds are upper indexes, so this holds four elements (0 to 3), matching the 0 To 3
    ''' loops in both constructors.
    ''' </summary>
    Public Memoria(3) As String
    Public NumCols As Byte
    Public NumRows As Byte
    Public XMax As Integer
    Public YMax As Integer
    Public Griglia_X As Integer
    Public Griglia_Y As Integer
    Public DisplayPosition As String
    Public Led As String
    Public Dim_Led As String
    ''' <summary>
    ''' Starts empty. The copy constructor rebuilds it with new ParamKey objects rather than sharing
    ''' the source's references.
    ''' </summary>
    Public Key As List(Of ParamKey)
    Public Key_Macro As String
    Public Elenco_Macro As String
    Public Seriali As String
    ''' <summary>
    ''' Six entries, indexed together with SerialiSet, TimerVarExtCOM and Com_T_Recover by the 0 To
    ''' 5 loops in both constructors.
    ''' </summary>
    Public Protocolli(5) As String
    Public Inputs As String
    Public Outputs As String
    Public NumType As String
    Public Clock As Boolean
    Public Timers As String
    Public Counters As String
    Public Flags As String
    Public Data As String
    Public SysFlag As String
    Public EncoInputs As String
    Public Var_Form As String
    Public Var_Attr As String
    Public Var_Dim As String
    Public Page_Addr As String
    Public Timer_Addr As String
    Public Counter_Addr As String
    Public EEProm As String
    Public CanOpen As Boolean
    Public LadderInterpretato As Boolean
    Public Versione_D As Boolean
    Public Micro36109 As Boolean
    Public DisplayColori As Boolean
    Public SettingsView As String
    Public NumExpa As Integer
    Public Zoom As Integer
    Public Filtri_ORG As String
    Public Timer_ORG As String
    Public Counter_ORG As String
    Public TxPagine As String
    Public TxPlc As String
    ''' <summary>
    ''' Eight entries (0 to 7), zeroed by the default constructor and copied element by element.
    ''' </summary>
    Public AreaDisponibile(7) As Integer
    ''' <summary>
    ''' Fourteen flags (0 to 13), all False by default.
    ''' </summary>
    Public Opzioni(13) As Boolean
    Public Password As String
    Public Programmazione As Boolean
    Public Descrizione As String
    Public All_Scroll As Integer
    Public SetCaratteri As Integer
    Public MainCom As String
    Public ComDelay As Short
    Public Ini_Page As Integer
    Public TimePaginaIniz As Short
    Public TCiclo As Integer
    Public Modem As String
    Public RxDelay485 As Short
    Public MultiPort As Boolean
    Public MultiPlc As Boolean
    Public Beeper As Boolean
    Public BeepAlarm As Boolean
    Public Local As Boolean
    Public Pipeline As Boolean
    Public NumKey As Boolean
    Public BackgroundAlarm As Boolean
    Public ShowVersion As Boolean
    Public EnaPWM As Boolean
    Public WriteModeModbus As Boolean
    Public LedAlarm As Boolean
    Public Dac_Ena As Boolean
    Public PipeHex As Boolean
    Public AD7730_Polar As Boolean
    Public DisplayRemoto As Boolean
    ''' <summary>
    ''' Two entries. The default constructor sets only index 1, so index 0 keeps the Boolean default
    ''' False; the copy constructor copies both.
    ''' </summary>
    Public EnaMotorePasso(1) As Boolean
    Public LocalAlarmAddr As String
    Public StoricoAllarmi As Boolean
    Public IniWrDataEnable As String
    Public FinWrDataEnable As String
    ''' <summary>
    ''' This list and the two below start empty. Their lengths are set by whoever fills them, and
    ''' the copy constructor keeps the source's count.
    ''' </summary>
    Public SetFiltri As List(Of Integer)
    Public SetTimer As List(Of Boolean)
    Public SetCounter As List(Of Boolean)
    Public Espansioni As Integer
    ''' <summary>
    ''' Pipe_0 and Pipe_1 hold four strings each and are filled and copied in the same 0 To 3 loop.
    ''' </summary>
    Public Pipe_0(3) As String
    Public Pipe_1(3) As String
    ''' <summary>
    ''' Six serial-line settings. Each is a separate object, created in both constructors.
    ''' </summary>
    Public SerialiSet(5) As StrutturaSeriale
    Public FlgDisplay As Boolean
    Public FlgIndoor As Boolean
    Public FlgOutdoor As Boolean
    ''' <summary>
    ''' This field and ElencoBaudCan are comma-separated lists. ProtoCan and BaudCan default to an
    ''' entry of each ("PROTO_CAN_OPEN" and "0").
    ''' </summary>
    Public ElencoProtoCan As String
    Public ElencoBaudCan As String
    Public ProtoCan As String
    Public BaudCan As String
    Public Guard_Time As String
    Public Life_Time As String
    Public Sync_Num As String
    Public Time_Update As String
    Public Time_Monitor As String
    Public Can_T_Recover As String
    ''' <summary>
    ''' Six entries, one per serial index, all "10" by default.
    ''' </summary>
    Public Com_T_Recover(5) As String
    Public VelocitaScrittura As String
    ''' <summary>
    ''' Seven entries, one more than the serial arrays, so index 6 is set outside the 0 To 5 loop in
    ''' both constructors.
    ''' </summary>
    Public TimerVarExtCOM(6) As String
    Public TimePWD As String
    Public ModePLCTerm As Boolean
    ''' <summary>
    ''' Four parts held as separate strings, set one by one here and copied in a 0 To 3 loop.
    ''' </summary>
    Public IP_Addr(3) As String
    Public IP_Port As String


    ''' <summary>
    ''' The arrays are already sized by their declarations, so this only fills in values and creates
    ''' the list and object members.
    ''' </summary>
    Public Sub New()
        Me.Nome = String.Empty
        Me.PathBoot = "NONE"
        Me.PathSys = "NONE"
        Me.FlgInvPagPlc = False
        ' Six comma-separated zero values.
        Me.AutoUpdate = "0,0,0,0,0,0"
        Me.Microprocessore = "2134"
        Me.Display = "NONE"
        Me.Plc = False
        For y As Integer = 0 To 3
            Me.Memoria(y) = "0"
        Next
        Me.NumCols = 0
        Me.NumRows = 0
        Me.XMax = 0
        Me.YMax = 0
        Me.Griglia_X = 0
        Me.Griglia_Y = 0
        ' Two values separated by a semicolon.
        Me.DisplayPosition = "0;0"
        Me.Led = "NONE"
        Me.Dim_Led = "NONE"
        Me.Key = New List(Of ParamKey)
        Me.Key_Macro = "NONE"
        Me.Elenco_Macro = "MAC_NULL"
        Me.Seriali = "NONE"
        ' One loop covers index 0 to 5 of four arrays. TimerVarExtCOM has a seventh slot, which is
        ' filled right after the loop.
        For x As Byte = 0 To 5
            Me.Protocolli(x) = "NO_PROTO"
            Me.SerialiSet(x) = New StrutturaSeriale
            Me.TimerVarExtCOM(x) = "5"
            Me.Com_T_Recover(x) = "10"
        Next
        Me.TimerVarExtCOM(6) = "5"
        Me.Can_T_Recover = "10 "
        Me.Inputs = "NONE"
        Me.Outputs = "NONE"
        Me.NumType = "0000"
        Me.Clock = False
        Me.Timers = "NONE"
        Me.Counters = "NONE"
        Me.Flags = "NONE"
        Me.Data = "NONE"
        Me.SysFlag = "NONE"
        Me.EncoInputs = "NONE"
        Me.Var_Form = "NONE"
        Me.Var_Attr = "NONE"
        Me.Var_Dim = "NONE"
        Me.Page_Addr = "NONE"
        Me.Timer_Addr = "NONE"
        Me.Counter_Addr = "NONE"
        Me.EEProm = "NONE"
        Me.CanOpen = False
        Me.LadderInterpretato = False
        Me.Versione_D = False
        Me.Micro36109 = False
        Me.DisplayColori = False
        Me.SettingsView = "NONE"
        Me.NumExpa = 0
        Me.Zoom = 9
        Me.Filtri_ORG = "0"
        Me.Timer_ORG = "0"
        Me.Counter_ORG = "0"
        Me.TxPagine = "No"
        Me.TxPlc = "No"
        ' Integer arrays already start at 0, so this loop and the Opzioni loop only make the
        ' defaults explicit.
        For x As Integer = 0 To 7
            Me.AreaDisponibile(x) = 0
        Next
        For x As Integer = 0 To 13
            Me.Opzioni(x) = False
        Next
        Me.Password = "KERNEL"
        Me.Programmazione = False
        Me.Descrizione = String.Empty
        Me.All_Scroll = 0
        Me.SetCaratteri = 0
        Me.MainCom = "INTERNAL"
        Me.ComDelay = 0
        Me.Ini_Page = 0
        Me.TimePaginaIniz = 0
        Me.TCiclo = 0
        Me.Modem = "NO MODEM-GSM"
        Me.RxDelay485 = 0
        Me.MultiPort = True
        Me.MultiPlc = False
        Me.Beeper = True
        Me.BeepAlarm = True
        Me.Local = False
        Me.Pipeline = False
        Me.NumKey = False
        Me.BackgroundAlarm = False
        Me.ShowVersion = True
        Me.EnaPWM = False
        Me.WriteModeModbus = False
        Me.LedAlarm = True
        Me.Dac_Ena = False
        Me.PipeHex = False
        Me.AD7730_Polar = False
        Me.DisplayRemoto = False
        Me.EnaMotorePasso(1) = False
        Me.LocalAlarmAddr = "00"
        Me.StoricoAllarmi = True
        Me.IniWrDataEnable = "00"
        Me.FinWrDataEnable = "00"
        ' The three lists are created empty, so their Count is 0 until filled elsewhere.
        Me.SetFiltri = New List(Of Integer)
        Me.SetTimer = New List(Of Boolean)
        Me.SetCounter = New List(Of Boolean)
        Me.Espansioni = 0

        Me.FlgDisplay = False
        Me.FlgIndoor = False
        Me.FlgOutdoor = False
        ' Both pipe arrays get "0" in each of their four slots.
        For x As Byte = 0 To 3
            Me.Pipe_0(x) = "0"
            Me.Pipe_1(x) = "0"
        Next
        Me.ElencoProtoCan = "PROTO_CAN_OPEN,PROTO_CHLORIDE"
        Me.ElencoBaudCan = "0,4800,9600,19200,38400,76800,115200,125000,250000,500000,1000000"
        Me.ProtoCan = "PROTO_CAN_OPEN"
        Me.BaudCan = "0"
        Me.Guard_Time = "2000"
        Me.Life_Time = "1"
        Me.Sync_Num = "1"
        Me.Time_Update = "3000"
        Me.Time_Monitor = "2"
        Me.VelocitaScrittura = "0"
        Me.TimePWD = "300"
        Me.ModePLCTerm = False
        Me.IP_Addr(0) = "192"
        Me.IP_Addr(1) = "168"
        Me.IP_Addr(2) = "1"
        Me.IP_Addr(3) = "120"
        Me.IP_Port = "2101"
    End Sub
    ''' <summary>
    ''' T must not be Nothing, and neither may its Key, SetFiltri, SetTimer and SetCounter lists or
    ''' its six SerialiSet entries; a Nothing there raises NullReferenceException when dereferenced.
    ''' </summary>
    Public Sub New(ByVal T As StrutturaTerminale)

        Me.Nome = T.Nome
        Me.PathBoot = T.PathBoot
        Me.PathSys = T.PathSys
        Me.FlgInvPagPlc = T.FlgInvPagPlc
        Me.AutoUpdate = T.AutoUpdate
        Me.Microprocessore = T.Microprocessore
        Me.Display = T.Display
        Me.Plc = T.Plc
        For y As Integer = 0 To 3
            Me.Memoria(y) = T.Memoria(y)
        Next
        Me.NumCols = T.NumCols
        Me.NumRows = T.NumRows
        Me.XMax = T.XMax
        Me.YMax = T.YMax
        Me.Griglia_X = T.Griglia_X
        Me.Griglia_Y = T.Griglia_Y
        Me.DisplayPosition = T.DisplayPosition
        Me.Led = T.Led
        Me.Dim_Led = T.Dim_Led
        ' A new list, so adding or removing keys on the copy does not touch T.Key. If T.Key is
        ' empty, the loop runs 0 To -1, that is, not at all.
        Me.Key = New List(Of ParamKey)
        For x As Integer = 0 To T.Key.Count - 1
            ' Each entry gets a new ParamKey whose ten fields are then copied. Strings and value
            ' types need no further duplication.
            Me.Key.Add(New ParamKey)
            Me.Key(x).Nome = T.Key(x).Nome
            Me.Key(x).Operando = T.Key(x).Operando
            Me.Key(x).Simbolico = T.Key(x).Simbolico
            Me.Key(x).Led = T.Key(x).Led
            Me.Key(x).X1 = T.Key(x).X1
            Me.Key(x).Y1 = T.Key(x).Y1
            Me.Key(x).X2 = T.Key(x).X2
            Me.Key(x).Y2 = T.Key(x).Y2
            Me.Key(x).X_Led = T.Key(x).X_Led
            Me.Key(x).Y_Led = T.Key(x).Y_Led
        Next
        Me.Key_Macro = T.Key_Macro
        Me.Elenco_Macro = T.Elenco_Macro
        Me.Seriali = T.Seriali
        ' Copies the six per-line strings and rebuilds each StrutturaSeriale field by field, so
        ' both instances never share a serial-settings object.
        For x As Byte = 0 To 5
            Me.Protocolli(x) = T.Protocolli(x)
            Me.TimerVarExtCOM(x) = T.TimerVarExtCOM(x)
            Me.Com_T_Recover(x) = T.Com_T_Recover(x)
            Me.SerialiSet(x) = New StrutturaSeriale
            Me.SerialiSet(x).Baud = T.SerialiSet(x).Baud
            Me.SerialiSet(x).Bits = T.SerialiSet(x).Bits
            Me.SerialiSet(x).NrPlc = T.SerialiSet(x).NrPlc
            Me.SerialiSet(x).Parita = T.SerialiSet(x).Parita
            Me.SerialiSet(x).PlcAddr = T.SerialiSet(x).PlcAddr
            Me.SerialiSet(x).PlcArea = T.SerialiSet(x).PlcArea
            Me.SerialiSet(x).Protocollo = T.SerialiSet(x).Protocollo
            Me.SerialiSet(x).Stops = T.SerialiSet(x).Stops
            Me.SerialiSet(x).VtAddr = T.SerialiSet(x).VtAddr
        Next
        ' The seventh TimerVarExtCOM slot is outside the 0 To 5 loop, so it is copied on its own.
        Me.TimerVarExtCOM(6) = T.TimerVarExtCOM(6)
        Me.Can_T_Recover = T.Can_T_Recover
        Me.Inputs = T.Inputs
        Me.Outputs = T.Outputs
        Me.NumType = T.NumType
        Me.Clock = T.Clock
        Me.Timers = T.Timers
        Me.Counters = T.Counters
        Me.Flags = T.Flags
        Me.Data = T.Data
        Me.SysFlag = T.SysFlag
        Me.EncoInputs = T.EncoInputs
        Me.Var_Form = T.Var_Form
        Me.Var_Attr = T.Var_Attr
        Me.Var_Dim = T.Var_Dim
        Me.Page_Addr = T.Page_Addr
        Me.Timer_Addr = T.Timer_Addr
        Me.Counter_Addr = T.Counter_Addr
        Me.EEProm = T.EEProm
        Me.CanOpen = T.CanOpen
        Me.LadderInterpretato = T.LadderInterpretato
        Me.Versione_D = T.Versione_D
        Me.Micro36109 = T.Micro36109
        Me.DisplayColori = T.DisplayColori
        Me.SettingsView = T.SettingsView
        Me.NumExpa = T.NumExpa
        Me.Zoom = T.Zoom
        Me.Filtri_ORG = T.Filtri_ORG
        Me.Timer_ORG = T.Timer_ORG
        Me.Counter_ORG = T.Counter_ORG
        Me.TxPagine = T.TxPagine
        Me.TxPlc = T.TxPlc
        ' Both arrays are copied element by element into this instance's own arrays, not assigned
        ' by reference.
        For x As Integer = 0 To 7
            Me.AreaDisponibile(x) = T.AreaDisponibile(x)
        Next
        For x As Integer = 0 To 13
            Me.Opzioni(x) = T.Opzioni(x)
        Next
        Me.Password = T.Password
        Me.Programmazione = T.Programmazione
        Me.Descrizione = T.Descrizione
        Me.All_Scroll = T.All_Scroll
        Me.SetCaratteri = T.SetCaratteri
        Me.MainCom = T.MainCom
        Me.ComDelay = T.ComDelay
        Me.Ini_Page = T.Ini_Page
        Me.TimePaginaIniz = T.TimePaginaIniz
        Me.TCiclo = T.TCiclo
        Me.Modem = T.Modem
        Me.RxDelay485 = T.RxDelay485
        Me.MultiPort = T.MultiPort
        Me.MultiPlc = T.MultiPlc
        Me.Beeper = T.Beeper
        Me.BeepAlarm = T.BeepAlarm
        Me.Local = T.Local
        Me.Pipeline = T.Pipeline
        Me.NumKey = T.NumKey
        Me.BackgroundAlarm = T.BackgroundAlarm
        Me.ShowVersion = T.ShowVersion
        Me.EnaPWM = T.EnaPWM
        Me.WriteModeModbus = T.WriteModeModbus
        Me.LedAlarm = T.LedAlarm
        Me.Dac_Ena = T.Dac_Ena
        Me.PipeHex = T.PipeHex
        Me.AD7730_Polar = T.AD7730_Polar
        Me.DisplayRemoto = T.DisplayRemoto
        ' Both stepping-motor flags are copied, including index 0.
        Me.EnaMotorePasso(0) = T.EnaMotorePasso(0)
        Me.EnaMotorePasso(1) = T.EnaMotorePasso(1)
        Me.LocalAlarmAddr = T.LocalAlarmAddr
        Me.StoricoAllarmi = T.StoricoAllarmi
        Me.IniWrDataEnable = T.IniWrDataEnable
        Me.FinWrDataEnable = T.FinWrDataEnable
        ' Each step adds x only as a placeholder and then overwrites it with the source value. For
        ' example, source {5, 3} gives Add(0) then set 5, and Add(1) then set 3, resulting in {5,
        ' 3}.
        Me.SetFiltri = New List(Of Integer)
        For x As Integer = 0 To T.SetFiltri.Count - 1
            Me.SetFiltri.Add(x)
            Me.SetFiltri(x) = T.SetFiltri(x)
        Next
        Me.SetTimer = New List(Of Boolean)
        ' Same pattern as SetFiltri: False is appended as a placeholder, then replaced by the
        ' source value at the same index, so count and order match.
        For x As Integer = 0 To T.SetTimer.Count - 1
            Me.SetTimer.Add(False)
            Me.SetTimer(x) = T.SetTimer(x)
        Next
        Me.SetCounter = New List(Of Boolean)
        ' Copies SetCounter the same way, keeping the source's length; an empty source gives an
        ' empty list.
        For x As Integer = 0 To T.SetCounter.Count - 1
            Me.SetCounter.Add(False)
            Me.SetCounter(x) = T.SetCounter(x)
        Next
        Me.Espansioni = T.Espansioni

        Me.FlgDisplay = T.FlgDisplay
        Me.FlgIndoor = T.FlgIndoor
        Me.FlgOutdoor = T.FlgOutdoor
        For x As Byte = 0 To 3
            Me.Pipe_0(x) = T.Pipe_0(x)
            Me.Pipe_1(x) = T.Pipe_1(x)
        Next
        Me.ElencoProtoCan = T.ElencoProtoCan
        Me.ElencoBaudCan = T.ElencoBaudCan
        Me.ProtoCan = T.ProtoCan
        Me.BaudCan = T.BaudCan
        Me.Guard_Time = T.Guard_Time
        Me.Life_Time = T.Life_Time
        Me.Sync_Num = T.Sync_Num
        Me.Time_Update = T.Time_Update
        Me.Time_Monitor = T.Time_Monitor
        Me.VelocitaScrittura = T.VelocitaScrittura
        Me.TimePWD = T.TimePWD
        Me.ModePLCTerm = T.ModePLCTerm
        ' The four address parts are copied one by one; the port follows as a single string.
        For x As Byte = 0 To 3
            Me.IP_Addr(x) = T.IP_Addr(x)
        Next
        Me.IP_Port = T.IP_Port
    End Sub

End Class

''' <summary>
''' Settings of one key in StrutturaTerminale.Key. StrutturaTerminale's copy constructor copies all
''' ten fields one by one, so any field added here must also be added there.
''' </summary>
Public Class ParamKey
    Public Nome As String
    Public Simbolico As String
    Public Operando As String
    Public Led As Boolean
    Public X1 As Integer
    Public X2 As Integer
    Public Y1 As Integer
    Public Y2 As Integer
    Public X_Led As Integer
    Public Y_Led As Integer


    Public Sub New()
        Me.Nome = "NONE"
        Simbolico = String.Empty
        ' Built from the module-wide Separatore. With its initial "." this gives "KEY.00"; if
        ' Separatore is changed before construction, the new separator is used.
        Me.Operando = "KEY" & Separatore & "00"
        Me.Led = False
        Me.X1 = 0
        Me.Y1 = 0
        Me.X2 = 0
        Me.Y2 = 0
        Me.X_Led = 0
        Me.Y_Led = 0
    End Sub

End Class
''' <summary>
''' Settings of one serial line, all held as strings. StrutturaTerminale creates six and copies all
''' nine fields in its copy constructor.
''' </summary>
Public Class StrutturaSeriale
    Public Protocollo As String
    Public Baud As String
    Public Parita As String
    Public Bits As String
    Public Stops As String
    Public PlcAddr As String
    Public VtAddr As String
    Public PlcArea As String
    Public NrPlc As String

    ''' <summary>
    ''' Defaults: slave protocol, 19200 baud, no parity, 8 data bits, 1 stop bit and PLC address 1.
    ''' </summary>
    Public Sub New()
        Me.Protocollo = "SLAVE"
        Me.Baud = "19200"
        Me.Parita = "NO_PARITY"
        Me.Bits = "8"
        Me.Stops = "1"
        Me.PlcAddr = "1"
        Me.VtAddr = "None"
        Me.PlcArea = "0"
        Me.NrPlc = "0"
    End Sub
End Class
