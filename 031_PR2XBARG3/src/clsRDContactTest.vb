' Runs a reader contact check as a preamp test plugin. Each cycle takes two low-gain reads, on mux
' addresses chosen by slider type, scales them by 1000 after sense-resistor correction, and
' divides each by the bias read before the loop. The contact value is the sum of the two absolute
' ratios. It is recorded as -1 when the bias is 0 or either read exceeds 95 in magnitude. Mux
' address and gain are put back in Finally.
Imports PreampBaseNET
Imports System.Runtime.InteropServices

<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)> _
Public Class clsRDContactTest
    Implements iPreampTest

    Dim mvarID As String = "RD Contact Check"

    Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        Dim oldCombo As Short
        Dim oldGain As Short
        Dim upref0 As Single

        Dim refcnt As Short, maxcyc As Short   'taking over for loop counter
        Dim RV1 As Single
        Dim RV2 As Single
        Dim relay As Object = QST.QSTHardware
        Try
            Dim XP2G3 As Quasi97.cls2xBarG3
            XP2G3 = QST.Barx2G3Parameters

            oldCombo = XP2G3.MuxAddr
            oldGain = XP2G3.ResistanceGainSelect

            Try
                ' Mod 2 folds the MR channel to 0 or 1 for the bias and read calls.
                Dim selector As Short = relay.MRChannel Mod 2   'Channel = 0 or 1
                Dim avgCount As Short = test.Average
                XP2G3.ResistanceGainSelect = 3
                upref0 = relay.GetBias(selector)

                Dim gain As Short
                Dim mux As Short
                ' Slider type 1 selects one pair of mux addresses, and any other type selects the
                ' other pair.
                If XP2G3.SliderType = 1 Then
                    gain = 39
                    mux = 227
                Else
                    gain = 71
                    mux = 229
                End If
                maxcyc = test.Cycles

                For refcnt = 1 To maxcyc
                    XP2G3.MuxAddr = gain
                    Dim tref0 As Single = 1000
                    RV1 = tref0 * CorrectForReadSenseResistor(relay.HReadLoGain(selector, avgCount))
                    XP2G3.MuxAddr = mux
                    Dim tref1 As Single = 1000
                    RV2 = tref1 * CorrectForReadSenseResistor(relay.HReadLoGain(selector, avgCount))

                    ' Example: bias 2, RV1 -1, RV2 3 gives 0.5 + 1.5 = 2 Ohm. Results are indexed
                    ' 1 to maxcyc.
                    If upref0 = 0 Or Math.Abs(RV1) > 95 Or Math.Abs(RV2) > 95 Then
                        test.colResults.item(1).AddResult("RD Contact (Ohm)", "-1", refcnt)
                    Else
                        test.colResults.item(1).AddResult("RD Contact (Ohm)", Math.Abs(RV1 / upref0) + Math.Abs(RV2 / upref0), refcnt)
                    End If
                Next refcnt
            Finally
                XP2G3.ResistanceGainSelect = oldGain
                XP2G3.MuxAddr = oldCombo
            End Try
        Catch ex As Exception
            ExceptionHandler("Execute", ex, ID)
        End Try
    End Sub
    ''' <summary>
    ''' Implicit registration is switched on only while registering the result name, then put back
    ''' to its earlier setting.
    ''' </summary>
    Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        Dim oldSet As Boolean = test.ImplicitRegHdResultsNow
        test.ImplicitRegHdResultsNow = True
        test.RegisterResult("RD Contact (Ohm)")
        test.ImplicitRegHdResultsNow = oldSet
    End Sub

    Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property
End Class
