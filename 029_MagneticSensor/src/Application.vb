' Plugs the MagneticSensor test suite into the Quasi97 host through the iAddin interface.
' Initialize2 stores the host in shared state, connects to the QPS Splitter hardware option,
' synchronizes the suite database into the app data folder, fills a color palette and registers
' nine test classes. Dispose unregisters the same nine IDs and drops the references. The splitter
' link lives in the shared fields FieldSplit and FSPresent. MSGTransf receives notifications from
' the splitter handle and tears the link down or rebuilds it when the splitter is suspended or
' resumed.
Imports System.IO
Imports System.Reflection
Imports Quasi97
Imports QPSSplitLib
Imports CWAnalysisAdaptor

Public Class Application
    Implements iAddin
    ''' <summary>
    ''' The leading backslash is needed because the name is appended directly to AppDataPath.
    ''' </summary>
    Private Const MYDBASETABLE As String = "\MagneticSensor.mda"
    Const ErrModID As String = "Application: "

    ''' <summary>
    ''' Declared WithEvents so that SuspendFlag notifications raised through it reach
    ''' MSGTransf_SuspendFlag.
    ''' </summary>
    Private WithEvents MSGTransf As clsMessageTransf
    Public Property ModuleDescr() As String Implements iAddin.ModuleDescr
        Get
            Return _ModuleDescr
        End Get
        Set(ByVal value As String)
            _ModuleDescr = value
        End Set
    End Property
    Private _ModuleDescr As String = "MagneticSensor Test Suite"
    Public Property ModuleID() As String = "MagneticSensor" Implements iAddin.ModuleID
    Public AssyName As String = "MagneticSensor"

    Dim QSplitOpt As clsHardwareOption

    Public ReadOnly Property QuasiAddIn() As Boolean Implements iAddin.QuasiAddIn
        Get
            QuasiAddIn = True
        End Get
    End Property
    Public Sub Initialize2(ByRef qs As Quasi97.Application) Implements iAddin.Initialize2

        Try
            ' The shared GEnableFieldPattern flag is set only when that file exists on the local
            ' disk.
            GEnableFieldPattern = File.Exists("c:\diagnostics.txt")

            qst = qs
            MSGTransf = New clsMessageTransf
            ' InitSplitter reads qst.HOptionManager and registers MSGTransf, so both must be
            ' assigned before this call.
            InitSplitter()
            GetAppDataPath()
            ' GetAppDataPath has to run first because AppDataPath is read here.
            SynchronizeDatabases(AppDataPath & MYDBASETABLE, qst.QuasiParameters.SetupTmpFileName)
            ' Fills an eight-entry palette with indices 0 to 7.
            VividColors(0) = Color.Blue
            VividColors(1) = Color.FromArgb(&H8800)
            VividColors(2) = Color.FromArgb(&HCC0000)
            VividColors(3) = Color.FromArgb(&HEE8800)
            VividColors(4) = Color.FromArgb(&H8888)
            VividColors(5) = Color.FromArgb(&HCC0088)
            VividColors(6) = Color.FromArgb(&HFFF00)
            VividColors(7) = Color.FromArgb(0)

            With qst.QuasiParameters
                ' Each call passes the test ID, the assembly name, the class name, an icon
                ' resource and a user-control name. Dispose unregisters these same nine IDs.
                .RegisterTestClassNET(clsDCNoiseVBias.SharedTestID, AssyName, AssyName & ".clsDCNoiseVBias", My.Resources.dcnoisevb, AssyName & ".ucDCNoiseVB")
                .RegisterTestClassNET(clsDCNoiseIBias.SharedTestID, AssyName, AssyName & ".clsDCNoiseIBias", My.Resources.dcnoiseib, AssyName & ".ucDCNoiseIB")
                .RegisterTestClassNET(clsTransverseVBias.SharedTestID, AssyName, AssyName & ".clsTransverseVBias", My.Resources.transvvb, AssyName & ".ucTransvVB")
                .RegisterTestClassNET(clsTransverseIBias.SharedTestID, AssyName, AssyName & ".clsTransverseIBias", My.Resources.transvib, AssyName & ".ucTransvIB")
                .RegisterTestClassNET(clsAngleVBias.SharedTestID, AssyName, AssyName & ".clsAngleVBias", My.Resources.ATransVB, AssyName & ".ucAngleVBias")
                .RegisterTestClassNET(clsAngleIBias.SharedTestID, AssyName, AssyName & ".clsAngleIBias", My.Resources.ATransIB, AssyName & ".ucAngleIBias")
                .RegisterTestClassNET(clsResExtractor.sharedTestID, AssyName, AssyName & ".clsResExtractor", My.Resources.mine, AssyName & ".ucResExtractor")
                .RegisterTestClassNET(clsPerpTransvVBias.SharedTestID, AssyName, AssyName & ".clsPerpTransvVBias", My.Resources.transvvb, AssyName & ".ucPerpTransvVB")
                .RegisterTestClassNET(clsPerpTransvIBias.SharedTestID, AssyName, AssyName & ".clsPerpTransvIBias", My.Resources.transvib, AssyName & ".ucPerpTransvIB")
            End With
        Catch ex As Exception
            ' One handler covers every step, so an earlier failure skips everything after it. For
            ' example, if SynchronizeDatabases throws, no test class is registered.
            ExceptionHandler("Initialize", ex, ErrModID)
        End Try
    End Sub
    Private Sub InitSplitter()
        ' Cleared up front so a failed connection leaves no stale hardware handle.
        FieldSplit = Nothing
        ' Searches the configured modules for any entry whose function list contains "QPS
        ' Splitter".
        If Not qst.HOptionManager.ModuleList.Exists(Function(a As clsOptionManager.ModTableItem) a.eFunctions.Contains("QPS Splitter")) Then
            ' Only Yes adds the module. No or Cancel leaves QSplitOpt unchanged.
            If MyMesgBox("QPS Splitter module was not found in hardware configuration - would you like to add it?",
                              MessageBoxButtons.YesNoCancel, AssyTitle, MessageBoxIcon.Question) = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                qst.HOptionManager.AddModule("QPSSplitLib.clsHOption", "*", "QPS Splitter", "")
                QSplitOpt = qst.HOptionManager.GetPointerByFunctionNET("QPS Splitter")
            End If
        Else
            QSplitOpt = qst.HOptionManager.GetPointerByFunctionNET("QPS Splitter")
        End If
        ' Reset before the attempt so that any failure reports the splitter as absent.
        FSPresent = False
        Try
            If Not QSplitOpt Is Nothing Then
                FieldSplit = QSplitOpt.GetHandle.Hardware

                FSPresent = FieldSplit.Present
                ' Registering MSGTransf with the splitter handle is what delivers suspend and
                ' resume events to MSGTransf_SuspendFlag.
                QSplitOpt.GetHandle.AddNotifier(MSGTransf)
            End If
        Catch ex As Exception
            MyMesgBox("Failed to connect to QPS Splitter module. Most likely it is not enabled", MessageBoxButtons.OK, AssyTitle, MessageBoxIcon.Error)
        End Try
    End Sub

    Public ReadOnly Property CustomStressSupport() As Boolean Implements iAddin.CustomStressSupport
        Get
            ' Reports False, which matches the empty ValidateStressParam and RunCustomStress
            ' bodies below.
            CustomStressSupport = False
        End Get
    End Property
    Dim disposed As Boolean = False
    Public Sub Dispose() Implements iAddin.Dispose
        Try
            ' A second call does nothing once teardown has completed.
            If disposed Then Exit Sub
            If Not qst Is Nothing Then
                qst.QuasiParameters.UnregisterTestClass2(clsResExtractor.sharedTestID)
                qst.QuasiParameters.UnregisterTestClass2(clsDCNoiseIBias.SharedTestID)
                qst.QuasiParameters.UnregisterTestClass2(clsDCNoiseVBias.SharedTestID)
                qst.QuasiParameters.UnregisterTestClass2(clsTransverseIBias.SharedTestID)
                qst.QuasiParameters.UnregisterTestClass2(clsTransverseVBias.SharedTestID)
                qst.QuasiParameters.UnregisterTestClass2(clsAngleVBias.SharedTestID)
                qst.QuasiParameters.UnregisterTestClass2(clsAngleIBias.SharedTestID)
                qst.QuasiParameters.UnregisterTestClass2(clsPerpTransvVBias.SharedTestID)
                qst.QuasiParameters.UnregisterTestClass2(clsPerpTransvIBias.SharedTestID)
            End If
            ' Must run while MSGTransf still holds the notifier reference that was registered.
            RemoveMSGTransf(QSplitOpt)
            MSGTransf = Nothing
            FieldSplit = Nothing
            QSplitOpt = Nothing

            qst = Nothing
            ' Set only after teardown succeeds, so a call that threw can be retried.
            disposed = True
        Catch ex As Exception
            ExceptionHandler("Terminate", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Values 0 to 6 are contiguous, and Anisotropy sits outside that range at -1.
    ''' </summary>
    Enum eDevices As Int16
        Reader = 0
        aux = 1
        elga = 2
        elgb = 3
        elgc = 4
        elgd = 5
        TypeName = 6
        ' No entry of the channel list (BaseChnlTypes or the pin-mux channels) is an anisotropy
        ' device, so DeviceType never takes this value.
        Anisotropy = -1
    End Enum


    Private Sub MSGTransf_SuspendFlag(ByRef srcobj As Object, ByVal v As Boolean) Handles MSGTransf.SuspendFlag
        If Not QSplitOpt Is Nothing Then
            ' A reference comparison restricts the handling to events coming from the splitter's
            ' own handle.
            If srcobj Is QSplitOpt.GetHandle Then
                If v Then
                    RemoveMSGTransf(QSplitOpt)
                    FieldSplit = Nothing
                    FSPresent = False
                Else
                    ' Resuming repeats the full connect sequence, which includes prompting the
                    ' user again if the module is no longer configured.
                    InitSplitter()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The Object parameter makes the calls late-bound. Any exception is swallowed so that teardown
    ''' and suspend handling continue.
    ''' </summary>
    Private Sub RemoveMSGTransf(ByRef hopt As Object)
        If Not hopt Is Nothing Then
            Try
                If Not hopt.GetHandle Is Nothing Then
                    hopt.GetHandle.RemoveNotifier(MSGTransf)
                End If
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Intentionally empty, since CustomStressSupport returns False.
    ''' </summary>
    Public Sub ValidateStressParam(ByVal eID As Short, ByRef ParamValue As String, ByRef RetValue As Boolean) Implements iAddin.ValidateStressParam

    End Sub

    Public Sub RunCustomStress(ByVal stressMode As Quasi97.clsStress.StressMode, ByVal UniqueEventID As Short, ByRef EventParams As String) Implements iAddin.RunCustomStress

    End Sub


End Class
