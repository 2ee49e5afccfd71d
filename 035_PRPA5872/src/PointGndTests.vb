' Checks every pin in Pr.mvarPinArray for a short to ground through reader A, then re-checks the
' first two entries through reader B. For each cycle it records an OK/FAIL flag and the
' semicolon-joined names of the failing pins. A pin fails when HReadPinToGnd returns True; it is
' given the pin's series resistance plus gPTPTFAILSHORTRES. The current channel is saved first and
' reselected at the end, and point-to-point mode is cleared even after a caught exception.
Imports System
Imports System.Math
Imports System.Windows.Forms
Imports Q97Shared.SharedModule
Imports PreampBaseNET
Public Class PointGndTests
    Implements iPreampTest

    Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim saveCurChan As MeasChannel

        saveCurChan = Pr.CurChannel
        Try
            Dim ttlits As Short
            Dim iter As Short
            ttlits = test.Cycles
            For iter = 1 To ttlits
                Dim ftest As String
                Dim pin As Short
                Dim ArrayIdx As Short
                Dim msg As String
                Dim pinname As String
                Dim reading As Single
                Dim nw As Short

                ftest = "OK"

                ReadCHA.SelectMe()

                Hdw.PtPtMode = True
                msg = ""
                If qst.QuasiParameters.AbortTest Then
                    Exit For
                End If
                ' This inner Exit For only leaves the pin loop, so an abort mid-scan still runs
                ' the reader B checks and records the cycle; the abort check above then ends the
                ' following cycle.
                For ArrayIdx = 0 To (Pr.mvarPinArray.Count() - 1S)
                    Application.DoEvents()
                    If qst.QuasiParameters.AbortTest Then
                        Exit For
                    End If
                    pin = Pr.mvarPinArray(ArrayIdx).PinMapsTo
                    pinname = Pr.mvarPinArray(ArrayIdx).PinName

                    If Hdw.HReadPinToGnd(pin, Pr.mvarPinArray(ArrayIdx).InSeriesRes + gPTPTFAILSHORTRES, reading) Then
                        ftest = "FAIL"
                        msg = msg & pinname & ";"
                    End If
                Next

                ' Entries 0 and 1 are re-read on reader B and reported as RDBy and RDBx rather
                ' than by pin name, so the array needs at least two entries.
                Hdw.PtPtMode = False
                ReadCHB.SelectMe()
                Hdw.PtPtMode = True
                If Hdw.HReadPinToGnd(Pr.mvarPinArray(0).PinMapsTo, Pr.mvarPinArray(0).InSeriesRes + gPTPTFAILSHORTRES, reading) Then
                    ftest = "FAIL"
                    msg = msg & "RDBy;"
                End If

                If Hdw.HReadPinToGnd(Pr.mvarPinArray(1).PinMapsTo, Pr.mvarPinArray(1).InSeriesRes + gPTPTFAILSHORTRES, reading) Then
                    ftest = "FAIL"
                    msg = msg & "RDBx;"
                End If

                ' For example, a failure on pin "P1" plus the RDBx check records "FAIL" and
                ' "P1;RDBx;", while a clean cycle records "OK" and "NONE".
                If msg = "" Then msg = "NONE"

                test.colResults(1).AddResult("P/G", ftest, iter)
                test.colResults(1).AddResult("P/G FAIL", msg, iter)
                Hdw.PtPtMode = False
            Next

        Catch ex As Exception
            ExceptionHandler("Execute", ex, Me.ID)
        End Try
        Hdw.PtPtMode = False
        Pr.CurChannel = saveCurChan.SelectMe()
    End Sub
    ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = "Point to Ground Tests"
        End Get
    End Property

    Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult("P/G")
        test.RegisterResult("P/G FAIL")
    End Sub
End Class
