' Reads the resistance from pin 31 to ground once per cycle with the hardware in point-to-point
' mode. Each reading is stored under the single result name that Initialize registers.
Imports System
Imports System.Math
Imports System.Windows.Forms
Imports Q97Shared.SharedModule
Imports PreampBaseNET
Public Class MDeviceTest
    Implements iPreampTest
    Private mvarID As String = "M Device Test"

    ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("M Device Resistance (Ohm)")
    End Sub

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim iter As Short
        Dim ttlIter As Short
        Dim pt As Short
        Dim reading As Single

        ' start generating functions to Pin Driver
        Hdw.PtPtMode = True
        reading = 0 'Init to zero
        ttlIter = test.Cycles

        ' If Cycles is 0, the loop records nothing, but point-to-point mode is still set and
        ' cleared around it.
        For iter = 1 To ttlIter
            pt = 31
            Hdw.HReadPinToGnd(pt, 0, reading)
            test.colResults(1).AddResult("M Device Resistance (Ohm)", reading, iter)
        Next
        Hdw.PtPtMode = False
    End Sub
End Class
