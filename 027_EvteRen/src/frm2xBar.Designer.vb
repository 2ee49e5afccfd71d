Partial Class frm2xBar
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm2xBar))
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkToggleGain = New System.Windows.Forms.CheckBox()
        Me.txtGainsDelay = New System.Windows.Forms.TextBox()
        Me.txtGains = New System.Windows.Forms.TextBox()
        Me.chkCheckContact = New System.Windows.Forms.CheckBox()
        Me.cmbClampingSelector = New System.Windows.Forms.ComboBox()
        Me.txtClampV = New System.Windows.Forms.TextBox()
        Me.cmdSetClampV = New System.Windows.Forms.Button()
        Me.cmbSliderType = New System.Windows.Forms.ComboBox()
        Me.cmdMeasureRefVoltage = New System.Windows.Forms.Button()
        Me.fmeOptions = New System.Windows.Forms.GroupBox()
        Me.lstFeedBack = New System.Windows.Forms.ListBox()
        Me.cmbManual = New System.Windows.Forms.ComboBox()
        Me.chkUseFile = New System.Windows.Forms.CheckBox()
        Me.chkResetEEPROM = New System.Windows.Forms.CheckBox()
        Me.cmdResetEEPROM = New System.Windows.Forms.Button()
        Me.lblMeter = New System.Windows.Forms.Label()
        Me.fmeShieldCal = New System.Windows.Forms.GroupBox()
        Me.txtISOAmpOffs = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmdCalISO = New System.Windows.Forms.Button()
        Me.cmbShield = New System.Windows.Forms.ComboBox()
        Me.txtISOMeasOffs = New System.Windows.Forms.TextBox()
        Me.txtISOMeasGain = New System.Windows.Forms.TextBox()
        Me.cmdCalibrationISOWrite = New System.Windows.Forms.Button()
        Me.txtISOWriteExistingShort = New System.Windows.Forms.TextBox()
        Me.lblISOOFfset = New System.Windows.Forms.Label()
        Me.lblISOGAin = New System.Windows.Forms.Label()
        Me.vaTabMain = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.fmeDACCalibration = New System.Windows.Forms.GroupBox()
        Me.grdDacCalibration = New System.Windows.Forms.DataGridView()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmdFineOffsCalAll = New System.Windows.Forms.Button()
        Me.cmdCalibrateDACall = New System.Windows.Forms.Button()
        Me.cmbDacChan = New System.Windows.Forms.ComboBox()
        Me.cmbVoltCur = New System.Windows.Forms.ComboBox()
        Me.cmdFineOffsCalOne = New System.Windows.Forms.Button()
        Me.txtCurCal = New System.Windows.Forms.TextBox()
        Me.cmdCalibrateDAC = New System.Windows.Forms.Button()
        Me.lblDACGainAtPercent = New System.Windows.Forms.Label()
        Me.fmeADCCalibration = New System.Windows.Forms.GroupBox()
        Me.grdADCCalibration = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColGain = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colTarget = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmdCalibrateAllADC = New System.Windows.Forms.Button()
        Me.cmdCalFineOffsADCAll = New System.Windows.Forms.Button()
        Me.cmbPartForCalibration = New System.Windows.Forms.ComboBox()
        Me.cmdCalFineOffsADCOne = New System.Windows.Forms.Button()
        Me.txtADCRefCur = New System.Windows.Forms.TextBox()
        Me.cmbDeviceSelection = New System.Windows.Forms.ComboBox()
        Me.cmdCalibrateADC = New System.Windows.Forms.Button()
        Me.lblADCOffsetAt = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grdFECtlReg = New System.Windows.Forms.DataGridView()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.WR = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colRD = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.cmdRegisterRefresh = New System.Windows.Forms.Button()
        Me.cmdRegisterSet = New System.Windows.Forms.Button()
        Me.cmbBarG3 = New System.Windows.Forms.ComboBox()
        Me.cmdReapply = New System.Windows.Forms.Button()
        Me.chkDisableIdleMode = New System.Windows.Forms.CheckBox()
        Me.cmbMuxN = New System.Windows.Forms.ComboBox()
        Me.cmbMuxP = New System.Windows.Forms.ComboBox()
        Me.cmbAdcToUSe = New System.Windows.Forms.ComboBox()
        Me.cmbISOSource = New System.Windows.Forms.ComboBox()
        Me.cmbBarg3Gain = New System.Windows.Forms.ComboBox()
        Me.cmbtestRef = New System.Windows.Forms.ComboBox()
        Me.lblMuxP = New System.Windows.Forms.Label()
        Me.lblMuxN = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblIsoSource = New System.Windows.Forms.Label()
        Me.lblBarG3Gain = New System.Windows.Forms.Label()
        Me.lblTestRef = New System.Windows.Forms.Label()
        Me.fmeMeasureGainOffs = New System.Windows.Forms.GroupBox()
        Me.chkQSTADC = New System.Windows.Forms.CheckBox()
        Me.txtADCAverages = New System.Windows.Forms.TextBox()
        Me.cmbChan = New System.Windows.Forms.ComboBox()
        Me.cmdMEasureV = New System.Windows.Forms.Button()
        Me.txtBarg3I = New System.Windows.Forms.TextBox()
        Me.txtBarg3V = New System.Windows.Forms.TextBox()
        Me.txtVMeasGain = New System.Windows.Forms.TextBox()
        Me.txtVMeasOffs = New System.Windows.Forms.TextBox()
        Me.lblRCharacter = New System.Windows.Forms.Label()
        Me.lblICharacter = New System.Windows.Forms.Label()
        Me.lblVcharacter = New System.Windows.Forms.Label()
        Me.chkUseDefADCCalib = New System.Windows.Forms.CheckBox()
        Me.lblDiagMeasAVG = New System.Windows.Forms.Label()
        Me.lblBarg3Res = New System.Windows.Forms.Label()
        Me.lblDiagChannel = New System.Windows.Forms.Label()
        Me.fmeDACDiagSet = New System.Windows.Forms.GroupBox()
        Me.cmbBiasModeELG = New System.Windows.Forms.ComboBox()
        Me.cmbBiasModeDFH = New System.Windows.Forms.ComboBox()
        Me.cmdG2Dac3 = New System.Windows.Forms.Button()
        Me.cmdG2Dac2 = New System.Windows.Forms.Button()
        Me.cmdG2Dac0 = New System.Windows.Forms.Button()
        Me.cmdG2Dac1 = New System.Windows.Forms.Button()
        Me.txtDacNOffs3 = New System.Windows.Forms.TextBox()
        Me.txtDacNGain3 = New System.Windows.Forms.TextBox()
        Me.txtDacN3 = New System.Windows.Forms.TextBox()
        Me.txtDacNOffs2 = New System.Windows.Forms.TextBox()
        Me.txtDacNGain2 = New System.Windows.Forms.TextBox()
        Me.txtDacN2 = New System.Windows.Forms.TextBox()
        Me.txtDacNOffs1 = New System.Windows.Forms.TextBox()
        Me.txtDacNOffs0 = New System.Windows.Forms.TextBox()
        Me.txtDacNGain1 = New System.Windows.Forms.TextBox()
        Me.txtDacNGain0 = New System.Windows.Forms.TextBox()
        Me.txtDacN1 = New System.Windows.Forms.TextBox()
        Me.txtDacN0 = New System.Windows.Forms.TextBox()
        Me.lblBiasModeELG = New System.Windows.Forms.Label()
        Me.lblBiasModeDFH = New System.Windows.Forms.Label()
        Me.chkDefDACCAlib = New System.Windows.Forms.CheckBox()
        Me.lblDacNHex3 = New System.Windows.Forms.Label()
        Me.lblDacNHex2 = New System.Windows.Forms.Label()
        Me.lblDacNHex0 = New System.Windows.Forms.Label()
        Me.lblDacNHex1 = New System.Windows.Forms.Label()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.chkCh1 = New System.Windows.Forms.CheckBox()
        Me.chkCh0 = New System.Windows.Forms.CheckBox()
        Me.txtFreq = New System.Windows.Forms.TextBox()
        Me.txtStressBiasCycles = New System.Windows.Forms.TextBox()
        Me.txtStressBiasOFFTime = New System.Windows.Forms.TextBox()
        Me.cmdRunStressBias = New System.Windows.Forms.CheckBox()
        Me.txtStressBiasONTime = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblStressTotal = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.lblcycle = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.shpRunStress = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.grfWrCal = New Gigasoft.ProEssentials.Pesgo()
        Me.lstWrCal = New System.Windows.Forms.ListBox()
        Me.cmdCalcWrCalOne = New System.Windows.Forms.Button()
        Me.cmdWrCalCalc = New System.Windows.Forms.Button()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdWRClear = New System.Windows.Forms.Button()
        Me.grdWRCal = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.txtToggleELGDelay = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkToggleELG = New System.Windows.Forms.CheckBox()
        Me.cmdMeasWr = New System.Windows.Forms.Button()
        Me.chkAuxWR = New System.Windows.Forms.CheckBox()
        Me.cmdISOGNDTest = New System.Windows.Forms.Button()
        Me.lblSliderType = New System.Windows.Forms.Label()
        Me.btnWrtEEPROM = New System.Windows.Forms.Button()
        Me.fmeOptions.SuspendLayout()
        Me.fmeShieldCal.SuspendLayout()
        Me.vaTabMain.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.fmeDACCalibration.SuspendLayout()
        CType(Me.grdDacCalibration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fmeADCCalibration.SuspendLayout()
        CType(Me.grdADCCalibration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.grdFECtlReg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fmeMeasureGainOffs.SuspendLayout()
        Me.fmeDACDiagSet.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.grdWRCal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Location = New System.Drawing.Point(173, 432)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 13)
        Me.Label4.TabIndex = 136
        Me.Label4.Text = "delay (ms)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(98, 432)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 13)
        Me.Label3.TabIndex = 137
        Me.Label3.Text = "Gain Sel (;)"
        '
        'chkToggleGain
        '
        Me.chkToggleGain.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkToggleGain.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkToggleGain.Location = New System.Drawing.Point(18, 431)
        Me.chkToggleGain.Name = "chkToggleGain"
        Me.chkToggleGain.Size = New System.Drawing.Size(74, 39)
        Me.chkToggleGain.TabIndex = 135
        Me.chkToggleGain.Text = "Toogle Gains"
        Me.chkToggleGain.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkToggleGain.UseVisualStyleBackColor = True
        '
        'txtGainsDelay
        '
        Me.txtGainsDelay.AcceptsReturn = True
        Me.txtGainsDelay.BackColor = System.Drawing.SystemColors.Window
        Me.txtGainsDelay.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGainsDelay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGainsDelay.Location = New System.Drawing.Point(178, 449)
        Me.txtGainsDelay.MaxLength = 0
        Me.txtGainsDelay.Name = "txtGainsDelay"
        Me.txtGainsDelay.Size = New System.Drawing.Size(35, 20)
        Me.txtGainsDelay.TabIndex = 133
        Me.txtGainsDelay.Text = "250"
        '
        'txtGains
        '
        Me.txtGains.AcceptsReturn = True
        Me.txtGains.BackColor = System.Drawing.SystemColors.Window
        Me.txtGains.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGains.Location = New System.Drawing.Point(96, 449)
        Me.txtGains.MaxLength = 0
        Me.txtGains.Name = "txtGains"
        Me.txtGains.Size = New System.Drawing.Size(76, 20)
        Me.txtGains.TabIndex = 134
        Me.txtGains.Text = "0;1;0;2;0;3;0;4"
        '
        'chkCheckContact
        '
        Me.chkCheckContact.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCheckContact.Location = New System.Drawing.Point(20, 403)
        Me.chkCheckContact.Name = "chkCheckContact"
        Me.chkCheckContact.Size = New System.Drawing.Size(209, 18)
        Me.chkCheckContact.TabIndex = 132
        Me.chkCheckContact.Text = "Check Contact"
        Me.chkCheckContact.UseVisualStyleBackColor = False
        '
        'cmbClampingSelector
        '
        Me.cmbClampingSelector.BackColor = System.Drawing.SystemColors.Window
        Me.cmbClampingSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClampingSelector.Items.AddRange(New Object() {"Reader", "Reserved(1)", "AUX ", "ELG", "AUX CH 0", "AUX CH 1", "ELG CH 0", "ELG CH 1"})
        Me.cmbClampingSelector.Location = New System.Drawing.Point(96, 357)
        Me.cmbClampingSelector.Name = "cmbClampingSelector"
        Me.cmbClampingSelector.Size = New System.Drawing.Size(73, 21)
        Me.cmbClampingSelector.TabIndex = 131
        '
        'txtClampV
        '
        Me.txtClampV.AcceptsReturn = True
        Me.txtClampV.BackColor = System.Drawing.SystemColors.Window
        Me.txtClampV.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtClampV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtClampV.Location = New System.Drawing.Point(174, 357)
        Me.txtClampV.MaxLength = 0
        Me.txtClampV.Name = "txtClampV"
        Me.txtClampV.Size = New System.Drawing.Size(57, 20)
        Me.txtClampV.TabIndex = 130
        Me.txtClampV.Text = "2"
        '
        'cmdSetClampV
        '
        Me.cmdSetClampV.Location = New System.Drawing.Point(18, 354)
        Me.cmdSetClampV.Name = "cmdSetClampV"
        Me.cmdSetClampV.Size = New System.Drawing.Size(72, 43)
        Me.cmdSetClampV.TabIndex = 129
        Me.cmdSetClampV.Text = "Set Clamping"
        Me.cmdSetClampV.UseVisualStyleBackColor = True
        '
        'cmbSliderType
        '
        Me.cmbSliderType.BackColor = System.Drawing.SystemColors.Window
        Me.cmbSliderType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSliderType.Items.AddRange(New Object() {"Manual", "Fluke", "Agilent"})
        Me.cmbSliderType.Location = New System.Drawing.Point(130, 8)
        Me.cmbSliderType.Name = "cmbSliderType"
        Me.cmbSliderType.Size = New System.Drawing.Size(99, 21)
        Me.cmbSliderType.TabIndex = 128
        '
        'cmdMeasureRefVoltage
        '
        Me.cmdMeasureRefVoltage.Location = New System.Drawing.Point(14, 185)
        Me.cmdMeasureRefVoltage.Name = "cmdMeasureRefVoltage"
        Me.cmdMeasureRefVoltage.Size = New System.Drawing.Size(215, 27)
        Me.cmdMeasureRefVoltage.TabIndex = 125
        Me.cmdMeasureRefVoltage.Text = "Measure Reference Voltages"
        Me.cmdMeasureRefVoltage.UseVisualStyleBackColor = True
        '
        'fmeOptions
        '
        Me.fmeOptions.BackColor = System.Drawing.SystemColors.Control
        Me.fmeOptions.Controls.Add(Me.lstFeedBack)
        Me.fmeOptions.Controls.Add(Me.cmbManual)
        Me.fmeOptions.Controls.Add(Me.chkUseFile)
        Me.fmeOptions.Controls.Add(Me.chkResetEEPROM)
        Me.fmeOptions.Controls.Add(Me.cmdResetEEPROM)
        Me.fmeOptions.Controls.Add(Me.lblMeter)
        Me.fmeOptions.Location = New System.Drawing.Point(14, 26)
        Me.fmeOptions.Name = "fmeOptions"
        Me.fmeOptions.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeOptions.Size = New System.Drawing.Size(217, 155)
        Me.fmeOptions.TabIndex = 124
        Me.fmeOptions.TabStop = False
        Me.fmeOptions.Text = "Options"
        '
        'lstFeedBack
        '
        Me.lstFeedBack.BackColor = System.Drawing.SystemColors.Window
        Me.lstFeedBack.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstFeedBack.Location = New System.Drawing.Point(6, 78)
        Me.lstFeedBack.Name = "lstFeedBack"
        Me.lstFeedBack.Size = New System.Drawing.Size(203, 69)
        Me.lstFeedBack.TabIndex = 17
        '
        'cmbManual
        '
        Me.cmbManual.BackColor = System.Drawing.SystemColors.Window
        Me.cmbManual.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbManual.Items.AddRange(New Object() {"Manual", "Fluke", "Agilent"})
        Me.cmbManual.Location = New System.Drawing.Point(112, 35)
        Me.cmbManual.Name = "cmbManual"
        Me.cmbManual.Size = New System.Drawing.Size(99, 21)
        Me.cmbManual.TabIndex = 15
        '
        'chkUseFile
        '
        Me.chkUseFile.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseFile.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUseFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseFile.Location = New System.Drawing.Point(4, 58)
        Me.chkUseFile.Name = "chkUseFile"
        Me.chkUseFile.Size = New System.Drawing.Size(205, 17)
        Me.chkUseFile.TabIndex = 14
        Me.chkUseFile.Text = "Log File"
        Me.chkUseFile.UseVisualStyleBackColor = False
        '
        'chkResetEEPROM
        '
        Me.chkResetEEPROM.BackColor = System.Drawing.SystemColors.Control
        Me.chkResetEEPROM.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkResetEEPROM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkResetEEPROM.Location = New System.Drawing.Point(154, 13)
        Me.chkResetEEPROM.Name = "chkResetEEPROM"
        Me.chkResetEEPROM.Size = New System.Drawing.Size(55, 18)
        Me.chkResetEEPROM.TabIndex = 13
        Me.chkResetEEPROM.Text = "Reset"
        Me.chkResetEEPROM.UseVisualStyleBackColor = False
        '
        'cmdResetEEPROM
        '
        Me.cmdResetEEPROM.Enabled = False
        Me.cmdResetEEPROM.Location = New System.Drawing.Point(6, 13)
        Me.cmdResetEEPROM.Name = "cmdResetEEPROM"
        Me.cmdResetEEPROM.Size = New System.Drawing.Size(131, 21)
        Me.cmdResetEEPROM.TabIndex = 12
        Me.cmdResetEEPROM.Text = "RESET EEPROM"
        Me.cmdResetEEPROM.UseVisualStyleBackColor = True
        '
        'lblMeter
        '
        Me.lblMeter.AutoSize = True
        Me.lblMeter.BackColor = System.Drawing.SystemColors.Control
        Me.lblMeter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMeter.Location = New System.Drawing.Point(10, 38)
        Me.lblMeter.Name = "lblMeter"
        Me.lblMeter.Size = New System.Drawing.Size(34, 13)
        Me.lblMeter.TabIndex = 16
        Me.lblMeter.Text = "Meter"
        '
        'fmeShieldCal
        '
        Me.fmeShieldCal.BackColor = System.Drawing.SystemColors.Control
        Me.fmeShieldCal.Controls.Add(Me.txtISOAmpOffs)
        Me.fmeShieldCal.Controls.Add(Me.Label6)
        Me.fmeShieldCal.Controls.Add(Me.cmdCalISO)
        Me.fmeShieldCal.Controls.Add(Me.cmbShield)
        Me.fmeShieldCal.Controls.Add(Me.txtISOMeasOffs)
        Me.fmeShieldCal.Controls.Add(Me.txtISOMeasGain)
        Me.fmeShieldCal.Controls.Add(Me.cmdCalibrationISOWrite)
        Me.fmeShieldCal.Controls.Add(Me.txtISOWriteExistingShort)
        Me.fmeShieldCal.Controls.Add(Me.lblISOOFfset)
        Me.fmeShieldCal.Controls.Add(Me.lblISOGAin)
        Me.fmeShieldCal.Location = New System.Drawing.Point(14, 213)
        Me.fmeShieldCal.Name = "fmeShieldCal"
        Me.fmeShieldCal.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeShieldCal.Size = New System.Drawing.Size(217, 138)
        Me.fmeShieldCal.TabIndex = 123
        Me.fmeShieldCal.TabStop = False
        Me.fmeShieldCal.Text = "Isolation"
        '
        'txtISOAmpOffs
        '
        Me.txtISOAmpOffs.AcceptsReturn = True
        Me.txtISOAmpOffs.BackColor = System.Drawing.SystemColors.Window
        Me.txtISOAmpOffs.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtISOAmpOffs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtISOAmpOffs.Location = New System.Drawing.Point(158, 64)
        Me.txtISOAmpOffs.MaxLength = 0
        Me.txtISOAmpOffs.Name = "txtISOAmpOffs"
        Me.txtISOAmpOffs.Size = New System.Drawing.Size(55, 20)
        Me.txtISOAmpOffs.TabIndex = 11
        Me.txtISOAmpOffs.Text = "12345678"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(92, 67)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "V Offs (mV)"
        '
        'cmdCalISO
        '
        Me.cmdCalISO.Location = New System.Drawing.Point(6, 46)
        Me.cmdCalISO.Name = "cmdCalISO"
        Me.cmdCalISO.Size = New System.Drawing.Size(72, 58)
        Me.cmdCalISO.TabIndex = 8
        Me.cmdCalISO.Text = "Calibrate ISO"
        Me.cmdCalISO.UseVisualStyleBackColor = True
        '
        'cmbShield
        '
        Me.cmbShield.BackColor = System.Drawing.SystemColors.Window
        Me.cmbShield.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbShield.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbShield.Items.AddRange(New Object() {"ELG 0", "ELG 1"})
        Me.cmbShield.Location = New System.Drawing.Point(4, 13)
        Me.cmbShield.Name = "cmbShield"
        Me.cmbShield.Size = New System.Drawing.Size(207, 21)
        Me.cmbShield.TabIndex = 7
        '
        'txtISOMeasOffs
        '
        Me.txtISOMeasOffs.AcceptsReturn = True
        Me.txtISOMeasOffs.BackColor = System.Drawing.SystemColors.Window
        Me.txtISOMeasOffs.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtISOMeasOffs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtISOMeasOffs.Location = New System.Drawing.Point(158, 84)
        Me.txtISOMeasOffs.MaxLength = 0
        Me.txtISOMeasOffs.Name = "txtISOMeasOffs"
        Me.txtISOMeasOffs.Size = New System.Drawing.Size(55, 20)
        Me.txtISOMeasOffs.TabIndex = 6
        Me.txtISOMeasOffs.Text = "12345678"
        '
        'txtISOMeasGain
        '
        Me.txtISOMeasGain.AcceptsReturn = True
        Me.txtISOMeasGain.BackColor = System.Drawing.SystemColors.Window
        Me.txtISOMeasGain.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtISOMeasGain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtISOMeasGain.Location = New System.Drawing.Point(158, 44)
        Me.txtISOMeasGain.MaxLength = 0
        Me.txtISOMeasGain.Name = "txtISOMeasGain"
        Me.txtISOMeasGain.Size = New System.Drawing.Size(55, 20)
        Me.txtISOMeasGain.TabIndex = 5
        Me.txtISOMeasGain.Text = "12345678"
        '
        'cmdCalibrationISOWrite
        '
        Me.cmdCalibrationISOWrite.Location = New System.Drawing.Point(6, 106)
        Me.cmdCalibrationISOWrite.Name = "cmdCalibrationISOWrite"
        Me.cmdCalibrationISOWrite.Size = New System.Drawing.Size(149, 25)
        Me.cmdCalibrationISOWrite.TabIndex = 4
        Me.cmdCalibrationISOWrite.Text = "Calibrate W - GND"
        Me.cmdCalibrationISOWrite.UseVisualStyleBackColor = True
        '
        'txtISOWriteExistingShort
        '
        Me.txtISOWriteExistingShort.AcceptsReturn = True
        Me.txtISOWriteExistingShort.BackColor = System.Drawing.SystemColors.Window
        Me.txtISOWriteExistingShort.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtISOWriteExistingShort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtISOWriteExistingShort.Location = New System.Drawing.Point(158, 110)
        Me.txtISOWriteExistingShort.MaxLength = 0
        Me.txtISOWriteExistingShort.Name = "txtISOWriteExistingShort"
        Me.txtISOWriteExistingShort.Size = New System.Drawing.Size(55, 20)
        Me.txtISOWriteExistingShort.TabIndex = 3
        Me.txtISOWriteExistingShort.Text = "12345678"
        '
        'lblISOOFfset
        '
        Me.lblISOOFfset.AutoSize = True
        Me.lblISOOFfset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblISOOFfset.Location = New System.Drawing.Point(84, 87)
        Me.lblISOOFfset.Name = "lblISOOFfset"
        Me.lblISOOFfset.Size = New System.Drawing.Size(68, 13)
        Me.lblISOOFfset.TabIndex = 10
        Me.lblISOOFfset.Text = "R Offs (Ohm)"
        '
        'lblISOGAin
        '
        Me.lblISOGAin.AutoSize = True
        Me.lblISOGAin.BackColor = System.Drawing.SystemColors.Control
        Me.lblISOGAin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblISOGAin.Location = New System.Drawing.Point(105, 47)
        Me.lblISOGAin.Name = "lblISOGAin"
        Me.lblISOGAin.Size = New System.Drawing.Size(47, 13)
        Me.lblISOGAin.TabIndex = 9
        Me.lblISOGAin.Text = "V/I Gain"
        '
        'vaTabMain
        '
        Me.vaTabMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vaTabMain.Controls.Add(Me.TabPage1)
        Me.vaTabMain.Controls.Add(Me.TabPage2)
        Me.vaTabMain.Controls.Add(Me.TabPage3)
        Me.vaTabMain.Controls.Add(Me.TabPage4)
        Me.vaTabMain.Location = New System.Drawing.Point(235, 9)
        Me.vaTabMain.Name = "vaTabMain"
        Me.vaTabMain.SelectedIndex = 0
        Me.vaTabMain.Size = New System.Drawing.Size(592, 438)
        Me.vaTabMain.TabIndex = 126
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.fmeDACCalibration)
        Me.TabPage1.Controls.Add(Me.fmeADCCalibration)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(584, 412)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Calibration"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'fmeDACCalibration
        '
        Me.fmeDACCalibration.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fmeDACCalibration.Controls.Add(Me.grdDacCalibration)
        Me.fmeDACCalibration.Controls.Add(Me.cmdFineOffsCalAll)
        Me.fmeDACCalibration.Controls.Add(Me.cmdCalibrateDACall)
        Me.fmeDACCalibration.Controls.Add(Me.cmbDacChan)
        Me.fmeDACCalibration.Controls.Add(Me.cmbVoltCur)
        Me.fmeDACCalibration.Controls.Add(Me.cmdFineOffsCalOne)
        Me.fmeDACCalibration.Controls.Add(Me.txtCurCal)
        Me.fmeDACCalibration.Controls.Add(Me.cmdCalibrateDAC)
        Me.fmeDACCalibration.Controls.Add(Me.lblDACGainAtPercent)
        Me.fmeDACCalibration.Location = New System.Drawing.Point(1, 0)
        Me.fmeDACCalibration.Name = "fmeDACCalibration"
        Me.fmeDACCalibration.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeDACCalibration.Size = New System.Drawing.Size(527, 118)
        Me.fmeDACCalibration.TabIndex = 32
        Me.fmeDACCalibration.TabStop = False
        Me.fmeDACCalibration.Text = "DAC Calibration"
        '
        'grdDacCalibration
        '
        Me.grdDacCalibration.AllowUserToAddRows = False
        Me.grdDacCalibration.AllowUserToDeleteRows = False
        Me.grdDacCalibration.AllowUserToResizeRows = False
        Me.grdDacCalibration.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdDacCalibration.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdDacCalibration.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column6, Me.Column7, Me.Column8})
        Me.grdDacCalibration.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdDacCalibration.Location = New System.Drawing.Point(119, 10)
        Me.grdDacCalibration.Name = "grdDacCalibration"
        Me.grdDacCalibration.RowHeadersVisible = False
        Me.grdDacCalibration.RowHeadersWidth = 22
        Me.grdDacCalibration.RowTemplate.Height = 20
        Me.grdDacCalibration.Size = New System.Drawing.Size(257, 102)
        Me.grdDacCalibration.TabIndex = 41
        '
        'Column6
        '
        Me.Column6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column6.DataPropertyName = "Range"
        Me.Column6.Frozen = True
        Me.Column6.HeaderText = "BiasRange"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Width = 84
        '
        'Column7
        '
        Me.Column7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column7.DataPropertyName = "Gain"
        Me.Column7.HeaderText = "Gain"
        Me.Column7.Name = "Column7"
        '
        'Column8
        '
        Me.Column8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column8.DataPropertyName = "Offs"
        Me.Column8.HeaderText = "Offset"
        Me.Column8.Name = "Column8"
        '
        'cmdFineOffsCalAll
        '
        Me.cmdFineOffsCalAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFineOffsCalAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFineOffsCalAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFineOffsCalAll.Location = New System.Drawing.Point(382, 35)
        Me.cmdFineOffsCalAll.Name = "cmdFineOffsCalAll"
        Me.cmdFineOffsCalAll.Size = New System.Drawing.Size(139, 25)
        Me.cmdFineOffsCalAll.TabIndex = 38
        Me.cmdFineOffsCalAll.Text = "Calibrate All I Offsets"
        Me.cmdFineOffsCalAll.UseVisualStyleBackColor = True
        '
        'cmdCalibrateDACall
        '
        Me.cmdCalibrateDACall.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCalibrateDACall.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalibrateDACall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCalibrateDACall.Location = New System.Drawing.Point(382, 87)
        Me.cmdCalibrateDACall.Name = "cmdCalibrateDACall"
        Me.cmdCalibrateDACall.Size = New System.Drawing.Size(139, 25)
        Me.cmdCalibrateDACall.TabIndex = 37
        Me.cmdCalibrateDACall.Text = "Calibrate All Gains"
        Me.cmdCalibrateDACall.UseVisualStyleBackColor = True
        '
        'cmbDacChan
        '
        Me.cmbDacChan.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDacChan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDacChan.Items.AddRange(New Object() {"DFH 0", "DFH 1", "ELG 0", "ELG 1"})
        Me.cmbDacChan.Location = New System.Drawing.Point(8, 13)
        Me.cmbDacChan.Name = "cmbDacChan"
        Me.cmbDacChan.Size = New System.Drawing.Size(105, 21)
        Me.cmbDacChan.TabIndex = 36
        '
        'cmbVoltCur
        '
        Me.cmbVoltCur.BackColor = System.Drawing.SystemColors.Window
        Me.cmbVoltCur.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVoltCur.Items.AddRange(New Object() {"Voltage", "Current"})
        Me.cmbVoltCur.Location = New System.Drawing.Point(8, 35)
        Me.cmbVoltCur.Name = "cmbVoltCur"
        Me.cmbVoltCur.Size = New System.Drawing.Size(105, 21)
        Me.cmbVoltCur.TabIndex = 35
        '
        'cmdFineOffsCalOne
        '
        Me.cmdFineOffsCalOne.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFineOffsCalOne.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFineOffsCalOne.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFineOffsCalOne.Location = New System.Drawing.Point(382, 11)
        Me.cmdFineOffsCalOne.Name = "cmdFineOffsCalOne"
        Me.cmdFineOffsCalOne.Size = New System.Drawing.Size(139, 25)
        Me.cmdFineOffsCalOne.TabIndex = 34
        Me.cmdFineOffsCalOne.Text = "Calibrate One I Offset"
        Me.cmdFineOffsCalOne.UseVisualStyleBackColor = True
        '
        'txtCurCal
        '
        Me.txtCurCal.AcceptsReturn = True
        Me.txtCurCal.BackColor = System.Drawing.SystemColors.Window
        Me.txtCurCal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCurCal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCurCal.Location = New System.Drawing.Point(68, 58)
        Me.txtCurCal.MaxLength = 0
        Me.txtCurCal.Name = "txtCurCal"
        Me.txtCurCal.Size = New System.Drawing.Size(45, 20)
        Me.txtCurCal.TabIndex = 33
        Me.txtCurCal.Text = "90"
        Me.txtCurCal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdCalibrateDAC
        '
        Me.cmdCalibrateDAC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCalibrateDAC.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalibrateDAC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCalibrateDAC.Location = New System.Drawing.Point(382, 63)
        Me.cmdCalibrateDAC.Name = "cmdCalibrateDAC"
        Me.cmdCalibrateDAC.Size = New System.Drawing.Size(139, 25)
        Me.cmdCalibrateDAC.TabIndex = 32
        Me.cmdCalibrateDAC.Text = "Calibrate One Gain"
        Me.cmdCalibrateDAC.UseVisualStyleBackColor = True
        '
        'lblDACGainAtPercent
        '
        Me.lblDACGainAtPercent.AutoSize = True
        Me.lblDACGainAtPercent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDACGainAtPercent.Location = New System.Drawing.Point(10, 62)
        Me.lblDACGainAtPercent.Name = "lblDACGainAtPercent"
        Me.lblDACGainAtPercent.Size = New System.Drawing.Size(54, 13)
        Me.lblDACGainAtPercent.TabIndex = 40
        Me.lblDACGainAtPercent.Text = "Gain @ %"
        '
        'fmeADCCalibration
        '
        Me.fmeADCCalibration.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fmeADCCalibration.Controls.Add(Me.grdADCCalibration)
        Me.fmeADCCalibration.Controls.Add(Me.cmdCalibrateAllADC)
        Me.fmeADCCalibration.Controls.Add(Me.cmdCalFineOffsADCAll)
        Me.fmeADCCalibration.Controls.Add(Me.cmbPartForCalibration)
        Me.fmeADCCalibration.Controls.Add(Me.cmdCalFineOffsADCOne)
        Me.fmeADCCalibration.Controls.Add(Me.txtADCRefCur)
        Me.fmeADCCalibration.Controls.Add(Me.cmbDeviceSelection)
        Me.fmeADCCalibration.Controls.Add(Me.cmdCalibrateADC)
        Me.fmeADCCalibration.Controls.Add(Me.lblADCOffsetAt)
        Me.fmeADCCalibration.Location = New System.Drawing.Point(1, 118)
        Me.fmeADCCalibration.Name = "fmeADCCalibration"
        Me.fmeADCCalibration.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeADCCalibration.Size = New System.Drawing.Size(527, 264)
        Me.fmeADCCalibration.TabIndex = 22
        Me.fmeADCCalibration.TabStop = False
        Me.fmeADCCalibration.Text = "ADC Calibration"
        '
        'grdADCCalibration
        '
        Me.grdADCCalibration.AllowUserToAddRows = False
        Me.grdADCCalibration.AllowUserToDeleteRows = False
        Me.grdADCCalibration.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdADCCalibration.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdADCCalibration.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.ColGain, Me.colTarget, Me.Column3, Me.Column4, Me.Column5})
        Me.grdADCCalibration.Location = New System.Drawing.Point(3, 15)
        Me.grdADCCalibration.Name = "grdADCCalibration"
        Me.grdADCCalibration.RowHeadersVisible = False
        Me.grdADCCalibration.RowHeadersWidth = 22
        Me.grdADCCalibration.RowTemplate.Height = 20
        Me.grdADCCalibration.Size = New System.Drawing.Size(373, 246)
        Me.grdADCCalibration.TabIndex = 31
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column1.DataPropertyName = "Channel"
        Me.Column1.Frozen = True
        Me.Column1.HeaderText = "CH"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 47
        '
        'ColGain
        '
        Me.ColGain.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColGain.DataPropertyName = "GainSel"
        Me.ColGain.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.ColGain.DisplayStyleForCurrentCellOnly = True
        Me.ColGain.HeaderText = "ADC Range"
        Me.ColGain.Name = "ColGain"
        Me.ColGain.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColGain.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colTarget
        '
        Me.colTarget.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colTarget.DataPropertyName = "RefVoltage"
        Me.colTarget.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colTarget.DisplayStyleForCurrentCellOnly = True
        Me.colTarget.HeaderText = "Target"
        Me.colTarget.Name = "colTarget"
        Me.colTarget.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colTarget.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column3.DataPropertyName = "Gain"
        Me.Column3.HeaderText = "Gain"
        Me.Column3.Name = "Column3"
        '
        'Column4
        '
        Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column4.DataPropertyName = "Offs"
        Me.Column4.HeaderText = "Offset"
        Me.Column4.Name = "Column4"
        '
        'Column5
        '
        Me.Column5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column5.DataPropertyName = "CurrentVoltage"
        Me.Column5.HeaderText = "Measured"
        Me.Column5.Name = "Column5"
        '
        'cmdCalibrateAllADC
        '
        Me.cmdCalibrateAllADC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCalibrateAllADC.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalibrateAllADC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCalibrateAllADC.Location = New System.Drawing.Point(381, 156)
        Me.cmdCalibrateAllADC.Name = "cmdCalibrateAllADC"
        Me.cmdCalibrateAllADC.Size = New System.Drawing.Size(137, 25)
        Me.cmdCalibrateAllADC.TabIndex = 28
        Me.cmdCalibrateAllADC.Text = "Calibrate All ADC Gains"
        Me.cmdCalibrateAllADC.UseVisualStyleBackColor = True
        '
        'cmdCalFineOffsADCAll
        '
        Me.cmdCalFineOffsADCAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCalFineOffsADCAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalFineOffsADCAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCalFineOffsADCAll.Location = New System.Drawing.Point(381, 102)
        Me.cmdCalFineOffsADCAll.Name = "cmdCalFineOffsADCAll"
        Me.cmdCalFineOffsADCAll.Size = New System.Drawing.Size(137, 25)
        Me.cmdCalFineOffsADCAll.TabIndex = 27
        Me.cmdCalFineOffsADCAll.Text = "Calibrate All ADC Offsets"
        Me.cmdCalFineOffsADCAll.UseVisualStyleBackColor = True
        '
        'cmbPartForCalibration
        '
        Me.cmbPartForCalibration.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPartForCalibration.BackColor = System.Drawing.SystemColors.Window
        Me.cmbPartForCalibration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPartForCalibration.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbPartForCalibration.Items.AddRange(New Object() {"Reader", "Aux", "ELG A", "ELG B"})
        Me.cmbPartForCalibration.Location = New System.Drawing.Point(383, 32)
        Me.cmbPartForCalibration.Name = "cmbPartForCalibration"
        Me.cmbPartForCalibration.Size = New System.Drawing.Size(135, 21)
        Me.cmbPartForCalibration.TabIndex = 26
        Me.cmbPartForCalibration.Visible = False
        '
        'cmdCalFineOffsADCOne
        '
        Me.cmdCalFineOffsADCOne.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCalFineOffsADCOne.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalFineOffsADCOne.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCalFineOffsADCOne.Location = New System.Drawing.Point(381, 78)
        Me.cmdCalFineOffsADCOne.Name = "cmdCalFineOffsADCOne"
        Me.cmdCalFineOffsADCOne.Size = New System.Drawing.Size(137, 25)
        Me.cmdCalFineOffsADCOne.TabIndex = 25
        Me.cmdCalFineOffsADCOne.Text = "Calibrate One ADC Offset"
        Me.cmdCalFineOffsADCOne.UseVisualStyleBackColor = True
        '
        'txtADCRefCur
        '
        Me.txtADCRefCur.AcceptsReturn = True
        Me.txtADCRefCur.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtADCRefCur.BackColor = System.Drawing.SystemColors.Window
        Me.txtADCRefCur.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtADCRefCur.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtADCRefCur.Location = New System.Drawing.Point(477, 56)
        Me.txtADCRefCur.MaxLength = 0
        Me.txtADCRefCur.Name = "txtADCRefCur"
        Me.txtADCRefCur.Size = New System.Drawing.Size(39, 20)
        Me.txtADCRefCur.TabIndex = 24
        Me.txtADCRefCur.Text = "0.25"
        Me.txtADCRefCur.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtADCRefCur.Visible = False
        '
        'cmbDeviceSelection
        '
        Me.cmbDeviceSelection.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDeviceSelection.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDeviceSelection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDeviceSelection.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDeviceSelection.Items.AddRange(New Object() {"QST ADC", "2xBAR ADC"})
        Me.cmbDeviceSelection.Location = New System.Drawing.Point(383, 11)
        Me.cmbDeviceSelection.Name = "cmbDeviceSelection"
        Me.cmbDeviceSelection.Size = New System.Drawing.Size(135, 21)
        Me.cmbDeviceSelection.TabIndex = 23
        '
        'cmdCalibrateADC
        '
        Me.cmdCalibrateADC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCalibrateADC.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalibrateADC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCalibrateADC.Location = New System.Drawing.Point(381, 132)
        Me.cmdCalibrateADC.Name = "cmdCalibrateADC"
        Me.cmdCalibrateADC.Size = New System.Drawing.Size(137, 25)
        Me.cmdCalibrateADC.TabIndex = 22
        Me.cmdCalibrateADC.Text = "Calibrate One ADC Gain "
        Me.cmdCalibrateADC.UseVisualStyleBackColor = True
        '
        'lblADCOffsetAt
        '
        Me.lblADCOffsetAt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblADCOffsetAt.AutoSize = True
        Me.lblADCOffsetAt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblADCOffsetAt.Location = New System.Drawing.Point(383, 58)
        Me.lblADCOffsetAt.Name = "lblADCOffsetAt"
        Me.lblADCOffsetAt.Size = New System.Drawing.Size(67, 13)
        Me.lblADCOffsetAt.TabIndex = 30
        Me.lblADCOffsetAt.Text = "Offset @ mA"
        Me.lblADCOffsetAt.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grdFECtlReg)
        Me.TabPage2.Controls.Add(Me.cmdRegisterRefresh)
        Me.TabPage2.Controls.Add(Me.cmdRegisterSet)
        Me.TabPage2.Controls.Add(Me.cmbBarG3)
        Me.TabPage2.Controls.Add(Me.cmdReapply)
        Me.TabPage2.Controls.Add(Me.chkDisableIdleMode)
        Me.TabPage2.Controls.Add(Me.cmbMuxN)
        Me.TabPage2.Controls.Add(Me.cmbMuxP)
        Me.TabPage2.Controls.Add(Me.cmbAdcToUSe)
        Me.TabPage2.Controls.Add(Me.cmbISOSource)
        Me.TabPage2.Controls.Add(Me.cmbBarg3Gain)
        Me.TabPage2.Controls.Add(Me.cmbtestRef)
        Me.TabPage2.Controls.Add(Me.lblMuxP)
        Me.TabPage2.Controls.Add(Me.lblMuxN)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.lblIsoSource)
        Me.TabPage2.Controls.Add(Me.lblBarG3Gain)
        Me.TabPage2.Controls.Add(Me.lblTestRef)
        Me.TabPage2.Controls.Add(Me.fmeMeasureGainOffs)
        Me.TabPage2.Controls.Add(Me.fmeDACDiagSet)
        Me.TabPage2.Controls.Add(Me.Frame4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(584, 412)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Diagnostics"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grdFECtlReg
        '
        Me.grdFECtlReg.AllowUserToAddRows = False
        Me.grdFECtlReg.AllowUserToDeleteRows = False
        Me.grdFECtlReg.AllowUserToResizeColumns = False
        Me.grdFECtlReg.AllowUserToResizeRows = False
        Me.grdFECtlReg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grdFECtlReg.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.grdFECtlReg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdFECtlReg.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colName, Me.WR, Me.colRD})
        Me.grdFECtlReg.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdFECtlReg.Location = New System.Drawing.Point(0, 26)
        Me.grdFECtlReg.Name = "grdFECtlReg"
        Me.grdFECtlReg.RowHeadersVisible = False
        Me.grdFECtlReg.RowTemplate.Height = 20
        Me.grdFECtlReg.Size = New System.Drawing.Size(211, 285)
        Me.grdFECtlReg.TabIndex = 116
        '
        'colName
        '
        Me.colName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colName.DataPropertyName = "BitName"
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.ReadOnly = True
        '
        'WR
        '
        Me.WR.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.WR.DataPropertyName = "Wr"
        Me.WR.HeaderText = "WR"
        Me.WR.Name = "WR"
        Me.WR.Width = 32
        '
        'colRD
        '
        Me.colRD.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.colRD.DataPropertyName = "RD"
        Me.colRD.HeaderText = "RD"
        Me.colRD.Name = "colRD"
        Me.colRD.Width = 29
        '
        'cmdRegisterRefresh
        '
        Me.cmdRegisterRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRegisterRefresh.Location = New System.Drawing.Point(116, 316)
        Me.cmdRegisterRefresh.Name = "cmdRegisterRefresh"
        Me.cmdRegisterRefresh.Size = New System.Drawing.Size(95, 25)
        Me.cmdRegisterRefresh.TabIndex = 115
        Me.cmdRegisterRefresh.Text = "REFRESH"
        Me.cmdRegisterRefresh.UseVisualStyleBackColor = False
        '
        'cmdRegisterSet
        '
        Me.cmdRegisterSet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRegisterSet.Location = New System.Drawing.Point(0, 317)
        Me.cmdRegisterSet.Name = "cmdRegisterSet"
        Me.cmdRegisterSet.Size = New System.Drawing.Size(95, 25)
        Me.cmdRegisterSet.TabIndex = 114
        Me.cmdRegisterSet.Text = "SET"
        Me.cmdRegisterSet.UseVisualStyleBackColor = False
        '
        'cmbBarG3
        '
        Me.cmbBarG3.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBarG3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBarG3.Items.AddRange(New Object() {"08 Status Register", "0E Soft Reset", "18 I2C EEPROM", "19 Writer HD0 CS", "1A Writer HD1 CS", "1B ADC Readback", "28 VClamp DAC ", "29 DAC A", "2A DAC B", "2B DAC C", "2C DAC D", "2D DAC all", "2E ELG VClamp CTRL", "2F DFH VClamp CTRL", "38 Gain and MUX", "39 DFH", "3A ELG1", "3B ELG2", "3C ISO", "3D AC Channels", "3E ADC Control", "48 Bias Stress", "49 Bias Stress Status", "4A Bias Stress Pulse ON", "4B Bias Stress Pulse OFF", "4C Bias Stress Pulse Cycle", "4D Bias Stress Start Test", "4E VGA", "58 6xInterface MUX Config", "59 6xInterface MUX Status", "5A 6xInterface Test Enable"})
        Me.cmbBarG3.Location = New System.Drawing.Point(0, 0)
        Me.cmbBarG3.Name = "cmbBarG3"
        Me.cmbBarG3.Size = New System.Drawing.Size(211, 21)
        Me.cmbBarG3.TabIndex = 113
        '
        'cmdReapply
        '
        Me.cmdReapply.Image = CType(resources.GetObject("cmdReapply.Image"), System.Drawing.Image)
        Me.cmdReapply.Location = New System.Drawing.Point(520, 0)
        Me.cmdReapply.Name = "cmdReapply"
        Me.cmdReapply.Size = New System.Drawing.Size(49, 27)
        Me.cmdReapply.TabIndex = 112
        Me.cmdReapply.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdReapply.UseVisualStyleBackColor = True
        '
        'chkDisableIdleMode
        '
        Me.chkDisableIdleMode.AutoSize = True
        Me.chkDisableIdleMode.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDisableIdleMode.Location = New System.Drawing.Point(385, 217)
        Me.chkDisableIdleMode.Name = "chkDisableIdleMode"
        Me.chkDisableIdleMode.Size = New System.Drawing.Size(125, 17)
        Me.chkDisableIdleMode.TabIndex = 110
        Me.chkDisableIdleMode.Text = "Override Preamp Idle"
        Me.chkDisableIdleMode.UseVisualStyleBackColor = False
        '
        'cmbMuxN
        '
        Me.cmbMuxN.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMuxN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMuxN.Items.AddRange(New Object() {"TEST_REF-", "TEST_REF+", "LF1", "LF2", "LF3", "LF4", "SHLD1RET_SNS", "SHLD1", "DFH_SNS", "RTRN_SNS", "ELGA_SNS", "RTRNA_SNS", "ELGB_SNS", "RTRNB_SNS", "GND_RTRN", "GND"})
        Me.cmbMuxN.Location = New System.Drawing.Point(277, 234)
        Me.cmbMuxN.Name = "cmbMuxN"
        Me.cmbMuxN.Size = New System.Drawing.Size(93, 21)
        Me.cmbMuxN.TabIndex = 107
        '
        'cmbMuxP
        '
        Me.cmbMuxP.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMuxP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMuxP.Items.AddRange(New Object() {"TEST_REF-", "TEST_REF+", "LF1", "LF2", "LF3", "LF4", "SHLD_SNS", "Rd1DC", "Aux1", "DFH_SNS", "ELGA1_SNS", "ELGB2_SNS", "DFH+", "ELGA1+", "ELGB2+", "GND"})
        Me.cmbMuxP.Location = New System.Drawing.Point(277, 213)
        Me.cmbMuxP.Name = "cmbMuxP"
        Me.cmbMuxP.Size = New System.Drawing.Size(93, 21)
        Me.cmbMuxP.TabIndex = 106
        '
        'cmbAdcToUSe
        '
        Me.cmbAdcToUSe.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAdcToUSe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAdcToUSe.Items.AddRange(New Object() {"Default", "QST", "2xBAR"})
        Me.cmbAdcToUSe.Location = New System.Drawing.Point(277, 318)
        Me.cmbAdcToUSe.Name = "cmbAdcToUSe"
        Me.cmbAdcToUSe.Size = New System.Drawing.Size(93, 21)
        Me.cmbAdcToUSe.TabIndex = 104
        '
        'cmbISOSource
        '
        Me.cmbISOSource.BackColor = System.Drawing.SystemColors.Window
        Me.cmbISOSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbISOSource.Items.AddRange(New Object() {"NC", "DFH", "Writer (LF3)", "ELGx1", "ELGx2", "Shield", "10K", "Writer (LF1)"})
        Me.cmbISOSource.Location = New System.Drawing.Point(277, 276)
        Me.cmbISOSource.Name = "cmbISOSource"
        Me.cmbISOSource.Size = New System.Drawing.Size(93, 21)
        Me.cmbISOSource.TabIndex = 100
        '
        'cmbBarg3Gain
        '
        Me.cmbBarg3Gain.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBarg3Gain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBarg3Gain.Items.AddRange(New Object() {"3.3", "10", "30", "100", "1.5"})
        Me.cmbBarg3Gain.Location = New System.Drawing.Point(277, 255)
        Me.cmbBarg3Gain.Name = "cmbBarg3Gain"
        Me.cmbBarg3Gain.Size = New System.Drawing.Size(93, 21)
        Me.cmbBarg3Gain.TabIndex = 99
        '
        'cmbtestRef
        '
        Me.cmbtestRef.BackColor = System.Drawing.SystemColors.Window
        Me.cmbtestRef.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbtestRef.Items.AddRange(New Object() {"--", "2V", "200mV", "20mV"})
        Me.cmbtestRef.Location = New System.Drawing.Point(277, 297)
        Me.cmbtestRef.Name = "cmbtestRef"
        Me.cmbtestRef.Size = New System.Drawing.Size(93, 21)
        Me.cmbtestRef.TabIndex = 98
        '
        'lblMuxP
        '
        Me.lblMuxP.AutoSize = True
        Me.lblMuxP.Location = New System.Drawing.Point(235, 217)
        Me.lblMuxP.Name = "lblMuxP"
        Me.lblMuxP.Size = New System.Drawing.Size(36, 13)
        Me.lblMuxP.TabIndex = 109
        Me.lblMuxP.Text = "Mux +"
        '
        'lblMuxN
        '
        Me.lblMuxN.AutoSize = True
        Me.lblMuxN.Location = New System.Drawing.Point(238, 238)
        Me.lblMuxN.Name = "lblMuxN"
        Me.lblMuxN.Size = New System.Drawing.Size(33, 13)
        Me.lblMuxN.TabIndex = 108
        Me.lblMuxN.Text = "Mux -"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(209, 323)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 105
        Me.Label1.Text = "ADC Global"
        '
        'lblIsoSource
        '
        Me.lblIsoSource.AutoSize = True
        Me.lblIsoSource.Location = New System.Drawing.Point(246, 279)
        Me.lblIsoSource.Name = "lblIsoSource"
        Me.lblIsoSource.Size = New System.Drawing.Size(25, 13)
        Me.lblIsoSource.TabIndex = 103
        Me.lblIsoSource.Text = "ISO"
        '
        'lblBarG3Gain
        '
        Me.lblBarG3Gain.AutoSize = True
        Me.lblBarG3Gain.Location = New System.Drawing.Point(242, 258)
        Me.lblBarG3Gain.Name = "lblBarG3Gain"
        Me.lblBarG3Gain.Size = New System.Drawing.Size(29, 13)
        Me.lblBarG3Gain.TabIndex = 102
        Me.lblBarG3Gain.Text = "Gain"
        '
        'lblTestRef
        '
        Me.lblTestRef.AutoSize = True
        Me.lblTestRef.Location = New System.Drawing.Point(222, 301)
        Me.lblTestRef.Name = "lblTestRef"
        Me.lblTestRef.Size = New System.Drawing.Size(49, 13)
        Me.lblTestRef.TabIndex = 101
        Me.lblTestRef.Text = "TestREF"
        '
        'fmeMeasureGainOffs
        '
        Me.fmeMeasureGainOffs.Controls.Add(Me.chkQSTADC)
        Me.fmeMeasureGainOffs.Controls.Add(Me.txtADCAverages)
        Me.fmeMeasureGainOffs.Controls.Add(Me.cmbChan)
        Me.fmeMeasureGainOffs.Controls.Add(Me.cmdMEasureV)
        Me.fmeMeasureGainOffs.Controls.Add(Me.txtBarg3I)
        Me.fmeMeasureGainOffs.Controls.Add(Me.txtBarg3V)
        Me.fmeMeasureGainOffs.Controls.Add(Me.txtVMeasGain)
        Me.fmeMeasureGainOffs.Controls.Add(Me.txtVMeasOffs)
        Me.fmeMeasureGainOffs.Controls.Add(Me.lblRCharacter)
        Me.fmeMeasureGainOffs.Controls.Add(Me.lblICharacter)
        Me.fmeMeasureGainOffs.Controls.Add(Me.lblVcharacter)
        Me.fmeMeasureGainOffs.Controls.Add(Me.chkUseDefADCCalib)
        Me.fmeMeasureGainOffs.Controls.Add(Me.lblDiagMeasAVG)
        Me.fmeMeasureGainOffs.Controls.Add(Me.lblBarg3Res)
        Me.fmeMeasureGainOffs.Controls.Add(Me.lblDiagChannel)
        Me.fmeMeasureGainOffs.Location = New System.Drawing.Point(219, 132)
        Me.fmeMeasureGainOffs.Name = "fmeMeasureGainOffs"
        Me.fmeMeasureGainOffs.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeMeasureGainOffs.Size = New System.Drawing.Size(295, 79)
        Me.fmeMeasureGainOffs.TabIndex = 71
        Me.fmeMeasureGainOffs.TabStop = False
        Me.fmeMeasureGainOffs.Text = "Resistance Measure     <value>    <gain>  <offs mV>"
        '
        'chkQSTADC
        '
        Me.chkQSTADC.Location = New System.Drawing.Point(172, 40)
        Me.chkQSTADC.Name = "chkQSTADC"
        Me.chkQSTADC.Size = New System.Drawing.Size(56, 32)
        Me.chkQSTADC.TabIndex = 111
        Me.chkQSTADC.Text = "QST ADC"
        Me.chkQSTADC.UseVisualStyleBackColor = False
        '
        'txtADCAverages
        '
        Me.txtADCAverages.AcceptsReturn = True
        Me.txtADCAverages.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtADCAverages.Location = New System.Drawing.Point(43, 30)
        Me.txtADCAverages.MaxLength = 0
        Me.txtADCAverages.Name = "txtADCAverages"
        Me.txtADCAverages.Size = New System.Drawing.Size(39, 20)
        Me.txtADCAverages.TabIndex = 77
        Me.txtADCAverages.Text = "10"
        '
        'cmbChan
        '
        Me.cmbChan.BackColor = System.Drawing.SystemColors.Window
        Me.cmbChan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChan.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbChan.Items.AddRange(New Object() {"C0", "C1"})
        Me.cmbChan.Location = New System.Drawing.Point(44, 52)
        Me.cmbChan.Name = "cmbChan"
        Me.cmbChan.Size = New System.Drawing.Size(39, 21)
        Me.cmbChan.TabIndex = 76
        '
        'cmdMEasureV
        '
        Me.cmdMEasureV.Location = New System.Drawing.Point(234, 35)
        Me.cmdMEasureV.Name = "cmdMEasureV"
        Me.cmdMEasureV.Size = New System.Drawing.Size(57, 38)
        Me.cmdMEasureV.TabIndex = 75
        Me.cmdMEasureV.Text = "Measure V"
        Me.cmdMEasureV.UseVisualStyleBackColor = False
        '
        'txtBarg3I
        '
        Me.txtBarg3I.AcceptsReturn = True
        Me.txtBarg3I.BackColor = System.Drawing.SystemColors.Window
        Me.txtBarg3I.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBarg3I.Location = New System.Drawing.Point(104, 35)
        Me.txtBarg3I.MaxLength = 0
        Me.txtBarg3I.Name = "txtBarg3I"
        Me.txtBarg3I.Size = New System.Drawing.Size(65, 20)
        Me.txtBarg3I.TabIndex = 74
        Me.txtBarg3I.Text = "000000000"
        Me.txtBarg3I.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBarg3V
        '
        Me.txtBarg3V.AcceptsReturn = True
        Me.txtBarg3V.BackColor = System.Drawing.SystemColors.Window
        Me.txtBarg3V.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBarg3V.Location = New System.Drawing.Point(104, 15)
        Me.txtBarg3V.MaxLength = 0
        Me.txtBarg3V.Name = "txtBarg3V"
        Me.txtBarg3V.Size = New System.Drawing.Size(65, 20)
        Me.txtBarg3V.TabIndex = 73
        Me.txtBarg3V.Text = "000000000"
        Me.txtBarg3V.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtVMeasGain
        '
        Me.txtVMeasGain.AcceptsReturn = True
        Me.txtVMeasGain.BackColor = System.Drawing.SystemColors.Window
        Me.txtVMeasGain.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVMeasGain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVMeasGain.Location = New System.Drawing.Point(172, 15)
        Me.txtVMeasGain.MaxLength = 0
        Me.txtVMeasGain.Name = "txtVMeasGain"
        Me.txtVMeasGain.Size = New System.Drawing.Size(43, 20)
        Me.txtVMeasGain.TabIndex = 72
        Me.txtVMeasGain.Text = "1.0"
        '
        'txtVMeasOffs
        '
        Me.txtVMeasOffs.AcceptsReturn = True
        Me.txtVMeasOffs.BackColor = System.Drawing.SystemColors.Window
        Me.txtVMeasOffs.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVMeasOffs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVMeasOffs.Location = New System.Drawing.Point(221, 15)
        Me.txtVMeasOffs.MaxLength = 0
        Me.txtVMeasOffs.Name = "txtVMeasOffs"
        Me.txtVMeasOffs.Size = New System.Drawing.Size(43, 20)
        Me.txtVMeasOffs.TabIndex = 71
        Me.txtVMeasOffs.Text = "0"
        '
        'lblRCharacter
        '
        Me.lblRCharacter.AutoSize = True
        Me.lblRCharacter.Location = New System.Drawing.Point(85, 57)
        Me.lblRCharacter.Name = "lblRCharacter"
        Me.lblRCharacter.Size = New System.Drawing.Size(15, 13)
        Me.lblRCharacter.TabIndex = 84
        Me.lblRCharacter.Text = "R"
        '
        'lblICharacter
        '
        Me.lblICharacter.AutoSize = True
        Me.lblICharacter.Location = New System.Drawing.Point(90, 35)
        Me.lblICharacter.Name = "lblICharacter"
        Me.lblICharacter.Size = New System.Drawing.Size(10, 13)
        Me.lblICharacter.TabIndex = 83
        Me.lblICharacter.Text = "I"
        '
        'lblVcharacter
        '
        Me.lblVcharacter.AutoSize = True
        Me.lblVcharacter.Location = New System.Drawing.Point(86, 17)
        Me.lblVcharacter.Name = "lblVcharacter"
        Me.lblVcharacter.Size = New System.Drawing.Size(14, 13)
        Me.lblVcharacter.TabIndex = 82
        Me.lblVcharacter.Text = "V"
        '
        'chkUseDefADCCalib
        '
        Me.chkUseDefADCCalib.AutoSize = True
        Me.chkUseDefADCCalib.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUseDefADCCalib.Location = New System.Drawing.Point(4, 13)
        Me.chkUseDefADCCalib.Name = "chkUseDefADCCalib"
        Me.chkUseDefADCCalib.Size = New System.Drawing.Size(75, 17)
        Me.chkUseDefADCCalib.TabIndex = 81
        Me.chkUseDefADCCalib.Text = "Calibration"
        '
        'lblDiagMeasAVG
        '
        Me.lblDiagMeasAVG.AutoSize = True
        Me.lblDiagMeasAVG.Location = New System.Drawing.Point(8, 35)
        Me.lblDiagMeasAVG.Name = "lblDiagMeasAVG"
        Me.lblDiagMeasAVG.Size = New System.Drawing.Size(29, 13)
        Me.lblDiagMeasAVG.TabIndex = 80
        Me.lblDiagMeasAVG.Text = "AVG"
        '
        'lblBarg3Res
        '
        Me.lblBarg3Res.BackColor = System.Drawing.SystemColors.Window
        Me.lblBarg3Res.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBarg3Res.Location = New System.Drawing.Point(104, 56)
        Me.lblBarg3Res.Name = "lblBarg3Res"
        Me.lblBarg3Res.Size = New System.Drawing.Size(65, 16)
        Me.lblBarg3Res.TabIndex = 79
        Me.lblBarg3Res.Text = "000000000"
        Me.lblBarg3Res.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDiagChannel
        '
        Me.lblDiagChannel.AutoSize = True
        Me.lblDiagChannel.Location = New System.Drawing.Point(8, 56)
        Me.lblDiagChannel.Name = "lblDiagChannel"
        Me.lblDiagChannel.Size = New System.Drawing.Size(37, 13)
        Me.lblDiagChannel.TabIndex = 78
        Me.lblDiagChannel.Text = "CHAN"
        '
        'fmeDACDiagSet
        '
        Me.fmeDACDiagSet.Controls.Add(Me.cmbBiasModeELG)
        Me.fmeDACDiagSet.Controls.Add(Me.cmbBiasModeDFH)
        Me.fmeDACDiagSet.Controls.Add(Me.cmdG2Dac3)
        Me.fmeDACDiagSet.Controls.Add(Me.cmdG2Dac2)
        Me.fmeDACDiagSet.Controls.Add(Me.cmdG2Dac0)
        Me.fmeDACDiagSet.Controls.Add(Me.cmdG2Dac1)
        Me.fmeDACDiagSet.Controls.Add(Me.txtDacNOffs3)
        Me.fmeDACDiagSet.Controls.Add(Me.txtDacNGain3)
        Me.fmeDACDiagSet.Controls.Add(Me.txtDacN3)
        Me.fmeDACDiagSet.Controls.Add(Me.txtDacNOffs2)
        Me.fmeDACDiagSet.Controls.Add(Me.txtDacNGain2)
        Me.fmeDACDiagSet.Controls.Add(Me.txtDacN2)
        Me.fmeDACDiagSet.Controls.Add(Me.txtDacNOffs1)
        Me.fmeDACDiagSet.Controls.Add(Me.txtDacNOffs0)
        Me.fmeDACDiagSet.Controls.Add(Me.txtDacNGain1)
        Me.fmeDACDiagSet.Controls.Add(Me.txtDacNGain0)
        Me.fmeDACDiagSet.Controls.Add(Me.txtDacN1)
        Me.fmeDACDiagSet.Controls.Add(Me.txtDacN0)
        Me.fmeDACDiagSet.Controls.Add(Me.lblBiasModeELG)
        Me.fmeDACDiagSet.Controls.Add(Me.lblBiasModeDFH)
        Me.fmeDACDiagSet.Controls.Add(Me.chkDefDACCAlib)
        Me.fmeDACDiagSet.Controls.Add(Me.lblDacNHex3)
        Me.fmeDACDiagSet.Controls.Add(Me.lblDacNHex2)
        Me.fmeDACDiagSet.Controls.Add(Me.lblDacNHex0)
        Me.fmeDACDiagSet.Controls.Add(Me.lblDacNHex1)
        Me.fmeDACDiagSet.Location = New System.Drawing.Point(219, 3)
        Me.fmeDACDiagSet.Name = "fmeDACDiagSet"
        Me.fmeDACDiagSet.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeDACDiagSet.Size = New System.Drawing.Size(295, 123)
        Me.fmeDACDiagSet.TabIndex = 42
        Me.fmeDACDiagSet.TabStop = False
        Me.fmeDACDiagSet.Text = "DAC         <value>      <gain>   <offs mV>   <hex>"
        '
        'cmbBiasModeELG
        '
        Me.cmbBiasModeELG.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBiasModeELG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBiasModeELG.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbBiasModeELG.Items.AddRange(New Object() {"20mA", "5V ", "50mA", "5mA", "2mA"})
        Me.cmbBiasModeELG.Location = New System.Drawing.Point(234, 15)
        Me.cmbBiasModeELG.Name = "cmbBiasModeELG"
        Me.cmbBiasModeELG.Size = New System.Drawing.Size(57, 21)
        Me.cmbBiasModeELG.TabIndex = 59
        '
        'cmbBiasModeDFH
        '
        Me.cmbBiasModeDFH.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBiasModeDFH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBiasModeDFH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbBiasModeDFH.Items.AddRange(New Object() {"20mA", "5V ", "50mA", "5mA", "2mA"})
        Me.cmbBiasModeDFH.Location = New System.Drawing.Point(152, 15)
        Me.cmbBiasModeDFH.Name = "cmbBiasModeDFH"
        Me.cmbBiasModeDFH.Size = New System.Drawing.Size(53, 21)
        Me.cmbBiasModeDFH.TabIndex = 58
        '
        'cmdG2Dac3
        '
        Me.cmdG2Dac3.Location = New System.Drawing.Point(4, 95)
        Me.cmdG2Dac3.Name = "cmdG2Dac3"
        Me.cmdG2Dac3.Size = New System.Drawing.Size(75, 21)
        Me.cmdG2Dac3.TabIndex = 57
        Me.cmdG2Dac3.Tag = "3"
        Me.cmdG2Dac3.Text = "Set ELG 1"
        Me.cmdG2Dac3.UseVisualStyleBackColor = True
        '
        'cmdG2Dac2
        '
        Me.cmdG2Dac2.Location = New System.Drawing.Point(4, 76)
        Me.cmdG2Dac2.Name = "cmdG2Dac2"
        Me.cmdG2Dac2.Size = New System.Drawing.Size(75, 20)
        Me.cmdG2Dac2.TabIndex = 56
        Me.cmdG2Dac2.Tag = "2"
        Me.cmdG2Dac2.Text = "Set ELG 0"
        Me.cmdG2Dac2.UseVisualStyleBackColor = True
        '
        'cmdG2Dac0
        '
        Me.cmdG2Dac0.Location = New System.Drawing.Point(4, 56)
        Me.cmdG2Dac0.Name = "cmdG2Dac0"
        Me.cmdG2Dac0.Size = New System.Drawing.Size(75, 20)
        Me.cmdG2Dac0.TabIndex = 55
        Me.cmdG2Dac0.Tag = "1"
        Me.cmdG2Dac0.Text = "Set DFH 1"
        Me.cmdG2Dac0.UseVisualStyleBackColor = True
        '
        'cmdG2Dac1
        '
        Me.cmdG2Dac1.Location = New System.Drawing.Point(4, 36)
        Me.cmdG2Dac1.Name = "cmdG2Dac1"
        Me.cmdG2Dac1.Size = New System.Drawing.Size(75, 20)
        Me.cmdG2Dac1.TabIndex = 54
        Me.cmdG2Dac1.Tag = "0"
        Me.cmdG2Dac1.Text = "Set DFH 0"
        Me.cmdG2Dac1.UseVisualStyleBackColor = True
        '
        'txtDacNOffs3
        '
        Me.txtDacNOffs3.AcceptsReturn = True
        Me.txtDacNOffs3.BackColor = System.Drawing.SystemColors.Window
        Me.txtDacNOffs3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDacNOffs3.Location = New System.Drawing.Point(190, 95)
        Me.txtDacNOffs3.MaxLength = 0
        Me.txtDacNOffs3.Name = "txtDacNOffs3"
        Me.txtDacNOffs3.Size = New System.Drawing.Size(49, 20)
        Me.txtDacNOffs3.TabIndex = 53
        Me.txtDacNOffs3.Tag = "3"
        Me.txtDacNOffs3.Text = "0"
        '
        'txtDacNGain3
        '
        Me.txtDacNGain3.AcceptsReturn = True
        Me.txtDacNGain3.BackColor = System.Drawing.SystemColors.Window
        Me.txtDacNGain3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDacNGain3.Location = New System.Drawing.Point(140, 95)
        Me.txtDacNGain3.MaxLength = 0
        Me.txtDacNGain3.Name = "txtDacNGain3"
        Me.txtDacNGain3.Size = New System.Drawing.Size(49, 20)
        Me.txtDacNGain3.TabIndex = 52
        Me.txtDacNGain3.Tag = "3"
        Me.txtDacNGain3.Text = "1.0"
        '
        'txtDacN3
        '
        Me.txtDacN3.AcceptsReturn = True
        Me.txtDacN3.BackColor = System.Drawing.SystemColors.Window
        Me.txtDacN3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDacN3.Location = New System.Drawing.Point(82, 95)
        Me.txtDacN3.MaxLength = 0
        Me.txtDacN3.Name = "txtDacN3"
        Me.txtDacN3.Size = New System.Drawing.Size(57, 20)
        Me.txtDacN3.TabIndex = 51
        Me.txtDacN3.Tag = "3"
        Me.txtDacN3.Text = "0"
        '
        'txtDacNOffs2
        '
        Me.txtDacNOffs2.AcceptsReturn = True
        Me.txtDacNOffs2.BackColor = System.Drawing.SystemColors.Window
        Me.txtDacNOffs2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDacNOffs2.Location = New System.Drawing.Point(190, 76)
        Me.txtDacNOffs2.MaxLength = 0
        Me.txtDacNOffs2.Name = "txtDacNOffs2"
        Me.txtDacNOffs2.Size = New System.Drawing.Size(49, 20)
        Me.txtDacNOffs2.TabIndex = 50
        Me.txtDacNOffs2.Tag = "2"
        Me.txtDacNOffs2.Text = "0"
        '
        'txtDacNGain2
        '
        Me.txtDacNGain2.AcceptsReturn = True
        Me.txtDacNGain2.BackColor = System.Drawing.SystemColors.Window
        Me.txtDacNGain2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDacNGain2.Location = New System.Drawing.Point(140, 76)
        Me.txtDacNGain2.MaxLength = 0
        Me.txtDacNGain2.Name = "txtDacNGain2"
        Me.txtDacNGain2.Size = New System.Drawing.Size(49, 20)
        Me.txtDacNGain2.TabIndex = 49
        Me.txtDacNGain2.Tag = "2"
        Me.txtDacNGain2.Text = "1.0"
        '
        'txtDacN2
        '
        Me.txtDacN2.AcceptsReturn = True
        Me.txtDacN2.BackColor = System.Drawing.SystemColors.Window
        Me.txtDacN2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDacN2.Location = New System.Drawing.Point(82, 76)
        Me.txtDacN2.MaxLength = 0
        Me.txtDacN2.Name = "txtDacN2"
        Me.txtDacN2.Size = New System.Drawing.Size(57, 20)
        Me.txtDacN2.TabIndex = 48
        Me.txtDacN2.Tag = "2"
        Me.txtDacN2.Text = "0"
        '
        'txtDacNOffs1
        '
        Me.txtDacNOffs1.AcceptsReturn = True
        Me.txtDacNOffs1.BackColor = System.Drawing.SystemColors.Window
        Me.txtDacNOffs1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDacNOffs1.Location = New System.Drawing.Point(190, 56)
        Me.txtDacNOffs1.MaxLength = 0
        Me.txtDacNOffs1.Name = "txtDacNOffs1"
        Me.txtDacNOffs1.Size = New System.Drawing.Size(49, 20)
        Me.txtDacNOffs1.TabIndex = 47
        Me.txtDacNOffs1.Tag = "1"
        Me.txtDacNOffs1.Text = "0"
        '
        'txtDacNOffs0
        '
        Me.txtDacNOffs0.AcceptsReturn = True
        Me.txtDacNOffs0.BackColor = System.Drawing.SystemColors.Window
        Me.txtDacNOffs0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDacNOffs0.Location = New System.Drawing.Point(190, 37)
        Me.txtDacNOffs0.MaxLength = 0
        Me.txtDacNOffs0.Name = "txtDacNOffs0"
        Me.txtDacNOffs0.Size = New System.Drawing.Size(49, 20)
        Me.txtDacNOffs0.TabIndex = 46
        Me.txtDacNOffs0.Tag = "0"
        Me.txtDacNOffs0.Text = "0"
        '
        'txtDacNGain1
        '
        Me.txtDacNGain1.AcceptsReturn = True
        Me.txtDacNGain1.BackColor = System.Drawing.SystemColors.Window
        Me.txtDacNGain1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDacNGain1.Location = New System.Drawing.Point(140, 56)
        Me.txtDacNGain1.MaxLength = 0
        Me.txtDacNGain1.Name = "txtDacNGain1"
        Me.txtDacNGain1.Size = New System.Drawing.Size(49, 20)
        Me.txtDacNGain1.TabIndex = 45
        Me.txtDacNGain1.Tag = "1"
        Me.txtDacNGain1.Text = "1.0"
        '
        'txtDacNGain0
        '
        Me.txtDacNGain0.AcceptsReturn = True
        Me.txtDacNGain0.BackColor = System.Drawing.SystemColors.Window
        Me.txtDacNGain0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDacNGain0.Location = New System.Drawing.Point(140, 37)
        Me.txtDacNGain0.MaxLength = 0
        Me.txtDacNGain0.Name = "txtDacNGain0"
        Me.txtDacNGain0.Size = New System.Drawing.Size(49, 20)
        Me.txtDacNGain0.TabIndex = 44
        Me.txtDacNGain0.Tag = "0"
        Me.txtDacNGain0.Text = "1.0"
        '
        'txtDacN1
        '
        Me.txtDacN1.AcceptsReturn = True
        Me.txtDacN1.BackColor = System.Drawing.SystemColors.Window
        Me.txtDacN1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDacN1.Location = New System.Drawing.Point(82, 56)
        Me.txtDacN1.MaxLength = 0
        Me.txtDacN1.Name = "txtDacN1"
        Me.txtDacN1.Size = New System.Drawing.Size(57, 20)
        Me.txtDacN1.TabIndex = 43
        Me.txtDacN1.Tag = "1"
        Me.txtDacN1.Text = "0"
        '
        'txtDacN0
        '
        Me.txtDacN0.AcceptsReturn = True
        Me.txtDacN0.BackColor = System.Drawing.SystemColors.Window
        Me.txtDacN0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDacN0.Location = New System.Drawing.Point(82, 37)
        Me.txtDacN0.MaxLength = 0
        Me.txtDacN0.Name = "txtDacN0"
        Me.txtDacN0.Size = New System.Drawing.Size(57, 20)
        Me.txtDacN0.TabIndex = 42
        Me.txtDacN0.Tag = "0"
        Me.txtDacN0.Text = "0"
        '
        'lblBiasModeELG
        '
        Me.lblBiasModeELG.AutoSize = True
        Me.lblBiasModeELG.Location = New System.Drawing.Point(210, 19)
        Me.lblBiasModeELG.Name = "lblBiasModeELG"
        Me.lblBiasModeELG.Size = New System.Drawing.Size(28, 13)
        Me.lblBiasModeELG.TabIndex = 66
        Me.lblBiasModeELG.Text = "ELG"
        '
        'lblBiasModeDFH
        '
        Me.lblBiasModeDFH.AutoSize = True
        Me.lblBiasModeDFH.Location = New System.Drawing.Point(126, 19)
        Me.lblBiasModeDFH.Name = "lblBiasModeDFH"
        Me.lblBiasModeDFH.Size = New System.Drawing.Size(29, 13)
        Me.lblBiasModeDFH.TabIndex = 65
        Me.lblBiasModeDFH.Text = "DFH"
        '
        'chkDefDACCAlib
        '
        Me.chkDefDACCAlib.AutoSize = True
        Me.chkDefDACCAlib.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDefDACCAlib.Location = New System.Drawing.Point(32, 17)
        Me.chkDefDACCAlib.Name = "chkDefDACCAlib"
        Me.chkDefDACCAlib.Size = New System.Drawing.Size(75, 17)
        Me.chkDefDACCAlib.TabIndex = 64
        Me.chkDefDACCAlib.Text = "Calibration"
        '
        'lblDacNHex3
        '
        Me.lblDacNHex3.BackColor = System.Drawing.SystemColors.Window
        Me.lblDacNHex3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDacNHex3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblDacNHex3.Location = New System.Drawing.Point(244, 97)
        Me.lblDacNHex3.Name = "lblDacNHex3"
        Me.lblDacNHex3.Size = New System.Drawing.Size(47, 16)
        Me.lblDacNHex3.TabIndex = 63
        Me.lblDacNHex3.Tag = "3"
        Me.lblDacNHex3.Text = "XXX"
        Me.lblDacNHex3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDacNHex2
        '
        Me.lblDacNHex2.BackColor = System.Drawing.SystemColors.Window
        Me.lblDacNHex2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDacNHex2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblDacNHex2.Location = New System.Drawing.Point(244, 78)
        Me.lblDacNHex2.Name = "lblDacNHex2"
        Me.lblDacNHex2.Size = New System.Drawing.Size(47, 16)
        Me.lblDacNHex2.TabIndex = 62
        Me.lblDacNHex2.Tag = "2"
        Me.lblDacNHex2.Text = "XXX"
        Me.lblDacNHex2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDacNHex0
        '
        Me.lblDacNHex0.BackColor = System.Drawing.SystemColors.Window
        Me.lblDacNHex0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDacNHex0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblDacNHex0.Location = New System.Drawing.Point(244, 39)
        Me.lblDacNHex0.Name = "lblDacNHex0"
        Me.lblDacNHex0.Size = New System.Drawing.Size(47, 16)
        Me.lblDacNHex0.TabIndex = 61
        Me.lblDacNHex0.Tag = "0"
        Me.lblDacNHex0.Text = "XXX"
        Me.lblDacNHex0.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDacNHex1
        '
        Me.lblDacNHex1.BackColor = System.Drawing.SystemColors.Window
        Me.lblDacNHex1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDacNHex1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblDacNHex1.Location = New System.Drawing.Point(244, 58)
        Me.lblDacNHex1.Name = "lblDacNHex1"
        Me.lblDacNHex1.Size = New System.Drawing.Size(47, 16)
        Me.lblDacNHex1.TabIndex = 60
        Me.lblDacNHex1.Tag = "1"
        Me.lblDacNHex1.Text = "XXX"
        Me.lblDacNHex1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.chkCh1)
        Me.Frame4.Controls.Add(Me.chkCh0)
        Me.Frame4.Controls.Add(Me.txtFreq)
        Me.Frame4.Controls.Add(Me.txtStressBiasCycles)
        Me.Frame4.Controls.Add(Me.txtStressBiasOFFTime)
        Me.Frame4.Controls.Add(Me.cmdRunStressBias)
        Me.Frame4.Controls.Add(Me.txtStressBiasONTime)
        Me.Frame4.Controls.Add(Me.Label2)
        Me.Frame4.Controls.Add(Me.lblStressTotal)
        Me.Frame4.Controls.Add(Me.Label41)
        Me.Frame4.Controls.Add(Me.lblcycle)
        Me.Frame4.Controls.Add(Me.Label38)
        Me.Frame4.Controls.Add(Me.shpRunStress)
        Me.Frame4.Location = New System.Drawing.Point(376, 241)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.Size = New System.Drawing.Size(195, 120)
        Me.Frame4.TabIndex = 111
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "    Stress Bias Setup"
        '
        'chkCh1
        '
        Me.chkCh1.AutoSize = True
        Me.chkCh1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCh1.Checked = True
        Me.chkCh1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCh1.Location = New System.Drawing.Point(150, 28)
        Me.chkCh1.Name = "chkCh1"
        Me.chkCh1.Size = New System.Drawing.Size(32, 17)
        Me.chkCh1.TabIndex = 113
        Me.chkCh1.Text = "1"
        '
        'chkCh0
        '
        Me.chkCh0.AutoSize = True
        Me.chkCh0.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCh0.Checked = True
        Me.chkCh0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCh0.Location = New System.Drawing.Point(150, 13)
        Me.chkCh0.Name = "chkCh0"
        Me.chkCh0.Size = New System.Drawing.Size(32, 17)
        Me.chkCh0.TabIndex = 112
        Me.chkCh0.Text = "0"
        '
        'txtFreq
        '
        Me.txtFreq.AcceptsReturn = True
        Me.txtFreq.BackColor = System.Drawing.SystemColors.Window
        Me.txtFreq.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFreq.Location = New System.Drawing.Point(144, 68)
        Me.txtFreq.MaxLength = 0
        Me.txtFreq.Name = "txtFreq"
        Me.txtFreq.Size = New System.Drawing.Size(45, 20)
        Me.txtFreq.TabIndex = 109
        Me.txtFreq.Text = "1.02"
        '
        'txtStressBiasCycles
        '
        Me.txtStressBiasCycles.AcceptsReturn = True
        Me.txtStressBiasCycles.BackColor = System.Drawing.SystemColors.Window
        Me.txtStressBiasCycles.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStressBiasCycles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStressBiasCycles.Location = New System.Drawing.Point(90, 50)
        Me.txtStressBiasCycles.MaxLength = 0
        Me.txtStressBiasCycles.Name = "txtStressBiasCycles"
        Me.txtStressBiasCycles.Size = New System.Drawing.Size(40, 20)
        Me.txtStressBiasCycles.TabIndex = 101
        Me.txtStressBiasCycles.Text = "6"
        '
        'txtStressBiasOFFTime
        '
        Me.txtStressBiasOFFTime.AcceptsReturn = True
        Me.txtStressBiasOFFTime.BackColor = System.Drawing.SystemColors.Window
        Me.txtStressBiasOFFTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStressBiasOFFTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStressBiasOFFTime.Location = New System.Drawing.Point(90, 31)
        Me.txtStressBiasOFFTime.MaxLength = 0
        Me.txtStressBiasOFFTime.Name = "txtStressBiasOFFTime"
        Me.txtStressBiasOFFTime.Size = New System.Drawing.Size(40, 20)
        Me.txtStressBiasOFFTime.TabIndex = 100
        Me.txtStressBiasOFFTime.Text = "100"
        '
        'cmdRunStressBias
        '
        Me.cmdRunStressBias.Appearance = System.Windows.Forms.Appearance.Button
        Me.cmdRunStressBias.Location = New System.Drawing.Point(4, 72)
        Me.cmdRunStressBias.Name = "cmdRunStressBias"
        Me.cmdRunStressBias.Size = New System.Drawing.Size(130, 29)
        Me.cmdRunStressBias.TabIndex = 103
        Me.cmdRunStressBias.Text = "Pulse Bias"
        Me.cmdRunStressBias.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdRunStressBias.UseVisualStyleBackColor = True
        '
        'txtStressBiasONTime
        '
        Me.txtStressBiasONTime.AcceptsReturn = True
        Me.txtStressBiasONTime.BackColor = System.Drawing.SystemColors.Window
        Me.txtStressBiasONTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStressBiasONTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStressBiasONTime.Location = New System.Drawing.Point(90, 12)
        Me.txtStressBiasONTime.MaxLength = 0
        Me.txtStressBiasONTime.Name = "txtStressBiasONTime"
        Me.txtStressBiasONTime.Size = New System.Drawing.Size(40, 20)
        Me.txtStressBiasONTime.TabIndex = 102
        Me.txtStressBiasONTime.Text = "100"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(133, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 110
        Me.Label2.Text = "Freq(MHz)"
        '
        'lblStressTotal
        '
        Me.lblStressTotal.BackColor = System.Drawing.SystemColors.Window
        Me.lblStressTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStressTotal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblStressTotal.Location = New System.Drawing.Point(4, 50)
        Me.lblStressTotal.Name = "lblStressTotal"
        Me.lblStressTotal.Size = New System.Drawing.Size(45, 14)
        Me.lblStressTotal.TabIndex = 108
        Me.lblStressTotal.Text = "8888888"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(24, 16)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(64, 13)
        Me.Label41.TabIndex = 106
        Me.Label41.Text = "On Time(us)"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblcycle
        '
        Me.lblcycle.AutoSize = True
        Me.lblcycle.Location = New System.Drawing.Point(53, 52)
        Me.lblcycle.Name = "lblcycle"
        Me.lblcycle.Size = New System.Drawing.Size(38, 13)
        Me.lblcycle.TabIndex = 105
        Me.lblcycle.Text = "Cycles"
        Me.lblcycle.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(24, 34)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(64, 13)
        Me.Label38.TabIndex = 104
        Me.Label38.Text = "Off Time(us)"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'shpRunStress
        '
        Me.shpRunStress.AutoSize = True
        Me.shpRunStress.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpRunStress.ForeColor = System.Drawing.Color.Green
        Me.shpRunStress.Location = New System.Drawing.Point(0, 14)
        Me.shpRunStress.Name = "shpRunStress"
        Me.shpRunStress.Size = New System.Drawing.Size(24, 21)
        Me.shpRunStress.TabIndex = 114
        Me.shpRunStress.Text = "l"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grfWrCal)
        Me.TabPage3.Controls.Add(Me.lstWrCal)
        Me.TabPage3.Controls.Add(Me.cmdCalcWrCalOne)
        Me.TabPage3.Controls.Add(Me.cmdWrCalCalc)
        Me.TabPage3.Controls.Add(Me.cmdRemove)
        Me.TabPage3.Controls.Add(Me.cmdAdd)
        Me.TabPage3.Controls.Add(Me.cmdWRClear)
        Me.TabPage3.Controls.Add(Me.grdWRCal)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(584, 412)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Writer"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'grfWrCal
        '
        Me.grfWrCal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grfWrCal.Location = New System.Drawing.Point(2, 154)
        Me.grfWrCal.Name = "grfWrCal"
        Me.grfWrCal.Size = New System.Drawing.Size(566, 213)
        Me.grfWrCal.TabIndex = 45
        Me.grfWrCal.Text = "Pesgo1"
        '
        'lstWrCal
        '
        Me.lstWrCal.FormattingEnabled = True
        Me.lstWrCal.Location = New System.Drawing.Point(6, 30)
        Me.lstWrCal.Name = "lstWrCal"
        Me.lstWrCal.Size = New System.Drawing.Size(81, 121)
        Me.lstWrCal.TabIndex = 44
        '
        'cmdCalcWrCalOne
        '
        Me.cmdCalcWrCalOne.Location = New System.Drawing.Point(361, 5)
        Me.cmdCalcWrCalOne.Name = "cmdCalcWrCalOne"
        Me.cmdCalcWrCalOne.Size = New System.Drawing.Size(96, 21)
        Me.cmdCalcWrCalOne.TabIndex = 43
        Me.cmdCalcWrCalOne.Text = "Calculate One"
        Me.cmdCalcWrCalOne.UseVisualStyleBackColor = True
        '
        'cmdWrCalCalc
        '
        Me.cmdWrCalCalc.Location = New System.Drawing.Point(259, 5)
        Me.cmdWrCalCalc.Name = "cmdWrCalCalc"
        Me.cmdWrCalCalc.Size = New System.Drawing.Size(96, 21)
        Me.cmdWrCalCalc.TabIndex = 43
        Me.cmdWrCalCalc.Text = "Calculate All"
        Me.cmdWrCalCalc.UseVisualStyleBackColor = True
        '
        'cmdRemove
        '
        Me.cmdRemove.Location = New System.Drawing.Point(176, 5)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(77, 21)
        Me.cmdRemove.TabIndex = 43
        Me.cmdRemove.Text = "Remove"
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(93, 6)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(77, 21)
        Me.cmdAdd.TabIndex = 43
        Me.cmdAdd.Text = "Add"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdWRClear
        '
        Me.cmdWRClear.Location = New System.Drawing.Point(6, 6)
        Me.cmdWRClear.Name = "cmdWRClear"
        Me.cmdWRClear.Size = New System.Drawing.Size(81, 21)
        Me.cmdWRClear.TabIndex = 43
        Me.cmdWRClear.Text = "Clear"
        Me.cmdWRClear.UseVisualStyleBackColor = True
        '
        'grdWRCal
        '
        Me.grdWRCal.AllowUserToAddRows = False
        Me.grdWRCal.AllowUserToDeleteRows = False
        Me.grdWRCal.AllowUserToResizeRows = False
        Me.grdWRCal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdWRCal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdWRCal.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn12, Me.Column10, Me.DataGridViewTextBoxColumn13, Me.Column2, Me.Column9})
        Me.grdWRCal.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdWRCal.Location = New System.Drawing.Point(93, 30)
        Me.grdWRCal.Name = "grdWRCal"
        Me.grdWRCal.RowHeadersWidth = 22
        Me.grdWRCal.RowTemplate.Height = 20
        Me.grdWRCal.Size = New System.Drawing.Size(472, 120)
        Me.grdWRCal.TabIndex = 42
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn11.DataPropertyName = "CFG"
        Me.DataGridViewTextBoxColumn11.Frozen = True
        Me.DataGridViewTextBoxColumn11.HeaderText = "Config"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.ReadOnly = True
        Me.DataGridViewTextBoxColumn11.Width = 62
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn12.DataPropertyName = "CH"
        Me.DataGridViewTextBoxColumn12.HeaderText = "CH"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        '
        'Column10
        '
        Me.Column10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column10.DataPropertyName = "LastValue"
        Me.Column10.HeaderText = "Value"
        Me.Column10.Name = "Column10"
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn13.DataPropertyName = "CalA"
        Me.DataGridViewTextBoxColumn13.HeaderText = "A"
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column2.DataPropertyName = "CalB"
        Me.Column2.HeaderText = "B"
        Me.Column2.Name = "Column2"
        '
        'Column9
        '
        Me.Column9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column9.DataPropertyName = "CalC"
        Me.Column9.HeaderText = "C"
        Me.Column9.Name = "Column9"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.txtToggleELGDelay)
        Me.TabPage4.Controls.Add(Me.Label5)
        Me.TabPage4.Controls.Add(Me.chkToggleELG)
        Me.TabPage4.Controls.Add(Me.cmdMeasWr)
        Me.TabPage4.Controls.Add(Me.chkAuxWR)
        Me.TabPage4.Controls.Add(Me.cmdISOGNDTest)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(584, 412)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Diag Tests"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'txtToggleELGDelay
        '
        Me.txtToggleELGDelay.Location = New System.Drawing.Point(176, 122)
        Me.txtToggleELGDelay.Name = "txtToggleELGDelay"
        Me.txtToggleELGDelay.Size = New System.Drawing.Size(128, 20)
        Me.txtToggleELGDelay.TabIndex = 18
        Me.txtToggleELGDelay.Text = "200"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(222, 107)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Delay (ms)"
        '
        'chkToggleELG
        '
        Me.chkToggleELG.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkToggleELG.Location = New System.Drawing.Point(18, 109)
        Me.chkToggleELG.Name = "chkToggleELG"
        Me.chkToggleELG.Size = New System.Drawing.Size(140, 33)
        Me.chkToggleELG.TabIndex = 16
        Me.chkToggleELG.Text = "Toggle ELG Output"
        Me.chkToggleELG.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkToggleELG.UseVisualStyleBackColor = False
        '
        'cmdMeasWr
        '
        Me.cmdMeasWr.Location = New System.Drawing.Point(164, 54)
        Me.cmdMeasWr.Name = "cmdMeasWr"
        Me.cmdMeasWr.Size = New System.Drawing.Size(140, 29)
        Me.cmdMeasWr.TabIndex = 15
        Me.cmdMeasWr.Text = "Measure WR"
        Me.cmdMeasWr.UseVisualStyleBackColor = True
        '
        'chkAuxWR
        '
        Me.chkAuxWR.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkAuxWR.Location = New System.Drawing.Point(18, 52)
        Me.chkAuxWR.Name = "chkAuxWR"
        Me.chkAuxWR.Size = New System.Drawing.Size(140, 33)
        Me.chkAuxWR.TabIndex = 14
        Me.chkAuxWR.Text = "Aux to WR"
        Me.chkAuxWR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAuxWR.UseVisualStyleBackColor = False
        '
        'cmdISOGNDTest
        '
        Me.cmdISOGNDTest.Location = New System.Drawing.Point(18, 8)
        Me.cmdISOGNDTest.Name = "cmdISOGNDTest"
        Me.cmdISOGNDTest.Size = New System.Drawing.Size(140, 29)
        Me.cmdISOGNDTest.TabIndex = 0
        Me.cmdISOGNDTest.Text = "ISO Ground Test"
        Me.cmdISOGNDTest.UseVisualStyleBackColor = True
        '
        'lblSliderType
        '
        Me.lblSliderType.AutoSize = True
        Me.lblSliderType.BackColor = System.Drawing.SystemColors.Control
        Me.lblSliderType.Location = New System.Drawing.Point(12, 9)
        Me.lblSliderType.Name = "lblSliderType"
        Me.lblSliderType.Size = New System.Drawing.Size(60, 13)
        Me.lblSliderType.TabIndex = 127
        Me.lblSliderType.Text = "Slider Type"
        Me.lblSliderType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnWrtEEPROM
        '
        Me.btnWrtEEPROM.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWrtEEPROM.ForeColor = System.Drawing.Color.Red
        Me.btnWrtEEPROM.Location = New System.Drawing.Point(650, 453)
        Me.btnWrtEEPROM.Name = "btnWrtEEPROM"
        Me.btnWrtEEPROM.Size = New System.Drawing.Size(177, 27)
        Me.btnWrtEEPROM.TabIndex = 122
        Me.btnWrtEEPROM.Text = "Save to EEPROM"
        '
        'frm2xBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(830, 483)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chkToggleGain)
        Me.Controls.Add(Me.txtGainsDelay)
        Me.Controls.Add(Me.txtGains)
        Me.Controls.Add(Me.chkCheckContact)
        Me.Controls.Add(Me.cmbClampingSelector)
        Me.Controls.Add(Me.txtClampV)
        Me.Controls.Add(Me.cmdSetClampV)
        Me.Controls.Add(Me.cmbSliderType)
        Me.Controls.Add(Me.cmdMeasureRefVoltage)
        Me.Controls.Add(Me.fmeOptions)
        Me.Controls.Add(Me.fmeShieldCal)
        Me.Controls.Add(Me.vaTabMain)
        Me.Controls.Add(Me.lblSliderType)
        Me.Controls.Add(Me.btnWrtEEPROM)
        Me.Name = "frm2xBar"
        Me.Text = "frm2xBar"
        Me.fmeOptions.ResumeLayout(False)
        Me.fmeOptions.PerformLayout()
        Me.fmeShieldCal.ResumeLayout(False)
        Me.fmeShieldCal.PerformLayout()
        Me.vaTabMain.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.fmeDACCalibration.ResumeLayout(False)
        Me.fmeDACCalibration.PerformLayout()
        CType(Me.grdDacCalibration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fmeADCCalibration.ResumeLayout(False)
        Me.fmeADCCalibration.PerformLayout()
        CType(Me.grdADCCalibration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.grdFECtlReg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fmeMeasureGainOffs.ResumeLayout(False)
        Me.fmeMeasureGainOffs.PerformLayout()
        Me.fmeDACDiagSet.ResumeLayout(False)
        Me.fmeDACDiagSet.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.grdWRCal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
