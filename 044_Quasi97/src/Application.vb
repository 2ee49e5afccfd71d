' Exposes the program's module-level state to COM and .NET callers through one object. Most
' members are thin accessors that hand back shared globals: board and hardware parameter objects,
' configuration, status, the main module and its current test. Because the state lives outside the
' class, every Application instance sees the same objects, except for Resistors and the lazily
' built TestSequencer, which belong to each instance. FullInit is the startup entry point.
' SpecialForm and ShowSpecialForm find or create cached forms by name. CreateNetTestLegacy loads a
' .NET test class by assembly and type name and wraps it for the legacy interface.
Imports System.Runtime.InteropServices
Imports System.Runtime.Remoting

''' <summary>
''' AutoDual builds a dual interface from the public members in declaration order. Inserting,
''' removing or reordering members changes the layout that early-bound COM clients compiled against.
''' Members marked ComVisible(False) are left out of that interface.
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class Application
    ''' <summary>
    ''' Filled on the first read of the TestSequencer property and reused afterwards, so it is per
    ''' instance rather than global.
    ''' </summary>
    Private TSeq As TestSequencer
    ''' <summary>
    ''' Unlike most members, this object is created with each Application instance, so two instances
    ''' do not share it.
    ''' </summary>
    Public Resistors As New clsResistors

    ''' <summary>
    ''' HostForm is assigned before MainNew runs, so it is already set while startup is in progress.
    ''' InitOptions is passed through unchanged.
    ''' </summary>
    Sub FullInit(ByVal InitOptions As String)
        HostForm = gModMain
        MainNew(InitOptions)
    End Sub

    Public Function GetMainMod() As Object
        ' Typed as Object so COM clients can use late binding. GetMainModNew returns the same
        ' gModMain with its real type, but only to .NET callers.
        GetMainMod = gModMain
    End Function

    Public ReadOnly Property HOptionManager() As clsOptionManager
        Get
            HOptionManager = HOptManager
        End Get
    End Property
    Public ReadOnly Property Popcorn2Parameters() As clsPopcorn2
        Get
            Popcorn2Parameters = Popcrn2
        End Get
    End Property
    Public ReadOnly Property AppVersion() As String
        Get
            Return RunningVersionQuasi97
        End Get
    End Property
    Public Property Mux6x() As clsMux6x
        Get
            Mux6x = GMux6x
        End Get
        Set(ByVal Value As clsMux6x)
            GMux6x = Value
        End Set
    End Property
    Public ReadOnly Property MechanicalDriver() As clsMechanicalDriver
        Get
            MechanicalDriver = MechDriver
        End Get
    End Property
    Public ReadOnly Property HSABuffBoardParams() As clsHSABuffBoard
        Get
            HSABuffBoardParams = HSABuffBrd
        End Get
    End Property
    Public ReadOnly Property MechanicalConfiguration() As String
        Get
            ' Reads through MechDriver, so it throws a NullReferenceException if MechDriver has
            ' not been created yet.
            MechanicalConfiguration = MechDriver.CurDriverName
        End Get
    End Property
    ''' <summary>
    ''' The flag is kept in the module-level mvarIsReady, so setting it through one Application
    ''' instance changes it for every instance.
    ''' </summary>
    Public Property IsReady() As Boolean
        Get
            IsReady = mvarIsReady
        End Get
        Set(ByVal Value As Boolean)
            mvarIsReady = Value
        End Set
    End Property
    Public ReadOnly Property CustomStressParameters() As clsCustomStress
        Get
            CustomStressParameters = CustomStress
        End Get
    End Property
    Public ReadOnly Property TimingParameters() As clsTimingCTRL
        Get
            TimingParameters = TimingParams
        End Get
    End Property
    Public Property MainForm() As Object
        Get
            MainForm = Nothing
        End Get
        Set(ByVal Value As Object)

        End Set
    End Property
    Public ReadOnly Property CalibrationParams() As Calibration
        Get
            CalibrationParams = CalParams
        End Get
    End Property
    Public ReadOnly Property CurPreampParameters() As clsPreampControl
        Get
            ' Reads through the TConfig property below, which means modMain.TConfig must already
            ' be set or this throws.
            CurPreampParameters = TConfig.PreampIC
        End Get
    End Property
    ''' <summary>
    ''' Reads and writes gModMain.CurTest directly, so an assignment here replaces the current test
    ''' for the whole program.
    ''' </summary>
    Public Property CurTestParameters() As Object
        Get
            CurTestParameters = gModMain.CurTest
        End Get
        Set(ByVal Value As Object)
            gModMain.CurTest = Value
        End Set
    End Property
    Public ReadOnly Property PSBoardParameters() As clsPowerSupply
        Get
            PSBoardParameters = PowerSupply
        End Get
    End Property
    Public ReadOnly Property DiagBoardParameters() As clsDiagBoard
        Get
            DiagBoardParameters = DiagBrd
        End Get
    End Property
    Public ReadOnly Property PopBoardParameters() As clsPopcorn
        Get
            PopBoardParameters = Popcrn
        End Get
    End Property
    Public ReadOnly Property SynthBoardParameters() As clsSynthesizer
        Get
            SynthBoardParameters = Synth
        End Get
    End Property
    Public ReadOnly Property PatGenBoardParameters() As clsPatGen
        Get
            PatGenBoardParameters = PatGen
        End Get
    End Property
    Public ReadOnly Property DutBoardParameters() As clsDUT
        Get
            DutBoardParameters = Dut
        End Get
    End Property
    Public ReadOnly Property MainBoardParameters() As clsMainBoard
        Get
            MainBoardParameters = MainBrd
        End Get
    End Property
    Public ReadOnly Property hga2xParameters() As Object
        Get
            hga2xParameters = Nothing
        End Get
    End Property
    Public ReadOnly Property BarParameters() As Object
        Get
            BarParameters = Nothing
        End Get
    End Property
    Public ReadOnly Property Barx2Parameters() As Object
        Get
            Barx2Parameters = Nothing
        End Get
    End Property
    Public ReadOnly Property Barx2ParametersNEW() As Object
        Get
            Barx2ParametersNEW = Nothing
        End Get
    End Property
    Public ReadOnly Property Barx2G3Parameters() As cls2xBarG3
        Get
            Barx2G3Parameters = BarG3
        End Get
    End Property
    Public ReadOnly Property Normalization() As clsNormalization
        Get
            Normalization = NormParams
        End Get
    End Property
    Public ReadOnly Property GradingParameters() As Grading
        Get
            GradingParameters = GradeParams
        End Get
    End Property
    Public ReadOnly Property BarCodeParams() As clsBarCodeDefinitions
        Get
            BarCodeParams = modMain.BarCodeParams
        End Get
    End Property
    Public ReadOnly Property UniversalBoardParameters() As clsUnivInterf
        Get
            UniversalBoardParameters = UnivInterf
        End Get
    End Property
    Public ReadOnly Property oldHardware() As clsHardware
        Get
            oldHardware = modMain.Hardware
        End Get
    End Property
    Public ReadOnly Property TConfig() As clsDefTConfig
        Get
            Return modMain.TConfig
        End Get
    End Property
    ''' <summary>
    ''' Returns the same CurHdw object as QSTHardware below; the two names are interchangeable.
    ''' </summary>
    Public ReadOnly Property Hardware() As QST2001Plus
        Get
            Hardware = CurHdw
        End Get
    End Property

    Public ReadOnly Property QSTHardware() As QST2001Plus
        Get
            QSTHardware = CurHdw
        End Get
    End Property
    Public ReadOnly Property QstStatus() As clsStatus
        Get
            QstStatus = gStatus
        End Get
    End Property
    Public ReadOnly Property StaticTests() As StaticTestsCOM
        Get
            StaticTests = Statics
        End Get
    End Property
    Public ReadOnly Property QuasiParameters() As QuasiCls
        Get
            Return Quasi
        End Get
    End Property
    ''' <summary>
    ''' Created on the first read and then reused, so all callers going through one Application
    ''' share one sequencer. A different Application instance builds its own.
    ''' </summary>
    Public ReadOnly Property TestSequencer() As TestSequencer
        Get
            If TSeq Is Nothing Then TSeq = New TestSequencer
            Return TSeq
        End Get

    End Property
    Public ReadOnly Property OptionsParameters() As Options
        Get
            Return OptParams
        End Get
    End Property
    Public ReadOnly Property SystemParameters() As clsSystem
        Get
            SystemParameters = SysParams
        End Get
    End Property
    Public ReadOnly Property DesignatorsParameters() As Designators
        Get
            DesignatorsParameters = DesigParams
        End Get
    End Property
    Public ReadOnly Property SetupSelectParams() As clsSetups
        Get
            SetupSelectParams = SetupListParams
        End Get
    End Property
    Public ReadOnly Property PasswordParams() As clsPassword
        Get
            PasswordParams = PasswordFrmParams
        End Get
    End Property
    Public ReadOnly Property AddIns() As clsModules
        Get
            AddIns = Mods
        End Get
    End Property
    ''' <summary>
    ''' Hidden from COM because DataTable is a .NET type; .NET callers still see it.
    ''' </summary>
    <ComVisible(False)>
    Public ReadOnly Property PeripheralsProcs() As DataTable
        Get
            Return PeripheralsProcedures
        End Get
    End Property
    ''' <summary>
    ''' Builds a new ArrayList on every read, so adding to or removing from the returned list never
    ''' changes PeripheralsObjects.
    ''' </summary>
    Public ReadOnly Property Peripherals() As ArrayList
        Get
            Dim N As Short
            Peripherals = New ArrayList()
            ' PeripheralsObjects is walked from 1 to Count, so a collection of three items fills
            ' list indices 0 to 2 with items 1 to 3. An empty collection gives an empty list. N is
            ' a Short, so the loop can only reach 32767 items.
            For N = 1 To PeripheralsObjects.Count()
                Peripherals.Add(PeripheralsObjects(N))
            Next N
        End Get
    End Property
    Sub RemoveFromCurTest(ByRef TestObject As Object)
    End Sub
    Function CreateCOMObj(ByVal typestr As String) As Object
        ' Delegates to UTILS.CreateObjectWithWarning with the type string unchanged; the result
        ' comes back late-bound as Object.
        CreateCOMObj = UTILS.CreateObjectWithWarning(typestr)
    End Function


    Public Function CreateNetTestLegacy(asm As String, cls As String) As clsLegacyInterface
        ' Loads the assembly by its display name and creates the named type with its parameterless
        ' constructor. The type name is matched ignoring case, and no binder, arguments, culture
        ' or activation attributes are used. A missing assembly or type raises the matching load
        ' exception here.
        Dim handle As ObjectHandle = Activator.CreateInstance(asm, cls, True, System.Reflection.BindingFlags.Default, Nothing, Nothing, Nothing, Nothing)
        ' Unwrap returns the created object, which is then converted to clsQSTTestNET. A class
        ' that cannot be converted to that type raises InvalidCastException.
        Dim tst As clsQSTTestNET = handle.Unwrap()
        ' The .NET test is handed back wrapped in clsLegacyInterface through its TestObjNet
        ' member, so callers using the older test interface can drive it.
        Return New clsLegacyInterface With {.TestObjNet = tst}
    End Function
    <System.Obsolete("use Full Init")>
    Sub Initialize()
        If AppStarted Then
            StaticsRefreshLogHeader()
        End If
    End Sub
    Sub CloseApplication()
        ' Forwards the close request to the main module, which decides how the program shuts down.
        gModMain.RequestApplicationClose()
    End Sub
    Sub New()
        ' An Application created after startup refreshes the statics log header. One created
        ' during startup skips this, because AppStarted is still False.
        If AppStarted Then
            StaticsRefreshLogHeader()
        End If
    End Sub

    ''' <summary>
    ''' formName must be a name that SpecialForm recognizes. For any other name, SpecialForm returns
    ''' Nothing and this does nothing.
    ''' </summary>
    Public Sub ShowSpecialForm(ByRef formName As String, Optional ByRef Doshow As Boolean = True)
        ' SpecialForm creates the form if no live instance exists. So with Doshow False, an
        ' unknown or already disposed form is created here only to be closed at once.
        Dim ss As Object = SpecialForm(formName)
        If ss Is Nothing Then Exit Sub
        If Doshow Then
            ' The form is adopted by the main module before it is shown, then maximized unless it
            ' is already maximized.
            gModMain.AdoptForm(ss)
            Show(ss)
            With CType(ss, Form)
                If .WindowState <> FormWindowState.Maximized Then
                    .WindowState = FormWindowState.Maximized
                End If
            End With
        Else
            ' Late-bound call on the cached instance. After it closes, SpecialForm's IsDisposed
            ' check can make a fresh form on the next request.
            ss.close()
        End If
    End Sub

    Public Function SpecialForm(ByVal formName As String) As Object
        ' Matching ignores case: "frmCal2001" and "Calibration" both become upper case and return
        ' the same cached frmCal2001. Some forms accept two names, and "DIAGNOSTICS" and "FRMDIAG"
        ' return different forms.
        Select Case StrConv(formName, VbStrConv.Uppercase)
            Case "CALIBRATION", "FRMCAL2001"
                ' Each case follows the same pattern. The form sits in its own module-level field
                ' and is rebuilt only when that field is Nothing or the form has been disposed.
                ' This keeps at most one live instance of each form kind, and that instance is
                ' shared across Application objects.
                If ofrmCal2001 Is Nothing OrElse ofrmCal2001.IsDisposed Then
                    ofrmCal2001 = New frmCal2001
                End If
                SpecialForm = ofrmCal2001
            Case "DIAGNOSTICS"
                If oFrmDiag2001 Is Nothing OrElse oFrmDiag2001.IsDisposed Then
                    oFrmDiag2001 = New frmDiag2001
                End If
                SpecialForm = oFrmDiag2001
            Case "TECHNICIAN", "FRMTECHNICIAN"
                If oFrmTechnician Is Nothing OrElse oFrmTechnician.IsDisposed Then
                    oFrmTechnician = New frmTechnician
                End If
                SpecialForm = oFrmTechnician
            Case "FRMSELECTSETUP"
                If ofrmSelectSetup Is Nothing OrElse ofrmSelectSetup.IsDisposed Then
                    ofrmSelectSetup = New frmSelectSetup
                End If
                SpecialForm = ofrmSelectSetup
            Case "FRMABOUT"
                If oFrmAbout Is Nothing OrElse oFrmAbout.IsDisposed Then
                    oFrmAbout = New frmAbout
                End If
                SpecialForm = oFrmAbout
            Case "FRMHOPTMANAGER"

                If ofrmHOptManager Is Nothing OrElse ofrmHOptManager.IsDisposed Then
                    ofrmHOptManager = New frmHOptManager
                End If
                SpecialForm = ofrmHOptManager
            Case "FRMHEADSELECT"
                If oFrmHEadSelect Is Nothing OrElse oFrmHEadSelect.IsDisposed Then
                    oFrmHEadSelect = New frmHeadSelect
                End If
                SpecialForm = oFrmHEadSelect
            Case "FRMOPTIONSPTR"
                If ofrmOptions Is Nothing OrElse ofrmOptions.IsDisposed Then
                    ofrmOptions = New frmOptions
                End If
                SpecialForm = ofrmOptions
            Case "FRMLOGINPARAMS"
                If ofrmLoginParams Is Nothing OrElse ofrmLoginParams.IsDisposed Then
                    ofrmLoginParams = New frmLoginParams
                End If
                SpecialForm = ofrmLoginParams
            Case "FRMDATALOG"
                If ofrmDataLog Is Nothing OrElse ofrmDataLog.IsDisposed Then
                    ofrmDataLog = New frmDataLogging
                End If
                SpecialForm = ofrmDataLog
            Case "FRMTESTSPECIFICLOG"
                If ofrmTestSpecificLog Is Nothing OrElse ofrmTestSpecificLog.IsDisposed Then
                    ofrmTestSpecificLog = New frmTestSpecificLogging
                End If
                SpecialForm = ofrmTestSpecificLog
            Case "FRMSYSTEM"
                If oFrmSystem Is Nothing OrElse oFrmSystem.IsDisposed Then
                    oFrmSystem = New frmSystem
                End If
                SpecialForm = oFrmSystem
            Case "FRMPREAMPCTRL"
                If ofPrCTRL Is Nothing OrElse ofPrCTRL.IsDisposed Then
                    ofPrCTRL = New frmPreampControl
                End If
                SpecialForm = ofPrCTRL
            Case "FRMPREAMPAUTODETECT"
                If ofPrAutoDetect Is Nothing OrElse ofPrAutoDetect.IsDisposed Then
                    ofPrAutoDetect = New frmPreampAutoDetect
                End If
                SpecialForm = ofPrAutoDetect

            Case "FRMCUSTOMSTRESS"
                If ofCustStress Is Nothing OrElse ofCustStress.IsDisposed Then
                    ofCustStress = New frmCustomStress
                End If
                SpecialForm = ofCustStress
            Case "FRMTIMING"
                If ofTiming Is Nothing OrElse ofTiming.IsDisposed Then
                    ofTiming = New frmTiming
                End If
                SpecialForm = ofTiming
            Case "FRMBARCODEDEFINITIONS"
                If oFrmBarCodeDefinitions Is Nothing OrElse oFrmBarCodeDefinitions.IsDisposed Then
                    oFrmBarCodeDefinitions = New frmBarCodeDefinitions
                End If
                SpecialForm = oFrmBarCodeDefinitions
            Case "FRMDIAG"
                If ofrmDiag Is Nothing OrElse ofrmDiag.IsDisposed Then
                    ofrmDiag = New frmDiag
                End If
                SpecialForm = ofrmDiag
            Case "FRMPRINT"
                If oFrmPrint Is Nothing OrElse oFrmPrint.IsDisposed Then
                    oFrmPrint = New frmPrintPreview
                End If
                SpecialForm = oFrmPrint
            Case "FRMGRADING"
                If ofrmGrading Is Nothing OrElse ofrmGrading.IsDisposed Then
                    ofrmGrading = New frmGrading
                End If
                SpecialForm = ofrmGrading
            Case "FRMNORMALIZATION"
                If oFrmNormalization Is Nothing OrElse oFrmNormalization.IsDisposed Then
                    oFrmNormalization = New frmNormalization
                End If
                SpecialForm = oFrmNormalization
            Case "FRMMODULES"
                If oFrmModules Is Nothing OrElse oFrmModules.IsDisposed Then
                    oFrmModules = New frmModules
                End If
                SpecialForm = oFrmModules
            Case "FRMADAPTIVEPARAMS"
                If ofrmAdaptiveParams Is Nothing OrElse ofrmAdaptiveParams.IsDisposed Then
                    ofrmAdaptiveParams = New frmAdaptiveParams
                End If
                SpecialForm = ofrmAdaptiveParams
            Case "LICENSING"
                If oFrmLicensing Is Nothing OrElse oFrmLicensing.IsDisposed Then
                    oFrmLicensing = New frmLicensing
                End If
                SpecialForm = oFrmLicensing
            Case "FRMCHANNELS"
                If oFrmChannels Is Nothing OrElse oFrmChannels.IsDisposed Then
                    oFrmChannels = New frmChannels
                End If
                SpecialForm = oFrmChannels
            Case "FRMERRORS"
                If oFrmErrors Is Nothing OrElse oFrmErrors.IsDisposed Then
                    oFrmErrors = New frmErrors
                End If
                SpecialForm = oFrmErrors
            ' An unrecognized name returns Nothing, and ShowSpecialForm relies on that to do
            ' nothing.
            Case Else
                SpecialForm = Nothing
        End Select
    End Function
    Public Function UserMsgBox(prompt As String, buttons As Integer, title As String, features As Integer) As Integer
        ' The result of gUserMsgBox is converted to MsgBoxResult and returned as its Integer
        ' value, for example 1 for OK. The button and feature flags are passed through unchanged.
        Return CType(gUserMsgBox(prompt, buttons, title, _
                                 features), Microsoft.VisualBasic.MsgBoxResult)
    End Function
    Public ReadOnly Property InstanceNum() As Short
        Get
            ' Reads the module-level gMyInstance; it cannot be set through this class.
            InstanceNum = gMyInstance
        End Get
    End Property
    Public Property RemoteMode() As Short
        Get
            ' Backed by the global gRemoteMode, so a change here is visible to the whole program
            ' and to every Application instance.
            RemoteMode = gRemoteMode
        End Get
        Set(ByVal Value As Short)
            gRemoteMode = Value
        End Set
    End Property
    ''' <summary>
    ''' Hidden from COM, so only .NET callers can switch this global flag.
    ''' </summary>
    <ComVisible(False)> _
    Public Property SECSGEMInterface() As Boolean
        Get
            SECSGEMInterface = gSECSGEMinterface
        End Get
        Set(ByVal Value As Boolean)
            gSECSGEMinterface = Value
        End Set
    End Property
    <ComVisible(False)> _
    Public ReadOnly Property GetMainModNew() As clsSubModMain
        Get
            GetMainModNew = gModMain
        End Get
    End Property
    ''' <summary>
    ''' Reports the module-level modMain.StartFailed flag as it stands when read; it is not checked
    ''' again here.
    ''' </summary>
    <ComVisible(False)> _
    Public ReadOnly Property StartFailed() As Boolean
        Get
            StartFailed = modMain.StartFailed
        End Get
    End Property
    <ComVisible(False)> _
    Public ReadOnly Property ChannelManager() As clsChannelManager
        Get
            Return ChanMan
        End Get
    End Property
    ''' <summary>
    ''' Hidden from COM; returns modMain.x12HGA directly.
    ''' </summary>
    <ComVisible(False)> Public ReadOnly Property x12HGA() As clsx12HGA
        Get
            Return modMain.x12HGA
        End Get
    End Property
End Class
