Option Strict Off
Option Explicit On
Imports System.Math
Imports System.IO
Imports System.Drawing.Printing
Imports Quasi97.Utility
Imports Quasi97.Utility.Measurement
Imports qmaintmgr
Imports NLog
Imports Quasi97.modMain

Partial Public Class QuasiCls

    Public Structure TestIDSetup
        Public TestID As String
        Public TestSetup As Short
        Public Sub New(id As String, s As Short)
            TestID = id
            TestSetup = s
        End Sub
    End Structure

    Public Delegate Sub AbortTestInitiateEventHandler(ByRef aborted As Boolean)
    Public Delegate Sub AbortTestTerminateEventHandler(ByRef aborted As Boolean)
    Public Delegate Sub CloseLogFileInitiateEventHandler(ByRef FileName As String, ByRef abort As Boolean)
    Public Delegate Sub CloseLogFileTerminateEventHandler(ByRef FileName As String)
    Public Delegate Sub CloseSetupFileInitiateEventHandler(ByRef FileName As String)
    Public Delegate Sub CloseSetupFileTerminateEventHandler(ByRef FileName As String)
    Public Delegate Sub ConnectDeviceInitiateEventHandler(ByRef connecting As Short)
    Public Delegate Sub ConnectDeviceTerminateEventHandler(ByRef connecting As Short)
    Public Delegate Sub CurrentHeadInitiateEventHandler(ByRef hd As Short)
    Public Delegate Sub CurrentHeadTerminateEventHandler(hd As Short)
    Public Delegate Sub LogResultsInitiateEventHandler(ByRef abort As Boolean)
    Public Delegate Sub LogResultsTerminateEventHandler()
    Public Delegate Sub LoginInitiateEventHandler()
    Public Delegate Sub LoginTerminateEventHandler(ByRef SecurityLevel As Byte)
    Public Delegate Sub ModsInitializeEventHandler()
    Public Delegate Sub ModsTerminateEventHandler()
    Public Delegate Sub OpenAccessLogFileInitiateEventHandler(ByRef FileName As String, ByRef abort As Boolean)
    Public Delegate Sub OpenAccessLogFileTerminateEventHandler(ByRef FileName As String)
    Public Delegate Sub OpenExcelLogFileInitiateEventHandler(ByRef FileName As String, ByRef abort As Boolean)
    Public Delegate Sub OpenExcelLogFileTerminateEventHandler(ByRef FileName As String)
    Public Delegate Sub OpenLogFileInitiateEventHandler(ByRef FileName As String, ByRef abort As Boolean)
    Public Delegate Sub OpenLogFileTerminateEventHandler(ByRef FileName As String)
    Public Delegate Sub OpenSetupFileInitiateEventHandler(ByRef FileName As String)
    Public Delegate Sub OpenSetupFileTerminateEventHandler(ByRef FileName As String)
    Public Delegate Sub OpenTextLogFileInitiateEventHandler(ByRef FileName As String, ByRef abort As Boolean)
    Public Delegate Sub OpenTextLogFileTerminateEventHandler(ByRef FileName As String)
    Public Delegate Sub QuasiTestsUpdatedEventHandler(TestKeyRemoving As String, ByRef ModulesAffected As Object, ByRef SubTestCol As Object)
    Public Delegate Sub RegisterNewTestEventHandler(ByRef TestID As String)
    Public Delegate Sub RunTestEventEventHandler(tsh As clsQSTTestNET, PreNPost As Boolean)
    Public Delegate Sub StartStopDeviceInitiateEventHandler(ByRef state As Boolean)
    Public Delegate Sub StartStopDeviceTerminateEventHandler(ByRef state As Boolean)
    Public Delegate Sub TestActionPendingEventHandler(TestKey As String, ByRef ModulesAffected As Object)
    Public Delegate Sub UnRegisterNewTestEventHandler(ByRef TestID As String)

    Public Event AbortTestInitiate As AbortTestInitiateEventHandler
    Public Event AbortTestTerminate As AbortTestTerminateEventHandler
    Public Event CloseLogFileInitiate As CloseLogFileInitiateEventHandler
    Public Event CloseLogFileTerminate As CloseLogFileTerminateEventHandler
    Public Event CloseSetupFileInitiate As CloseSetupFileInitiateEventHandler
    Public Event CloseSetupFileTerminate As CloseSetupFileTerminateEventHandler
    Public Event ConnectDeviceInitiate As ConnectDeviceInitiateEventHandler
    Public Event ConnectDeviceTerminate As ConnectDeviceTerminateEventHandler
    Public Event CurrentHeadInitiate As CurrentHeadInitiateEventHandler
    Public Event CurrentHeadTerminate As CurrentHeadTerminateEventHandler
    Public Event LogResultsInitiate As LogResultsInitiateEventHandler
    Public Event LogResultsTerminate As LogResultsTerminateEventHandler
    Public Event LoginInitiate As LoginInitiateEventHandler
    Public Event LoginTerminate As LoginTerminateEventHandler
    Public Event ModsInitialize As ModsInitializeEventHandler
    Public Event ModsTerminate As ModsTerminateEventHandler
    Public Event OpenAccessLogFileInitiate As OpenAccessLogFileInitiateEventHandler
    Public Event OpenAccessLogFileTerminate As OpenAccessLogFileTerminateEventHandler
    Public Event OpenExcelLogFileInitiate As OpenExcelLogFileInitiateEventHandler
    Public Event OpenExcelLogFileTerminate As OpenExcelLogFileTerminateEventHandler
    Public Event OpenLogFileInitiate As OpenLogFileInitiateEventHandler
    Public Event OpenLogFileTerminate As OpenLogFileTerminateEventHandler
    Public Event OpenSetupFileInitiate As OpenSetupFileInitiateEventHandler
    Public Event OpenSetupFileTerminate As OpenSetupFileTerminateEventHandler
    Public Event OpenTextLogFileInitiate As OpenTextLogFileInitiateEventHandler
    Public Event OpenTextLogFileTerminate As OpenTextLogFileTerminateEventHandler
    Public Event QuasiTestsUpdated As QuasiTestsUpdatedEventHandler
    Public Event RegisterNewTest As RegisterNewTestEventHandler
    Public Event RunTestEvent As RunTestEventEventHandler
    Public Event StartStopDeviceInitiate As StartStopDeviceInitiateEventHandler
    Public Event StartStopDeviceTerminate As StartStopDeviceTerminateEventHandler
    Public Event TestActionPending As TestActionPendingEventHandler
    Public Event UnRegisterNewTest As UnRegisterNewTestEventHandler

    ''' <summary>
    ''' Value arrives as Object and, with Option Strict Off, each If and assignment converts it to
    ''' Boolean at run time; True starts the heads/bias path and False stops it. _Start records the
    ''' final outcome only when the method reaches its end, so an early Exit Sub on a failed config
    ''' or part-ID check leaves _Start and all hardware state untouched.
    ''' </summary>
    Public Sub changeHdsBias(value As Object)

        If value Then
            If Not CheckTesterConfig() Then Exit Sub
            If Not DesigParams.ValidateAllPartIDs("") Then Exit Sub
            ' The current custom channel is saved and forced to "SingleRD" for the start-up steps,
            ' then restored just before leaving the True branch.
            Dim lastChan = ChanMan.CurrentCustomChannel
            ChanMan.CurrentCustomChannel = "SingleRD"

            AirActuator = value
            CurHdw.AdjustOffsetSmart(2, True)

            ' When feature bit 1 is set, a False inner-sensor read turns this start into a stop,
            ' so the code falls through to the shutdown branch below.
            If CurHdw.CheckFeatureBit(1) AndAlso Not CurHdw.ReadInnerSensor Then value = False

            Synth.WriteStopPolarity = SysParams.DefaultWriteStop
            If value Then
                CurHdw.RelaysSwitch = True
                ' And 16 tests a single bit of the extended tester config; when set, power goes
                ' through GMux6x, otherwise through TConfig.
                If CurHdw.TesterConfigExt And 16 Then
                    ' PowerOn's result replaces value, so a failed power-up stops HOptManager,
                    ' leaves ReadBias False and stores False in _Start.
                    value = GMux6x.PowerOn()
                Else
                    TConfig.QuasiclsStartPartial(value)
                End If
                HOptManager.StartStopAll(value)
                ReadBias = value
            Else 'if we're stopping then just shut down the coil
                HOptManager.StartStopAll(value)
                ' ReadBias has not been updated on this path, so the air actuator returns to
                ' whatever state the previous call left.
                AirActuator = ReadBias
            End If
            ChanMan.CurrentCustomChannel = lastChan

        Else
            ' The device is disconnected first, then bias is marked off, power is dropped by the
            ' same bit-16 choice used on start, and relays, air and HOptManager are switched off
            ' in that order.
            ConnectDevice(0)
            ReadBias = value
            If CurHdw.TesterConfigExt And 16 Then
                GMux6x.PowerOff()
            Else
                TConfig.QuasiclsStartPartial(value)
            End If
            CurHdw.RelaysSwitch = False
            AirActuator = value
            HOptManager.StartStopAll(value)
        End If
        _Start = value
    End Sub


    ''' <summary>
    ''' Plain holder pairing a user name with a channel name; the parameterless constructor leaves
    ''' both as empty strings rather than Nothing.
    ''' </summary>
    Public Class AboutTest
        Public UserName As String = ""
        Public AssocChannel As String = ""
        Public Sub New()
        End Sub
        Public Sub New(un As String, chan As String)
            AssocChannel = chan
            UserName = un
        End Sub
    End Class

    ''' <summary>
    ''' Ties an assembly name and test ID to the name of a GUI control and an icon; only the icon is
    ''' a field, the rest are auto-properties.
    ''' </summary>
    Public Class TestGuiType
        Public Property AssyName As String
        Public Property TestID As String
        Public Property GUIControl As String
        Public TestIcon As Icon
    End Class

End Class

Friend Class clsDummyClass

    Private sIV As String = ""
    Private SKey As String = ""
    Private hashconst As UInteger = 0

    ''' <summary>
    ''' Array of LockWord entries; it starts as Nothing until something assigns it.
    ''' </summary>
    Friend LCW() As LockWord

    ''' <summary>
    ''' The parameterless constructor leaves word2 empty, expDate at the default Date value because
    ''' Nothing converts to Date.MinValue, and both version bounds equal.
    ''' </summary>
    Friend Class LockWord
        Public word2 As String
        Public expDate As Date
        Public VersionMin As String
        Public VersionMax As String
        Public Sub New()
            word2 = ""
            expDate = Nothing
            VersionMin = "7.0.0"
            VersionMax = "7.0.0"
        End Sub
        ''' <summary>
        ''' Defaults are set first and then every field is overwritten by the arguments, so the
        ''' result depends only on w, exp, vMin and vMax.
        ''' </summary>
        Public Sub New(w As String, exp As DateTime, vMin As String, vMax As String)
            word2 = ""
            expDate = Nothing
            VersionMin = "7.0.0"
            VersionMax = "7.0.0"
            word2 = w
            expDate = exp
            VersionMin = vMin
            VersionMax = vMax
        End Sub
    End Class

    ''' <summary>
    ''' lflag is only ever raised to 3, and only when Enquire accepts the checker's output; on any
    ''' other outcome, including exceptions, the caller's value comes back unchanged.
    ''' </summary>
    Friend Sub RemoteChecker(ByRef lflag As Short)
        Dim proc As New Process()
        Dim path As String = ""
        Try
            ' Only the first location is tested for existence; the fallback path is used
            ' unchecked, and if it is missing proc.Start throws into the Catch below.
            Dim fi As New FileInfo("\\fileserver.example\manufact\Software\Factory_Tools\qchecker.exe")
            If fi.Exists Then
                path = "\\fileserver.example\manufact\Software\Factory_Tools\qchecker.exe"
            Else
                path = "\\devserver.example\dev3\Manufacturing\Software\Factory_Tools\qchecker.exe"
            End If
            ' Shell execute must be off for standard output to be redirected, and no console
            ' window is shown.
            proc.StartInfo.UseShellExecute = False
            proc.StartInfo.RedirectStandardOutput = True
            proc.StartInfo.CreateNoWindow = True
            proc.StartInfo.FileName = path
            proc.Start()
            ' Reading all output before waiting for exit keeps the child from blocking on a full
            ' output pipe, which would otherwise hang WaitForExit.
            Dim prString = proc.StandardOutput.ReadToEnd()
            ' The whole captured output is passed as the last argument with an empty string array,
            ' and only a True return sets the flag.
            If glic.Enquire("CheckDate", New String() {}, prString) Then
                lflag = 3
            End If
        Catch ex As Exception
            'file is not available or any other problem - fail right now
        Finally
            ' Cleanup runs on every path; if the process never started, WaitForExit throws and the
            ' inner Catch discards it.
            Try
                proc.WaitForExit()
                proc.Dispose()
            Catch ex As Exception
            End Try
        End Try
    End Sub

    Public Function Transform(lc As String) As String
        Transform = ""
    End Function

    Public Function Calculate(buf As String, cnt As Integer, r As UInteger) As String
        Calculate = ""
    End Function

End Class
