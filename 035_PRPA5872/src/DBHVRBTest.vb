Imports System
Imports System.Math
Imports System.Windows.Forms
Imports Q97Shared.SharedModule
Imports PreampBaseNET
Public Class DBHVRBTest
    Implements iPreampTest
    ''' <summary>
    ''' Result names live here once, so that registration and any later reporting use identical
    ''' strings.
    ''' </summary>
    Private Class nv
        Public RB_HV As String = "DBHV RB (mV)"
        Public RB_Read_I As String = "Read Bias RB (mA)"
        Public RB_Resistance As String = "Resistance RB (Ohm)"
    End Class
    Private myNV As New nv
    Private mvarID As String = "DBHV RB Test"
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        ' Registers three results, in the order HV, read current, resistance.
        test.RegisterResult(myNV.RB_HV)
        test.RegisterResult(myNV.RB_Read_I)
        test.RegisterResult(myNV.RB_Resistance)

    End Sub

  
    ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property

End Class
