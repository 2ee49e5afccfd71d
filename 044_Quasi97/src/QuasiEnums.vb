Option Explicit On

''' <summary>
''' Log file types as stored in Options.LogFileType (the LOGEXCEL, LOGCSV, LOGCSVSINGLE and LOGEXCEL7
''' codes of modMain): CSV and XLSX are written through Excel, LVF and DFF as text files.
''' </summary>
Public Enum LogTypes As Short
    CSV = 2
    LVF = 3
    DFF = 4
    XLSX = 5
End Enum

''' <summary>
''' Log file type 4 writes one file per test (no part ID in the name).
''' </summary>
Public Enum LogFileTypes As Short
    Multiple_Files = 4
End Enum

''' <summary>
''' Log file types by format, for the file extension.
''' </summary>
Public Enum eFileType As Short
    eExcelOldFormat = 2
    eCommaSeparated = 3
    eExcelNewFormat = 5
End Enum

Public NotInheritable Class LogFile
    ''' <summary>
    ''' Cuecat logging writes one file per test, like LogFileTypes.Multiple_Files.
    ''' </summary>
    Public Enum LogType As Short
        Cuecat = 4
    End Enum
End Class

''' <summary>
''' gRemoteMode: 0 when the program is run locally, otherwise set by the REMOTE= switch.
''' </summary>
Public Enum GModes As Short
    Local = 0
    Remote = 1
End Enum

Public Enum RunMode As Short
    rmLocal = 0
End Enum

Public Enum RemoteModeSettings As Short
    SwOff = 0
End Enum

''' <summary>
''' Licence states (QST2001Plus.LicenseValid) for which add-in modules are checked against the
''' maintenance date. 0 is not licensed.
''' </summary>
Public Enum LicValEnum As Short
    QSTSCRTBL = 1
    STDACC_FRM = 3
    CAL = 4
    QSTOWNED = 5
End Enum

''' <summary>
''' Bits of CustomLogVector that leave a part of the log out (the same bits as modMain.CustomLogEnum).
''' </summary>
Public Enum LogVector As Short
    NOSTAT = 2
    NORESULT = 4
    NOPLOT = 8
    NODAT = 32
End Enum

''' <summary>
''' Parts of an automatically created log file name (Options.AutoLogFileName).
''' </summary>
Public Enum eAutoLogFileOpts As Byte
    File = 0
    DateTime = 1
    [Operator] = 2
    TesterID = 3
    SpecID = 4
    LotID = 5
End Enum

Public Enum MiscOptionsBits As Integer
    ''' <summary>
    ''' Data references are not prefixed with the tester serial number.
    ''' </summary>
    DataLogReference = Options.eMiscOptions.LogPartIDforDataRefPrefix
End Enum

''' <summary>
''' Grade criterion operators, the indices of Grading.OperArr.
''' </summary>
Public Enum gOPERATION As Byte
    goSmallerThan = 1
    goGreaterThan = 2
    goEqual = 3
    goNotEqual = 4
End Enum

''' <summary>
''' Slider types of the bar tooling beyond cls2xBarG3.SliderMode.
''' </summary>
Public Enum HeadTypes As Short
    Sled = 4
    BestqForce = 5
End Enum

''' <summary>
''' clsSystem.AdjustGainforMRResOption, in the order of its selection list (0 compensate for MR
''' resistance, 1 agree with older bar results, 2 emulate the HSA preamp gain error).
''' </summary>
Public Enum AdjustGainforMRResOptions As Short
    no = 0
    UseReadBias = 1
    Use4Terminal = 2
    No0 = 3
End Enum

''' <summary>
''' Kind of a static test: the values stored in StaticTestType (0 head, 1 system).
''' </summary>
Public Enum StaticTestEnum As Byte
    tsklHead = 0
    tsklSys = 1
    tsklNonPreamp = 2
    tsklUnknown = 3
End Enum

Public Enum eTestContainsGraph As Short
    NO = 0
End Enum

Public Enum eTestGraph As Short
    tgNONE = 0
End Enum

''' <summary>
''' ContainsGraph value of a test whose graph is its test form's chart (as -1 in the other tests).
''' </summary>
Public Enum TestGraphCodes As Short
    CodeIndexNotAvail = -1
End Enum

''' <summary>
''' FeatureVector bits naming the hardware a test needs; above the TestFeatures bits, so they add
''' no sweep, static, adaptive or abort feature.
''' </summary>
Public Enum ECNFeatureCodes As UInteger
    Probe = &H200
    Preamp = &H400
    BarG3 = &H800
End Enum

''' <summary>
''' Bits of QST2001Plus.DiagnosticVector beyond the modMain INTTRANSFERCURVE .. DISABLEDRIFTCOMP bits.
''' </summary>
Public Enum QuasiDiag As Integer
    ''' <summary>
    ''' Software square wave instead of the amplifier (debug).
    ''' </summary>
    SoftSq = 16
End Enum

''' <summary>
''' Air actuator positions (QST2001Plus.AirActuator).
''' </summary>
Public Enum AirActuatorState As Short
    HorizUp = 0
    HorizDn = 1
    VertUP = 2
    VertDN = 3
End Enum
