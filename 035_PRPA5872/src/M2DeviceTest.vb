' Reads the resistance from pin 10 to ground once per cycle with the hardware in point-to-point
' mode. Each reading is stored under the name that Initialize registers.
Imports System
Imports System.Math
Imports System.Windows.Forms
Imports Q97Shared.SharedModule
Imports PreampBaseNET
Public Class M2DeviceTest
    Implements iPreampTest
    Private mvarID As String = "M2 Device Test"
    ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("M2 Device Resistance (Ohm)")
    End Sub

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim iter As Short
        Dim reading As Single
        Dim ttlIter As Short
        Dim pt As Short

        '  start generating functions to Pin Driver
        Hdw.PtPtMode = True
        reading = 0  ' Init to Zero
        ttlIter = test.Cycles

        ' If Cycles is 0, no result is added, but point-to-point mode is still switched on and
        ' off.
        For iter = 1 To ttlIter
            pt = 10 ' TRANSIT M2
            ' The reading is recorded straight after this call, so each cycle stores whatever the
            ' call leaves in it.
            Hdw.HReadPinToGnd(pt, 0, reading)
            test.colResults(1).AddResult("M2 Device Resistance (Ohm)", reading, iter)
        Next
        Hdw.PtPtMode = False
    End Sub
End Class
