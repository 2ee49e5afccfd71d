' Runs a preamp test that the host drives through iPreampTest. Initialize registers three result
' names on the host test object, and Execute fills those same names once per cycle. Each cycle
' reads two voltages in turn through the sense mux, scales each reading by DCsense_div, and
' records both values and their difference.
Imports Quasi97.MainModule
Imports System.Runtime.InteropServices
Imports PreampBaseNET

<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)> _
Public Class RDXRDYTests
    Implements iPreampTest
'---------------------------------------------------------------------------------------
' Module    : RDXRDYTests
' DateTime  : 7/20/2005 12:16
' Purpose   : RDXRDY Tests
'---------------------------------------------------------------------------------------


'set up interface variables
Private mvarID As String

Public Sub New()
    'Initialize variables with their ID name
    mvarID = "RDP/RDN Tests"
End Sub

Public ReadOnly Property ID() As String Implements iPreampTest.ID
    Get
        'Return identifier of test
        Return mvarID
    End Get
End Property

Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
    test.RegisterResult("RDP (V)")
    test.RegisterResult("RDN (V)")
    test.RegisterResult("RDP - RDN (V)")
End Sub

Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
'---------------------------------------------------------------------------------------
' Sub       : Execute
' DateTime  : 10/14/2005 12:54
'---------------------------------------------------------------------------------------
'
    Dim i As Short
    Dim RDP As Double, RDN As Double
    QuasiSleep(100)
    ' PreampABHV is turned off before the first reading and turned back on after the loop, so
    ' every cycle is measured in the same state.
    Pr.PreampABHV(False)
    For i = 1 To test.Cycles
        ' Lets pending window messages run between cycles.
        System.Windows.Forms.Application.DoEvents()
        Hdw.VoltSenseMux = RDXsense_deny
        ' The mux is set before each ADC read, so the value read belongs to the source just
        ' selected.
        RDP = Hdw.HReadADC(True, 10, 100) * DCsense_div
        Hdw.VoltSenseMux = RDYsense_deny
        RDN = Hdw.HReadADC(True, 10, 100) * DCsense_div

        ' The names must match the ones registered in Initialize, and i tags each value with its
        ' cycle. For example, RDP 1.2 and RDN 0.9 record a difference of 0.3.
        test.colResults.Item(1).AddResult("RDP (V)", RDP, , i)
        test.colResults.Item(1).AddResult("RDN (V)", RDN, , i)
        test.colResults.Item(1).AddResult("RDP - RDN (V)", RDP - RDN, , i)
    Next
    Pr.PreampABHV(True)
End Sub
End Class
