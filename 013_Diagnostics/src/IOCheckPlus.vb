Option Explicit On
Imports PreampBaseNET
Public Class IOCheckPlus
    Implements iPreampTest

    ''' <summary>
    ''' Pairs a bit position in register &amp;HA0 with the label its results are recorded under.
    ''' </summary>
    Class pinLabel
        Public Pin As Integer
        Public Label As String
        Sub New(ByVal p As Integer, ByVal l As String)
            Pin = p
            Label = l
        End Sub
    End Class
    Dim IOArray As New List(Of pinLabel)
    ''' <summary>
    ''' Clearing first keeps repeated calls from adding duplicate pins.
    ''' </summary>
    Private Sub InitIOArray()
        IOArray.Clear()
        IOArray.Add(New pinLabel(0, "RW"))
        IOArray.Add(New pinLabel(2, "SCLK"))
        IOArray.Add(New pinLabel(3, "SDEN"))
        IOArray.Add(New pinLabel(4, "HS2"))
        IOArray.Add(New pinLabel(5, "BE"))
        IOArray.Add(New pinLabel(6, "HS3"))
        IOArray.Add(New pinLabel(8, "HS1"))
        IOArray.Add(New pinLabel(9, "HS0"))
        IOArray.Add(New pinLabel(11, "CLRVCSNS"))
        IOArray.Add(New pinLabel(13, "CLRINTRLK"))
        IOArray.Add(New pinLabel(14, "VCDRV"))
        IOArray.Add(New pinLabel(15, "WRDATAENA"))
    End Sub
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        ' Rebuilds IOArray here, so Execute does not depend on Initialize having run first. The
        ' results are registered again as well.
        Initialize(test)
        Try
            Dim pass As Boolean
            Dim i, j As Integer
            Dim v As Single
            ' Point-to-point mode stays on for every cycle. The Finally block turns it off even
            ' when an exception is caught.
            CurHdw.PtPtMode = True

            CurHdw.SetRegBits(&HC0, &HF000S, &H9000S)
            With CurHdw
                For j = 1 To test.Cycles
                    For i = 0 To IOArray.Count - 1 'set all tristate bits on diagnostic reg
                        pass = False
                        'set bit hi
                        CurHdw.SetRegBits(HSACNTRLREGWRT, 1S << (IOArray(i).Pin And &HF), 1S << (IOArray(i).Pin And &HF))
                        'release tristate bit
                        CurHdw.SetRegBits(&H0, &H8000S, 0)
                        'force data bits
                        CurHdw.SetRegBits(&HF0, &H801FS, CShort(i))
                        'read input pin on card
                        v = CurHdw.HReadADC(0, 1, 100) / 4S
                        ' The ADC reading is divided by 4. Pass is set only if the high read is at
                        ' least 4 and the low read is at most 1, so both checks must succeed.
                        If v >= 4 Then pass = True
                        'set bit lo
                        CurHdw.SetRegBits(HSACNTRLREGWRT, 1S << (IOArray(i).Pin And &HF), 0)
                        'read input pin on card
                        v = CurHdw.HReadADC(0, 1, 100) / 4S
                        If v > 1 Then pass = False
                        If pass Then
                            test.colResults.Item(1).AddResult(IOArray(i).Label, "OK", j)
                        Else
                            test.colResults.Item(1).AddResult(IOArray(i).Label, "Fail", j)
                        End If
                    Next

                    'end pt pt mode
                    CurHdw.SetRegBits(&HD0, &H2S, &H2S)
                    ' Bit 1 of register &HD0 is set and bits 2 and 3 are cleared before the
                    ' tristate pass.
                    CurHdw.SetRegBits(&HD0, &H4S, 0)
                    CurHdw.SetRegBits(&HD0, &H8S, 0)
                    'Setup for real time tri-state check - ADC reads same value for both bits
                    'drive lines lo
                    'tristate bit set then tristate is enabled. Next ADC read should be low.
                    For i = 0 To IOArray.Count - 1
                        ' Uses the same register writes as the pin pass but drives no pin. The
                        ' scaled ADC value itself is recorded, with no pass/fail limit.
                        CurHdw.SetRegBits(&H0, &H8000S, 0)
                        CurHdw.SetRegBits(&HF0, &H801FS, CShort(i))
                        v = CurHdw.HReadADC(0, 1, 100) / 4S
                        test.colResults.Item(1).AddResult(IOArray(i).Label & " Tristate", v, j)
                    Next



                Next
            End With
            'Two simultaneous tests:
            'pin tests AND tristate is working
        Catch ex As Exception
            ' Errors are reported and not rethrown, so any remaining pins and cycles are skipped.
            ExceptionHandler(ex, "Execute")
        Finally
            CurHdw.PtPtMode = False
        End Try
    End Sub
    Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        InitIOArray()
        For i As Integer = 0 To IOArray.Count - 1
            test.RegisterResult(IOArray(i).Label)
            test.RegisterResult(IOArray(i).Label & " Tristate")
        Next
    End Sub

    ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return "IO Check"
        End Get
    End Property
End Class
