''' <summary>
''' Runs a point-to-ground check on every pin in the shared pin list for the test's configured
''' number of cycles, with the hardware held in point-to-point mode during the run. Each pin is read
''' against ground, and any pin whose read returns true marks that cycle as failing and is appended
''' to a semicolon-separated list. Initialize registers the two result names that Execute fills once
''' per cycle.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Public Class PointGndTests
    Implements iPreampTest

    Private mvarID As String = "Point to Ground Tests"

    Public Sub Execute(ByRef test As Object) _
       Implements iPreampTest.Execute

        Try
            Dim Reseq As String
            Dim RelayCycle As Int16
            Dim ResponseCode As String

            Dim pin As Int16
            Dim pinName As String
            Dim fdata As Single

            ResponseCode = "OK"

            Hdw.PtPtMode = True

            For RelayCycle = 1 To CShort(test.Cycles)

                ' Reset for each cycle so every cycle reports only its own failures.
                ResponseCode = "OK"
                Reseq = ""
                If qst.QuasiParameters.AbortTest Then Exit For
                For pinIdx As Int16 = 0 To mvarPinArray.Count - 1
                    System.Windows.Forms.Application.DoEvents()
                    If qst.QuasiParameters.AbortTest Then Exit For

                    pin = mvarPinArray(pinIdx).PinMapsTo
                    pinName = mvarPinArray(pinIdx).PinName
                    ' The limit is the pin's series resistance plus the shared limit, e.g. 50 +
                    ' 100 = 150.
                    If Hdw.HReadPinToGnd(pin, _
                        mvarPinArray(pinIdx).InSeriesRes + gPTPTFAILSHORTRES, fdata) Then
                        ResponseCode = "FAIL"
                        Reseq = Reseq & pinName & ";"
                    End If
                Next

                If Reseq = "" Then
                    Reseq = "NONE"
                End If
                test.colResults.Item(1).AddResult("P/G", ResponseCode, RelayCycle)
                test.colResults.Item(1).AddResult("P/G FAIL", Reseq, RelayCycle)


            Next
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        End Try
        ' Placed after the Try block so point-to-point mode is cleared even when an exception was
        ' caught.
        Hdw.PtPtMode = False
    End Sub

    Public ReadOnly Property ID() As String _
        Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) _
        Implements iPreampTest.Initialize

        test.RegisterResult("P/G")
        test.RegisterResult("P/G FAIL")


    End Sub

End Class
