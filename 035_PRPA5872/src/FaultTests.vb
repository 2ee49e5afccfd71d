''' <summary>
''' Registers one named result for each fault flag, and the strings here are the result names.
''' </summary>
Public Class FaultTests
    Implements PreampBaseNET.iPreampTest


    Dim mvarID As String = "Fault Tests"

    ''' <summary>
    ''' Each string must stay identical to the name used when adding its result, because a renamed
    ''' entry registers a different result.
    ''' </summary>
    Private Class nv
        Public supplyFlt As String = "Low Supply Fault"
        Public WtranFlt As String = "Write Data Fault"
        Public TempFlt As String = "Over Temperature Fault"

        Public WopenFlt As String = "Writer Open Fault"
        Public WshortFlt As String = "Writer Short Fault"
        Public RopenFlt As String = "Reader Open Fault"
        Public RshortFlt As String = "Reader Short Fault"

        Public RAopenFlt As String = "Reader RA Open Fault"
        Public RAshortFlt As String = "Reader RA Short Fault"

        Public RBopenFlt As String = "Reader RB Open Fault"
        Public RBshortFlt As String = "Reader RB Short Fault"
        Public SClkCntFlt As String = "Clock Count Fault"
        Public HTOpenFlt As String = "Heater Open Fault"
        Public HTShortFlt As String = "Heater Short Fault"
        Public ECSOpenFlt As String = "Sensor Open Fault"
        Public ECSShortFlt As String = "Sensor Short Fault"
        Public IVCFlt As String = "IVC Short Fault"
    End Class

    Dim myNV As New nv

    ''' <summary>
    ''' Registers all seventeen fault names in the order they are listed.
    ''' </summary>
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        test.RegisterResult(myNV.supplyFlt)
        test.RegisterResult(myNV.WtranFlt)
        test.RegisterResult(myNV.TempFlt)

        test.RegisterResult(myNV.WopenFlt)
        test.RegisterResult(myNV.WshortFlt)
        test.RegisterResult(myNV.RopenFlt)
        test.RegisterResult(myNV.RshortFlt)

        test.RegisterResult(myNV.RAopenFlt)
        test.RegisterResult(myNV.RAshortFlt)

        test.RegisterResult(myNV.RBopenFlt)
        test.RegisterResult(myNV.RBshortFlt)

        test.RegisterResult(myNV.SClkCntFlt)
        test.RegisterResult(myNV.HTOpenFlt)
        test.RegisterResult(myNV.HTShortFlt)
        test.RegisterResult(myNV.ECSOpenFlt)
        test.RegisterResult(myNV.ECSShortFlt)
        test.RegisterResult(myNV.IVCFlt)
    End Sub

    ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ID = mvarID
        End Get
    End Property
End Class
