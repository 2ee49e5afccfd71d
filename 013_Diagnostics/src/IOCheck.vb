' Checks eight preamp I/O lines: Initialize registers one named result per line, and Execute
' drives each line high and then low through the HSACNTRLREGWRT register, reads each level back
' with Input2 and records "OK" or "Fail" under the matching registered name. Only one cycle is
' recorded per run, and a failure on one pin does not carry into the next.
Imports PreampBaseNET

Public Class IOCheck
    Implements iPreampTest

#Region " Test Interface "
#Region " ID property "
    ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return "IO Check"
        End Get
    End Property
#End Region

#Region " Initialize "
    Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize

        ' Each name here must equal a PinNames entry followed by " Check", because Execute adds
        ' results under that built name.
        test.RegisterResult("RW Check")
        test.RegisterResult("BE Check")
        test.RegisterResult("SCLK Check")
        test.RegisterResult("SDATA Check")
        test.RegisterResult("SDEN Check")
        test.RegisterResult("EXT1 Check")
        test.RegisterResult("EXT2 Check")
        test.RegisterResult("HS3 Check")

    End Sub
#End Region

#Region " Execute "
    Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute

        Dim DataBits(7) As Int16    'As array used as a collection to hold the bit
        Dim PinNames(7) As String  'The name of the pin to be tested
        Dim j As Int16
        ' Only entries 1 and 2 are used as expected levels in the pin loop, so each pin is driven
        ' to 1 and then to 0; entry 0 serves as the low level of the SDEN pulses.
        Dim TriStateData() As Int16 = {0, 1, 0}
        Dim Readback(7, 2) As Int16    'Readback is an array that has the bits you sent across. The first dimension of the array
        'has a dimension of 8 to match the number of IO bits
        Dim IOTestPass As Boolean
        Dim i As Int16


        '***********************************************************************************************
        'Assign the numbers for each register to be tested
        DataBits(0) = 0  'RW
        PinNames(0) = "RW"
        DataBits(1) = 5  'BE
        PinNames(1) = "BE"
        DataBits(2) = 2   'SCLK
        PinNames(2) = "SCLK"
        DataBits(3) = 1   'SDATA
        PinNames(3) = "SDATA"
        DataBits(4) = 3   'SDEN
        PinNames(4) = "SDEN"
        ' EXT1 and EXT2 have no bit number here; the loop uses the fixed masks 1024 and 4096 for
        ' them instead.
        DataBits(5) = -1   'EXT1
        PinNames(5) = "EXT1"
        DataBits(6) = -1   'EXT2
        PinNames(6) = "EXT2"
        DataBits(7) = 6  ' HS3
        PinNames(7) = "HS3"
        IOTestPass = True

        With CurHdw
            .SetRegBits(HSACNTRLREGWRT, 1S << DataBits(1), 1S << (DataBits(1) * TriStateData(j)))
            .SetRegBits(HSACNTRLREGWRT, 1S << DataBits(3), 1S << (DataBits(3) * TriStateData(0)))
            .SetRegBits(HSACNTRLREGWRT, 1S << DataBits(3), 1S << (DataBits(3) * TriStateData(1)))
            .SetRegBits(HSACNTRLREGWRT, 1S << DataBits(3), 1S << (DataBits(3) * TriStateData(0)))


            For i = 0 To 7
                .MiscIO(i)
                For j = 1 To 2
                    If i = 3 Then
                        ' For SDEN, RW is set to the expected level first, and then SDEN itself is
                        ' pulsed low, high, low.
                        .SetRegBits(HSACNTRLREGWRT, 1S << DataBits(0), (1S << DataBits(0)) * TriStateData(j))
                        .SetRegBits(HSACNTRLREGWRT, 1S << DataBits(i), (1S << DataBits(i)) * TriStateData(0))
                        .SetRegBits(HSACNTRLREGWRT, 1S << DataBits(i), (1S << DataBits(i)) * TriStateData(1))
                        .SetRegBits(HSACNTRLREGWRT, 1S << DataBits(i), (1S << DataBits(i)) * TriStateData(0))
                    ElseIf i = 5 Then
                        .SetRegBits(HSACNTRLREGWRT, 1024, 1024 * TriStateData(j))
                    ElseIf i = 6 Then
                        .SetRegBits(HSACNTRLREGWRT, 4096, 4096 * TriStateData(j))
                    Else
                        .SetRegBits(HSACNTRLREGWRT, 1S << DataBits(i), (1S << DataBits(i)) * TriStateData(j))
                    End If

                    ' Negating the reading means a value of -1 becomes 1. With j = 1 the expected
                    ' value is 1, and with j = 2 it is 0; any other reading fails the pin.
                    Readback(i, j) = .Input2() * -1
                    If Not (Readback(i, j) = TriStateData(j)) Then
                        IOTestPass = False
                    End If
                Next
                If IOTestPass = True Then
                    ' The cycle argument is always 1, so a run records a single result for each
                    ' pin.
                    test.colResults.Item(1).AddResult(PinNames(i) & " Check", "OK", 1)
                Else
                    test.colResults.Item(1).AddResult(PinNames(i) & " Check", "Fail", 1)
                End If
                ' Reset here so a failure on one pin does not mark the following pins as failed.
                IOTestPass = True

                ' After the SDEN test, RW is put back to 0 and SDEN is pulsed low, high, low once
                ' more.
                If i = 3 Then
                    .SetRegBits(HSACNTRLREGWRT, 1S << DataBits(0), (1S << DataBits(0)) * TriStateData(0))
                    .SetRegBits(HSACNTRLREGWRT, 1S << DataBits(i), (1S << DataBits(i)) * TriStateData(0))
                    .SetRegBits(HSACNTRLREGWRT, 1S << DataBits(i), (1S << DataBits(i)) * TriStateData(1))
                    .SetRegBits(HSACNTRLREGWRT, 1S << DataBits(i), (1S << DataBits(i)) * TriStateData(0))
                End If


            Next
        End With
    End Sub
#End Region

#End Region

End Class
