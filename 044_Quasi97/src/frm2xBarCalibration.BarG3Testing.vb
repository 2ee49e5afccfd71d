' Implements the Bar G3 testing controls of the 2x bar calibration form. Choosing a register in
' cmbBarG3 rebuilds FECtlReg as a 16-entry, bit-by-bit description of that register and binds it
' to grdFECtlReg. It then runs the register refresh handler and copies each bit's RD flag into WR.
' The remaining combo handlers write gain, bias mode, ISO source, mux address and test-reference
' bits into BarG3; most of them return at once while Localupdate is set. The DAC buttons turn a
' requested setting into a 16-bit DAC code, either through BarG3's own calibration or from the
' gain and offset typed on the form.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.Globalization
Imports Q97Shared.UTILS

Partial Friend Class frm2xBarCalibration

#Region "Bar G3 Testing"
    ''' <summary>
    ''' Rebuilds the bit table for the register picked in cmbBarG3. Each Case adds exactly 16 labels
    ''' in bit order, so list index 0 describes bit 0 and index 15 describes bit 15. The mask loop
    ''' below relies on that order. An address with no Case of its own gets the generic D0 to D15
    ''' labels.
    ''' </summary>
    Private Sub cmbBarG3_SelectedIndexChanged(eventSender As ComboBox, eventArgs As System.EventArgs) Handles cmbBarG3.SelectedIndexChanged
        Try

            ' FECtlReg is the list bound to grdFECtlReg, so it is cleared first; otherwise the new
            ' labels would be appended after the previous register's 16 rows.
            FECtlReg.Clear()
            Dim Idx As Short
            Dim RegAddr As Short

            ' The first two characters of the combo text are read as a hex address, so text
            ' starting "3C" gives 0x3C (60). Text shorter than two characters, or characters that
            ' are not hex, throw here and end up in the Catch below.
            RegAddr = Short.Parse(cmbBarG3.Text.Substring(0, 2), NumberStyles.HexNumber)

            Idx = 0

            Select Case RegAddr
                Case &H8
                    FECtlReg.Add(New ERegs("INT_ADDR0"))
                    FECtlReg.Add(New ERegs("INT_ADDR1"))
                    FECtlReg.Add(New ERegs("INT_ADDR2"))
                    FECtlReg.Add(New ERegs("RSRVD"))
                    FECtlReg.Add(New ERegs("RSRVD"))
                    FECtlReg.Add(New ERegs("RSRVD"))
                    FECtlReg.Add(New ERegs("RSRVD"))
                    FECtlReg.Add(New ERegs("Clamp2"))
                    FECtlReg.Add(New ERegs("Clamp1"))
                    FECtlReg.Add(New ERegs("Index_B"))
                    FECtlReg.Add(New ERegs("Index_T"))
                    FECtlReg.Add(New ERegs("Cable2"))
                    FECtlReg.Add(New ERegs("Cable1"))
                    FECtlReg.Add(New ERegs("WR_FLT0"))
                    FECtlReg.Add(New ERegs("WR_FLT1"))
                    FECtlReg.Add(New ERegs("PWR"))
                ' These labels are hexadecimal bit weights: bit 4 is labelled "10" because 1 << 4
                ' = 0x10, and bit 14 is labelled "4000". Bit 15 is labelled as the sign bit.
                Case &H1B
                    FECtlReg.Add(New ERegs("1"))
                    FECtlReg.Add(New ERegs("2"))
                    FECtlReg.Add(New ERegs("4"))
                    FECtlReg.Add(New ERegs("8"))
                    FECtlReg.Add(New ERegs("10"))
                    FECtlReg.Add(New ERegs("20"))
                    FECtlReg.Add(New ERegs("40"))
                    FECtlReg.Add(New ERegs("80"))
                    FECtlReg.Add(New ERegs("100"))
                    FECtlReg.Add(New ERegs("200"))
                    FECtlReg.Add(New ERegs("400"))
                    FECtlReg.Add(New ERegs("800"))
                    FECtlReg.Add(New ERegs("1000"))
                    FECtlReg.Add(New ERegs("2000"))
                    FECtlReg.Add(New ERegs("4000"))
                    FECtlReg.Add(New ERegs("SIGN"))
                Case &H38
                    FECtlReg.Add(New ERegs("Mux A0"))
                    FECtlReg.Add(New ERegs("Mux A1"))
                    FECtlReg.Add(New ERegs("Mux A2"))
                    FECtlReg.Add(New ERegs("Mux A3"))
                    FECtlReg.Add(New ERegs("Mux A4"))
                    FECtlReg.Add(New ERegs("Mux A5"))
                    FECtlReg.Add(New ERegs("Mux A6"))
                    FECtlReg.Add(New ERegs("Mux A7"))
                    FECtlReg.Add(New ERegs("Gain A0"))
                    FECtlReg.Add(New ERegs("Gain A1"))
                    FECtlReg.Add(New ERegs("Gain A2"))
                    FECtlReg.Add(New ERegs("Gain A3"))
                    FECtlReg.Add(New ERegs("Bias0_WR_ON"))
                    FECtlReg.Add(New ERegs("Bias1_WR_ON"))
                    FECtlReg.Add(New ERegs("RSRVD"))
                    FECtlReg.Add(New ERegs("Gen3BAware"))
                Case &H39
                    FECtlReg.Add(New ERegs("Volt-Cur Mode"))
                    FECtlReg.Add(New ERegs("Cur Out Enable"))
                    FECtlReg.Add(New ERegs("Volt Out Enable"))
                    FECtlReg.Add(New ERegs("Dyn Write Gate Enable"))
                    FECtlReg.Add(New ERegs("Gain Control"))
                    FECtlReg.Add(New ERegs("Sensor Select"))
                    FECtlReg.Add(New ERegs("Ref Load Off"))
                    FECtlReg.Add(New ERegs("Aux Source Out"))
                    FECtlReg.Add(New ERegs("RSRVD"))
                    FECtlReg.Add(New ERegs("-Return GND Connect"))
                    FECtlReg.Add(New ERegs("RSRVD"))
                    FECtlReg.Add(New ERegs("RSRVD"))
                    FECtlReg.Add(New ERegs("Fast Switch Time"))
                    FECtlReg.Add(New ERegs("CLMP_EN"))
                    FECtlReg.Add(New ERegs("RSRVD"))
                    FECtlReg.Add(New ERegs("RSRVD"))
                ' Registers 0x3A and 0x3B share one layout; they differ from 0x39 in bits 7 to 11
                ' and bits 14 to 15.
                Case &H3A, &H3B
                    FECtlReg.Add(New ERegs("Volt-Cur Mode"))
                    FECtlReg.Add(New ERegs("Cur Out Enable"))
                    FECtlReg.Add(New ERegs("Volt Out Enable"))
                    FECtlReg.Add(New ERegs("Dyn Write Gate Enable"))
                    FECtlReg.Add(New ERegs("Gain Control"))
                    FECtlReg.Add(New ERegs("Sensor Select"))
                    FECtlReg.Add(New ERegs("Ref Load Off"))
                    FECtlReg.Add(New ERegs("ELGA Source Out"))
                    FECtlReg.Add(New ERegs("ELGB Source Out"))
                    FECtlReg.Add(New ERegs("ELGA- Float"))
                    FECtlReg.Add(New ERegs("ELGB- Float"))
                    FECtlReg.Add(New ERegs("ELGC- Float"))
                    FECtlReg.Add(New ERegs("Fast Switch Time"))
                    FECtlReg.Add(New ERegs("CLMP_EN"))
                    FECtlReg.Add(New ERegs("AuxB_ON"))
                    FECtlReg.Add(New ERegs("AuxB_OUT"))
                ' Bits 12 to 14 of this layout (TST 2V, TST 200mV, TST 20mV) are the same bits
                ' that cmbtestRef_SelectedIndexChanged sets through its 0x7000 mask.
                Case &H3C
                    FECtlReg.Add(New ERegs("ISO_A0"))
                    FECtlReg.Add(New ERegs("ISO_A1"))
                    FECtlReg.Add(New ERegs("ISO_A2"))
                    FECtlReg.Add(New ERegs("ISOgnd DFH"))
                    FECtlReg.Add(New ERegs("ISOgnd Shield"))
                    FECtlReg.Add(New ERegs("ISOgnd E1"))
                    FECtlReg.Add(New ERegs("ISOgnd E2"))
                    FECtlReg.Add(New ERegs("ISOgnd Writer DN"))
                    FECtlReg.Add(New ERegs("ISOgnd Writer UP"))
                    FECtlReg.Add(New ERegs("AUX_A0"))
                    FECtlReg.Add(New ERegs("AUX_A1"))
                    FECtlReg.Add(New ERegs("ISO_GND_A6 AUXB"))
                    FECtlReg.Add(New ERegs("TST 2V"))
                    FECtlReg.Add(New ERegs("TST 200mV"))
                    FECtlReg.Add(New ERegs("TST 20mV"))
                    FECtlReg.Add(New ERegs("Bar_HGA_CLMP"))
                Case &H3D
                    FECtlReg.Add(New ERegs("CH_SEL AC"))
                    FECtlReg.Add(New ERegs("RD_EN AC Read"))
                    FECtlReg.Add(New ERegs("WR_En 0"))
                    FECtlReg.Add(New ERegs("WR_En 1"))
                    FECtlReg.Add(New ERegs("G1_On"))
                    FECtlReg.Add(New ERegs("G2_On"))
                    FECtlReg.Add(New ERegs("PL1L"))
                    FECtlReg.Add(New ERegs("PL2L"))
                    FECtlReg.Add(New ERegs("EN_H1"))
                    FECtlReg.Add(New ERegs("EN_H0"))
                    FECtlReg.Add(New ERegs("BIAS Dyn RW CTRL"))
                    FECtlReg.Add(New ERegs("Diag"))
                    FECtlReg.Add(New ERegs("GRDEN"))
                    FECtlReg.Add(New ERegs("BIAS_SW"))
                    FECtlReg.Add(New ERegs("AC_EN"))
                    FECtlReg.Add(New ERegs("ADC_Channel"))
                Case &H48
                    FECtlReg.Add(New ERegs("H0_STRS"))
                    FECtlReg.Add(New ERegs("H1_STRS"))
                    FECtlReg.Add(New ERegs("PowerMon"))
                    FECtlReg.Add(New ERegs("D3"))
                    FECtlReg.Add(New ERegs("SW_OVWR"))
                    FECtlReg.Add(New ERegs("D5"))
                    FECtlReg.Add(New ERegs("D6"))
                    FECtlReg.Add(New ERegs("D7"))
                    FECtlReg.Add(New ERegs("D8"))
                    FECtlReg.Add(New ERegs("D9"))
                    FECtlReg.Add(New ERegs("D10"))
                    FECtlReg.Add(New ERegs("D11"))
                    FECtlReg.Add(New ERegs("D12"))
                    FECtlReg.Add(New ERegs("D13"))
                    FECtlReg.Add(New ERegs("D14"))
                    FECtlReg.Add(New ERegs("D15"))
                Case &H49
                    FECtlReg.Add(New ERegs("TST_DONE"))
                    FECtlReg.Add(New ERegs("TST_RUN"))
                    FECtlReg.Add(New ERegs("D2"))
                    FECtlReg.Add(New ERegs("D3"))
                    FECtlReg.Add(New ERegs("D4"))
                    FECtlReg.Add(New ERegs("D5"))
                    FECtlReg.Add(New ERegs("D6"))
                    FECtlReg.Add(New ERegs("D7"))
                    FECtlReg.Add(New ERegs("D8"))
                    FECtlReg.Add(New ERegs("D9"))
                    FECtlReg.Add(New ERegs("D10"))
                    FECtlReg.Add(New ERegs("D11"))
                    FECtlReg.Add(New ERegs("D12"))
                    FECtlReg.Add(New ERegs("D13"))
                    FECtlReg.Add(New ERegs("D14"))
                    FECtlReg.Add(New ERegs("D15"))
                ' These three registers share decimal bit weights, +1 through +32768, so all 16
                ' bits are labelled as magnitude and there is no sign bit.
                Case &H4A,
                     &H4B,
                     &H4C
                    FECtlReg.Add(New ERegs("+1"))
                    FECtlReg.Add(New ERegs("+2"))
                    FECtlReg.Add(New ERegs("+4"))
                    FECtlReg.Add(New ERegs("+8"))
                    FECtlReg.Add(New ERegs("+16"))
                    FECtlReg.Add(New ERegs("+32"))
                    FECtlReg.Add(New ERegs("+64"))
                    FECtlReg.Add(New ERegs("+128"))
                    FECtlReg.Add(New ERegs("+256"))
                    FECtlReg.Add(New ERegs("+512"))
                    FECtlReg.Add(New ERegs("+1024"))
                    FECtlReg.Add(New ERegs("+2048"))
                    FECtlReg.Add(New ERegs("+4096"))
                    FECtlReg.Add(New ERegs("+8192"))
                    FECtlReg.Add(New ERegs("+16384"))
                    FECtlReg.Add(New ERegs("+32768"))
                Case &H4D
                    FECtlReg.Add(New ERegs("D0"))
                    FECtlReg.Add(New ERegs("D1"))
                    FECtlReg.Add(New ERegs("D2"))
                    FECtlReg.Add(New ERegs("D3"))
                    FECtlReg.Add(New ERegs("D4"))
                    FECtlReg.Add(New ERegs("D5"))
                    FECtlReg.Add(New ERegs("D6"))
                    FECtlReg.Add(New ERegs("D7"))
                    FECtlReg.Add(New ERegs("D8"))
                    FECtlReg.Add(New ERegs("D9"))
                    FECtlReg.Add(New ERegs("D10"))
                    FECtlReg.Add(New ERegs("D11"))
                    FECtlReg.Add(New ERegs("D12"))
                    FECtlReg.Add(New ERegs("D13"))
                    FECtlReg.Add(New ERegs("D14"))
                    FECtlReg.Add(New ERegs("D15"))
                Case &H58
                    FECtlReg.Add(New ERegs("INTF_SEL0"))
                    FECtlReg.Add(New ERegs("INTF_SEL1"))
                    FECtlReg.Add(New ERegs("INTF_SEL2"))
                    FECtlReg.Add(New ERegs("D3"))
                    FECtlReg.Add(New ERegs("D4"))
                    FECtlReg.Add(New ERegs("D5"))
                    FECtlReg.Add(New ERegs("D6"))
                    FECtlReg.Add(New ERegs("D7"))
                    FECtlReg.Add(New ERegs("D8"))
                    FECtlReg.Add(New ERegs("D9"))
                    FECtlReg.Add(New ERegs("D10"))
                    FECtlReg.Add(New ERegs("D11"))
                    FECtlReg.Add(New ERegs("D12"))
                    FECtlReg.Add(New ERegs("D13"))
                    FECtlReg.Add(New ERegs("D14"))
                    FECtlReg.Add(New ERegs("D15"))
                Case &H59
                    FECtlReg.Add(New ERegs("PWR1_OK"))
                    FECtlReg.Add(New ERegs("PWR2_OK"))
                    FECtlReg.Add(New ERegs("PWR3_OK"))
                    FECtlReg.Add(New ERegs("PWR4_OK"))
                    FECtlReg.Add(New ERegs("PWR5_OK"))
                    FECtlReg.Add(New ERegs("PWR6_OK"))
                    FECtlReg.Add(New ERegs("SNS1"))
                    FECtlReg.Add(New ERegs("SNS2"))
                    FECtlReg.Add(New ERegs("D8"))
                    FECtlReg.Add(New ERegs("D9"))
                    FECtlReg.Add(New ERegs("D10"))
                    FECtlReg.Add(New ERegs("D11"))
                    FECtlReg.Add(New ERegs("D12"))
                    FECtlReg.Add(New ERegs("D13"))
                    FECtlReg.Add(New ERegs("D14"))
                    FECtlReg.Add(New ERegs("D15"))
                Case &H5A
                    FECtlReg.Add(New ERegs("+5S1"))
                    FECtlReg.Add(New ERegs("+5S2"))
                    FECtlReg.Add(New ERegs("+5S3"))
                    FECtlReg.Add(New ERegs("+5S4"))
                    FECtlReg.Add(New ERegs("+5S5"))
                    FECtlReg.Add(New ERegs("+5S6"))
                    FECtlReg.Add(New ERegs("D6"))
                    FECtlReg.Add(New ERegs("D7"))
                    FECtlReg.Add(New ERegs("nRW[1]"))
                    FECtlReg.Add(New ERegs("nRW[2]"))
                    FECtlReg.Add(New ERegs("nRW[3]"))
                    FECtlReg.Add(New ERegs("nRW[4]"))
                    FECtlReg.Add(New ERegs("nRW[5]"))
                    FECtlReg.Add(New ERegs("nRW[6]"))
                    FECtlReg.Add(New ERegs("WR_DIS"))
                    FECtlReg.Add(New ERegs("WR_EN"))
                ' Any address not listed above falls back to plain bit names.
                Case Else
                    FECtlReg.Add(New ERegs("D0"))
                    FECtlReg.Add(New ERegs("D1"))
                    FECtlReg.Add(New ERegs("D2"))
                    FECtlReg.Add(New ERegs("D3"))
                    FECtlReg.Add(New ERegs("D4"))
                    FECtlReg.Add(New ERegs("D5"))
                    FECtlReg.Add(New ERegs("D6"))
                    FECtlReg.Add(New ERegs("D7"))
                    FECtlReg.Add(New ERegs("D8"))
                    FECtlReg.Add(New ERegs("D9"))
                    FECtlReg.Add(New ERegs("D10"))
                    FECtlReg.Add(New ERegs("D11"))
                    FECtlReg.Add(New ERegs("D12"))
                    FECtlReg.Add(New ERegs("D13"))
                    FECtlReg.Add(New ERegs("D14"))
                    FECtlReg.Add(New ERegs("D15"))

            End Select
            ' Each row gets mask 1 << Idx. The shift is done in Integer, so for Idx 15 it yields
            ' 32768, which does not fit a Short. GetBytes returns four little-endian bytes on a
            ' little-endian machine, and ToInt16 reads the low two, giving -32768 (0x8000) with no
            ' overflow exception.
            For Idx = 0 To FECtlReg.Count - 1
                ' The read and write flags start cleared so that the refresh below sets the
                ' readback from a known state.
                FECtlReg.Item(Idx).WR = False
                FECtlReg.Item(Idx).RD = False
                FECtlReg.Item(Idx).RegAddr = RegAddr
                FECtlReg.Item(Idx).BitMask = BitConverter.ToInt16(
                                            BitConverter.GetBytes(1 << Idx), 0)
            Next Idx

            ' The grid is bound to the same list object that later steps modify.
            grdFECtlReg.DataSource = FECtlReg
            ' The refresh button's handler is called directly, with the button as sender, to read
            ' the register values for the new table.
            cmdRegisterRefresh_Click(cmdRegisterRefresh, New EventArgs())

            ' WR is set equal to RD after the refresh, so whatever RD holds once the refresh has
            ' run becomes the starting write state of every bit.
            For Idx = 0 To FECtlReg.Count - 1
                FECtlReg.Item(Idx).WR = FECtlReg.Item(Idx).RD
            Next Idx
            ' The WR values were changed after binding, so the grid is rebound to show them.
            DGVRebind(grdFECtlReg)
        Catch excep As Exception
            ' Errors are reported under the name "cmbbarg3_Click" rather than this handler's own
            ' name.
            ExceptionHandler("cmbbarg3_Click", excep, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' The selected gain index is passed straight to ResistanceGainSelect, so the combo order must
    ''' match the index values that property expects. Selection changes made while Localupdate is
    ''' set are ignored.
    ''' </summary>
    Private Sub cmbBarG3Gain_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmbBarg3Gain.SelectedIndexChanged
        If Localupdate Then Exit Sub
        BarG3.ResistanceGainSelect = cmbBarg3Gain.SelectedIndex
    End Sub

    ''' <summary>
    ''' Serves both bias-mode combos. The DFH combo drives channel dfh0, and any other sender,
    ''' meaning the ELG combo, drives elg0. The selected index is used as the mode value.
    ''' </summary>
    Private Sub cmbBiasMode_SelectedIndexChanged(eventSender As ComboBox, eventArgs As System.EventArgs) Handles _
        cmbBiasModeDFH.SelectedIndexChanged, cmbBiasModeELG.SelectedIndexChanged
        Try
            ' While Localupdate is set, changes to the combo are not written to BarG3.
            If Localupdate Then Exit Sub
            If eventSender Is cmbBiasModeDFH Then
                BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh0) = CShort(eventSender.SelectedIndex)
            Else
                BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) = CShort(eventSender.SelectedIndex)
            End If
        Catch excep As Exception
            ExceptionHandler(NameOf(cmbBiasMode_SelectedIndexChanged), excep, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' A channel change re-runs the default-ADC-calibration checkbox handler. Unlike most handlers
    ''' here, it has no Localupdate guard.
    ''' </summary>
    Private Sub cmbChan_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmbChan.SelectedIndexChanged
        chkUseDefADCCalib_Click()
    End Sub
    ''' <summary>
    ''' The selected index becomes the ISO multiplexer address directly.
    ''' </summary>
    Private Sub cmbISOSource_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmbISOSource.SelectedIndexChanged
        If Localupdate Then Exit Sub
        BarG3.ISOMuxAddr = cmbISOSource.SelectedIndex
    End Sub
    ''' <summary>
    ''' MuxAddr packs the P selection in the low nibble and the N selection in the high nibble; each
    ''' combo replaces only its own nibble.
    ''' </summary>
    Private Sub cmbMux_SelectedIndexChanged(eventSender As ComboBox, eventArgs As System.EventArgs) Handles cmbMuxN.SelectedIndexChanged, cmbMuxP.SelectedIndexChanged
        If Localupdate Then Exit Sub
        If eventSender Is cmbMuxP Then
            ' And binds tighter than Or. For example, MuxAddr 0x35 with P index 7 gives (0x35 And
            ' 0xF0) Or 7 = 0x37.
            BarG3.MuxAddr = BarG3.MuxAddr And &HF0S Or eventSender.SelectedIndex
        Else
            ' With MuxAddr 0x35 and N index 2, the result is (0x35 And 0x0F) Or (2 << 4) = 0x25.
            ' The shift binds tighter than And and Or.
            BarG3.MuxAddr = BarG3.MuxAddr And &HFS Or eventSender.SelectedIndex << 4
        End If
    End Sub
    Private Sub cmbtestRef_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmbtestRef.SelectedIndexChanged
        If Localupdate Then Exit Sub
        ' The mask covers bits 12 to 14 of register 0x3C. SetRegBits receives the mask and the new
        ' bit values for those bits.
        Const Mask As Short = &H7000S

        ' Index 0 clears all three bits, and indexes 1 to 3 set exactly one of bits 12, 13 or 14.
        ' Any other index, such as -1 when nothing is selected, writes nothing.
        Select Case cmbtestRef.SelectedIndex
            Case 0
                BarG3.SetRegBits(&H3C, Mask, &H0S)
            Case 1
                BarG3.SetRegBits(&H3C, Mask, &H1000S)
            Case 2
                BarG3.SetRegBits(&H3C, Mask, &H2000S)
            Case 3
                BarG3.SetRegBits(&H3C, Mask, &H4000S)
        End Select
    End Sub
    ''' <summary>
    ''' Shared by the four DAC buttons. Each button's Tag holds its channel number, which selects
    ''' the matching entry from each of the four control arrays and the register 0x29 + Chan.
    ''' </summary>
    Private Sub cmdG2Dac_Click(eventSender As Button, eventArgs As System.EventArgs) Handles cmdG2Dac0.Click, cmdG2Dac1.Click, cmdG2Dac2.Click, cmdG2Dac3.Click
        Dim Chan As Integer

        Chan = CInt(eventSender.Tag)
        Dim DACN() As TextBox = {txtDacN0, txtDacN1, txtDacN2, txtDacN3}
        Dim DACGain() As TextBox = {txtDacNGain0, txtDacNGain1, txtDacNGain2, txtDacNGain3}
        Dim DACOffset() As TextBox = {txtDacNOffs0, txtDacNOffs1, txtDacNOffs2, txtDacNOffs3}
        Dim DACLabel() As Label = {lblDacNHex0, lblDacNHex1, lblDacNHex2, lblDacNHex3}
        Dim Setting As Single
        Try
            ' The setting is converted from text with CSng. Text that does not convert throws and
            ' is reported by the Catch.
            Setting = CSng(DACN(Chan).Text)

            ' Calibrated path: assigning AuxBias lets BarG3 work out the code itself. The code is
            ' then read back from register 0x29 + Chan and shown in hex, and the gain and offset
            ' boxes are filled from BarG3 for the channel's current mode. The last argument is
            ' True unless the mode is mode5V.
            If chkDefDACCAlib.Checked Then
                BarG3.AuxBias(cls2xBarG3.eDACCHAN.dfh0 + Chan) = Setting
                DACLabel(Chan).Text = BarG3.GetRegister(&H29 + Chan, True).ToString("X")
                DACGain(Chan).Text = BarG3.AuxBiasDACGain(CShort(cls2xBarG3.eDACCHAN.dfh0 + Chan),
                            CShort(BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh0 + Chan)),
                            CLogic(BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh0 + Chan) <> cls2xBarG3.EAuxMode.mode5V))
                DACOffset(Chan).Text = BarG3.AuxBiasDACOffs(CShort(cls2xBarG3.eDACCHAN.dfh0 + Chan),
                            CShort(BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh0 + Chan)),
                            CLogic(BarG3.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh0 + Chan) <> cls2xBarG3.EAuxMode.mode5V))
            Else
                ' Manual path: the code is worked out here from the gain and offset typed on the
                ' form.
                Dim gain As Double
                Dim Offset As Double
                Dim DACCode As Integer
                gain = CDbl(DACGain(Chan).Text)
                ' The offset text is divided by 1000 before it is added to Setting * gain.
                Offset = CDbl(DACOffset(Chan).Text) / 1000
                ' A zero gain leaves without writing anything. This also keeps the
                ' back-calculation below from dividing by zero.
                If gain = 0 Then Exit Sub
                ' Maps -5 to +5 onto 0 to 65536. For example, setting 1 with gain 1 and offset 0
                ' gives (1 + 5) * 6553.6 = 39321.6, which CType rounds to 39322; setting 0 gives
                ' 32768.
                DACCode = CType((Setting * gain + Offset + 5) * 65536 / 10, Integer)
                ' The code is clamped to the 16-bit range. An input mapping to exactly +5 gives
                ' 65536 and is cut to 65535, and anything under -5 becomes 0.
                If DACCode < 0 Then DACCode = 0
                If DACCode > 65535 Then DACCode = 65535
                ' All 16 bits of the channel register are replaced. This is the same register that
                ' the calibrated path reads back.
                BarG3.SetRegBits(CShort(&H29 + Chan), 65535, DACCode)
                ' The box is rewritten with the value the clamped code actually produces, rounded
                ' to four places. Code 39322 gives 10 * 39322 / 65536 - 5 = 1.00006, shown as
                ' 1.0001.
                DACN(Chan).Text = CStr(Math.Round((10 * DACCode / 65536 - 5 - Offset) / gain, 4))
                ' The hex label shows the code that was written.
                DACLabel(Chan).Text = DACCode.ToString("X")
            End If
        Catch excep As Exception
            ' Errors from either path, including text that fails to convert, are reported under
            ' this handler's name.
            ExceptionHandler(NameOf(cmdG2Dac_Click), excep, ErrModID)
        End Try
    End Sub

#End Region

End Class
