''' <summary>
''' Builds the name-to-code lookup tables used when channels and series are tagged for PQDIF output,
''' together with a small pair type and the program's shared globals. The objPqdifTagIDs constructor
''' fills dictionaries that map tag names to one-byte codes (quantity measured, unit, phase) or to
''' four-integer identifiers (quantity characteristic, value type). AnalogueUnit keys are read
''' through ResLang, so the ResLang manager and the thread's UI culture must be ready before an
''' objPqdifTagIDs is created. GetAppConstants fills MyApp, rebuilds the language list and sets that
''' UI culture, so it should run before anything reads localized text. The enums at the end give
''' fixed integer keys that other parts of the program store or compare.
''' </summary>
Public Class objPqdifTagIDs

    ' Chanel tags
    Public ID_QM As New Dictionary(Of String, Byte)      ' Quanty measured
    Public ID_QU As New Dictionary(Of String, Byte)      ' Units of measure for quantiy measured 
    Public ID_QC As New Dictionary(Of String, Object)    ' Quanty characteristic
    Public ID_Phase As New Dictionary(Of String, Byte)   ' Cannel phase
    Public ID_Value As New Dictionary(Of String, Object) ' Values
    Public AnalogueUnit As New Dictionary(Of String, objAnalogueUnit)

    ' Record tags
    Public ID_DS_TYPE_MEASURE As Object = {&HE6B51730, &H11CFF747, &H8000899D, &HA3702EC7} 'Recording types - Measurements, documents, descriptor and clock
    Public ID_VENDOR_NONE As Object = {&HE6B51701, &H11CFF747, &H8000899D, &HA3702EC7}    ' Vendor

    ''' <summary>
    ''' Plain integer codes, unlike the array-valued identifiers beside them.
    ''' </summary>
    Public ID_TRIGGER_METH_PERIODIC As Integer = 2            ' Trigger method
    Public ID_SERIES_METHOD_VALUES As Integer = 1             ' Series method
    Public ID_QT_VALUELOG As Object = {&H67F6AF82, &H11CFF753, &H8000899D, &HA3702EC7}  ' Series type
    Public ID_QT_PHASOR As Object = {&H67F6AF81, &H11CFF753, &H8000899D, &HA3702EC7}    ' Series type


    Sub New()

        ID_QM.Add("ID_QM_NONE", &H0)
        ID_QM.Add("ID_QM_VOLTAGE", &H1)
        ID_QM.Add("ID_QM_CURRENT", &H2)
        ID_QM.Add("ID_QM_POWER", &H3)
        ID_QM.Add("ID_QM_ENERGY", &H4)
        ID_QM.Add("ID_QM_TEMPERATURE", &H5)
        ID_QM.Add("ID_QM_STATUS", &H11)
        ID_QM.Add("ID_QM_PRESSURE", &H6)
        ID_QM.Add("ID_QM_POSITION", &HE)
        ID_QM.Add("ID_QM_FLUXDENSITY", &H10)
        ID_QM.Add("ID_QM_MFIELD", &H9)
        ID_QM.Add("ID_QM_FORCE", &HC)
        ID_QM.Add("ID_QM_TORQUE", &HD)

        ID_QU.Add("ID_QU_NONE", &H0)
        ID_QU.Add("ID_QU_SECONDS", &H2)
        ID_QU.Add("ID_QU_VOLTS", &H6)
        ID_QU.Add("ID_QU_HERTZ", &HF)
        ID_QU.Add("ID_QU_AMPS", &H7)
        ID_QU.Add("ID_QU_WATTS", &H9)
        ID_QU.Add("ID_QU_VARS", &HA)
        ID_QU.Add("ID_QU_VA", &H8)
        ID_QU.Add("ID_QU_DEGREES", &H11)
        ID_QU.Add("ID_QU_PERCENT", &H13)
        ID_QU.Add("ID_QU_CELCIUS", &H10)
        ID_QU.Add("ID_QU_VARHOURS", &H16)
        ID_QU.Add("ID_QU_WATTHOURS", &H17)
        ID_QU.Add("ID_QU_VAHOURS", &H18)
        ID_QU.Add("ID_QU_SAMPLES", &H15)
        ID_QU.Add("ID_QU_BARS", &H1B)
        ID_QU.Add("ID_QU_PASCALS", &H1C)
        ID_QU.Add("ID_QU_METERS", &H21)
        ID_QU.Add("ID_QU_OHMS", &HB)
        ID_QU.Add("ID_QU_TESLAS", &H23)
        ID_QU.Add("ID_QU_WEBERS", &H24)
        ID_QU.Add("ID_QU_NEWTONS", &H1D)
        ID_QU.Add("ID_QU_NEWTONMETERS", &H1E)
        ID_QU.Add("ID_QU_PERUNIT", &H14)

        ' Keys are the localized unit texts, so they follow the UI culture at construction time. A
        ' resource name missing from ResLang yields a Nothing key, and two identical texts give a
        ' duplicate key; either makes Add throw and the constructor fail.
        AnalogueUnit.Add(ResLang.GetString("Res26_Unit_DegC"), New objAnalogueUnit("ID_QM_TEMPERATURE", "ID_QU_CELCIUS"))
        AnalogueUnit.Add(ResLang.GetString("Res26_Unit_DegF"), New objAnalogueUnit("ID_QM_TEMPERATURE", "ID_QU_DEGREES"))
        AnalogueUnit.Add(ResLang.GetString("Res26_Unit_Bar"), New objAnalogueUnit("ID_QM_PRESSURE", "ID_QU_BARS"))
        AnalogueUnit.Add(ResLang.GetString("Res26_Unit_Pa"), New objAnalogueUnit("ID_QM_PRESSURE", "ID_QU_PASCALS"))
        AnalogueUnit.Add(ResLang.GetString("Res26_Unit_m"), New objAnalogueUnit("ID_QM_POSITION", "ID_QU_METERS"))
        AnalogueUnit.Add(ResLang.GetString("Res26_Unit_V"), New objAnalogueUnit("ID_QM_VOLTAGE", "ID_QU_VOLTS"))
        AnalogueUnit.Add(ResLang.GetString("Res26_Unit_A"), New objAnalogueUnit("ID_QM_CURRENT", "ID_QU_AMPS"))
        ' Ohms and percent both pair with ID_QM_STATUS, so a lookup by quantity alone cannot tell
        ' these two units apart.
        AnalogueUnit.Add(ResLang.GetString("Res26_Unit_ohm"), New objAnalogueUnit("ID_QM_STATUS", "ID_QU_OHMS"))
        AnalogueUnit.Add(ResLang.GetString("Res26_Unit_Proc"), New objAnalogueUnit("ID_QM_STATUS", "ID_QU_PERCENT"))
        AnalogueUnit.Add(ResLang.GetString("Res26_Unit_T"), New objAnalogueUnit("ID_QM_FLUXDENSITY", "ID_QU_TESLAS"))
        AnalogueUnit.Add(ResLang.GetString("Res26_Unit_Wb"), New objAnalogueUnit("ID_QM_MFIELD", "ID_QU_WEBERS"))
        AnalogueUnit.Add(ResLang.GetString("Res26_Unit_N"), New objAnalogueUnit("ID_QM_FORCE", "ID_QU_NEWTONS"))
        AnalogueUnit.Add(ResLang.GetString("Res26_Unit_Nm"), New objAnalogueUnit("ID_QM_TORQUE", "ID_QU_NEWTONMETERS"))

        ' Every value is a four-Integer array boxed as Object. Readers must cast it back to an
        ' array before using or comparing its elements.
        ID_QC.Add("ID_QC_NONE", {&HA6B31ADF, &H11D1B451, &H600017AE, &H28263A08})
        ID_QC.Add("ID_QC_RMS", {&HA6B31AE5, &H11D1B451, &H600017AE, &H28263A08})
        ID_QC.Add("ID_QC_FREQUENCY", {&H7EF68AF, &H11D29FF5, &H60000BB3, &H8371B308})
        ID_QC.Add("ID_QC_P", {&HA6B31AE1, &H11D1B451, &H600017AE, &H28263A08})
        ID_QC.Add("ID_QC_Q", {&HA6B31AE4, &H11D1B451, &H600017AE, &H28263A08})
        ID_QC.Add("ID_QC_S", {&HA6B31AE6, &H11D1B451, &H600017AE, &H28263A08})
        ID_QC.Add("ID_QC_PF", {&HA6B31AE3, &H11D1B451, &H600017AE, &H28263A08})
        ID_QC.Add("ID_QC_DF", {&HA6B31AD3, &H11D1B451, &H600017AE, &H28263A08})
        ID_QC.Add("ID_QC_ANGLE_FUND", {&H672D030F, &H11D47810, &H4544B3A4, &H5453})
        ID_QC.Add("ID_QC_INSTANT", {&HA6B31ADD, &H11D1B451, &H600017AE, &H28263A08})
        ID_QC.Add("ID_QC_TOTAL_THD", {&HA6B31AEC, &H11D1B451, &H600017AE, &H28263A08})
        ID_QC.Add("ID_QC_TDD", {&HF3D216E7, &H11D52AA5, &H4544B3A4, &H5453})
        ID_QC.Add("ID_QC_K_FACTOR", {&H8786CA11, &H11D39113, &H500030B9, &H4D1F2BDA})
        ID_QC.Add("ID_QC_CREST_FACTOR", {&HA6B31AD2, &H11D1B451, &H600017AE, &H28263A08})
        ID_QC.Add("ID_QC_S0S1", {&HA6B31AE7, &H11D1B451, &H600017AE, &H28263A08})
        ID_QC.Add("ID_QC_S2S1", {&HA6B31AE8, &H11D1B451, &H600017AE, &H28263A08})
        ID_QC.Add("ID_QC_FLKR_PST", {&H515BF320, &H11D471CA, &H4544B3A4, &H5453})
        ID_QC.Add("ID_QC_FLKR_PLT", {&H515BF321, &H11D471CA, &H4544B3A4, &H5453})
        ID_QC.Add("ID_QC_FLKR_MAG_AVG", {&HA6B31AD6, &H11D1B451, &H600017AE, &H28263A08})
        ID_QC.Add("ID_QC_HGROUP", {&H53BE6BA8, &H455B0789, &H12DA959A, &HA7DD8386})
        ID_QC.Add("ID_QC_IGROUP", {&H5E51E006, &H4C5E9C95, &HA87C8F87, &HE2A0D7C})
        ID_QC.Add("ID_QC_IHRMS", {&HF3D216E5, &H11D52AA5, &H4544B3A4, &H5453})
        ID_QC.Add("ID_QC_SPECTRA", {&HA6B31AE9, &H11D1B451, &H600017AE, &H28263A08})

        ID_QC.Add("ID_QC_RMS_DEMAND", {&H7EF68A0, &H11D29FF5, &H60000BB3, &H8371B308})
        ID_QC.Add("ID_QC_P_DEMAND", {&H7EF68A1, &H11D29FF5, &H60000BB3, &H8371B308})
        ID_QC.Add("ID_QC_PQ_DEMAND", {&H672D030A, &H11D47810, &H4544B3A4, &H5453})
        ID_QC.Add("ID_QC_PS_DEMAND", {&H672D030B, &H11D47810, &H4544B3A4, &H5453})
        ID_QC.Add("ID_QC_Q_DEMAND", {&H7EF68A2, &H11D29FF5, &H60000BB3, &H8371B308})
        ID_QC.Add("ID_QC_QP_DEMAND", {&H672D030D, &H11D47810, &H4544B3A4, &H5453})
        ID_QC.Add("ID_QC_QS_DEMAND", {&H672D030E, &H11D47810, &H4544B3A4, &H5453})
        ID_QC.Add("ID_QC_S_DEMAND", {&H7EF68A3, &H11D29FF5, &H60000BB3, &H8371B308})

        ID_QC.Add("ID_QC_P_INTG", {&H7EF68A6, &H11D29FF5, &H60000BB3, &H8371B308})
        ID_QC.Add("ID_QC_P_INTG_POS", {&H7EF68A7, &H11D29FF5, &H60000BB3, &H8371B308})
        ID_QC.Add("ID_QC_P_INTG_NEG", {&H7EF68A8, &H11D29FF5, &H60000BB3, &H8371B308})
        ID_QC.Add("ID_QC_Q_INTG", {&H7EF68A9, &H11D29FF5, &H60000BB3, &H8371B308})
        ID_QC.Add("ID_QC_Q_INTG_POS", {&H7EF68AA, &H11D29FF5, &H60000BB3, &H8371B308})
        ID_QC.Add("ID_QC_Q_INTG_NEG", {&H7EF68AB, &H11D29FF5, &H60000BB3, &H8371B308})
        ID_QC.Add("ID_QC_S_INTG", {&H7EF68AC, &H11D29FF5, &H60000BB3, &H8371B308})


        ID_QC.Add("ID_QC_STATUS", {&HB82B5C83, &H11D555C7, &H4544B3A4, &H5453}) ' ID_QC_STATUS
        ID_QC.Add("ID_QC_TRANSFERFUNC", {&H5202BD07, &H11D5245C, &H4544B3A4, &H5453}) ' ID_QC_TRANSFERFUNC
        ID_QC.Add("ID_QC_ARITH_SUM", {&HA6B31AD0, &H11D1B451, &H600017AE, &H28263A08}) ' ID_QC_SUM


        ID_Phase.Add("ID_PHASE_NONE", &H0)
        ID_Phase.Add("ID_PHASE_AN", &H1)
        ID_Phase.Add("ID_PHASE_BN", &H2)
        ID_Phase.Add("ID_PHASE_CN", &H3)
        ID_Phase.Add("ID_PHASE_NG", &H4)
        ID_Phase.Add("ID_PHASE_AB", &H5)
        ID_Phase.Add("ID_PHASE_BC", &H6)
        ID_Phase.Add("ID_PHASE_CA", &H7)
        ID_Phase.Add("ID_PHASE_LN_AVE", &HE)
        ID_Phase.Add("ID_PHASE_LL_AVE", &HF)
        ID_Phase.Add("ID_PHASE_TOTAL", &HD)
        ID_Phase.Add("ID_PHASE_RES", &H8)
        ID_Phase.Add("ID_PHASE_GENERAL_1", &H13)
        ID_Phase.Add("ID_PHASE_GENERAL_2", &H14)
        ID_Phase.Add("ID_PHASE_GENERAL_3", &H15)
        ID_Phase.Add("ID_PHASE_GENERAL_4", &H16)
        ID_Phase.Add("ID_PHASE_GENERAL_5", &H17)
        ID_Phase.Add("ID_PHASE_GENERAL_6", &H18)
        ID_Phase.Add("ID_PHASE_GENERAL_7", &H19)
        ID_Phase.Add("ID_PHASE_GENERAL_8", &H1A)


        ' Keys are the strings "0" to "7" plus "Time". Several keys share one identifier: "0", "2"
        ' and "6" use the same array, as do "1", "3" and "7". A key outside this set makes the
        ' dictionary indexer throw KeyNotFoundException.
        ID_Value.Add("0", {&H67F6AF99, &H11CFF753, &H8000899D, &HA3702EC7})
        ID_Value.Add("1", {&H67F6AF98, &H11CFF753, &H8000899D, &HA3702EC7})
        ID_Value.Add("2", {&H67F6AF99, &H11CFF753, &H8000899D, &HA3702EC7})
        ID_Value.Add("3", {&H67F6AF98, &H11CFF753, &H8000899D, &HA3702EC7})
        ID_Value.Add("4", {&H67F6AF9A, &H11CFF753, &H8000899D, &HA3702EC7})
        ID_Value.Add("5", {&H67F6AF97, &H11CFF753, &H8000899D, &HA3702EC7})
        ID_Value.Add("6", {&H67F6AF99, &H11CFF753, &H8000899D, &HA3702EC7})
        ID_Value.Add("7", {&H67F6AF98, &H11CFF753, &H8000899D, &HA3702EC7})
        ID_Value.Add("Time", {&HC690E862, &H11CFF755, &H8000899D, &HA3702EC7})


    End Sub

End Class

''' <summary>
''' Pairs a key from ID_QM with a key from ID_QU, stored as names rather than codes. Both byte codes
''' are then found by looking each name up in its own dictionary.
''' </summary>
Public Structure objAnalogueUnit
    Dim ID_QM As String
    Dim ID_QU As String

    Sub New(ByVal MyID_QM As String, ByVal MyID_QU As String)
        ID_QM = MyID_QM
        ID_QU = MyID_QU
    End Sub
End Structure

''' <summary>
''' The program's globals: the catalogue, settings, memory, devices, options and measurements
''' objects, the language resources and the application's constants.
''' </summary>
Public Module xb_Deklaracije
    ''' <summary>
    ''' Both managers read resources embedded in this assembly. GetString uses the current thread's
    ''' UI culture unless a culture is passed, so GetAppConstants decides which language these
    ''' return.
    ''' </summary>
    Public ResLang As New Resources.ResourceManager("MiQen2.ResLang", GetType(xb_Deklaracije).Assembly)
    Public ResLangSMA As New Resources.ResourceManager("MiQen2.ResLangSMA", GetType(xb_Deklaracije).Assembly)

    Public MyApp As New objApp
    Public MySMA As New objMySMA
    Public MySettings As New ObjMainSettings
    Public MyAnalyzes As New clsMemory
    Public MyFlash As New clsMemory
    Public MyDevices As New objMyDevices
    Public MyOptions As New objOptions
    Public MyMeasurements As New objMeasurements
    Public MyExplorer As New objExplorer
    ''' <summary>
    ''' Declared without New, so it stays Nothing until some other code assigns it.
    ''' </summary>
    Public MyEthernetPort As objEthernetPort

    ' Phase names per connection, filled by LoadQ_Defaults
    Public PqPhase1(), PqPhase2(), PqPhase3(), PqPhase1S() As String
    ' Menu and toolbar items that ZakleniToolbarMDI enables by window
    Public MdiControlsEnabled As New Dictionary(Of String, Object)
    Public PravilenVnos As Boolean
    Public MyLanguages As New Collection

    ''' <summary>
    ''' One slot for each of the six channel kinds named after the value.
    ''' </summary>
    Public Const MaxComs As Byte = 6                 ' RS, IP, USB, IR, LPR, FLAG
    Public ComaSeparator As String = ";"
    Public MilisecSeparator As String = "."
    ''' <summary>
    ''' Listed from fastest to slowest. Index 0 is therefore 115200 and the last index, 7, is 1200.
    ''' </summary>
    Public CommSpeeds() As String = {"115200", "57600", "38400", "19200", "9600", "4800", "2400", "1200"}
    ' Ident suffix of a recorder value function (cbx_Value: 0 maximum, 1 minimum, 3 on/off change, 4 average, 5 value)
    Public NortaVioFunction() As String = {"_max", "_min", "", "", "_avg", ""}

    ' Optical probe (IEC 62056-21) control characters
    Public Const SOH As String = Chr(1)
    ''' <summary>
    ''' Character codes 1, 2, 3, 6 and 21 frame and acknowledge probe messages.
    ''' </summary>
    Public Const STX As String = Chr(2)
    Public Const ETX As String = Chr(3)
    Public Const ACK As String = Chr(6)
    Public Const NAK As String = Chr(21)

    ''' <summary>
    ''' Fills MyApp and the language list. The language is the one saved in Options, else English.
    ''' </summary>
    Public Sub GetAppConstants()
        With MyApp
            .Name = "MiQen2"
            .NameInternal = "MiQen2"
            ' Joins the name and the assembly's product version with one space, giving "MiQen2 "
            ' followed by the version text.
            .NameVer = .Name & " " & Application.ProductVersion
            .Caption = .Name
            .Copyright = "Copyright ©"
            .RegKey = "HKEY_CURRENT_USER\Software\" & .Name
            ' Both this database path and MyDevicesFileName are placed in the folder of the
            ' running assembly, not in the current working directory.
            .Database_SMA = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(xb_Deklaracije).Assembly.Location), "MiQen2.mdb")
            .UpgradeURL = "http://127.0.0.1:8080/"
            .UgiFileName = .Name & ".ugi"
            .MyDevicesFileName = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(xb_Deklaracije).Assembly.Location), "MyDevices.xml")
            ' When the Options key exists but has no Language value, the default "en" is returned.
            .Language = My.Computer.Registry.GetValue(.RegKey & "\Options", "Language", "en")
        End With
        ' The list is cleared first, so calling this more than once does not add "en" twice.
        ' Adding a duplicate key to a Collection throws.
        MyLanguages.Clear()
        MyLanguages.Add(New ComboItem("en", "English"), "en")
        ' Only "en" is added to the list, so any other saved language is replaced by "en".
        If Not MyLanguages.Contains(MyApp.Language) Then MyApp.Language = "en"
        ' Setting the UI culture here changes what every later ResLang.GetString call on this
        ' thread returns.
        Threading.Thread.CurrentThread.CurrentUICulture = Globalization.CultureInfo.GetCultureInfo(MyApp.Language)
    End Sub

    ''' <summary>
    ''' A "/Key" argument runs the communication job of that key (e.g. /ReadSettings, /ReadMemory).
    ''' </summary>
    Public Sub RunCommandLine(ByVal Cmd As String, ByVal Args As String)
        ' Mid with start 2 drops the first character, so "/ReadMemory" becomes the job key
        ' "ReadMemory". An empty Cmd gives an empty key.
        RefreshCommunication(Mid(Cmd, 2), True)
    End Sub
End Module

''' <summary>
''' The application's constants and the features this edition offers.
''' </summary>
Public Class objApp
    ''' <summary>
    ''' Filled by GetAppConstants. Until it runs, these strings are Nothing.
    ''' </summary>
    Public Name, NameInternal, NameVer, Caption, Copyright, RegKey As String
    Public Database_SMA, UpgradeURL, UgiFileName, MyDevicesFileName, Language As String
    ''' <summary>
    ''' Three slots, each starting as an empty string.
    ''' </summary>
    Public Licence() As String = {"", "", ""}
    Public Proff_Edition As Boolean = True
    Public StartTime As Date
    Public OMcustom As New objOMcustom

    ''' <summary>
    ''' Feature switches that are fixed at construction. Each is True except HTML_ToolTip and
    ''' PushNodeCollapse.
    ''' </summary>
    Public Class objOMcustom
        Public MyDevices As Boolean = True
        Public ExportPqdiff As Boolean = True
        Public ExportNortaVio As Boolean = True
        Public ITICcurve As Boolean = True
        Public HTML_ToolTip As Boolean = False
        Public ShowDigitalRange As Boolean = True
        Public EditTextSelect As Boolean = True
        Public PushNodeCollapse As Boolean = False
        Public ShowUpgradeNotification As Boolean = True
    End Class
End Class

' Export targets; the keys of the frmExport template combo
Public Enum FileType
    ''' <summary>
    ''' The values jump from 3 to 10. Code that uses these numbers as stored keys must therefore not
    ''' treat them as a contiguous index.
    ''' </summary>
    CSV = 0
    Excel = 1
    DD2 = 2
    PQDif = 3
    NortaVio = 10
End Enum

' Memory part types (clsMemoryPart.PartType)
Public Enum eMemoryPartType
    ''' <summary>
    ''' Values 1, 2 and 4 leave 3 unused. Casting 3 to this type gives a value that matches no
    ''' member.
    ''' </summary>
    Recorder = 1
    Alarm = 2
    Quality = 4
End Enum

Public Enum enumReportPartType
    ''' <summary>
    ''' Value 1 for scope and 4 for power quality, with no members in between.
    ''' </summary>
    ReportPartTypeScope = 1
    ReportPartTypePowerQuality = 4
End Enum

Public Enum enuPartsType
    MiQen_part = 1
End Enum

' Value functions of recorder parameters whose PQDIF series repeat the max/min tags
Public Enum enuCYCLES_PQDIF_ID_STATISTIC
    ''' <summary>
    ''' Only values 6 and 7 are named. Any other value function falls outside this enum.
    ''' </summary>
    ID_VALUE_RMS_SHORT = 6
    ID_VALUE_RMS_SHORT_DIR = 7
End Enum

' Measurement groups (MeasurementsGroup.Group) that the recorder texts and units treat apart
Public Enum eEtherMeasGroup
    ''' <summary>
    ''' Gaps between the numbers mean a group number such as 9 matches no member.
    ''' </summary>
    meHarmonicsU = 6
    meHarmonicsI = 7
    meHarmonicsIaux = 8
    meEnergyCounters = 10
    meCurrency = 11
    meAnalogueInputs = 20
    meAnalogueInputsAvg = 21
    meAnalogueInputsMin = 22
    meAnalogueInputsMax = 23
    meAnalogueInputsDyn = 24
End Enum

' Register keys of a P100 alarm setting and of C_Connect
Public Enum Cmd_Address_Enum
    ''' <summary>
    ''' C_PMI and P100_Nastavljen_parameter share the value 1. Converting 1 back to a name can
    ''' therefore return either of them.
    ''' </summary>
    C_PMI = 1
    P100_Nastavljen_parameter = 1
    P100_Nastavitev_primerjave = 2
    P100_Meja1 = 3
    P100_Meja2 = 4
End Enum

' Key of cbx_Value for a digital input's trigger
Public Enum eTriggerFunction
    ''' <summary>
    ''' Matches the on/off change slot, index 3, in the cbx_Value order listed above
    ''' NortaVioFunction.
    ''' </summary>
    On_Off_Change = 3
End Enum

' MyOptions.UpgradeOption: 0 never, 255 every start, else every n weeks
Public Enum UpgradeCode
    ''' <summary>
    ''' Only the "never" setting has a name. The value 255 and the week counts are plain numbers.
    ''' </summary>
    None = 0
End Enum

' frmStatusDownloadWeb action
Public Enum AppType
    Posodobitve = 0
End Enum
