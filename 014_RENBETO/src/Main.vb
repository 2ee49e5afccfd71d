' Holds the driver's shared globals: framework handles, a stopwatch, write-profile settings, the
' preamp object and bit-field constants for the serial preamp registers at &H10 through &H21.
' Helpers fill the tester pin map, build the common application-data path and report errors.
' Errors go to the framework's message box once qst is set, or to a plain MsgBox before that.
' AppDataPath stays empty until GetAppDataPath runs. A resources module lazily creates one
' ResourceManager and serves the write_profile icon from it.
Imports PreampBaseNET
Imports Quasi97
Module Main


    Public AssyTitle As String = "RENBETO"
    Public Wqst As Quasi97.Application
    ''' <summary>
    ''' Both are late-bound Objects, so member calls on them resolve at run time; MyMesgBox tests
    ''' qst for Nothing to pick its route.
    ''' </summary>
    Public qst, Hdw As Object      'interface to framework
    Public gTimer As New clsStopWatch
    Public WriteProfileSettings As clsWriteProfile
    Public Pr As Preamp
    ''' <summary>
    ''' Starts empty on load; nothing here fills it.
    ''' </summary>
    Public WriteCurrentControl As New List(Of clsWriteProfile.WCC)

    ' command/address bit field values
    Public Const HSACNTRLREGWRT As Integer = &HA0
    Public Const HSASERCLK As Integer = 4
    Public Const CONFIGHSA As Short = &H1
    Public Const CONFIG2XBARG3 As Short = &H8
    Public Const RDFAULT As Short = &H0
    Public Const WRFAULT As Short = &H1
    Public Const PRWR As Short = &H0
    Public Const PRRD As Short = &H1
    Public Const SERDEVICEHSA As Short = &H1
    Public Const SRCRDX As Short = &H6
    Public Const SRCRDY As Short = &H7
    Public Const PREAMPCS As Short = &H0
    Public Const BHVEN As Short = &H0
    Public Const FLTEN As Short = &H1
    ' Voltage sense mux inputs for RDX and RDY (the sources above), read unscaled.
    Public Const RDXsense_deny As Short = SRCRDX
    Public Const RDYsense_deny As Short = SRCRDY
    ''' <summary>
    ''' A divisor of 1 leaves sensed voltages unscaled.
    ''' </summary>
    Public Const DCsense_div As Single = 1
    Public V1_VOLT As Single
    Public V2_VOLT As Single
    Public V4_VOLT As Single
    Public DACAddr As Short

    ' Tester configurations the driver serves: the HSA (zener) tester and the 2xBar G3 tester.
    Enum activeDut As Short
        ''' <summary>
        ''' The members reuse the configuration codes, so an activeDut compares directly with
        ''' CONFIGHSA or CONFIG2XBARG3.
        ''' </summary>
        DUTzener = CONFIGHSA
        DUTG3 = CONFIG2XBARG3
    End Enum

    ' Preamp read/write mode line: 0 write (write resistance is measured), 1 read.
    Enum PrWrRdMode As Short
        PR_WRITE_RESISTANCE = 0
        PR_NONE_SESS = 1
    End Enum

    Public Sub QuasiSleep(ByVal ms As Integer)
        ' Every sleep goes through CStopWatchMM.ControlledSleep rather than Thread.Sleep.
        CStopWatchMM.ControlledSleep(ms)
    End Sub

    ''' <summary>
    ''' Distinct codes 0, 1 and 2, so only one value applies at a time; they are not flags to be
    ''' combined.
    ''' </summary>
    Enum SoftBECtrl
        off = &H0
        BiasOff = &H1
        biason = &H2
    End Enum

    ''' <summary>
    ''' Each member is a separate power of two, so features combine with Or and are tested with And;
    ''' for example, CRNTSNS Or HASBEPIN gives &amp;H11.
    ''' </summary>
    Enum Features
        CRNTSNS = &H1
        ESDENAB = &H2
        FLTSEPARATE = &H4
        HASBEBIT = &H8
        HASBEPIN = &H10
        ACBIASCAP = &H20
    End Enum

    Public Const WM_ACTIVATEAPP As Integer = &H1C  'From winuser.h
    Public Const WM_SETFOCUS As Integer = &H7
    Public Const WM_KILLFOCUS As Integer = &H8
    Public Const WM_ACTIVATE As Integer = &H6
    Public Const WA_INACTIVE As Short = 0
    Public Const WA_INACTIVEMASK As Integer = &HF


    Public lpPrevWndProc As Integer
    Public AppDataPath As String
    Public Const Manufacturer As String = "Northwind Test Systems"

    ''' <summary>
    ''' In each RegXX enum, addr is the register address and the other members are masks within the
    ''' 8-bit register value. A field is read by And with its mask, then a right shift by the mask's
    ''' lowest set bit. For example, REV (&amp;H38) on a read of &amp;H2C gives &amp;H28, and
    ''' shifting right by 3 gives 5.
    ''' </summary>
    Enum Reg10
        addr = &H10
        CHNL = &HC0
        REV = &H38
        VID = &H7
    End Enum
    Enum Reg11
        addr = &H11
        MRBIAS = &HF8
        HSEL = &H7
    End Enum
    Enum Reg12
        addr = &H12
        EFCURR = &H80
        EFBST = &H40
        OSCR = &H20
        IW = &H1F
    End Enum
    Enum Reg13
        addr = &H13
        OSW = &HF0
        OSC = &HF
    End Enum
    Enum Reg14
        addr = &H14
        RB = &HC0
        LFP = &H30
        BW = &HC
        Gain = &H3
    End Enum
    ''' <summary>
    ''' Several members share a value, such as TMRE and GAINR_C at &amp;H40 and GAINR and TMRER at
    ''' &amp;H20, so those names select the same bit.
    ''' </summary>
    Enum Reg15
        addr = &H15
        NU = &H9F
        TMRE = &H40
        GAINR = &H20
        TMRE_C = &H80
        GAINR_C = &H40
        TMRER = &H20
        BIAS0 = &H10
        SHE = &H8
        HTROFFE = &H4
        HTRPWR = &H2
        DEPDIS = &H1
    End Enum
    ''' <summary>
    ''' DAC covers bits 1 to 7, so a read of &amp;H9A gives (&amp;H9A And &amp;HFE) &gt;&gt; 1 =
    ''' &amp;H4D, which is 77. The single-bit masks below it fall inside the same byte.
    ''' </summary>
    Enum Reg16
        addr = &H16
        DAC = &HFE
        NU = &H1
        DG_TST = &H80
        DGEN = &H40
        WDFSER = &H20
        WDF = &H18
        DGTSER = &H4
        DGT = &H3
    End Enum
    Enum Reg17
        addr = &H17
        NU = &H4
        SRDW = &H80
        SR = &H40
        SWE0 = &H20
        VBIAS = &H10
        DIGON = &H8
        CSIE = &H2
        nSLEEP = &H1
    End Enum
    Enum Reg18
        addr = &H18
        OTF = &H80
        WFL = &H40
        WHSG = &H20
        WHO = &H10
        HTOS = &H8
        TAD = &H4
        LVF = &H2
        SWSI = &H1
    End Enum
    Enum Reg19
        addr = &H19
        ''' <summary>
        ''' The mask covers the whole byte, so the full register value is the field.
        ''' </summary>
        SWHSel = &HFF
    End Enum
    Enum Reg1A
        addr = &H1A
        OTFI = &H80
        WFLI = &H40
        WHSGFI = &H20
        WHOFI = &H10
        HTOSI = &H8
        TADI = &H4
        LVFI = &H2
    End Enum
    Enum Reg1B
        addr = &H1B
        ''' <summary>
        ''' Same layout as the DAC field in Reg16: the seven upper bits, shifted right by 1 to read.
        ''' </summary>
        ADC = &HFE
        NU = &H1
    End Enum
    Enum Reg1C
        addr = &H1C
        SQDEL = &HC0
        ''' <summary>
        ''' RHEAT takes the low seven bits; SQDEL's mask is the top two bits.
        ''' </summary>
        RHEAT = &H7F
    End Enum
    Enum Reg1D
        addr = &H1D
        SQDEL1 = &H80
        HTWTRD = &H40
        WHEAT = &H7F
    End Enum
    Enum Reg1E
        addr = &H1E
        SWE1 = &H80
        FABID = &H40
        W2R = &H20
        W2R_CM = &H10
        R2W = &H8
        SYM = &H6
        GMR_GM = &H1
    End Enum
    Enum Reg1F
        addr = &H1F
        TMR_GM = &H80
        RDCM = &H40
        RDIN = &H20
        VERT_IW = &H10
        C_OVST = &H8
        IDDQ = &H4
        HTMM = &H3
    End Enum
    Enum Reg20
        addr = &H20
        FTEST = &H80
        FUSE = &H7F
    End Enum
    Enum Reg21
        addr = &H21
        FTEST2 = &H80
        RTrim = &H60
        MARGIN = &H10
        ZAPEN = &H8
        NU = &H7
    End Enum

    Public Sub GetAppDataPath()
        'common application data\manufacturer\Quasi97
        Dim parentdir As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        ' Plain string joins with backslashes put a manufacturer folder, then Quasi97, under the
        ' common application-data folder.
        AppDataPath = parentdir & "\" & Manufacturer & "\" & "Quasi97"
    End Sub

    ''' <summary>
    ''' Both lists must already exist. Clearing them first means a repeated call rebuilds the map
    ''' instead of adding duplicates.
    ''' </summary>
    Public Sub InitPinArray(ByRef PinArray As List(Of PinArrayItem), ByRef PinExceptArray As List(Of PinArrayExceptItem))
        Try
            PinArray.Clear()
            PinExceptArray.Clear()
            ' Each entry gives a channel number, a signal name and a third value, which is 5000 on
            ' some pins and 0 on others.
            PinArray.Add(New PinArrayItem(&H12, "RDY", 5000))
            PinArray.Add(New PinArrayItem(&H11, "RDX", 5000))
            PinArray.Add(New PinArrayItem(&H17, "VEE", 0))
            PinArray.Add(New PinArrayItem(&H13, "VCC", 0))
            PinArray.Add(New PinArrayItem(4, "ACT+", 0))
            PinArray.Add(New PinArrayItem(5, "ACT-", 0))
            PinArray.Add(New PinArrayItem(&H1E, "FLTMUX", 5000))
            PinArray.Add(New PinArrayItem(1, "WDN", 5000))
            PinArray.Add(New PinArrayItem(2, "WDP", 5000))
            PinArray.Add(New PinArrayItem(7, "SDATA", 0))
            PinArray.Add(New PinArrayItem(&H19, "SCLK", 5000))
            PinArray.Add(New PinArrayItem(&H1A, "SDEN", 5000))
            PinArray.Add(New PinArrayItem(&H1C, "RxW", 5000))
            PinArray.Add(New PinArrayItem(&H1B, "nBIAS", 5000))
            ' Exception pairs refer to pins by name, so these strings must match names added
            ' above: WDN/WDP, ACT+/ACT- and RDY/RDX.
            PinExceptArray.Add(New PinArrayExceptItem("WDN", "WDP", 0))
            PinExceptArray.Add(New PinArrayExceptItem("ACT+", "ACT-", 0))
            PinExceptArray.Add(New PinArrayExceptItem("RDY", "RDX", 0))
        Catch ex As Exception
            ' On failure, such as a list passed as Nothing, the error is reported and the lists
            ' may be left cleared or partly filled.
            ExceptionHandler(ex, "InitPinArray")
        End Try
    End Sub

    Public Sub ExceptionHandler(ByVal ex As Exception, _
                                Optional ByVal FuncName As String = "", _
                                Optional ByVal ErrSource As String = "")
        ' Builds text such as "[InitPinArray] message" followed by the stack trace, with carriage
        ' returns between the parts.
        Dim moreinfo As String = "[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr
        MyMesgBox(moreinfo)
    End Sub

    Public Function MyMesgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        ' Before the framework handle is set, a standard MsgBox titled with AssyTitle is shown
        ' instead.
        If qst Is Nothing Then
            Return MsgBox(Prompt, style, AssyTitle)
        Else
            ' Late-bound framework call that keeps the same prompt, style and title, with a fourth
            ' argument of 0.
            Return qst.UserMsgBox(Prompt, style, AssyTitle, 0)
        End If
    End Function
End Module
Namespace My.Resources

    ''' <summary>
    ''' Strongly typed accessor for the assembly's embedded resources; the write_profile icon is its
    ''' only item.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' The manager is created on first access and then reused for every later lookup.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' The base name "RENBETO.Resources" must match the embedded resource name, or
                    ' lookups find nothing.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("RENBETO.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                ' While left as Nothing, lookups use the current thread's UI culture.
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property write_profile() As System.Drawing.Icon
            Get
                ' GetObject returns Nothing for a missing name, and CType then passes Nothing
                ' through as the icon.
                Dim obj As Object = ResourceManager.GetObject("write_profile", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
