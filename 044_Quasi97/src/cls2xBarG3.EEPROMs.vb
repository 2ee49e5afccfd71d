' Builds default field layouts for six EEPROM descriptors, one EEFrEnd and five EEI2C objects, and
' registers them in the shared list modMain.CurHdw.EEPROMList. InitEEPROM first creates each
' descriptor with its address, bus type, CRC position, protected positions and named default
' items. For a multiplexed board number above zero, it then gives every descriptor a MuxID and a
' bracketed iD prefix. Last, it removes list entries whose iD matches a new descriptor and adds
' the new ones, so repeated calls replace the earlier entries instead of piling up. The
' descriptors are kept in fields of cls2xBarG3.
Imports Q97SharedDLL

Partial Public Class cls2xBarG3

#Region "EEPROMs Section"

    ''' <summary>
    ''' Reads modMain.MuxedBRDNum and modMain.CurHdw, so both must be set before the call. Items are
    ''' added in a fixed order, and each CRCField and ProtectedFields value below depends on that
    ''' order.
    ''' </summary>
    Public Sub InitEEPROM()
        Dim i As Short
        ' Counts entries already removed from EEPROMList. It starts at zero, and the removal loop
        ' subtracts it from the loop index.
        Dim DeletedEEs As Short

        Try
            ' Interface board descriptor. Unlike the other five, it is an EEFrEnd configured
            ' through AddressType instead of I2cType.
            _BarInterfEE = New EEFrEnd
            With _BarInterfEE
                .iD = "2xBar G3 Interface Board"
                ' The S suffix makes a Short literal, so the address is 2. The I2C descriptors
                ' below use addresses 0, 4, 5, 7 and 6.
                .Address = &H2S
                .AddressType = EEFrEnd.EETYPE.EEEXTCTL
                ' Counting the items below from zero, position 3 is "CRC" and positions 1 and 2
                ' are "Board Rev." and "Board SN.". Inserting an item ahead of them would shift
                ' these positions.
                .CRCField = 3

                .ProtectedFields.Clear()
                .ProtectedFields.AddRange(New Short() {1, 2})
                .AddItem("Board ID", "2xBarG3")
                .AddItem("Board Rev.", "A-A")
                .AddItem("Board SN.", "00001")
                .AddItem("CRC", "0")
                .AddItem("FeatureVector", "0")
                .AddItem("QST SN", "00000")
                .AddItem("AC Chan Gain", "2.55")    ' mV/FSR
                .AddItem("TST +2V", "2000")         ' mV/FSR
                .AddItem("TST -2V", "-2000")        ' mV/FSR
                .AddItem("TST +200mV", "200")       ' mV/FSR
                .AddItem("TST -200mV", "-200")      ' mV/FSR
                .AddItem("TST +20mV", "20")         ' mV/FSR
                .AddItem("TST -20mV", "-20")        ' mV/FSR
                .AddItem("Ref Offs CH0", "0")       ' mV/FSR
                .AddItem("Ref Offs CH1", "0")       ' mV/FSR
                .AddItem("DAC Reference Res", "50") ' Kohm
            End With

#Region "EEPROM 0"
            ' Calibration table with 112 items: board ID, CRC, 20 QST and 20 BAR ADC entries, 64
            ' DAC entries and 6 ISO entries, which fits MaxFields 128. CRCField 1 is the "CRC"
            ' item right after "Board ID". No protected positions are set for this descriptor.
            G2EEprom = New EEI2C
            With G2EEprom
                .iD = "2xBar G3 EEPROM 0"
                .Address = 0
                .I2cType = EEI2C.eI2cType.eei2c
                .CRCField = 1
                .MaxFields = 128

                .AddItem("Board ID", "2xBar_0")
                .AddItem("CRC", "0")

                ' Boards 0 and 1 QST ADC Offsets
                .AddItem("QST 0 ADC Offset 0", "0")
                .AddItem("QST 0 ADC Offset 1", "0")
                .AddItem("QST 0 ADC Offset 2", "0")
                .AddItem("QST 0 ADC Offset 3", "0")
                .AddItem("QST 0 ADC Offset 4", "0")
                .AddItem("QST 1 ADC Offset 0", "0")
                .AddItem("QST 1 ADC Offset 1", "0")
                .AddItem("QST 1 ADC Offset 2", "0")
                .AddItem("QST 1 ADC Offset 3", "0")
                .AddItem("QST 1 ADC Offset 4", "0")


                ' Board 0 and 1 QST ADC Gains
                .AddItem("QST 0 ADC Gain 0", "1.5")
                .AddItem("QST 0 ADC Gain 1", "3.3")
                .AddItem("QST 0 ADC Gain 2", "10")
                .AddItem("QST 0 ADC Gain 3", "30")
                .AddItem("QST 0 ADC Gain 4", "100")
                .AddItem("QST 1 ADC Gain 0", "1.5")
                .AddItem("QST 1 ADC Gain 1", "3.3")
                .AddItem("QST 1 ADC Gain 2", "10")
                .AddItem("QST 1 ADC Gain 3", "30")
                .AddItem("QST 1 ADC Gain 4", "100")

                ' BAR0 and BAR1 ADC Offsets
                .AddItem("BAR 0 ADC Offset 0", "0")
                .AddItem("BAR 0 ADC Offset 1", "0")
                .AddItem("BAR 0 ADC Offset 2", "0")
                .AddItem("BAR 0 ADC Offset 3", "0")
                .AddItem("BAR 0 ADC Offset 4", "0")
                .AddItem("BAR 1 ADC Offset 0", "0")
                .AddItem("BAR 1 ADC Offset 1", "0")
                .AddItem("BAR 1 ADC Offset 2", "0")
                .AddItem("BAR 1 ADC Offset 3", "0")
                .AddItem("BAR 1 ADC Offset 4", "0")

                ' BAR0 and BAR1 ADC Gains
                .AddItem("BAR 0 ADC Gain 0", "1.5")     ' mV (max +/- Vin)
                .AddItem("BAR 0 ADC Gain 1", "3.3")
                .AddItem("BAR 0 ADC Gain 2", "10")
                .AddItem("BAR 0 ADC Gain 3", "30")
                .AddItem("BAR 0 ADC Gain 4", "100")
                .AddItem("BAR 1 ADC Gain 0", "1.5")     ' mV (max +/- Vin)
                .AddItem("BAR 1 ADC Gain 1", "3.3")
                .AddItem("BAR 1 ADC Gain 2", "10")
                .AddItem("BAR 1 ADC Gain 3", "30")
                .AddItem("BAR 1 ADC Gain 4", "100")

                ' Programmable Voltage Sources
                .AddItem("DAC1 V Offs 50", "0")
                .AddItem("DAC1 V Gain 50", "1")
                .AddItem("DAC1 V Offs 20", "0")
                .AddItem("DAC1 V Gain 20", "1")
                .AddItem("DAC1 V Offs 5", "0")
                .AddItem("DAC1 V Gain 5", "1")
                .AddItem("DAC1 V Offs 2", "0")
                .AddItem("DAC1 V Gain 2", "1")

                ' C gain defaults change with the range: 0.1 at 50, 0.2 at 20, 1 at 5 and 2 at 2.
                ' The same four values repeat for every DAC.
                .AddItem("DAC1 C Offs 50", "0")
                .AddItem("DAC1 C Gain 50", "0.1") ' Amp / V
                .AddItem("DAC1 C Offs 20", "0")
                .AddItem("DAC1 C Gain 20", "0.2")
                .AddItem("DAC1 C Offs 5", "0")
                .AddItem("DAC1 C Gain 5", "1")
                .AddItem("DAC1 C Offs 2", "0")
                .AddItem("DAC1 C Gain 2", "2")

                .AddItem("DAC2 V Offs 50", "0")
                .AddItem("DAC2 V Gain 50", "1")
                .AddItem("DAC2 V Offs 20", "0")
                .AddItem("DAC2 V Gain 20", "1")
                .AddItem("DAC2 V Offs 5", "0")
                .AddItem("DAC2 V Gain 5", "1")
                .AddItem("DAC2 V Offs 2", "0")
                .AddItem("DAC2 V Gain 2", "1")

                .AddItem("DAC2 C Offs 50", "0")
                .AddItem("DAC2 C Gain 50", "0.1") ' Amp / V
                .AddItem("DAC2 C Offs 20", "0")
                .AddItem("DAC2 C Gain 20", "0.2")
                .AddItem("DAC2 C Offs 5", "0")
                .AddItem("DAC2 C Gain 5", "1")
                .AddItem("DAC2 C Offs 2", "0")
                .AddItem("DAC2 C Gain 2", "2")

                .AddItem("DAC3 V Offs 50", "0")
                .AddItem("DAC3 V Gain 50", "1")
                .AddItem("DAC3 V Offs 20", "0")
                .AddItem("DAC3 V Gain 20", "1")
                .AddItem("DAC3 V Offs 5", "0")
                .AddItem("DAC3 V Gain 5", "1")
                .AddItem("DAC3 V Offs 2", "0")
                .AddItem("DAC3 V Gain 2", "1")

                .AddItem("DAC3 C Offs 50", "0")
                .AddItem("DAC3 C Gain 50", "0.1") ' Amp / V
                .AddItem("DAC3 C Offs 20", "0")
                .AddItem("DAC3 C Gain 20", "0.2")
                .AddItem("DAC3 C Offs 5", "0")
                .AddItem("DAC3 C Gain 5", "1")
                .AddItem("DAC3 C Offs 2", "0")
                .AddItem("DAC3 C Gain 2", "2")

                .AddItem("DAC4 V Offs 50", "0")
                .AddItem("DAC4 V Gain 50", "1")
                .AddItem("DAC4 V Offs 20", "0")
                .AddItem("DAC4 V Gain 20", "1")
                .AddItem("DAC4 V Offs 5", "0")
                .AddItem("DAC4 V Gain 5", "1")
                .AddItem("DAC4 V Offs 2", "0")
                .AddItem("DAC4 V Gain 2", "1")

                .AddItem("DAC4 C Offs 50", "0")
                .AddItem("DAC4 C Gain 50", "0.1") ' Amp / V
                .AddItem("DAC4 C Offs 20", "0")
                .AddItem("DAC4 C Gain 20", "0.2")
                .AddItem("DAC4 C Offs 5", "0")
                .AddItem("DAC4 C Gain 5", "1")
                .AddItem("DAC4 C Offs 2", "0")
                .AddItem("DAC4 C Gain 2", "2")

                ' ISO channels 0 and 1 start with offset 1000 and gain 20000. The two ISO amp
                ' offsets start at 0.
                .AddItem("ISO Offset 0", "1000")
                .AddItem("ISO Gain 0", "20000")
                .AddItem("ISO Offset 1", "1000")
                .AddItem("ISO Gain 1", "20000")

                .AddItem("ISO Amp Offset 0", "0")
                .AddItem("ISO Amp Offset 1", "0")
            End With
#End Region

#Region "EEPROM 2"
            ' 23 items, within MaxFields 32. Here CRCField and ProtectedFields are set after the
            ' items. Counting from zero, position 3 is still "CRC" and positions 1 and 2 are
            ' revision and serial, as on the interface board.
            WREEprom = New EEI2C
            With WREEprom
                .iD = "2xBar G3 WR Intermediate"
                .Address = 4
                .I2cType = EEI2C.eI2cType.eei2c
                .MaxFields = 32

                .AddItem("Board ID", "2xBar_WR")
                .AddItem("Board Rev.", "A-A")
                .AddItem("Board SN.", "00001")
                .AddItem("CRC", "0")

                .AddItem("Preamp", "TISR1984")
                .AddItem("AC GAIN 1", "67")
                .AddItem("AC GAIN 2", "67")

                ' Write Current
                ' Up Current (----------100--105---------------200-------------205------------)
                .AddItem("WR CURRENT UP A 1", "0")  ' +100 mA
                .AddItem("WR CURRENT UP B 1", "1")  ' +105 mA
                .AddItem("WR CURRENT UP C 1", "0")  ' Off
                .AddItem("WR CURRENT UP A 2", "0")  ' +200 mA
                .AddItem("WR CURRENT UP B 2", "1")  ' +205 mA
                .AddItem("WR CURRENT UP C 2", "0")  ' Off
                .AddItem("WR1_GND Resistance KOhm", "10")
                .AddItem("WR2_GND Resistance KOhm", "10")

                ' Down Current (---------100--105---------------200-------------205------------)
                .AddItem("WR CURRENT DN A 1", "0")  ' -100 mA
                .AddItem("WR CURRENT DN B 1", "1")  ' -105 mA
                .AddItem("WR CURRENT DN C 1", "0")  ' Off
                .AddItem("WR CURRENT DN A 2", "0")  ' -200 mA
                .AddItem("WR CURRENT DN B 2", "1")  ' -205 mA
                .AddItem("WR CURRENT DN C 2", "0")  ' Off

                ' The item name is built from IntermediateBoardMarker, so a different marker value
                ' gives the item a different name.
                .AddItem("EERev " & IntermediateBoardMarker, "0")
                .AddItem("WR CURRENT", "40")

                .CRCField = 3
                .ProtectedFields.Clear()
                .ProtectedFields.AddRange(New Short() {1, 2})
            End With

            ' Pulser Splitter EEPROM

            EESplitter = New EEI2C
            ' Here "Board SN." comes before "Board Rev.", so protected positions 1 and 2 cover
            ' serial and revision in the reverse order from the other boards. Position 3 is still
            ' "CRC".
            With EESplitter
                .iD = "Pulser Splitter Board EEPROM"
                .Address = 5
                .I2cType = EEI2C.eI2cType.eei2c
                .MaxFields = 32

                .AddItem("Board ID", "PlrSplBD")
                .AddItem("Board SN.", "001")
                .AddItem("Board Rev.", "A-A")
                .AddItem("CRC", "0")

                .ProtectedFields.Clear()
                .ProtectedFields.AddRange(New Short() {1, 2})
                .CRCField = 3
            End With

#End Region

#Region "Read Channel"
            ' EEPROM D
            RDEEprom = New EEI2C
            ' 9 items with the same four-item header as the WR board, so CRC is at position 3 and
            ' positions 1 and 2 are protected.
            With RDEEprom
                .iD = "2xBar G3 RD Intermediate"
                .Address = &H7
                .I2cType = EEI2C.eI2cType.eei2c
                .MaxFields = 32

                .AddItem("Board ID", "2xBar_RD")
                .AddItem("Board Rev.", "A-A")
                .AddItem("Board SN.", "00001")
                .AddItem("CRC", "0")

                .AddItem("AC GAIN 1", "67")
                .AddItem("AC GAIN 2", "67")
                .AddItem("Input Term", "50") ' Kohm
                .AddItem("Rnominal", "50") ' Kohm
                .AddItem("Low Freq CutOff", "3") ' Hz
                .ProtectedFields.Clear()
                .ProtectedFields.AddRange(New Short() {1, 2})
                .CRCField = 3
            End With
#End Region

#Region "Probe Card"

            ' EEPROM E
            ' ALL - This is a Common Probe PCB EEPROM for all instruments
            '       Differences across instruments will be held in a separate place (tentatively a random PROM)

            PREEprom1 = New EEI2C
            ' Counting from zero, protected positions 1, 2 and 11 are "PCB Rev.", "Board SN." and
            ' "Features", and position 3 is "CRC". The 13 items fit MaxFields 32.
            With PREEprom1
                .iD = "2xBar G3 Probe Card"
                .Address = 6
                .I2cType = EEI2C.eI2cType.eei2c
                .MaxFields = 32

                .AddItem("Board ID", "ProbePCB")
                .AddItem("PCB Rev.", "A-A")
                .AddItem("Board SN.", "330000")
                .AddItem("CRC", "0")

                .AddItem("Part #", "0000A")
                .AddItem("Description", "") ' Contained in ProductName property
                .AddItem("Manufactured (yyMMdd)", "60101")
                .AddItem("Production Counter", "0")
                .AddItem("Expected Lifetime", "-1")
                .AddItem("Type", "27011")

                .AddItem("Sense Resistor (kOhm)", "1")
                .AddItem("Features", "3F")
                .AddItem("Read CH Sense (kOhm)", "0")

                .ProtectedFields.Clear()
                .ProtectedFields.AddRange(New Short() {1, 2, 11})
                .CRCField = 3
            End With
#End Region

            Dim cMuxedIDPrefix As String
            ' VB evaluates + before &, so MuxedBRDNum 1 gives the prefix "[2] ". The prefix is
            ' built for board 0 too but is used only above zero.
            cMuxedIDPrefix = "[" & modMain.MuxedBRDNum + 1 & "] "
            ' Board 0 keeps its plain iDs and its default MuxID. Other boards get MuxID = number +
            ' 1 and the prefix, so each multiplexed board's descriptors have distinct iDs in the
            ' shared list.
            If modMain.MuxedBRDNum > 0 Then
                _BarInterfEE.MuxID = modMain.MuxedBRDNum + 1
                G2EEprom.MuxID = modMain.MuxedBRDNum + 1
                WREEprom.MuxID = modMain.MuxedBRDNum + 1
                RDEEprom.MuxID = modMain.MuxedBRDNum + 1
                PREEprom1.MuxID = modMain.MuxedBRDNum + 1
                EESplitter.MuxID = modMain.MuxedBRDNum + 1

                _BarInterfEE.iD = cMuxedIDPrefix & _BarInterfEE.iD
                G2EEprom.iD = cMuxedIDPrefix & G2EEprom.iD
                WREEprom.iD = cMuxedIDPrefix & WREEprom.iD
                RDEEprom.iD = cMuxedIDPrefix & RDEEprom.iD
                PREEprom1.iD = cMuxedIDPrefix & PREEprom1.iD
                EESplitter.iD = cMuxedIDPrefix & EESplitter.iD
            End If

            ' VB evaluates the upper bound once, so i runs over the original count while removals
            ' shrink the list, and i - DeletedEEs maps i to the current index. Example with [A, X,
            ' B] where X matches: i=0 checks A, i=1 removes X and sets DeletedEEs to 1, and i=2
            ' checks index 1, which is now B. Matching uses the final, possibly prefixed iDs, so
            ' only this board number's entries are removed.
            For i = 0 To modMain.CurHdw.EEPROMList.Count - 1
                If modMain.CurHdw.EEPROMList(i - DeletedEEs).iD = _BarInterfEE.iD Then
                    modMain.CurHdw.EEPROMList.RemoveAt(i - DeletedEEs)
                    DeletedEEs = DeletedEEs + 1
                ElseIf modMain.CurHdw.EEPROMList(i - DeletedEEs).iD = WREEprom.iD Then
                    modMain.CurHdw.EEPROMList.RemoveAt(i - DeletedEEs)
                    DeletedEEs = DeletedEEs + 1
                ElseIf modMain.CurHdw.EEPROMList(i - DeletedEEs).iD = RDEEprom.iD Then
                    modMain.CurHdw.EEPROMList.RemoveAt(i - DeletedEEs)
                    DeletedEEs = DeletedEEs + 1
                ElseIf modMain.CurHdw.EEPROMList(i - DeletedEEs).iD = PREEprom1.iD Then
                    modMain.CurHdw.EEPROMList.RemoveAt(i - DeletedEEs)
                    DeletedEEs = DeletedEEs + 1
                ElseIf modMain.CurHdw.EEPROMList(i - DeletedEEs).iD = G2EEprom.iD Then
                    modMain.CurHdw.EEPROMList.RemoveAt(i - DeletedEEs)
                    DeletedEEs = DeletedEEs + 1
                ElseIf modMain.CurHdw.EEPROMList(i - DeletedEEs).iD = EESplitter.iD Then
                    modMain.CurHdw.EEPROMList.RemoveAt(i - DeletedEEs)
                    DeletedEEs = DeletedEEs + 1
                End If
            Next
            ' Added only after the matching entries are removed, so entries from an earlier call
            ' with the same iDs are gone before the new objects go in.
            modMain.CurHdw.AddEE(_BarInterfEE)
            modMain.CurHdw.AddEE(G2EEprom)
            modMain.CurHdw.AddEE(WREEprom)
            modMain.CurHdw.AddEE(RDEEprom)
            modMain.CurHdw.AddEE(PREEprom1)
            modMain.CurHdw.AddEE(EESplitter)

        Catch ex As Exception
            ' An exception skips every remaining step and is reported under the name
            ' "InitBarInterfEEPROM". If it happens during the removal loop, the list keeps its
            ' removals but gets none of the new descriptors.
            modMain.ExceptionHandler("InitBarInterfEEPROM", ex, ErrModID)
        End Try
    End Sub

#End Region

End Class
