' Runs a point-to-point board check over repeated cycles and records each cycle's results into the
' first result collection of the passed test object. Each cycle tests every pin pair for shorts
' against a list of expected connections, then checks each pin to ground twice: with the device
' ungrounded and with it grounded. It finishes with voice coil readings and fixed-channel passive
' component readings. The two pin lists are shared by these steps and are refilled at the start of
' every Execute call. Hardware point-to-point mode is switched on for the run and switched off in
' the Finally block on every exit path.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.ControlChars
Imports PreampBaseNET
Imports System.Math

Public Class PointtoPointTests
    Implements iPreampTest

    ''' <summary>
    ''' Pin list filled by InitPinArray; each item gives the hardware channel (PinMapsTo), the
    ''' display name and an in-series resistance.
    ''' </summary>
    Dim mvarPinArray As New List(Of PinArrayItem)
    ''' <summary>
    ''' Pin pairs that are expected to be connected, matched by PinName1 then PinName2 in that exact
    ''' order only.
    ''' </summary>
    Dim mvarPinExceptArray As New List(Of PinArrayExceptItem)

    Public Overloads Sub Execute(ByRef test As Object) Implements iPreampTest.Execute

        Dim lngTemp As String
        Dim PinIndex As Integer
        Dim SecondaryPinIndex1 As Integer
        Dim PinNumArray1 As Short
        Dim PinNumArray2 As Short
        Dim ExceptIndex As Integer
        Dim PPResultString As String
        Dim PGResultString As String
        Dim PPResult As Single
        Dim PGResult As Single
        Dim DidNotFindPtoPException As Integer
        Dim FirstPinName As String
        Dim SecondPinName As String
        Dim Cycles As Integer

        Try
            PPResultString = "OK"
            PGResultString = "OK"
            ' The lists are refilled here on every Execute call, so any pin table changes are
            ' picked up on the next run.
            Call InitPinArray(mvarPinArray, mvarPinExceptArray)
            CurHdw.PtPtMode = True

            ' Each cycle logs its results under its own cycle number, so results from separate
            ' cycles stay apart.
            For Cycles = 1 To test.Cycles
                lngTemp = ""
                PPResultString = "OK"
                PGResultString = "OK"

                Application.DoEvents()

                ' An abort leaves through Exit Sub inside the Try, so the Finally block still
                ' turns PtPtMode off.
                If qst.QuasiParameters.AbortTest Then Exit Sub

                ' Each pin is paired only with the pins after it, so each unordered pair is tested
                ' once; for example, 4 pins give the 6 pairs 0-1, 0-2, 0-3, 1-2, 1-3 and 2-3.
                For PinIndex = 0 To mvarPinArray.Count - 1
                    ' Do we need to abort button has been pressed?
                    Application.DoEvents()

                    If qst.QuasiParameters.AbortTest Then Exit Sub


                    PinNumArray1 = mvarPinArray(PinIndex).PinMapsTo
                    FirstPinName = mvarPinArray(PinIndex).PinName

                    'Get secondary pin number
                    For SecondaryPinIndex1 = (PinIndex + 1) To mvarPinArray.Count - 1
                        Application.DoEvents()
                        If qst.QuasiParameters.AbortTest Then Exit Sub
                        PinNumArray2 = mvarPinArray(SecondaryPinIndex1).PinMapsTo
                        SecondPinName = mvarPinArray(SecondaryPinIndex1).PinName

                        'Loop through all of the possible ptop exceptions
                        For ExceptIndex = 0 To mvarPinExceptArray.Count - 1
                            ' The match is order-sensitive: an exception listed as B/A will not
                            ' match when pin A comes before pin B in the pin list.
                            If FirstPinName = mvarPinExceptArray(ExceptIndex).PinName1 And _
                                    SecondPinName = mvarPinExceptArray(ExceptIndex).PinName2 Then
                                'Set a flag indicating this pin is an exception
                                DidNotFindPtoPException = 1
                                Exit For
                            Else
                                ' This flag is cleared on each non-matching entry and set on a
                                ' match, then Exit For stops the loop, so after the loop it
                                ' reflects only whether some entry matched.
                                DidNotFindPtoPException = 0
                            End If

                        Next

                        If DidNotFindPtoPException = 0 Then 'The pin is NOT an exception, so test it
                            'Find the total sum of all the in series resistance

                            PPResult = (mvarPinArray(PinIndex).InSeriesRes + mvarPinArray(SecondaryPinIndex1).InSeriesRes)

                            ' A True reading on an ordinary pair is a short: it fails P/P, lists the
                            ' pair and logs its resistance under "A+B".
                            If CurHdw.HreadPinToPinShortNew(PinNumArray1, PinNumArray2, -1) Then
                                PPResultString = "FAIL"
                                lngTemp = lngTemp & FirstPinName & "+" & SecondPinName & ";"
                                test.colResults.Item(1).AddResult((FirstPinName & "+" & SecondPinName), CurHdw.HReadPinToPinRes(PinNumArray1, PinNumArray2), Cycles)
                            End If

                        Else 'The pin IS an exception, so make sure it is really open
                            ' For a listed pair the expected reading is a short, so an open
                            ' reading fails P/P and is added to the list without a resistance
                            ' entry.
                            If Not CurHdw.HreadPinToPinShortNew(PinNumArray1, PinNumArray2, -1) Then
                                PPResultString = "FAIL"
                                lngTemp = lngTemp & FirstPinName & "+" & SecondPinName & ";"
                            End If

                        End If
                    Next SecondaryPinIndex1

                Next PinIndex

                ' The failure list is built as "A+B;C+D;" and is reported as "NONE" when no pair
                ' failed.
                If lngTemp = "" Then lngTemp = "NONE"
                test.colResults.Item(1).AddResult("P/P", PPResultString, Cycles)


                test.colResults.Item(1).AddResult("P/P FAIL", lngTemp, Cycles)

                'Verify Pin to gnd           ***************************************************************

                lngTemp = ""

                ' Ungrounded pass: a True reading from HReadPinToGnd for any pin marks P/G as
                ' failed and adds that pin's name to the list.
                For PinIndex = 0 To mvarPinArray.Count - 1

                    ' Do we need to abort button has been pressed?
                    Application.DoEvents()
                    If qst.QuasiParameters.AbortTest Then Exit Sub


                    PinNumArray1 = mvarPinArray(PinIndex).PinMapsTo
                    FirstPinName = mvarPinArray(PinIndex).PinName
                    If CurHdw.HReadPinToGnd(PinNumArray1, mvarPinArray(PinIndex).InSeriesRes, PGResult) Then
                        PGResultString = "FAIL"
                        lngTemp = lngTemp & FirstPinName & ";"
                    End If
                Next PinIndex

                If lngTemp = "" Then lngTemp = "NONE"

                test.colResults.Item(1).AddResult("P/G", PGResultString, Cycles)

                test.colResults.Item(1).AddResult("P/G FAIL", lngTemp, Cycles)


                lngTemp = ""
                ' The status is reset here so a failure in the ungrounded pass does not carry over
                ' into the grounded result.
                PGResultString = "OK"
                ' With the device grounded the result is inverted: each pin is now expected to
                ' read as connected to ground, so a False reading fails.
                GroundDUT(True)

                For PinIndex = 0 To mvarPinArray.Count - 1

                    ' Do we need to abort button has been pressed?
                    Application.DoEvents()
                    If qst.QuasiParameters.AbortTest Then Exit Sub

                    PinNumArray1 = mvarPinArray(PinIndex).PinMapsTo
                    FirstPinName = mvarPinArray(PinIndex).PinName
                    If Not CurHdw.HReadPinToGnd(PinNumArray1, mvarPinArray(PinIndex).InSeriesRes, PGResult) Then
                        PGResultString = "FAIL"
                        lngTemp = lngTemp & FirstPinName & ";"
                    End If
                Next PinIndex

                If lngTemp = "" Then lngTemp = "NONE"
                test.colResults.Item(1).AddResult("P/G Grounded", PGResultString, Cycles)

                test.colResults.Item(1).AddResult("P/G Grounded FAIL", lngTemp, Cycles)
                ' Ungrounding comes before the coil and component readings. An abort inside the
                ' grounded loop exits before this line runs.
                GroundDUT(False)

                ' VoiceCoil has no handler of its own, so an error there reaches Execute's Catch
                ' and ends all remaining cycles. PassiveComponents catches its own errors, so the
                ' cycles continue after a failure there.
                Call VoiceCoil(test, Cycles)
                PassiveComponents(test, Cycles)

            Next Cycles

        Catch ex As Exception
            ExceptionHandler(ex, "PointPointTests:Execute")
        Finally
            CurHdw.PtPtMode = False
        End Try

    End Sub

    ''' <summary>
    ''' Takes readings from fixed hardware channels and logs them under cycle j. The two capacitor
    ''' readings and the two external-point resistances are taken first and logged last, after the
    ''' "Cap 0" and pin-pair resistance readings.
    ''' </summary>
    Private Sub PassiveComponents(ByRef test As Object, ByVal j As Short)
        Dim CapV1 As Single
        Dim Capv2 As Single
        Dim I As Short
        Dim J1 As Short
        Dim Res42ExtPt As Single
        Dim ResExtPt5 As Single
        Try
            Application.DoEvents()
            If qst.QuasiParameters.AbortTest Then Exit Sub

            I = 19
            CapV1 = CurHdw.HReadCapToGnd(I)

            I = 21
            Capv2 = CurHdw.HReadCapToGnd(I)

            I = 29
            ' The resistance is returned through the ResExtPt5 argument; the Boolean result of
            ' this call is not used.
            CurHdw.HReadPinToGnd(I, 200, ResExtPt5)

            Res42ExtPt = CurHdw.HReadPinToPinRes(28, 16)


            I = 0

            test.colResults.Item(1).AddResult("Cap 0", CurHdw.HReadCapToGnd(I), j)
            I = 3
            J1 = 7
            test.colResults.Item(1).AddResult("WRRD/SDATA Res", CurHdw.HReadPinToPinRes(I, J1), j)
            I = 19
            J1 = 20
            test.colResults.Item(1).AddResult("V1A/V1B Res", CurHdw.HReadPinToPinRes(I, J1), j)
            I = 21
            J1 = 22
            test.colResults.Item(1).AddResult("V2A/V2B Res", CurHdw.HReadPinToPinRes(I, J1), j)
            I = 23
            J1 = 24
            test.colResults.Item(1).AddResult("V4A/V4B Res", CurHdw.HReadPinToPinRes(I, J1), j)

            test.colResults.Item(1).AddResult("V1 Cap (uF)", CapV1, j)
            test.colResults.Item(1).AddResult("V2 Cap (uF)", Capv2, j)
            test.colResults.Item(1).AddResult("EXTPT5 Res (Ohm)", ResExtPt5, j)
            test.colResults.Item(1).AddResult("EXTPT4/UNSF Res (Ohm)", Res42ExtPt, j)

        Catch ex As Exception
            ExceptionHandler(ex, "PassiveCompTests")
        End Try
    End Sub

    ''' <summary>
    ''' Logs coil resistance and inductance for cycle j. The polarity is read before the
    ''' measurement, so it reflects the state before HReadVCResInduct runs.
    ''' </summary>
    Private Sub VoiceCoil(ByRef test As Object, ByVal j As Short)
        Dim VoiceCoilInduct As Single
        Dim VoiceCoilRes As Single
        Dim CurPolarity As Short

        CurPolarity = CurHdw.VoiceCoilPolarity

        ' Both values come back through the ByRef arguments.
        CurHdw.HReadVCResInduct(10, VoiceCoilRes, VoiceCoilInduct)

        test.colResults.Item(1).AddResult("Coil Resistance", VoiceCoilRes, j)
        test.colResults.Item(1).AddResult("Coil Inductance", VoiceCoilInduct, j)

        ' Only -1 and 1 map to a named polarity; any other value, including 0, is logged as
        ' "Unknown".
        Select Case CurPolarity
            Case -1
                test.colResults.Item(1).AddResult("Coil Polarity", "Neg", j)
            Case 1
                test.colResults.Item(1).AddResult("Coil Polarity", "Pos", j)
            Case Else
                test.colResults.Item(1).AddResult("Coil Polarity", "Unknown", j)
        End Select

    End Sub

    ''' <summary>
    ''' Fixed name returned for this test through the iPreampTest interface.
    ''' </summary>
    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = "Pt-Pt Board Tests"
        End Get
    End Property


    ''' <summary>
    ''' Registers result names on the test object before Execute adds values; the P/P, P/G,
    ''' component and Coil keys here are the same strings Execute and its helpers pass to AddResult.
    ''' </summary>
    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize

        test.RegisterResult("P/P")
        test.RegisterResult("P/P FAIL")
        test.RegisterResult("P/G")
        test.RegisterResult("P/G FAIL")
        test.RegisterResult("P/G Grounded")
        test.RegisterResult("P/G Grounded FAIL")
        test.RegisterResult("Cap 0")
        test.RegisterResult("VC Pol")
        test.RegisterResult("VC Res")
        test.RegisterResult("VC Ind")
        test.RegisterResult("WRRD/SDATA Res")
        test.RegisterResult("V1A/V1B Res")
        test.RegisterResult("V2A/V2B Res")
        test.RegisterResult("V4A/V4B Res")
        test.RegisterResult("V1 Cap (uF)")
        test.RegisterResult("V2 Cap (uF)")
        test.RegisterResult("EXTPT5 Res (Ohm)")
        test.RegisterResult("EXTPT4/UNSF Res (Ohm)")
        test.RegisterResult("Coil Resistance")
        test.RegisterResult("Coil Inductance")
        test.RegisterResult("Coil Polarity")

    End Sub
End Class
