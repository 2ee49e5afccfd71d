Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Threading

Partial Public Class cls2xBarG3

    ' ******************************************************************
    ' A voltage register is stored
    ' in 3 I2C  EEProms
    ' ******************************************************************

    ' G2 EEProm Header for EEPROM dB
    'NEW 2xBarV6.14
    'END 2xBarV6.14
    ' Read EEPROM

    ' ******************************************************************
    ' local reg image to allow find other register bit fields
    ' that use the same register as common code adjusts one field
    ' and goes on to adjust other fields without worrying about
    ' clobbering other fields in the same register.
    ' ******************************************************************




    Public Overrides Sub Initialize()
        For RegInd As Short = LBound(RegImage) To UBound(RegImage)
            RegImage(RegInd) = 0
        Next
        '*****    Set the voltages    *****
        CurHdw.SetVoltReg(HardwareIDs.BNMinusTwelve, 5)

        If MuxedBRDNum = BoardID._32Quasi Then
            SetRegBits(88, 7, 0) ''b11=0/3V,10=2/4.5V, 01=1/12V  '' assume 1 channel pulser for 32 Quasi 
            QuasiEvents = Quasi
        End If

        BarInterfEE.EEReceive()
        Dim s As String
        s = BarInterfEE.EEGetReadField(EEBarG3FLDS.BRDID)
        ' The board counts as present only if the ID matches and the EEPROM initialized. Copying
        ' the read image to the write image makes later writes start from the stored contents.
        If myBoardIDs.Contains(s) And BarInterfEE.Initialized = EEPROM.EEPROMINIT.SUCCESS Then
            BarInterfEE.EEImageCopyReadToWrite()
            mvarPresent = True
            gStatus.Message = BarInterfEE.iD & " " & BarInterfEE.EEGetReadField(EEBarG3FLDS.brdRev) & " [" & BarInterfEE.EEGetReadField(EEBarG3FLDS.BRDSN) & "] - FOUND"
            ' Hard code slider if no EEPROM  that tellers it which one.
            SliderType = SliderMode.IndivSlider ''' THIS SHOULD BE CONSISTENT WITH THE PROBE CARD
        Else
            mvarPresent = False
            gStatus.Message = BarInterfEE.iD & " - Not FOUND"
            SliderType = SliderMode.IndivSlider
        End If
        gStatus.Clear()


        SetRegBits(REGS.SOFTRESET, 1, 1)


        G2EEprom.EEReceive()
        ' read board ID/serial
        If G2EEprom.EEGetReadField((0)) = "2xBar_0" And (G2EEprom.Initialized = EEPROM.EEPROMINIT.SUCCESS) Then
            gStatus.Message = G2EEprom.iD & " - FOUND"
            G2EEprom.EEImageCopyReadToWrite()
        Else
            gStatus.Message = G2EEprom.iD & " - Not FOUND"
            ' Only a missing G2 board clears mvarPresent. A missing write, read or probe board is
            ' only reported.
            mvarPresent = False
        End If


        WREEprom.EEReceive()
        ' read board ID/serial
        If WREEprom.EEGetReadField((0)) = "2xBar_WR" And (WREEprom.Initialized = EEPROM.EEPROMINIT.SUCCESS) Then
            gStatus.Message = WREEprom.iD & " " & WREEprom.EEGetReadField((1)) & " [" & WREEprom.EEGetReadField((2)) & "] - FOUND"
            WREEprom.EEImageCopyReadToWrite()
        Else
            gStatus.Message = WREEprom.iD & " - Not FOUND"
        End If

        RDEEprom.EEReceive()
        ' read board ID/serial
        If RDEEprom.EEGetReadField((0)) = "2xBar_RD" And (RDEEprom.Initialized = EEPROM.EEPROMINIT.SUCCESS) Then
            gStatus.Message = RDEEprom.iD & " " & RDEEprom.EEGetReadField((1)) & " [" & RDEEprom.EEGetReadField((2)) & "] - FOUND"
            RDEEprom.EEImageCopyReadToWrite()
        Else
            gStatus.Message = RDEEprom.iD & " - Not FOUND"
        End If

        PREEprom1.EEReceive()
        ' read board ID/serial
        If PREEprom1.EEGetReadField((0)) = "ProbePCB" And (PREEprom1.Initialized = EEPROM.EEPROMINIT.SUCCESS) Then
            gStatus.Message = PREEprom1.iD & " " & PREEprom1.EEGetReadField((1)) & " [" & PREEprom1.EEGetReadField((2)) & "] - FOUND"
            PREEprom1.EEImageCopyReadToWrite()
        Else
            gStatus.Message = PREEprom1.iD & " - Not FOUND"
        End If

        ' always read this instead of looking for it

        EESplitter.EEReceive()

        ' The write image is seeded only when the splitter identity matches.
        If PulserSplitterPresent() Then
            ' correctly init the write image
            EESplitter.EEImageCopyReadToWrite()
        End If

        ' These offsets are read even when the interface board was not found.
        CurGNDOffset0 = BarInterfEE.EEGetField(EEBarG3FLDS.brdRefOffs0)
        CurGNDOffset1 = BarInterfEE.EEGetField(EEBarG3FLDS.brdRefOffs1)


    End Sub

    Friend Sub SetClampDACDirect(ByVal dSel As Byte, ByRef predac As Short)
        If dSel < 0 Or dSel > 7 Then Exit Sub
        If (predac < 0) Then predac = 0
        If (predac > (2 ^ 8 - 2)) Then predac = 2 ^ 8 - 2 ''254
        ' Register 40 takes the selector from bit 8 up and the DAC value in the low byte, within
        ' mask 2047. For example, dSel 2 and predac 100 give 512 Or 100 = 612. The clamp to 0..254
        ' runs first and, since predac is ByRef, the caller sees the clamped value.
        SetRegBits(REGS.VClampDACREG, 2047, dSel * 256 Or predac)
    End Sub

    ' compute and send only gain
    Friend Sub GainSetRegister(ByVal NewGain As Short)
        Dim krec As Short
        ' This builds a one-hot gain bit shifted into bits 8 to 11 (mask 3840). For example,
        ' NewGain 2 gives 4 << 8 = 1024. Only NewGain 0 to 3 lands inside the mask.
        krec = (1 << NewGain) << 8
        SetRegBits(REGS.DCMEAS, 3840, krec)
        _GainSet = NewGain

    End Sub

    Public Function HeadSelect(ByRef data As Short, Optional ByRef DontAdjustOffset As Boolean = False) As Boolean
        ' determine hds opt field from ACCESS db hst input
        Dim DataRow As System.Data.DataRow
        Try

            If DesigParams.HdSerNumber.Table.Rows.Count > 0 Then

                DataRow = DesigParams.GetCurRow(data)
                If Not DataRow Is Nothing Then
                    SysParams.PartID = Designators.StripIllegalChars(DataRow.Item(1))
                    SysParams.Comments = Designators.StripIllegalChars(DataRow.Item(2))
                End If
            End If
            ' Adding OppositeChannel and taking Mod 2 swaps channel 0 and 1. For example, hdSelect
            ' 1 with OppositeChannel 1 selects channel 0.
            SelectChannel = (OptParams.hdSelect(data, Options.HDSelEnum.HDChanNum) + SysParams.SysVolatileCurrent.OppositeChannel) Mod 2
            mvarHeadSelect = data
            ' Bit 9 of IndexBT drives cartridge 0 and bit 10 drives cartridge 1.
            OptParams.Cartridges(0, 2) = (IndexBT And &H200) <> 0
            OptParams.Cartridges(1, 2) = (IndexBT And &H400) <> 0
        Catch ex As Exception
            ' An exception is logged and not rethrown, so the function still returns True.
            ExceptionHandler("HeadSelect ", ex, ErrModID)
        End Try

        '  returns true if can continue approved by pda, false otherwise

        HeadSelect = True
    End Function

    Public Overrides Sub RegisterMonitors(Optional ByRef DoRegister As Boolean = True)

        If TestSeq Is Nothing Then Exit Sub
        ' These names must match the Case labels in CheckMonitor, or the monitor reports an empty
        ' string.
        TestSeq.RegisterProductionMonitor(DoRegister, "Production Count", 7, Me, "2xBar G3")
        TestSeq.RegisterProductionMonitor(DoRegister, "Max Count", 4, Me, "2xBar G3")
        TestSeq.RegisterProductionMonitor(DoRegister, "Probe Card SN", 4, Me, "2xBar G3")
        ' new slider Production variables
        TestSeq.RegisterProductionMonitor(DoRegister, "Slider Type", 4, Me, "2xBar G3")
        TestSeq.RegisterProductionMonitor(DoRegister, "Probe Card Date", 4, Me, "2xBar G3")
        TestSeq.RegisterProductionMonitor(DoRegister, "Probe Card ID", 4, Me, "2xBar G3")
    End Sub


    Public Function CheckMonitor(ByVal monName As String) As String
        ' finds the monitor and returns the xml string
        Select Case monName

            Case "Production Count"
                CheckMonitor = PREEprom1.EEGetField(EEPROBECARDFLDS.BRDCYCLECNT)

            Case "Max Count"
                CheckMonitor = PREEprom1.EEGetField(EEPROBECARDFLDS.brdLifetime)

            Case "Probe Card SN"
                CheckMonitor = PREEprom1.EEGetField(EEPROBECARDFLDS.BRDSN)

            Case "Slider Type"
                ' With Option Strict Off, the enum is returned as its numeric text.
                CheckMonitor = _SliderType

            Case "Probe Card Date"
                CheckMonitor = PREEprom1.EEGetField(EEPROBECARDFLDS.brdDate)

            Case "Probe Card ID"
                CheckMonitor = PREEprom1.EEGetField(EEPROBECARDFLDS.BRDPARTID)
            Case Else
                ' An unknown monitor name yields an empty string instead of an error.
                CheckMonitor = ""
        End Select
    End Function


    Public Function PulserSplitterPresent() As Boolean
        PulserSplitterPresent = (EESplitter.EEGetReadField(0) = "PlrSplBD") And (EESplitter.Initialized = EEPROM.EEPROMINIT.SUCCESS)
    End Function


End Class
