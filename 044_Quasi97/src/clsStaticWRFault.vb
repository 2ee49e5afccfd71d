' Runs a preamp write-fault check on the current head's channel. Initialize registers seven result
' names, and Execute records results under those same names. On each cycle, Execute zeroes
' register 18, switches the preamp to write mode with the oscillator on, reads the fault line and
' the register 18 flag bits, and then returns to read mode.
#Region " Imports "

Imports System.ComponentModel
Imports PreampBaseNET

#End Region ' Imports

Public Class clsStaticWRFault
    Implements iPreampTest
    ''' <summary>
    ''' Holds the result names; WrFault uses the shared test ID, so the pass/fail result carries the
    ''' test's own name.
    ''' </summary>
    Private Class nv
        Public WrFault As String = SharedTestID
        Public WrFaultInt As String = "Preamp Fault int"
        Public wrOpen As String = "WH Open"
        Public wrShorted As String = "WH Shorted"
        Public wrLowData As String = "No Write Data"
        Public OTF As String = "Over Temperature"
        Public wrlowvcc As String = "Low VCC/VEE"
    End Class
    Dim myNV As New nv

    Const SharedTestID As String = "Write Fault"
    Const UnsafeState As Integer = 1

    ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return SharedTestID
        End Get
    End Property

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        With x12HGA.WR_CH.bsource.Pr(x12HGA._curhead.ch)

            ' Set once before the loop, with the HTROpen and TAD bits of register 1A combined.
            .wrIO.SetRegister(x12core.x12Preamp.Reg1A.addr, x12core.x12Preamp.Reg1A.HTROpen _
                Or x12core.x12Preamp.Reg1A.TAD)
            For I As Integer = 1 To test.Cycles
                Dim intData As Integer
                CurHdw.PrWrRdMode = PrWrModes.prmRead

                CurHdw.OscSwitch = True
                ' Register 18 is zeroed while still in read mode, before the switch to write mode
                ' in which its flags are read.
                .wrIO.SetRegister(x12core.x12Preamp.Reg18.addr, 0)

                ' now set up for writing
                CurHdw.PrWrRdMode = PrWrModes.prmWrite

                Dim wrFault As Integer = .wrIO.PrFault()
                ' A fault value of 1 gives FAIL and any other value gives OK; the raw value is
                ' recorded next, and every result is keyed by cycle number I.
                test.colResults.Item(1).AddResult(myNV.WrFault, IIf(wrFault = 1, "FAIL", "OK"), I)
                test.colResults.Item(1).AddResult(myNV.WrFaultInt, wrFault.ToString, I)
                intData = .wrIO.GetRegister(x12core.x12Preamp.Reg18.addr)
                ' Each flag is intData masked with one bit constant, so if only the WOPEN bit is
                ' set, only WH Open gets a nonzero value.
                test.colResults.Item(1).AddResult(myNV.wrOpen, UTILS.CLogic(intData And x12core.x12Preamp.Reg18.WOPEN), I)
                test.colResults.Item(1).AddResult(myNV.wrShorted, UTILS.CLogic(intData And x12core.x12Preamp.Reg18.WSHORT), I)
                test.colResults.Item(1).AddResult(myNV.wrLowData, UTILS.CLogic(intData And x12core.x12Preamp.Reg18.WDATA), I)
                test.colResults.Item(1).AddResult(myNV.wrlowvcc, UTILS.CLogic(intData And x12core.x12Preamp.Reg18.LVF), I)
                test.colResults.Item(1).AddResult(myNV.OTF, UTILS.CLogic(intData And x12core.x12Preamp.Reg18.OTF), I)
                ' Read mode and oscillator off restore the state each cycle starts from.
                CurHdw.PrWrRdMode = PrWrModes.prmRead

                CurHdw.OscSwitch = False
            Next I
        End With
    End Sub

    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult(myNV.WrFault)
        test.RegisterResult(myNV.WrFaultInt)
        test.RegisterResult(myNV.wrOpen)
        test.RegisterResult(myNV.wrShorted)
        test.RegisterResult(myNV.wrLowData)
        test.RegisterResult(myNV.wrlowvcc)
        test.RegisterResult(myNV.OTF)
    End Sub
End Class
