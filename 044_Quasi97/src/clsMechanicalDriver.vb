' Relays events from the host's core objects to a late-bound mechanical driver object. The core
' objects are the Quasi object, the test sequence, hardware, designators, system parameters and
' grading. InitDriver must run first: it takes the driver handle from the hardware option
' registered for the "MechDriver" function. Before that call, and after CloseDriver, each method
' here skips its call into the driver because DriverPtr is Nothing. HookEvents binds the
' WithEvents fields to the global instances, and only then do the handlers below receive anything.
' ByRef event arguments are passed through to the driver, so it can change values such as abort
' flags, bias or part IDs before they return to the code that raised the event.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms

<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)>
<System.Runtime.InteropServices.ComVisible(True)>
Public Class clsMechanicalDriver
    ''' <summary>
    ''' Typed as Object, so every call on it is late-bound under Option Strict Off. A driver that
    ''' lacks a called member fails at run time with MissingMemberException instead of at compile
    ''' time.
    ''' </summary>
    Dim DriverPtr As Object 'Mechaical Driver

    'Current Driver Path
    Public CurDriverName As String = ""

    'Error Identifier
    Private Const ErrModID As String = "clsMechanicalDriver: "

    Public HaltCurrentHeadInitiate As Boolean = False
    Public HaltCurrentHeadTerminate As Boolean = False
    Public HaltRunTestTerminate As Boolean = False
    Public HaltRunTestInitiate As Boolean = False
    Public HaltAbortTestTerminate As Boolean = False

    '---------------------------------------------------------------------------------
    ' auto-hook instance variabless for monitoring events in objects defined with events
    '---------------------------------------------------------------------------------
    Dim Extratests As Object
    ''' <summary>
    ''' Assigning an object to one of these WithEvents fields attaches every handler below whose
    ''' Handles clause names that field. Assigning Nothing detaches those handlers again.
    ''' </summary>
    WithEvents SystemEvents As clsSystem
    Private WithEvents QuasiEvents As QuasiCls
    Private WithEvents ProductionTestEvents As clsTestSeqNET
    Private WithEvents HardwareEvents As QST2001Plus
    Private WithEvents DesignatorEvents As Designators

    Private WithEvents GradingEvents As Grading

    '---------------------------------------------------------------------------------
    Public Sub SetDBase(ByVal DbStr As String)

    End Sub

    '---------------------------------------------------------------------------------
    'Called by Quasi QST to set the Quasi Setup File
    Public Sub NotifyQSTReady()
        If DriverPtr IsNot Nothing Then
            ' This call is not wrapped in Try, unlike the event handlers below. An exception
            ' thrown by the driver here reaches the caller. The second argument is always Nothing.
            DriverPtr.OpenSetupFileTerminate(Quasi.SetupFileName, Nothing)
        End If
    End Sub
    '---------------------------------------------------------------------------------
    Public Sub NotifyHardwareReInit()
        ' Any failure in the driver's re-initialisation is swallowed, so the caller cannot tell
        ' whether it succeeded.
        Try
            If DriverPtr IsNot Nothing Then
                DriverPtr.HardwareReinit()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Passing True subscribes to the global instances Quasi, TestSeq, CurHdw, DesigParams,
    ''' SysParams and GradeParams. Passing False unsubscribes from all six. Hooking works whether or
    ''' not a driver is loaded, because each handler checks DriverPtr itself.
    ''' </summary>
    Public Sub HookEvents(ByRef doHook As Boolean)
        If (doHook = True) Then
            QuasiEvents = Quasi
            ProductionTestEvents = TestSeq
            HardwareEvents = CurHdw
            DesignatorEvents = DesigParams
            SystemEvents = SysParams
            GradingEvents = GradeParams
        Else
            QuasiEvents = Nothing
            ProductionTestEvents = Nothing
            HardwareEvents = Nothing
            DesignatorEvents = Nothing
            SystemEvents = Nothing
            GradingEvents = Nothing
        End If
    End Sub
    Public Sub RestoreParameters()
    End Sub
    Public Sub StoreParameters()
    End Sub

    '--
    Public Sub InitDriver()

        ' Get HardWare Option
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' If no hardware option is registered for "MechDriver", the If block below is skipped.
        ' DriverPtr and CurDriverName then keep whatever values they had before.
        Dim hardwareopt As clsHardwareOption = HOptManager.GetPointerByFunctionNET("MechDriver")
        If (hardwareopt IsNot Nothing) Then
            DriverPtr = hardwareopt.GetHandle
            ' The option exists but returned no handle, so the name is cleared to match the
            ' missing driver.
            If DriverPtr IsNot Nothing Then
                CurDriverName = hardwareopt.InstanceName
            Else
                CurDriverName = ""
            End If
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    '--
    Public Sub CloseDriver()
        If DriverPtr IsNot Nothing Then
            ' Releasing the driver does not unhook events. Handlers keep firing but skip the
            ' driver because DriverPtr is now Nothing.
            DriverPtr = Nothing
        End If
        CurDriverName = ""
    End Sub
    '--------------------------
    Private Sub DesignatorEvents_FillOutPartIDTerminate(ByRef HeadNum As Short, ByRef PartID As String) Handles _
                                                                                   DesignatorEvents.FillOutPartIDTerminate

        Try
            If DriverPtr IsNot Nothing Then
                ' PartID is passed by reference, so the driver can fill in or replace the part ID
                ' for head HeadNum before control returns to the code that raised the event.
                DriverPtr.FillOutPartIDTerminate(HeadNum, PartID)
            End If
        Catch
        End Try

    End Sub
    '---
    Private Sub GradingEvents_GradeTestInitiate(ByRef TestObj As Object, ByVal RSLTIdx As Short) Handles GradingEvents.GradeTestInitiate
        Try
            If DriverPtr IsNot Nothing Then
                ' Called once per graded result. RSLTIdx identifies which result of TestObj is
                ' being graded, and a driver exception is ignored so grading continues.
                DriverPtr.SingleTestGradeTestInitiate(TestObj, RSLTIdx)
            End If
        Catch

        End Try
    End Sub

    Private Sub GradingEvents_GradeTestTerminate(ByRef TestObj As Object, ByVal RSLTIdx As Short) Handles GradingEvents.GradeTestTerminate
        Try
            If DriverPtr IsNot Nothing Then
                DriverPtr.SingleTestGradeTestTerminate(TestObj, RSLTIdx)
            End If
        Catch

        End Try
    End Sub

    '--
    Private Sub HardwareEvents_GetBiasTerminate(ByVal chan As Short, ByRef Bias As Single) Handles HardwareEvents.GetBiasTerminate
        Try
            If DriverPtr IsNot Nothing Then
                ' Bias is passed by reference on both the get and set paths. The driver can
                ' therefore adjust the value read from, or about to be written to, channel chan.
                DriverPtr.GetBiasTerminate(chan, Bias)
            End If
        Catch
        End Try
    End Sub
    '--
    Private Sub HardwareEvents_SetBiasInitiate(ByVal chan As Short, ByRef Bias As Single) Handles HardwareEvents.SetBiasInitiate
        Try
            If DriverPtr IsNot Nothing Then
                DriverPtr.SetBiasInitiate(chan, Bias)
            End If
        Catch
        End Try
    End Sub
    '---
    Private Sub ProductionTestEvents_FailureThresholdFlag(ByRef state As Short) Handles ProductionTestEvents.FailureThresholdFlag

        Try
            If DriverPtr IsNot Nothing Then
                ' The state is passed by reference, so the driver can change the failure-threshold
                ' state the test sequence sees.
                DriverPtr.FailureThresholdFlag(state)
            End If
        Catch
        End Try

    End Sub
    '--
    Private Sub ProductionTestEvents_GradeHeadTerminate(ByRef GradeHead As String) Handles ProductionTestEvents.GradeHeadTerminate
        Try
            If DriverPtr IsNot Nothing Then
                DriverPtr.GradeHeadTerminate(GradeHead)
            End If
        Catch
        End Try
    End Sub
    '---
    Private Sub ProductionTestEvents_ProductionFormKeyDown(ByVal KeyCode As Short, ByVal Shift As Short) Handles ProductionTestEvents.ProductionFormKeyDown
        Try
            If DriverPtr IsNot Nothing Then
                DriverPtr.ProductionFormKeyDown(KeyCode, Shift)
            End If
        Catch
        End Try
    End Sub
    '--
    Private Sub ProductionTestEvents_RunTestInitiate() Handles ProductionTestEvents.RunTestInitiate
        Try
            If DriverPtr IsNot Nothing Then
                ' The driver is expected to expose this member under the same event-style name,
                ' ProductionTestEvents_RunTestInitiate, not just RunTestInitiate.
                DriverPtr.ProductionTestEvents_RunTestInitiate()
            End If
        Catch
        End Try
    End Sub
    '--
    Private Sub ProductionTestEvents_RunTestTerminate() Handles ProductionTestEvents.RunTestTerminate
        Try
            If DriverPtr IsNot Nothing Then
                DriverPtr.ProductionTestEvents_RunTestTerminate()
            End If
        Catch
        End Try
    End Sub
    '---
    Private Sub ProductionTestEvents_ValidateHeadNew(ByRef state As Short, ByRef RES As Single) Handles ProductionTestEvents.ValidateHeadNew

        Try
            If DriverPtr IsNot Nothing Then
                ' Both state and RES are passed by reference, letting the driver alter the
                ' head-validation outcome.
                DriverPtr.ValidateHeadNew(state, RES)
            End If
        Catch
        End Try

    End Sub
    '--
    Private Sub QuasiEvents_AbortTestInitiate(ByRef aborted As Boolean) Handles QuasiEvents.AbortTestInitiate
        Try
            If DriverPtr IsNot Nothing Then
                ' The aborted flag is passed by reference, so the driver can request or cancel an
                ' abort.
                DriverPtr.AbortTestInitiate(aborted)
            End If
        Catch
        End Try
    End Sub
    '--
    Private Sub QuasiEvents_CloseLogFileInitiate(ByRef FileName As String, ByRef abort As Boolean) Handles QuasiEvents.CloseLogFileInitiate
        Try
            If DriverPtr IsNot Nothing Then
                ' Setting abort inside the driver reaches the Quasi object's close-log-file logic
                ' through the ByRef parameter.
                DriverPtr.CloseLogFileInitiate(FileName, abort)
            End If
        Catch
        End Try
    End Sub
    '--
    Private Sub QuasiEvents_CurrentHeadInitiate(ByRef hd As Short) Handles QuasiEvents.CurrentHeadInitiate
        Try
            If DriverPtr IsNot Nothing Then
                ' The driver is told which head hd is about to become current, and it receives hd
                ' by reference.
                DriverPtr.CurrentHeadInitiate(hd)
            End If
        Catch
        End Try
    End Sub
    '--
    Private Sub QuasiEvents_LoginInitiate() Handles QuasiEvents.LoginInitiate
        Try
            If DriverPtr IsNot Nothing Then
                DriverPtr.LoginInitiate()
            End If
        Catch
        End Try
    End Sub
    '--
    Private Sub QuasiEvents_LogResultsInitiate(ByRef abort As Boolean) Handles QuasiEvents.LogResultsInitiate
        Try
            If DriverPtr IsNot Nothing Then
                DriverPtr.LogResultsInitiate(abort)
            End If
        Catch
        End Try
    End Sub
    '--
    Private Sub QuasiEvents_OpenLogFileTerminate(ByRef FileName As String) Handles QuasiEvents.OpenLogFileTerminate
        Try
            If DriverPtr IsNot Nothing Then
                DriverPtr.OpenLogFileTerminate(FileName)
            End If
        Catch
        End Try
    End Sub
    '--
    Public Sub ForceOpenSetupFileTerminateActions()
        ' Replays the setup-file handler with the current setup file name. It has the same effect
        ' as NotifyQSTReady, but driver exceptions are swallowed here.
        QuasiEvents_OpenSetupFileTerminate(Quasi.SetupFileName)
    End Sub
    Private Sub QuasiEvents_OpenSetupFileTerminate(ByRef FileName As String) Handles QuasiEvents.OpenSetupFileTerminate
        Try
            If DriverPtr IsNot Nothing Then
                DriverPtr.OpenSetupFileTerminate(FileName, Nothing)
            End If
        Catch
        End Try
    End Sub
    '--
    Private Sub QuasiEvents_OpenTextLogFileInitiate(ByRef FileName As String, ByRef abort As Boolean) Handles QuasiEvents.OpenTextLogFileInitiate
        Try
            If DriverPtr IsNot Nothing Then
                DriverPtr.OpenTextLogFileInitiate(FileName, abort)
            End If
        Catch
        End Try
    End Sub

    '--
    Private Sub QuasiEvents_StartStopDeviceInitiate(ByRef state As Boolean) Handles QuasiEvents.StartStopDeviceInitiate
        Try
            If DriverPtr IsNot Nothing Then
                DriverPtr.StartStopDeviceInitiate(state)
            End If
        Catch
        End Try
    End Sub
    '--
    Private Sub QuasiEvents_StartStopDeviceTerminate(ByRef state As Boolean) Handles QuasiEvents.StartStopDeviceTerminate
        Try
            If DriverPtr IsNot Nothing Then
                DriverPtr.StartStopDeviceTerminate(state)
            End If
        Catch
        End Try
    End Sub
    '-----------------------------------------------------------
    ' Show Configuration Option
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Sub ShowDeviceSetupMenu()
        ' Hidden from COM clients. No Try is used, so a missing or failing ShowDeviceSetupMenu in
        ' the driver raises to the caller.
        If DriverPtr IsNot Nothing Then
            DriverPtr.ShowDeviceSetupMenu()
        End If
    End Sub
    '-----------------------------------------------------------
    Public Sub LoadOnTest()
        Try
            If DriverPtr IsNot Nothing Then
                ' LoadOnTest, LoadOnStress and RetestSlider are direct pass-throughs. When there
                ' is no driver or the driver fails, they do nothing.
                DriverPtr.LoadOnTest()
            End If
        Catch
        End Try
    End Sub
    '--------------------------
    Public Sub LoadOnStress()
        Try
            If DriverPtr IsNot Nothing Then
                DriverPtr.LoadOnStress()
            End If
        Catch
        End Try
    End Sub
    '--------------------------
    Public Sub RetestSlider()
        Try
            If DriverPtr IsNot Nothing Then
                DriverPtr.RetestSlider()
            End If
        Catch
        End Try
    End Sub
    Private Sub QuasiEvents_ModsInitialize() Handles QuasiEvents.ModsInitialize
        Dim LInitModulesNotDestroy As Boolean = True
        Call InitExtraModules(LInitModulesNotDestroy)
    End Sub
    Private Sub QuasiEvents_ModsTerminate() Handles QuasiEvents.ModsTerminate
        ' False passes through InitExtraModules with no effect, because that method only acts when
        ' its flag is True.
        Dim LInitModulesNotDestroy As Boolean = False
        Call InitExtraModules(LInitModulesNotDestroy)
    End Sub
    '--
    Public Sub InitExtraModules(ByRef InitnotDestroy As Boolean)
        Dim NameDLLPath As String = ""
        Try
            If (InitnotDestroy = True) Then
                ' With no legacy tests loaded, the method returns before Mods.CurModuleID is
                ' touched.
                If Quasi.TestListLegacy.Count = 0 Then Exit Sub
                Mods.CurModuleID = "Extra"
                If DriverPtr IsNot Nothing Then
                    Try
                        ' The driver names a DLL path through this member. A driver without the
                        ' member leaves NameDLLPath as "", so no hardware-dependent tests are
                        ' enabled.
                        NameDLLPath = DriverPtr.moduleinterfaceclass
                    Catch
                    End Try
                End If
                If (NameDLLPath <> "") Then
                    Try
                        ' The Finally restores the module ID even if EnableHDWDepTests throws.
                        ' That exception then reaches the outer Catch and is reported through
                        ' ExceptionHandler.
                        Mods.EnableHDWDepTests(NameDLLPath)
                    Finally
                        Mods.CurModuleID = "Quasi 97"
                    End Try
                End If
                ' This covers the path where no DLL path was found, so the module ID is always
                ' reset to "Quasi 97" after being set to "Extra".
                Mods.CurModuleID = "Quasi 97"
            End If
        Catch ex As System.Exception
            Call ExceptionHandler("InitExtraModules", ex, ErrModID)
        End Try
    End Sub

    '--
    Public Sub GetDeviceMaps(ByRef sList() As String)
        Try
            ' The array is reset to one Nothing element first. A caller with no driver loaded, or
            ' with a driver lacking GetDeviceMaps, therefore still receives a one-element array.
            ReDim sList(0)
            If DriverPtr IsNot Nothing Then
                DriverPtr.GetDeviceMaps(sList)
            End If
        Catch dole As MissingMemberException
        Catch ex As Exception
            ' Only errors other than a missing member are reported. A missing GetDeviceMaps member
            ' is silently ignored by the Catch above.
            Call ExceptionHandler("GetDeviceMaps", ex, ErrModID)
        End Try
    End Sub
    Public Property CurrentDeviceMap As String
        Get
            ' "unknown" is returned when no driver is loaded or the driver has no CurrentDeviceMap
            ' member. Any other exception from the driver propagates out of the getter.
            Dim Strng As String = "unknown"
            Try

                If DriverPtr IsNot Nothing Then
                    Strng = DriverPtr.CurrentDeviceMap
                End If
            Catch dole As MissingMemberException  'Driver not loaded?
            End Try
            Return Strng
        End Get
        Set(value As String)
            Try
                If DriverPtr IsNot Nothing Then
                    ' The setter is skipped without a driver. A missing member is ignored, and
                    ' other errors go to ExceptionHandler.
                    DriverPtr.CurrentDeviceMap = value
                End If
            Catch dole As MissingMemberException 'Driver not loaded?
            Catch ex As Exception
                Call ExceptionHandler("CurrentDreviceMap", ex, ErrModID)
            End Try
        End Set
    End Property

End Class
