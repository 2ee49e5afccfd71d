' Measures a temperature voltage and a VDD voltage in each cycle and records them under the two
' names that Initialize registers on the host test object. Execute reads a low-gain channel and
' adds ABHVOffset divided by 1000 to it. It then doubles the sum and multiplies it by
' Pr.PreampGain. VDD comes straight from HReadVoltRegVoltage.
Imports Quasi97.MainModule
Imports System.Runtime.InteropServices
Imports PreampBaseNET

<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)> _
Public Class TempTest
    Implements iPreampTest
'---------------------------------------------------------------------------------------
' Module    : TempTest
' DateTime  : 11/19/2003 08:15
' Purpose   : Temperature Test
'             Measure the Temp pin on the ATE
'---------------------------------------------------------------------------------------

    'set up interface variables
    Private mvarID As String

    Public Sub New()
        'Initialize variables with their ID name
        mvarID = "Temperature"
    End Sub

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            'Return identifier of test
            Return mvarID
        End Get
    End Property

    ''' <summary>
    ''' Execute stores its values under these two names, so the strings must stay identical in both
    ''' places.
    ''' </summary>
    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("Temp Voltage (V)")
        test.RegisterResult("VDD Voltage (V)")
    End Sub

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        '---------------------------------------------------------------------------------------
        ' Sub       : Execute
        ' DateTime  : 11/13/2003 10:49
        '---------------------------------------------------------------------------------------
        '

        Dim i As Short
        ' dv holds the scaled temperature voltage. For example, a reading of 0.5 with ABHVOffset
        ' 100 and gain 4 gives (0.5 + 0.1) * 2 * 4 = 4.8.
        Dim dv As Single
        ' If test.Cycles is zero or less, the loop is skipped and nothing is recorded.
        For i = 1 To test.Cycles
            '---------------------------------------------------------------------------------------
            ' Temp Voltage (V)
            '---------------------------------------------------------------------------------------
            'Measure Temp
            dv = (qst.Hardware.HReadLoGain(1, 10) + qst.CurPreampParameters.ABHVOffset / 1000) * 2 * Pr.PreampGain
            ' i records which cycle this value came from.
            test.colResults.Item(1).AddResult("Temp Voltage (V)", dv, i)
            '---------------------------------------------------------------------------------------
            ' VDD Voltage (V)
            '---------------------------------------------------------------------------------------
            'Measure VDD
            test.colResults.Item(1).AddResult("VDD Voltage (V)", Hdw.HReadVoltRegVoltage(2, 10), i)
        Next
    End Sub
End Class
