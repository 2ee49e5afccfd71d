' Holds two COM-visible preamp tests built on iPreampTest. In each, Initialize registers the
' result names that Execute later fills per cycle. The contact-failure test raises the clamp
' voltage for the duration of its run. Each cycle it reads the MR channel's head voltage and
' contact fault line, classifies a pin failure, and restores the clamp voltage in a Finally block.
' The isolation test wraps one clsIsolation, which its constructor configures with six channel
' tests. It runs that object and copies each returned data row's resistances into the host test's
' results.
Imports Gigasoft.ProEssentials.Enums
Imports PR2XBARG3.Quasi97

<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual), System.Runtime.InteropServices.ComVisible(True)>
Public Class clsStaticContactFailure
    Implements PreampBaseNET.iPreampTest

    Public Sub New()

    End Sub

    Private mvarID As String = "Probe Failure"

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        ' The original clamp voltage is saved here so the Finally block can restore it even if a
        ' reading throws.
        Dim vbParam As Single = QST.Barx2G3Parameters.ClampVoltage
        ' Raises the clamp by 0.35 V but caps it at 2: 1.5 becomes 1.85, while 1.8 becomes 2
        ' because 2.15 is not below 2.
        If QST.Barx2G3Parameters.ClampVoltage + 0.35 < 2 Then
            QST.Barx2G3Parameters.ClampVoltage += 0.35
        Else
            QST.Barx2G3Parameters.ClampVoltage = 2
        End If

        Dim nCycles As Short
        Dim I As Short
        Dim nWhatShort As Short
        Dim ch As Short
        Dim nWhatSingle As Single
        Dim nWhatBits As Short
        Dim Status As String
        ' The contact fault line reading is compared with this value to detect a pin 1 failure.
        Dim ExpectedHeadShort As Short = Math.Abs(CInt(QST.Barx2G3Parameters.Gen3B))

        Try
            nCycles = test.Cycles
            For I = 1 To nCycles
                Status = "NONE"

                ' Check the MR for a pin failure
                ch = QST.SystemParameters.MRChannel
                Dim vbBias As Single = QST.QSTHardware.GetBias(ch)

                nWhatSingle = QST.Hardware.HReadLoGain(ch, test.Average, 0)
                ' Channel 0 uses register mask &H100 and Input1, and any other channel uses mask
                ' &H80 and Input2.
                If ch = 0 Then
                    nWhatBits = QST.Barx2G3Parameters.GetRegBits(8, &H100)
                    nWhatShort = QST.Hardware.Input1
                Else
                    nWhatBits = QST.Barx2G3Parameters.GetRegBits(8, &H80)
                    nWhatShort = QST.Hardware.Input2
                End If

                ' A fault line equal to the expected value gives "Pin 1". Otherwise a head voltage
                ' magnitude below 0.005 gives "Pin 2", so a mismatched line with 0.003 V reads as
                ' Pin 2. Anything else stays "NONE".
                If nWhatShort = ExpectedHeadShort Then
                    Status = "Pin 1"
                Else
                    If Math.Abs(nWhatSingle) < 0.005 Then
                        Status = "Pin 2"
                    End If
                End If

                ' Results go to the first result collection, keyed by cycle number I, which starts
                ' at 1.
                test.colResults.item(1).AddResult("Pin Failure", Status, I)
                test.colResults.item(1).AddResult("Contact Fault Line", nWhatShort, I)
                test.colResults.item(1).AddResult("Head Voltage (V)", nWhatSingle, I)
                test.colResults.item(1).AddResult("CND 2", nWhatBits, I)
            Next
        Finally
            ' There is no Catch, so exceptions still propagate to the caller after the clamp
            ' voltage is restored.
            QST.Barx2G3Parameters.ClampVoltage = vbParam
        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        ' Saves ImplicitRegHdResultsNow so that forcing it True while registering leaves the
        ' caller's setting unchanged afterwards.
        Dim ExistingState As Boolean = test.ImplicitRegHdResultsNow

        test.ImplicitRegHdResultsNow = True
        Call test.RegisterResult("Pin Failure")
        Call test.RegisterResult("CND 2")
        Call test.RegisterResult("Head Voltage (V)")
        Call test.RegisterResult("Contact Fault Line")

        test.ImplicitRegHdResultsNow = ExistingState

    End Sub

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get

    End Property

End Class

<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual), System.Runtime.InteropServices.ComVisible(True)>
Public Class clsStaticIsolationMeas
    Implements PreampBaseNET.iPreampTest

    ''' <summary>
    ''' One clsIsolation instance is configured once in the constructor and reused by every Execute
    ''' call.
    ''' </summary>
    Dim IsolationTest As New clsIsolation

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Try
            IsolationTest.Averages = test.Average
            IsolationTest.Cycles = test.Cycles

            ' Results are cleared before running so rows from an earlier run are not copied again.
            IsolationTest.ClearResults()
            IsolationTest.RunTest()

            Dim I As Short
            ' Each row of the first result table is reported as cycle I + 1. Columns 1 to 6 map to
            ' RD-SHLD, SHLD-DFH, RD-DFH, RD-WR, WR-SHLD and WR-DFH.
            With IsolationTest.colResults(0).Data.Rows
                For I = 0 To .Count - 1

                    test.colResults.item(1).AddResult("RD to SHLD (Ohm)", .Item(I).Item(1), 1 + I, False)
                    test.colResults.item(1).AddResult("RD to DFH (Ohm)", .Item(I).Item(3), 1 + I, False)
                    test.colResults.item(1).AddResult("RD to WR (Ohm)", .Item(I).Item(4), 1 + I, False)
                    test.colResults.item(1).AddResult("WR to SHLD (Ohm)", .Item(I).Item(5), 1 + I, False)
                    test.colResults.item(1).AddResult("WR to DFH (Ohm)", .Item(I).Item(6), 1 + I, False)
                    test.colResults.item(1).AddResult("SHLD to DFH (Ohm)", .Item(I).Item(2), 1 + I, False)
                Next
            End With

        Catch ex As Exception
            ' Failures are reported through ExceptionHandler with this test's ID rather than
            ' rethrown, so the caller sees a normal return.
            ExceptionHandler("execute", ex, ID)

        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        Dim ExistingValue As Boolean = test.ImplicitRegHdResultsNow
        test.ImplicitRegHdResultsNow = True

        test.RegisterResult("RD to SHLD (Ohm)")
        test.RegisterResult("SHLD to DFH (Ohm)")
        test.RegisterResult("RD to DFH (Ohm)")
        test.RegisterResult("RD to WR (Ohm)")
        test.RegisterResult("WR to SHLD (Ohm)")
        test.RegisterResult("WR to DFH (Ohm)")

        test.ImplicitRegHdResultsNow = ExistingValue
    End Sub

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = "Isolation Test"
        End Get
    End Property

    ''' <summary>
    ''' Keeps both RD and WR in the run, sets the trim resistance to 500000, and replaces the test
    ''' list with six entries that share their last three arguments.
    ''' </summary>
    Public Sub New()
        IsolationTest.ExcludeRD = False
        IsolationTest.ExcludeWR = False
        IsolationTest.TrimResistance = 500000

        IsolationTest.Tests.Clear()
        IsolationTest.Tests.Add(New clsIsolation.clsISOTest(0, 0, True, 100, 1))
        IsolationTest.Tests.Add(New clsIsolation.clsISOTest(0, 2, True, 100, 1))
        IsolationTest.Tests.Add(New clsIsolation.clsISOTest(1, 0, True, 100, 1))
        IsolationTest.Tests.Add(New clsIsolation.clsISOTest(2, 0, True, 100, 1))
        IsolationTest.Tests.Add(New clsIsolation.clsISOTest(2, 1, True, 100, 1))
        IsolationTest.Tests.Add(New clsIsolation.clsISOTest(2, 2, True, 100, 1))

    End Sub

End Class
