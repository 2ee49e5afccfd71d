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

    ''' <summary>
    ''' One shared instance supplies the names to both Initialize and Execute, so each name
    ''' registered there is the same string used when a result is added.
    ''' </summary>
    Dim myNV As New nv

    ''' <summary>
    ''' Registers all seventeen fault names in the order they are listed.
    ''' </summary>
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        ' Registration uses the same myNV fields that Execute passes to AddResult, so the two
        ' lists must stay in step when a fault is added or removed.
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

    ''' <summary>
    ''' Each cycle reads the fault register (7) in read mode and in write mode with the oscillator
    ''' on, and the per-reader faults of register &amp;H12 in read mode; a set bit records FAIL.
    ''' </summary>
    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        ' The interface object is fetched once and reused for every register read in all cycles.
        Dim PrIO As PreampBaseNET.iPreampIO = Pr.InterfaceObj
        Dim RdFlt, WrFlt, RdAB As Integer
        ' If test.Cycles is below 1 the body never runs and no results are added; j numbers each
        ' cycle's results starting at 1.
        For j As Short = 1 To test.Cycles
            Hdw.PrWrRdMode = CShort(1)
            ' The clear follows the mode change and precedes the read, so RdFlt and RdAB are read
            ' after a clear made in read mode.
            Pr.ClearFaultRegister()
            RdFlt = PrIO.GetRegister(Reg7.addr)
            ' Register &H12 is read only here, in read mode and before the oscillator is switched
            ' on, so the per-reader checks never see write-mode values.
            RdAB = PrIO.GetRegister(Reg12.addr)
            ' The oscillator is switched on before entering write mode, and the clear repeats in
            ' that mode so WrFlt is read after a write-mode clear.
            Hdw.OscSwitch = True
            Hdw.PrWrRdMode = CShort(0)
            Pr.ClearFaultRegister()
            WrFlt = PrIO.GetRegister(Reg7.addr)
            ' Read mode is restored and the oscillator switched off before any result is recorded,
            ' so the loop leaves the hardware in read mode with the oscillator off.
            Hdw.PrWrRdMode = CShort(1)
            Hdw.OscSwitch = False
            ' Every result goes to the first entry of colResults, keyed by cycle number j.
            With test.colResults.Item(1)
                ' Faults checked against RdFlt Or WrFlt fail when the bit is set in either mode;
                ' for example, if the supply bit is set in RdFlt but not in WrFlt, the OR still
                ' carries it and the result is FAIL.
                .AddResult(myNV.supplyFlt, iftrueFailStr(((RdFlt Or WrFlt) And Reg7.Supply) <> 0), j)
                ' Write-side faults look only at WrFlt, so the same bit set during read mode is
                ' ignored here.
                .AddResult(myNV.WtranFlt, iftrueFailStr((WrFlt And Reg7.WTranFlt) <> 0), j)
                .AddResult(myNV.TempFlt, iftrueFailStr(((RdFlt Or WrFlt) And Reg7.Temp) <> 0), j)
                .AddResult(myNV.WopenFlt, iftrueFailStr((WrFlt And Reg7.WRTOPN) <> 0), j)
                .AddResult(myNV.WshortFlt, iftrueFailStr((WrFlt And Reg7.WRTSHRT) <> 0), j)
                ' Reader and sensor faults look only at RdFlt, the read-mode value.
                .AddResult(myNV.RopenFlt, iftrueFailStr((RdFlt And Reg7.RDOPN) <> 0), j)
                .AddResult(myNV.RshortFlt, iftrueFailStr((RdFlt And Reg7.RDSHRT) <> 0), j)
                .AddResult(myNV.RAopenFlt, iftrueFailStr((RdAB And Reg12.RopenFltA) <> 0), j)
                .AddResult(myNV.RAshortFlt, iftrueFailStr((RdAB And Reg12.RshortFltA) <> 0), j)
                .AddResult(myNV.RBopenFlt, iftrueFailStr((RdAB And Reg12.RopenFltB) <> 0), j)
                .AddResult(myNV.RBshortFlt, iftrueFailStr((RdAB And Reg12.RshortFltB) <> 0), j)
                .AddResult(myNV.SClkCntFlt, iftrueFailStr(((RdFlt Or WrFlt) And Reg7.ClkCnt) <> 0), j)
                .AddResult(myNV.HTOpenFlt, iftrueFailStr(((RdFlt Or WrFlt) And Reg7.DFHOPN) <> 0), j)
                .AddResult(myNV.HTShortFlt, iftrueFailStr(((RdFlt Or WrFlt) And Reg7.DFHSHRT) <> 0), j)
                .AddResult(myNV.ECSOpenFlt, iftrueFailStr((RdFlt And Reg7.ECSOPEN) <> 0), j)
                .AddResult(myNV.ECSShortFlt, iftrueFailStr((RdFlt And Reg7.ECSSHORT) <> 0), j)
                .AddResult(myNV.IVCFlt, iftrueFailStr(((RdFlt Or WrFlt) And Reg7.IVCFLT) <> 0), j)
            End With
        Next
    End Sub

    ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            ' Returns the fixed name held in mvarID.
            ID = mvarID
        End Get
    End Property
End Class
