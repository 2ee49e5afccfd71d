Imports System.Runtime.InteropServices
Imports PreampBaseNET
Imports Quasi97

<ComVisible(True)> _
<ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class PreampPTPT
    Implements iPreampTest

    Dim mvarID As String = "Preamp PtPt Test"

    ''' <summary>
    ''' Binary-searches DAC codes 0 to 127 once per cycle for the fault trip point, and returns each
    ''' as 0.63 times (trip point minus 1).
    ''' </summary>
    Private Function HtoR(ByRef numcycles As Short) As Single()
        Dim x, JJ As Short 'Indexes
        Dim HRCode() As Single
        Dim FaultFlag As Boolean
        Dim HRCmpCode() As Single
        Dim FaultLoc As Short
        Dim ubound As Short
        Dim lbound As Short
        Dim trip_point As Short
        Dim lsb_cmp_code As Single
        Dim timer As CStopWatchMM
        Dim hrcmpcode_temp As Single
        Dim SiteVmon_save As Single

        timer = New CStopWatchMM

        Hdw.PrWrRdMode = 1S ' Put preamp in RD mode, H=0 to R=1
        x = 1
        lsb_cmp_code = 0.63 'Input LSB
        Pr.InterfaceObj.SetRegBits(031, 3, 3)  ' Load LSB register to minimum size

        '--- Set up read LSB ---
        SiteVmon_save = Pr.ReadFHDV
        ' ReadFHDV stays at 4 for every search and is put back only after the last cycle.
        Pr.ReadFHDV = 4
        ReDim HRCmpCode(0 To numcycles - 1)
        For JJ = 1 To numcycles

            gTimer.Wait(1)
            ubound = 127  'DAC value range upper index 127
            lbound = 0    'DAC value range lower index 000
            FaultFlag = False
            Do While Not FaultFlag
                Pr.ClearFaultRegister()  'Eliminates previous faults that should not be confused as trip point
                ' "/" is floating division, rounded to even when stored in a Short: bounds 0 and
                ' 127 give 63.5, stored as 64.
                trip_point = lbound + (ubound - lbound) / 2  'Sync trip point with register
                Pr.InterfaceObj.SetRegBits(DACAddr, 254, trip_point)
                ' A fault raises the lower bound and no fault lowers the upper one; the loop ends
                ' only when the bound being moved already equals the trip point.
                If Hdw.PrFault = 1 Then
                    If lbound = trip_point Then  'Cannot divide any smaller
                        FaultFlag = True
                    Else
                        lbound = trip_point
                    End If
                Else
                    If ubound = trip_point Then 'Cannot divide any smaller
                        Pr.InterfaceObj.SetRegBits(DACAddr, 254, trip_point - 1)
                        FaultFlag = True 'Exit loop
                    Else
                        ubound = trip_point
                    End If
                End If
            Loop

            hrcmpcode_temp = Pr.ReadFHDV
            ' Example: trip point 6 gives 0.63 * 5 = 3.15, over Execute's limit of 2; trip point 4
            ' gives 1.89 and passes.
            HRCmpCode(JJ - 1) = lsb_cmp_code * ((trip_point - 1))
        Next

        ' Assigning the function name does not return, so the restore below still runs.
        HtoR = HRCmpCode

        'Return Site_Vmon to original voltage
        Pr.ReadFHDV = SiteVmon_save
        Call Pr.Fault_BHV_Mode(0)

    End Function


    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize

        test.RegisterResult("PreampPtPt")
        test.RegisterResult("PreampPtFail")

    End Sub

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property


    Private Function HtoW(ByRef numcycles As Short) As Single()
        Dim x, JJ As Short 'Indexes
        Dim HWCode() As Single
        Dim HWCmpCode() As Single
        Dim CompDACVal As Short
        Dim clip_time As Single

        Call Pr.Fault_BHV_Mode(1)  'Always come out clipped to avoid testing into faulted state
        clip_time = Pr.WriteFHDV()
        Pr.WriteFHDV = 1  'Clipping time constant in milliseconds
        Pr.ReadFHDV = 1

        ' One reading per cycle, taken from register 24 after clearing faults and toggling the
        ' mode with the oscillator off.
        ReDim HWCmpCode(0 To numcycles - 1)

        For JJ = 1 To numcycles
            Pr.ClearFaultRegister()
            Hdw.OscSwitch = False
            Hdw.PrWrRdMode = 0S 'Clear Fault register
            Hdw.PrWrRdMode = 1S 'Force preamp to stay in Write mode if possible
            CompDACVal = Pr.InterfaceObj.GetRegBits(24, 8)
            HWCmpCode(JJ - 1) = CompDACVal
        Next

        Hdw.PrWrRdMode = 1S
        Hdw.OscSwitch = False
        HtoW = HWCmpCode
        Pr.WriteFHDV = clip_time

        Call Pr.Fault_BHV_Mode(0)

    End Function


    Public Sub Execute(ByRef test) Implements iPreampTest.Execute
        Dim ii As Short 'index through TestCondition.Cycles
        Dim FaultCode As String
        Dim hrcmpcode() As Single, HWCmpCode() As Single

        Try
            hrcmpcode = HtoR(test.Cycles)   '(com compliance)
            hwcmpcode = HtoW(test.Cycles)  'Com Level

            For ii = 1 To test.Cycles

                'Determine fault code for test cycle
                FaultCode = ""
                ' Both checks always run, so a cycle failing both records "HtoR;HtoW;". HtoR runs
                ' first and ends in fault behaviour mode 0, before HtoW sets mode 1.
                If hrcmpcode(ii - 1) > 2 Then FaultCode = FaultCode & "HtoR;"
                If HWCmpCode(ii - 1) > 0 Then FaultCode = FaultCode & "HtoW;"

                If Len(FaultCode) = 0 Then 'test passed
                    test.colResults.Item(1).AddResult("PreampPtPt", "OK", ii)
                    test.colResults.Item(1).AddResult("PreampPtFail", "N/A", ii)
                Else
                    test.colResults.Item(1).AddResult("PreampPtPt", "FAIL", ii)
                    test.colResults.Item(1).AddResult("PreampPtFail", FaultCode, ii)
                End If
            Next


        Catch ex As Exception
            ExceptionHandler(ex, "Execute", ID)
        End Try


    End Sub

End Class
