Imports PreampBaseNET
''' <summary>
''' Wraps one clsContactTest as a COM-visible static test. Initialize registers three result names
''' on the host test. Execute copies the host's averaging and cycle count in, runs it and posts
''' three results per cycle.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> <System.Runtime.InteropServices.ComVisible(True)> Public Class clsStaticContactResistance
    Implements iPreampTest

    Dim ContactTest As clsContactTest

    ''' <summary>
    ''' Runs the contact test on the reader path only: per cycle the 4-point (MR+ MR-) and
    ''' 2-point (I+ I-) readings and their difference, the contact resistance.
    ''' </summary>
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Try
            ContactTest.Averages = test.Average
            ContactTest.Cycles = test.Cycles

            ContactTest.RunTest()

            With ContactTest.colResults.Item(0).Data.Rows
                For i As Short = 0 To .Count - 1
                    ' The row count of the first result table gives the number of cycles. The two
                    ' readings come from RawData rows 0 and 1 at the cycle index, and the contact
                    ' resistance from column 1 of that row; cycles are numbered from 1.
                    test.colResults.Item(1).AddResult("MR+ MR- (Ohm)", ContactTest.RawData(0, i), i + 1)
                    test.colResults.Item(1).AddResult("I+ I- (Ohm)", ContactTest.RawData(1, i), i + 1)
                    test.colResults.Item(1).AddResult("Contact Resistance (Ohm)", .Item(i).Item(1), i + 1)
                Next
            End With
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        End Try
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        ' Implicit registration is on only for the three registrations and is then set back to the
        ' host's value.
        Dim implregison As Boolean = test.ImplicitRegHdResultsNow
        test.ImplicitRegHdResultsNow = True
        test.RegisterResult("MR+ MR- (Ohm)")
        test.RegisterResult("I+ I- (Ohm)")
        test.RegisterResult("Contact Resistance (Ohm)")
        test.ImplicitRegHdResultsNow = implregison
    End Sub

    Public Sub New()
        ContactTest = New clsContactTest
        ' Only entry 0 of TestEnable is switched on here.
        ContactTest.TestEnable(0) = True
    End Sub

    ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = "Probe Contact"
        End Get
    End Property
End Class
