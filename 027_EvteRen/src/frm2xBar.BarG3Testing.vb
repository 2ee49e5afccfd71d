' Event handlers for a device test form that push control changes to DeviceObj and read values
' back for display. They cover preamp idle events, gain, bias mode, mux and ISO mux settings, test
' reference bits, aux bias DAC writes, and a voltage and resistance measurement. Most setters
' return early while Localupdate is True, so the form can fill its controls in code without
' writing them to the device. The register combo handler rebuilds FECtlReg as sixteen bit rows for
' the chosen address, binds it to the grid, runs the refresh handler, and then seeds each row's WR
' from RD. The calibration code sets DeviceObj.DisableSenseRescompforCalibration to True before
' its device reads and sets it back to False on each exit path after that.
Imports EvteRen.modMain

Partial Friend Class frm2xBar
    Inherits System.Windows.Forms.Form
    Implements frmMain.subForm

    ''' <summary>
    ''' The sense is inverted: an unchecked box raises IdleHeadSelectON and a checked box raises
    ''' IdleHeadSelectOFF.
    ''' </summary>
    Private Sub chkDisableIdleMode_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDisableIdleMode.CheckedChanged
        If chkDisableIdleMode.CheckState = CheckState.Unchecked Then
            DeviceObj.CurPreamp.RaisePreampEvent("IdleHeadSelectON")
        Else
            DeviceObj.CurPreamp.RaisePreampEvent("IdleHeadSelectOFF")
        End If
    End Sub

    ''' <summary>
    ''' Has no parameters, so cmbChan_SelectedIndexChanged and cmdMEasureV_Click can also call it
    ''' directly. When default calibration is checked, the manual gain and offset boxes are locked
    ''' and show the device's stored values for the selected channel. When it is unchecked, the
    ''' boxes are unlocked and keep whatever text they already hold.
    ''' </summary>
    Private Sub chkUseDefADCCalib_Click() Handles chkUseDefADCCalib.Click
        Try
            Me.txtVMeasGain.Enabled = Not Me.chkUseDefADCCalib.Checked
            Me.txtVMeasOffs.Enabled = Not Me.chkUseDefADCCalib.Checked
            ' Set before DCGain and LowGainOffs are read, then cleared on both the normal path and
            ' the exception path.
            DeviceObj.DisableSenseRescompforCalibration = True
            If Me.chkUseDefADCCalib.Checked Then
                ' Uses the one-argument forms of DCGain and LowGainOffs, keyed by channel index
                ' only. cmdMEasureV_Click uses two-argument forms that also take a gain select.
                Me.txtVMeasGain.Text = DeviceObj.DCGain(Me.cmbChan.SelectedIndex)
                Me.txtVMeasOffs.Text = DeviceObj.LowGainOffs(Me.cmbChan.SelectedIndex)
            End If
            DeviceObj.DisableSenseRescompforCalibration = False
        Catch ex As Exception
            DeviceObj.DisableSenseRescompforCalibration = False
            ExceptionHandler("chkUseDefADCCalib", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the bit list for the register address chosen in cmbBarG3. Each Select branch adds
    ''' exactly sixteen named rows, and a row's position in the list is its bit number, so the order
    ''' of the Add calls matters.
    ''' </summary>
    Private Sub cmbBarG3_SelectedIndexChanged(ByVal eventSender As System.Windows.Forms.ComboBox, ByVal eventArgs As System.EventArgs) Handles cmbBarG3.SelectedIndexChanged
        Try
            ' Cleared first so the list holds only the new register's sixteen rows. Without this,
            ' indexes 16 and up would pick up the old rows, and their masks would wrap because of
            ' the And &HF below.
            Me.FECtlReg.Clear()
            ' Reads the first two characters of the combo text as hex, so text starting with "3C"
            ' gives &H3C (60). Text shorter than two characters, or that is not hex, throws and
            ' goes to ExceptionHandler.
            Dim rAddr As Short = Short.Parse(Me.cmbBarG3.Text.Substring(0, 2), Globalization.NumberStyles.HexNumber)
            ' Addresses with no case of their own fall to Case Else, which uses generic names D0
            ' to D15.
            Select Case rAddr
                Case &H8
                    Me.FECtlReg.Add(New ERegs("INT_ADDR0"))
                    Me.FECtlReg.Add(New ERegs("INT_ADDR1"))
                    Me.FECtlReg.Add(New ERegs("INT_ADDR2"))
                    Me.FECtlReg.Add(New ERegs("RSRVD"))
                    Me.FECtlReg.Add(New ERegs("RSRVD")) 'Bit 4
                    Me.FECtlReg.Add(New ERegs("RSRVD"))
                    Me.FECtlReg.Add(New ERegs("RSRVD"))
                    Me.FECtlReg.Add(New ERegs("Clamp2"))
                    Me.FECtlReg.Add(New ERegs("Clamp1"))
                    Me.FECtlReg.Add(New ERegs("Index_B"))
                    Me.FECtlReg.Add(New ERegs("Index_T"))
                    Me.FECtlReg.Add(New ERegs("Cable2"))
                    Me.FECtlReg.Add(New ERegs("Cable1"))
                    Me.FECtlReg.Add(New ERegs("WR_FLT0"))
                    Me.FECtlReg.Add(New ERegs("WR_FLT1"))
                    Me.FECtlReg.Add(New ERegs("PWR"))
                Case &H1B
                    Me.FECtlReg.Add(New ERegs("1"))
                    Me.FECtlReg.Add(New ERegs("2"))
                    Me.FECtlReg.Add(New ERegs("4"))
                    Me.FECtlReg.Add(New ERegs("8"))
                    Me.FECtlReg.Add(New ERegs("10"))
                    Me.FECtlReg.Add(New ERegs("20"))
                    Me.FECtlReg.Add(New ERegs("40"))
                    Me.FECtlReg.Add(New ERegs("80"))
                    Me.FECtlReg.Add(New ERegs("100"))
                    Me.FECtlReg.Add(New ERegs("200"))
                    Me.FECtlReg.Add(New ERegs("400"))
                    Me.FECtlReg.Add(New ERegs("800"))
                    Me.FECtlReg.Add(New ERegs("1000"))
                    Me.FECtlReg.Add(New ERegs("2000"))
                    Me.FECtlReg.Add(New ERegs("4000"))
                    Me.FECtlReg.Add(New ERegs("SIGN"))
                Case &H38
                    Me.FECtlReg.Add(New ERegs("Mux A0"))
                    Me.FECtlReg.Add(New ERegs("Mux A1"))
                    Me.FECtlReg.Add(New ERegs("Mux A2"))
                    Me.FECtlReg.Add(New ERegs("Mux A3"))
                    Me.FECtlReg.Add(New ERegs("Mux A4"))
                    Me.FECtlReg.Add(New ERegs("Mux A5"))
                    Me.FECtlReg.Add(New ERegs("Mux A6"))
                    Me.FECtlReg.Add(New ERegs("Mux A7"))
                    Me.FECtlReg.Add(New ERegs("Gain A0"))
                    Me.FECtlReg.Add(New ERegs("Gain A1"))
                    Me.FECtlReg.Add(New ERegs("Gain A2"))
                    Me.FECtlReg.Add(New ERegs("Gain A3"))
                    Me.FECtlReg.Add(New ERegs("Bias0_WR_ON"))
                    Me.FECtlReg.Add(New ERegs("Bias1_WR_ON"))
                    Me.FECtlReg.Add(New ERegs("RSRVD"))
                    Me.FECtlReg.Add(New ERegs("Gen3BAware"))
                Case &H39
                    Me.FECtlReg.Add(New ERegs("Volt-Cur Mode"))
                    Me.FECtlReg.Add(New ERegs("Cur Out Enable"))
                    Me.FECtlReg.Add(New ERegs("Volt Out Enable"))
                    Me.FECtlReg.Add(New ERegs("Dyn Write Gate Enable"))
                    Me.FECtlReg.Add(New ERegs("Gain Control"))
                    Me.FECtlReg.Add(New ERegs("Sensor Select"))
                    Me.FECtlReg.Add(New ERegs("Ref Load Off"))
                    Me.FECtlReg.Add(New ERegs("Aux Source Out"))
                    Me.FECtlReg.Add(New ERegs("RSRVD"))
                    Me.FECtlReg.Add(New ERegs("-Return GND Connect"))
                    Me.FECtlReg.Add(New ERegs("RSRVD"))
                    Me.FECtlReg.Add(New ERegs("RSRVD")) '11
                    Me.FECtlReg.Add(New ERegs("Fast Switch Time"))
                    Me.FECtlReg.Add(New ERegs("CLMP_EN"))
                    Me.FECtlReg.Add(New ERegs("RSRVD"))
                    Me.FECtlReg.Add(New ERegs("RSRVD"))
                Case &H3A, &H3B
                    Me.FECtlReg.Add(New ERegs("Volt-Cur Mode"))
                    Me.FECtlReg.Add(New ERegs("Cur Out Enable"))
                    Me.FECtlReg.Add(New ERegs("Volt Out Enable"))
                    Me.FECtlReg.Add(New ERegs("Dyn Write Gate Enable"))
                    Me.FECtlReg.Add(New ERegs("Gain Control"))
                    Me.FECtlReg.Add(New ERegs("Sensor Select"))
                    Me.FECtlReg.Add(New ERegs("Ref Load Off"))
                    Me.FECtlReg.Add(New ERegs("ELGA Source Out"))
                    Me.FECtlReg.Add(New ERegs("ELGB Source Out"))
                    Me.FECtlReg.Add(New ERegs("ELGA- Float"))
                    Me.FECtlReg.Add(New ERegs("ELGB- Float"))
                    Me.FECtlReg.Add(New ERegs("ELGC- Float")) '11
                    Me.FECtlReg.Add(New ERegs("Fast Switch Time"))
                    Me.FECtlReg.Add(New ERegs("CLMP_EN"))
                    Me.FECtlReg.Add(New ERegs("AuxB_ON"))
                    Me.FECtlReg.Add(New ERegs("AuxB_OUT"))
                Case &H3C
                    Me.FECtlReg.Add(New ERegs("ISO_A0"))
                    Me.FECtlReg.Add(New ERegs("ISO_A1"))
                    Me.FECtlReg.Add(New ERegs("ISO_A2")) 'D2
                    Me.FECtlReg.Add(New ERegs("ISOgnd DFH"))
                    Me.FECtlReg.Add(New ERegs("ISOgnd Shield"))
                    Me.FECtlReg.Add(New ERegs("ISOgnd E1")) 'D5
                    Me.FECtlReg.Add(New ERegs("ISOgnd E2"))
                    Me.FECtlReg.Add(New ERegs("ISOgnd Writer DN"))
                    Me.FECtlReg.Add(New ERegs("ISOgnd Writer UP"))
                    Me.FECtlReg.Add(New ERegs("AUX_A0"))
                    Me.FECtlReg.Add(New ERegs("AUX_A1")) 'D10
                    Me.FECtlReg.Add(New ERegs("ISO_GND_A6 AUXB"))
                    Me.FECtlReg.Add(New ERegs("TST 2V"))
                    Me.FECtlReg.Add(New ERegs("TST 200mV"))
                    Me.FECtlReg.Add(New ERegs("TST 20mV"))
                    Me.FECtlReg.Add(New ERegs("Bar_HGA_CLMP"))
                Case &H3D
                    Me.FECtlReg.Add(New ERegs("CH_SEL AC"))
                    Me.FECtlReg.Add(New ERegs("RD_EN AC Read"))
                    Me.FECtlReg.Add(New ERegs("WR_En 0"))
                    Me.FECtlReg.Add(New ERegs("WR_En 1"))
                    Me.FECtlReg.Add(New ERegs("G1_On"))
                    Me.FECtlReg.Add(New ERegs("G2_On"))
                    Me.FECtlReg.Add(New ERegs("PL1L"))
                    Me.FECtlReg.Add(New ERegs("PL2L"))
                    Me.FECtlReg.Add(New ERegs("EN_H0"))
                    Me.FECtlReg.Add(New ERegs("EN_H1"))
                    Me.FECtlReg.Add(New ERegs("BIAS Dyn RW CTRL"))
                    Me.FECtlReg.Add(New ERegs("Diag"))
                    Me.FECtlReg.Add(New ERegs("GRDEN"))
                    Me.FECtlReg.Add(New ERegs("BIAS_SW"))
                    Me.FECtlReg.Add(New ERegs("AC_EN"))
                    Me.FECtlReg.Add(New ERegs("ADC_Channel"))
                Case &H48
                    Me.FECtlReg.Add(New ERegs("H0_STRS"))
                    Me.FECtlReg.Add(New ERegs("H1_STRS"))
                    Me.FECtlReg.Add(New ERegs("PowerMon"))
                    Me.FECtlReg.Add(New ERegs("D3"))
                    Me.FECtlReg.Add(New ERegs("SW_OVWR"))
                    Me.FECtlReg.Add(New ERegs("D5"))
                    Me.FECtlReg.Add(New ERegs("D6"))
                    Me.FECtlReg.Add(New ERegs("D7"))
                    Me.FECtlReg.Add(New ERegs("D8"))
                    Me.FECtlReg.Add(New ERegs("D9"))
                    Me.FECtlReg.Add(New ERegs("D10"))
                    Me.FECtlReg.Add(New ERegs("D11"))
                    Me.FECtlReg.Add(New ERegs("D12"))
                    Me.FECtlReg.Add(New ERegs("D13"))
                    Me.FECtlReg.Add(New ERegs("D14"))
                    Me.FECtlReg.Add(New ERegs("D15"))
                Case &H49
                    Me.FECtlReg.Add(New ERegs("TST_DONE"))
                    Me.FECtlReg.Add(New ERegs("TST_RUN"))
                    Me.FECtlReg.Add(New ERegs("D2"))
                    Me.FECtlReg.Add(New ERegs("D3"))
                    Me.FECtlReg.Add(New ERegs("D4"))
                    Me.FECtlReg.Add(New ERegs("D5"))
                    Me.FECtlReg.Add(New ERegs("D6"))
                    Me.FECtlReg.Add(New ERegs("D7"))
                    Me.FECtlReg.Add(New ERegs("D8"))
                    Me.FECtlReg.Add(New ERegs("D9"))
                    Me.FECtlReg.Add(New ERegs("D10"))
                    Me.FECtlReg.Add(New ERegs("D11"))
                    Me.FECtlReg.Add(New ERegs("D12"))
                    Me.FECtlReg.Add(New ERegs("D13"))
                    Me.FECtlReg.Add(New ERegs("D14"))
                    Me.FECtlReg.Add(New ERegs("D15"))
                ' Three addresses share one layout whose names are the binary weights +1 through
                ' +32768.
                Case &H4A, &H4B, &H4C
                    Me.FECtlReg.Add(New ERegs("+1"))
                    Me.FECtlReg.Add(New ERegs("+2"))
                    Me.FECtlReg.Add(New ERegs("+4"))
                    Me.FECtlReg.Add(New ERegs("+8"))
                    Me.FECtlReg.Add(New ERegs("+16"))
                    Me.FECtlReg.Add(New ERegs("+32"))
                    Me.FECtlReg.Add(New ERegs("+64"))
                    Me.FECtlReg.Add(New ERegs("+128"))
                    Me.FECtlReg.Add(New ERegs("+256"))
                    Me.FECtlReg.Add(New ERegs("+512"))
                    Me.FECtlReg.Add(New ERegs("+1024"))
                    Me.FECtlReg.Add(New ERegs("+2048"))
                    Me.FECtlReg.Add(New ERegs("+4096"))
                    Me.FECtlReg.Add(New ERegs("+8192"))
                    Me.FECtlReg.Add(New ERegs("+16384"))
                    Me.FECtlReg.Add(New ERegs("+32768"))
                Case &H4D
                    Me.FECtlReg.Add(New ERegs("D0"))
                    Me.FECtlReg.Add(New ERegs("D1"))
                    Me.FECtlReg.Add(New ERegs("D2"))
                    Me.FECtlReg.Add(New ERegs("D3"))
                    Me.FECtlReg.Add(New ERegs("D4"))
                    Me.FECtlReg.Add(New ERegs("D5"))
                    Me.FECtlReg.Add(New ERegs("D6"))
                    Me.FECtlReg.Add(New ERegs("D7"))
                    Me.FECtlReg.Add(New ERegs("D8"))
                    Me.FECtlReg.Add(New ERegs("D9"))
                    Me.FECtlReg.Add(New ERegs("D10"))
                    Me.FECtlReg.Add(New ERegs("D11"))
                    Me.FECtlReg.Add(New ERegs("D12"))
                    Me.FECtlReg.Add(New ERegs("D13"))
                    Me.FECtlReg.Add(New ERegs("D14"))
                    Me.FECtlReg.Add(New ERegs("D15"))
                Case &H58
                    Me.FECtlReg.Add(New ERegs("INTF_SEL0"))
                    Me.FECtlReg.Add(New ERegs("INTF_SEL1"))
                    Me.FECtlReg.Add(New ERegs("INTF_SEL2"))
                    Me.FECtlReg.Add(New ERegs("D3"))
                    Me.FECtlReg.Add(New ERegs("D4"))
                    Me.FECtlReg.Add(New ERegs("D5"))
                    Me.FECtlReg.Add(New ERegs("D6"))
                    Me.FECtlReg.Add(New ERegs("D7"))
                    Me.FECtlReg.Add(New ERegs("D8"))
                    Me.FECtlReg.Add(New ERegs("D9"))
                    Me.FECtlReg.Add(New ERegs("D10"))
                    Me.FECtlReg.Add(New ERegs("D11"))
                    Me.FECtlReg.Add(New ERegs("D12"))
                    Me.FECtlReg.Add(New ERegs("D13"))
                    Me.FECtlReg.Add(New ERegs("D14"))
                    Me.FECtlReg.Add(New ERegs("D15"))
                Case &H59
                    Me.FECtlReg.Add(New ERegs("PWR1_OK"))
                    Me.FECtlReg.Add(New ERegs("PWR2_OK"))
                    Me.FECtlReg.Add(New ERegs("PWR3_OK"))
                    Me.FECtlReg.Add(New ERegs("PWR4_OK"))
                    Me.FECtlReg.Add(New ERegs("PWR5_OK"))
                    Me.FECtlReg.Add(New ERegs("PWR6_OK"))
                    Me.FECtlReg.Add(New ERegs("SNS1"))
                    Me.FECtlReg.Add(New ERegs("SNS2"))
                    Me.FECtlReg.Add(New ERegs("D8"))
                    Me.FECtlReg.Add(New ERegs("D9"))
                    Me.FECtlReg.Add(New ERegs("D10"))
                    Me.FECtlReg.Add(New ERegs("D11"))
                    Me.FECtlReg.Add(New ERegs("D12"))
                    Me.FECtlReg.Add(New ERegs("D13"))
                    Me.FECtlReg.Add(New ERegs("D14"))
                    Me.FECtlReg.Add(New ERegs("D15"))
                Case &H5A
                    Me.FECtlReg.Add(New ERegs("+5S1"))
                    Me.FECtlReg.Add(New ERegs("+5S2"))
                    Me.FECtlReg.Add(New ERegs("+5S3"))
                    Me.FECtlReg.Add(New ERegs("+5S4"))
                    Me.FECtlReg.Add(New ERegs("+5S5"))
                    Me.FECtlReg.Add(New ERegs("+5S6"))
                    Me.FECtlReg.Add(New ERegs("D6"))
                    Me.FECtlReg.Add(New ERegs("D7"))
                    Me.FECtlReg.Add(New ERegs("nRW[1]"))
                    Me.FECtlReg.Add(New ERegs("nRW[2]"))
                    Me.FECtlReg.Add(New ERegs("nRW[3]"))
                    Me.FECtlReg.Add(New ERegs("nRW[4]"))
                    Me.FECtlReg.Add(New ERegs("nRW[5]"))
                    Me.FECtlReg.Add(New ERegs("nRW[6]"))
                    Me.FECtlReg.Add(New ERegs("WR_DIS"))
                    Me.FECtlReg.Add(New ERegs("WR_EN"))
                Case Else
                    Me.FECtlReg.Add(New ERegs("D0"))
                    Me.FECtlReg.Add(New ERegs("D1"))
                    Me.FECtlReg.Add(New ERegs("D2"))
                    Me.FECtlReg.Add(New ERegs("D3"))
                    Me.FECtlReg.Add(New ERegs("D4"))
                    Me.FECtlReg.Add(New ERegs("D5"))
                    Me.FECtlReg.Add(New ERegs("D6"))
                    Me.FECtlReg.Add(New ERegs("D7"))
                    Me.FECtlReg.Add(New ERegs("D8"))
                    Me.FECtlReg.Add(New ERegs("D9"))
                    Me.FECtlReg.Add(New ERegs("D10"))
                    Me.FECtlReg.Add(New ERegs("D11"))
                    Me.FECtlReg.Add(New ERegs("D12"))
                    Me.FECtlReg.Add(New ERegs("D13"))
                    Me.FECtlReg.Add(New ERegs("D14"))
                    Me.FECtlReg.Add(New ERegs("D15"))
            End Select
            ' Every row starts with WR and RD False and takes the address and a one-bit mask. For
            ' example, i = 0 gives mask 1 and i = 15 gives &H8000. The And &HF keeps the shift
            ' count between 0 and 15.
            For i As Short = 0 To Me.FECtlReg.Count - 1
                Me.FECtlReg(i).WR = False
                Me.FECtlReg(i).RD = False
                Me.FECtlReg(i).RegAddr = rAddr
                Me.FECtlReg(i).BitMask = 1 << (i And &HF)
            Next
            ' Bound before the refresh call so the grid shows the rows that refresh works on.
            Me.grdFECtlReg.DataSource = Me.FECtlReg
            ' Called directly, with the refresh button as sender. It runs after binding and before
            ' the copy loop below, so any RD values it sets become the starting WR values.
            cmdRegisterRefresh_Click(Me.cmdRegisterRefresh, New System.EventArgs)
            ' Copies each bit's read state into its write state, so the write column starts out
            ' matching the register as read.
            For i As Short = 0 To Me.FECtlReg.Count - 1
                Me.FECtlReg(i).WR = Me.FECtlReg(i).RD
            Next
            ' Rebinds the grid so the changed WR values are shown.
            DGVRebind(Me.grdFECtlReg)
        Catch ex As Exception
            ExceptionHandler("cmbbarg3_Click", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the selected index straight to DCGainSelect. The Localupdate guard stops programmatic
    ''' updates to the combo from writing to the device.
    ''' </summary>
    Private Sub cmbBarG3Gain_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBarg3Gain.SelectedIndexChanged
        If Not Me.Localupdate Then
            DeviceObj.DCGainSelect = Me.cmbBarg3Gain.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both bias mode combos. The sender decides the channel: the DFH combo sets
    ''' the dfh0 channel's mode, and any other sender sets elg0.
    ''' </summary>
    Private Sub cmbBiasMode_SelectedIndexChanged(ByVal eventSender As System.Windows.Forms.ComboBox, ByVal eventArgs As System.EventArgs) Handles cmbBiasModeDFH.SelectedIndexChanged, cmbBiasModeELG.SelectedIndexChanged
        Try
            If Not Me.Localupdate Then
                If eventSender Is Me.cmbBiasModeDFH Then
                    DeviceObj.AuxBiasMode(cls2xBarG3.eDACCHAN.dfh0) = eventSender.SelectedIndex
                Else
                    DeviceObj.AuxBiasMode(cls2xBarG3.eDACCHAN.elg0) = eventSender.SelectedIndex
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("cmbBiasMode", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Reruns the calibration handler so that, with default calibration checked, the gain and
    ''' offset boxes show the newly selected channel's values.
    ''' </summary>
    Private Sub cmbChan_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbChan.SelectedIndexChanged
        chkUseDefADCCalib_Click()
    End Sub

    ''' <summary>
    ''' The ISO source combo index is used directly as ISOMuxAddr.
    ''' </summary>
    Private Sub cmbISOSource_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbISOSource.SelectedIndexChanged
        If Not Me.Localupdate Then
            DeviceObj.ISOMuxAddr = Me.cmbISOSource.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' MuxAddr holds two fields: cmbMuxP sets the low nibble and cmbMuxN sets the high nibble, and
    ''' each keeps the other field. For example, MuxAddr &amp;H25 with N index 7 gives (&amp;H25 And
    ''' &amp;HF) Or &amp;H70 = &amp;H75.
    ''' </summary>
    Private Sub cmbMux_SelectedIndexChanged(ByVal eventSender As System.Windows.Forms.ComboBox, ByVal eventArgs As System.EventArgs) Handles cmbMuxP.SelectedIndexChanged, cmbMuxN.SelectedIndexChanged
        If Not Me.Localupdate Then
            If (eventSender Is Me.cmbMuxP) Then
                DeviceObj.MuxAddr = (DeviceObj.MuxAddr And &HF0) Or eventSender.SelectedIndex
            Else
                DeviceObj.MuxAddr = (DeviceObj.MuxAddr And &HF) Or (eventSender.SelectedIndex << 4)
            End If
        End If
    End Sub

    ''' <summary>
    ''' &amp;H7000 covers bits 12 to 14 of register &amp;H3C. The &amp;H3C bit list above names
    ''' these TST 2V, TST 200mV and TST 20mV. Index 0 clears all three, and indexes 1 to 3 set
    ''' exactly one of bits 12, 13 or 14. Any other index writes nothing.
    ''' </summary>
    Private Sub cmbtestRef_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbtestRef.SelectedIndexChanged
        If Not Me.Localupdate Then
            Select Case cmbtestRef.SelectedIndex
                Case 0 : DeviceObj.SetRegB(&H3C, &H7000S, &H0S)
                Case 1 : DeviceObj.SetRegB(&H3C, &H7000S, &H1000S)
                Case 2 : DeviceObj.SetRegB(&H3C, &H7000S, &H2000S)
                Case 3 : DeviceObj.SetRegB(&H3C, &H7000S, &H4000S)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Four buttons share this handler. Each button's Tag (0 to 3) picks the matching voltage,
    ''' gain, offset and hex controls from the arrays below and also sets the register number, 41 +
    ''' idx. With default DAC calibration unchecked, the handler computes the DAC code here from the
    ''' typed gain and offset. With it checked, it hands the voltage to DeviceObj.AuxBias and shows
    ''' the resulting register value and calibration.
    ''' </summary>
    Private Sub cmdG2Dac_Click(ByVal eventSender As System.Windows.Forms.Button, ByVal eventArgs As System.EventArgs) Handles cmdG2Dac0.Click, cmdG2Dac1.Click, cmdG2Dac2.Click, cmdG2Dac3.Click
        Dim idx As Integer = eventSender.Tag
        Dim DACW As Integer
        Dim Gain As Double
        Dim Offset As Double
        Dim DACVal As Single
        Dim fldsVoltage As System.Windows.Forms.TextBox() = New System.Windows.Forms.TextBox() {Me.txtDacN0, Me.txtDacN1, Me.txtDacN2, Me.txtDacN3}
        Dim fldsGain As System.Windows.Forms.TextBox() = New System.Windows.Forms.TextBox() {Me.txtDacNGain0, Me.txtDacNGain1, Me.txtDacNGain2, Me.txtDacNGain3}
        Dim fldsOffs As System.Windows.Forms.TextBox() = New System.Windows.Forms.TextBox() {Me.txtDacNOffs0, Me.txtDacNOffs1, Me.txtDacNOffs2, Me.txtDacNOffs3}
        Dim fldsHex As System.Windows.Forms.Label() = New System.Windows.Forms.Label() {Me.lblDacNHex0, Me.lblDacNHex1, Me.lblDacNHex2, Me.lblDacNHex3}
        Try
            ' Val gives 0 for text that is not numeric, so an empty box asks for 0 volts.
            DACVal = Val(fldsVoltage(idx).Text)
            If Not Me.chkDefDACCAlib.Checked Then
                ' The offset text is divided by 1000 before it is added to the volts.
                Gain = Val(fldsGain(idx).Text) : Offset = Val(fldsOffs(idx).Text) / 1000.0
                ' A zero gain exits here before anything is written, which also avoids the
                ' division by Gain in the read-back line below.
                If Gain = 0 Then Exit Sub
                ' Maps the span from -5 to +5 onto 0 to 65536 codes after applying gain and
                ' offset. For example, 1 V with gain 1 and offset 0 gives 6 * 6553.6 = 39321.6,
                ' and assigning that to an Integer rounds it to 39322.
                DACW = ((DACVal * Gain + Offset + 5.0) * 65536.0 / 10.0)
                ' Clamps the code to the 16-bit range. For example, +5 V at gain 1 computes 65536
                ' and is stored as 65535.
                If DACW < 0 Then DACW = 0
                If DACW > 65535.0 Then DACW = 65535
                With DeviceObj 'G2 DACs are unsigned !
                    ' Writes all sixteen bits of register 41 + idx.
                    .SetRegB(41 + idx, &HFFFF, DACW)
                End With
                ' Shows the voltage the written code actually gives, including rounding and
                ' clamping. Code 39322 gives 10 * 39322 / 65536 - 5 = 1.000061, which displays as
                ' 1.0001.
                fldsVoltage(idx).Text = Math.Round((((10 * DACW) / 65536.0 - 5) - Offset) / Gain, 4)
                fldsHex(idx).Text = DACW.ToString("X")
            Else
                ' The typed voltage goes through the AuxBias property, and the hex label shows
                ' what then sits in register 41 + idx. The gain and offset boxes are filled from
                ' the device for this channel's current bias mode. The third argument depends on
                ' whether that mode differs from mode5V.
                DeviceObj.AuxBias(idx) = DACVal
                fldsHex(idx).Text = DeviceObj.RegValue(41 + idx, &HFFFF).ToString("X")
                fldsGain(idx).Text = DeviceObj.AuxBiasDACGain(idx, DeviceObj.AuxBiasMode(idx), CLogic(DeviceObj.AuxBiasMode(idx) <> cls2xBarG3.EAuxMode.mode5V))
                fldsOffs(idx).Text = DeviceObj.AuxBiasDACOffs(idx, DeviceObj.AuxBiasMode(idx), CLogic(DeviceObj.AuxBiasMode(idx) <> cls2xBarG3.EAuxMode.mode5V))
            End If
        Catch ex As Exception
            ExceptionHandler("cmdG2Dac_Click", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' The button stays disabled until Finally runs, so a second click cannot start another
    ''' reading. This holds on the early exits and on exceptions too.
    ''' </summary>
    Private Sub cmdMEasureV_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMEasureV.Click
        Me.cmdMEasureV.Enabled = False
        Try
            Dim ADC As Single
            ' The selected channel index is used both as the ADC to read and as the key for the
            ' default calibration.
            Dim AdcID As Short = Me.cmbChan.SelectedIndex
            ' Both results are cleared first, so an early exit leaves them blank rather than
            ' showing an old reading.
            Me.lblBarg3Res.Text = "" : Me.txtBarg3V.Text = ""
            ' Fills the calibration boxes for the current channel before the gain check below
            ' reads them.
            chkUseDefADCCalib_Click()
            ' A zero or non-numeric gain stops the measurement before the sense flag is set, so
            ' nothing here needs to be reset.
            If Val(Me.txtVMeasGain.Text) = 0 Then
                Exit Sub
            End If
            DeviceObj.DisableSenseRescompforCalibration = True
            Dim gainsel As Short
            ' The QST checkbox picks the reader, and the reader fixes gainsel:
            ' curHDW.ReadVoltLowGain pairs with gainsel 0, and DeviceObj.ReadADCRaw with gainsel
            ' 1. The averages count comes from its text box through Val.
            If (Me.chkQSTADC.Checked) Then
                ADC = curHDW.ReadVoltLowGain(AdcID, Val(Me.txtADCAverages.Text)) : gainsel = 0
            Else
                ADC = DeviceObj.ReadADCRaw(AdcID, Val(Me.txtADCAverages.Text)) : gainsel = 1
            End If
            If Not Me.chkUseDefADCCalib.Checked Then
                ' The manual offset text is divided by 1000, subtracted from the reading, divided
                ' by the gain and scaled by 1000. For example, a reading of 0.5 with offset 10 and
                ' gain 2 gives 1000 * (0.49 / 2) = 245.000.
                ADC = 1000 * ((ADC - Val(Me.txtVMeasOffs.Text) / 1000) / Val(Me.txtVMeasGain.Text))
            Else
                ' Applies the same formula using the device's stored offset and gain for this
                ' channel and the gainsel chosen above.
                ADC = 1000 * (ADC - DeviceObj.LowGainOffs(AdcID, gainsel) / 1000) / DeviceObj.DCGain(AdcID, gainsel)
            End If
            Me.txtBarg3V.Text = ADC.ToString("F3")
            ' With no usable current in the current box, only the voltage is shown. The flag is
            ' cleared here because this exit skips the clear further down.
            If Val(Me.txtBarg3I.Text) = 0 Then
                DeviceObj.DisableSenseRescompforCalibration = False
                Exit Sub
            End If
            ' Resistance is the scaled voltage divided by the current box value. For example, 245
            ' with a current of 5 shows 49.000.
            Me.lblBarg3Res.Text = CSng(ADC / (Val((Me.txtBarg3I.Text)))).ToString("F3")
            DeviceObj.DisableSenseRescompforCalibration = False
        Catch ex As Exception
            DeviceObj.DisableSenseRescompforCalibration = False
            ExceptionHandler("cmdMeasureV_Click", ex, ErrModID)
        Finally
            Me.cmdMEasureV.Enabled = True
        End Try
    End Sub

End Class
