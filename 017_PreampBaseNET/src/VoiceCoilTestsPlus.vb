' Measures voice-coil resistance and inductance once per test cycle in point-to-point mode, judges
' coil polarity, and adds all three to the first result collection of the late-bound test object.
' Initialize registers the three result names that Execute later fills.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
<ClassInterface(ClassInterfaceType.AutoDual)> _
<ComVisible(True)> _
Public Class VoiceCoilTestsPlus
    Implements iPreampTest

    Private mvarID As String = "Voice Coil Tests"

    Public Sub Execute(ByRef test As Object) Implements iPreampTest.Execute
        Dim coilpolstr As String
        Dim verParts() As String
        Try
            ' Point-to-point mode is turned back off after the loop, including when an exception
            ' was caught.
            Hdw.PtPtMode() = True 'Not AutoPTP
            Dim ResPass As Short

            Dim coilres As Single, coilind As Single
            ' Events are pumped before each pass so an abort can stop the loop, and results of
            ' finished passes stay recorded.
            For ResPass = 1 To test.Cycles
                Application.DoEvents()
                If qst.QuasiParameters.AbortTest Then Exit For


                Hdw.HReadVCResInduct(10, coilres, coilind)
                Try
                    verParts = qst.appversion.split(".")
                    ' Version a.b.c packs to 10000a+100b+c, so 7.13.6 gives 71306. A version with
                    ' fewer than three parts throws and falls back to the hardware polarity.
                    If 10000 * Val(verParts(0)) + _
                         100 * Val(verParts(1)) + _
                         Val(verParts(2)) >= 71306 Then
                        coilpolstr = qst.DutBoardParameters.VoiceCoilPolarity2(coilres, coilind)
                    Else : coilpolstr = Hdw.VoiceCoilPolarity
                    End If
                Catch ex As Exception
                    coilpolstr = Hdw.VoiceCoilPolarity
                End Try


                test.colResults.Item(1).AddResult("Coil Resistance (Ohm)", coilres, ResPass)
                test.colResults.Item(1).AddResult("Coil Inductance (uH)", coilind, ResPass)
                ' The polarity string is matched against -1 and 1, and any other value is recorded
                ' as Unknown.
                Select Case coilpolstr
                    Case -1 : test.colResults.Item(1).AddResult("Coil Polarity", "Neg", ResPass)
                    Case 1 : test.colResults.Item(1).AddResult("Coil Polarity", "Pos", ResPass)
                    Case Else : test.colResults.Item(1).AddResult("Coil Polarity", "Unknown", ResPass)
                End Select
            Next
        Catch ex As Exception
            ExceptionHandler("EXECUTE", ex, ID)
        End Try
        Hdw.PtPtMode() = False
    End Sub

    Public ReadOnly Property ID() As String Implements iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

    Public Sub Initialize(ByRef test As Object) Implements iPreampTest.Initialize
        test.RegisterResult("Coil Resistance (Ohm)")
        test.RegisterResult("Coil Inductance (uH)")
        test.RegisterResult("Coil Polarity")
    End Sub
End Class
