' Temperature-test add-in for the Quasi97 host. Initialize2 stores the host application, builds an
' eight-color palette, binds the temperature controller (or a simulator if the user agrees) and
' checks the configuration. It then synchronizes the add-in database with the host setup file and
' registers the TemperatureTest class with its control. Dispose undoes the registration and clears
' the shared host and hardware variables. Custom stress is reported as unsupported, so the stress
' hooks do nothing.
Imports Microsoft.VisualBasic

Public Class Application
    Implements Quasi97.iAddin

    Public Property ModuleDescr As String = "Temperature Tests" Implements Quasi97.iAddin.ModuleDescr

    Public Property ModuleID As String = "Temperature" Implements Quasi97.iAddin.ModuleID

    Public ReadOnly Property QuasiAddIn As Boolean Implements Quasi97.iAddin.QuasiAddIn
        Get
            Return True
        End Get
    End Property

    Public Sub Initialize2(ByRef q As Quasi97.Application) Implements Quasi97.iAddin.Initialize2
        Try
            ' Runs first because AppDataPath is used below to build the database path.
            GetAppDataPath()
            ' QST must be set before InitHardware, which looks up hardware through
            ' QST.HOptionManager.
            QST = q
            VividColors = New System.Drawing.Color(7) {}
            VividColors(0) = Color.Blue
            VividColors(1) = Color.FromArgb(0, 136, 0)
            VividColors(2) = Color.FromArgb(204, 0, 0)
            VividColors(3) = Color.FromArgb(238, 136, 0)
            VividColors(4) = Color.FromArgb(0, 136, 136)
            VividColors(5) = Color.FromArgb(204, 0, 136)
            VividColors(6) = Color.FromArgb(15, 255, 0)
            VividColors(7) = Color.Black
            InitHardware()
            CheckConfig()
            Quasi97.ADOUtils.SynchronizeDatabases(AppDataPath & "\TempApp.mda", QST.QuasiParameters.SetupTmpFileName)
            QST.QuasiParameters.RegisterTestClassNET(TemperatureTest.SharedTestID, AssyName, AssyName & ".TemperatureTest", My.Resources.Temp, AssyName & ".ucTempCont")
        Catch ex As Exception
            ' Any exception skips every remaining step, so a failure here can leave the test class
            ' unregistered.
            UTILS.ExceptionHandler(ex, "Initialize", ModuleID)
        End Try
    End Sub

    Public Sub InitHardware()
        Try ' Initialize Hardware
            TempHOption = DirectCast(QST.HOptionManager.GetPointerByFunctionNET("TempController"), Quasi97.clsHardwareOption)
            ' Three outcomes: no hardware entry (ask about the simulator), an entry with no handle
            ' (not present), or a real device whose own Present flag decides.
            If TempHOption Is Nothing Then
                Dim resp As MsgBoxResult = MyMesgBox("TempController not found on the hardware list. Would you like to run simulator?", MsgBoxStyle.YesNo, "TempApp")
                If resp = MsgBoxResult.Yes Then
                    spTempCont = New Q97Shared.stubTempCont
                    ' The stub counts as present, so tests run against simulated hardware.
                    gTempContPresent = True
                Else
                    spTempCont = Nothing
                    gTempContPresent = False
                End If
            Else
                If TempHOption.GetHandle() Is Nothing Then
                    ' spTempCont is not changed on this path.
                    gTempContPresent = False
                Else
                    spTempCont = CType(TempHOption.GetHandle().Hardware, Q97Shared.iTempController)
                    gTempContPresent = spTempCont.Present
                End If
            End If

            SetStatusMessage("")
        Catch ex As Exception
            UTILS.ExceptionHandler(ex, "InitHardware", ModuleID)
        End Try
    End Sub

    Public ReadOnly Property CustomStressSupport As Boolean Implements Quasi97.iAddin.CustomStressSupport
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Empty because CustomStressSupport returns False.
    ''' </summary>
    Sub RunCustomStress(ByVal sM As Quasi97.clsStress.StressMode, ByVal UniqueEventID As Short, ByRef EventParams As String) Implements Quasi97.iAddin.RunCustomStress
    End Sub

    Sub ValidateStressParam(ByVal eID As Short, ByRef ParamValue As String, ByRef RetValue As Boolean) Implements Quasi97.iAddin.ValidateStressParam
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The guard makes repeated Dispose calls harmless, since disposedValue is set even when
        ' disposing is False.
        If Not Me.disposedValue Then
            If disposing Then
                ' Unregistering must happen before QST is cleared, because it goes through QST.
                QST.QuasiParameters.UnregisterTestClass2(TemperatureTest.SharedTestID)
                spTempCont = Nothing
                gTempContPresent = False
                TempHOption = Nothing

                QST = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        ' Cleanup has already run, so the finalizer call is skipped.
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region
End Class
