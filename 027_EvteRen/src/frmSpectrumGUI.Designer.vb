<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpectrumGUI
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents mnuCalibration As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents _sbar_Panel1 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents sbar As System.Windows.Forms.StatusStrip
    Public WithEvents chkInternalBiasSource As System.Windows.Forms.CheckBox
    Public WithEvents cmdSetBias As System.Windows.Forms.Button
    Public WithEvents txtBias As System.Windows.Forms.TextBox
    Public WithEvents lblBias As System.Windows.Forms.Label
    Public WithEvents fmeBias As System.Windows.Forms.GroupBox
    Public WithEvents chkLowPowerMode As System.Windows.Forms.CheckBox
    Public WithEvents cmbOperationMode As System.Windows.Forms.ComboBox
    Public WithEvents lblCapOperationMode As System.Windows.Forms.Label
    Public WithEvents fmeOperationMode As System.Windows.Forms.GroupBox
    Public WithEvents cmbDCGain As System.Windows.Forms.ComboBox
    Public WithEvents btnRes As System.Windows.Forms.Button
    Public WithEvents cmbSamples As System.Windows.Forms.ComboBox
    Public WithEvents lblCapDCGain As System.Windows.Forms.Label
    Public WithEvents lblRes As System.Windows.Forms.Label
    Public WithEvents lblSamples As System.Windows.Forms.Label
    Public WithEvents fmeMeasure As System.Windows.Forms.GroupBox
    Public WithEvents lstStatus As System.Windows.Forms.ListBox
    Public WithEvents cmdRereadFMRCalibration As System.Windows.Forms.Button
    Public WithEvents cmdFrequencyCal As System.Windows.Forms.Button
    Public WithEvents cmdSaveToEEPROM As System.Windows.Forms.Button
    Public WithEvents txtGain As System.Windows.Forms.TextBox
    Public WithEvents txtOffset As System.Windows.Forms.TextBox
    Public WithEvents cmdAmpCal As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents fmeCalibration As System.Windows.Forms.GroupBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSpectrumGUI))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdSetBias = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnuCalibration = New System.Windows.Forms.ToolStripMenuItem
        Me.sbar = New System.Windows.Forms.StatusStrip
        Me._sbar_Panel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.fmeBias = New System.Windows.Forms.GroupBox
        Me.chkInternalBiasSource = New System.Windows.Forms.CheckBox
        Me.txtBias = New System.Windows.Forms.TextBox
        Me.lblBias = New System.Windows.Forms.Label
        Me.fmeOperationMode = New System.Windows.Forms.GroupBox
        Me.chkLowPowerMode = New System.Windows.Forms.CheckBox
        Me.cmbBiasCtrl = New System.Windows.Forms.ComboBox
        Me.cmbOperationMode = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblCapOperationMode = New System.Windows.Forms.Label
        Me.fmeMeasure = New System.Windows.Forms.GroupBox
        Me.cmbDCGain = New System.Windows.Forms.ComboBox
        Me.btnRes = New System.Windows.Forms.Button
        Me.cmbSamples = New System.Windows.Forms.ComboBox
        Me.lblCapDCGain = New System.Windows.Forms.Label
        Me.lblRes = New System.Windows.Forms.Label
        Me.lblSamples = New System.Windows.Forms.Label
        Me.lstStatus = New System.Windows.Forms.ListBox
        Me.fmeCalibration = New System.Windows.Forms.GroupBox
        Me.cmdRereadFMRCalibration = New System.Windows.Forms.Button
        Me.cmdFrequencyCal = New System.Windows.Forms.Button
        Me.cmdSaveToEEPROM = New System.Windows.Forms.Button
        Me.txtGain = New System.Windows.Forms.TextBox
        Me.txtOffset = New System.Windows.Forms.TextBox
        Me.cmdAmpCal = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.MainMenu1.SuspendLayout()
        Me.sbar.SuspendLayout()
        Me.fmeBias.SuspendLayout()
        Me.fmeOperationMode.SuspendLayout()
        Me.fmeMeasure.SuspendLayout()
        Me.fmeCalibration.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdSetBias
        '
        Me.cmdSetBias.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetBias.Location = New System.Drawing.Point(92, 13)
        Me.cmdSetBias.Name = "cmdSetBias"
        Me.cmdSetBias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetBias.Size = New System.Drawing.Size(85, 34)
        Me.cmdSetBias.TabIndex = 11
        Me.cmdSetBias.Text = "SET (mA)"
        Me.ToolTip1.SetToolTip(Me.cmdSetBias, "to set internal bias")
        Me.cmdSetBias.UseVisualStyleBackColor = True
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCalibration})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(475, 24)
        Me.MainMenu1.TabIndex = 29
        '
        'mnuCalibration
        '
        Me.mnuCalibration.Name = "mnuCalibration"
        Me.mnuCalibration.Size = New System.Drawing.Size(77, 20)
        Me.mnuCalibration.Text = "&Calibration"
        '
        'sbar
        '
        Me.sbar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._sbar_Panel1})
        Me.sbar.Location = New System.Drawing.Point(0, 268)
        Me.sbar.Name = "sbar"
        Me.sbar.Size = New System.Drawing.Size(475, 22)
        Me.sbar.TabIndex = 28
        '
        '_sbar_Panel1
        '
        Me._sbar_Panel1.AutoSize = False
        Me._sbar_Panel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me._sbar_Panel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me._sbar_Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me._sbar_Panel1.Name = "_sbar_Panel1"
        Me._sbar_Panel1.Size = New System.Drawing.Size(460, 22)
        Me._sbar_Panel1.Spring = True
        Me._sbar_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fmeBias
        '
        Me.fmeBias.Controls.Add(Me.chkInternalBiasSource)
        Me.fmeBias.Controls.Add(Me.cmdSetBias)
        Me.fmeBias.Controls.Add(Me.txtBias)
        Me.fmeBias.Controls.Add(Me.lblBias)
        Me.fmeBias.Location = New System.Drawing.Point(0, 137)
        Me.fmeBias.Name = "fmeBias"
        Me.fmeBias.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeBias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fmeBias.Size = New System.Drawing.Size(231, 53)
        Me.fmeBias.TabIndex = 9
        Me.fmeBias.TabStop = False
        Me.fmeBias.Text = "Internal Bias Source"
        '
        'chkInternalBiasSource
        '
        Me.chkInternalBiasSource.BackColor = System.Drawing.SystemColors.Control
        Me.chkInternalBiasSource.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkInternalBiasSource.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInternalBiasSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInternalBiasSource.Location = New System.Drawing.Point(12, 26)
        Me.chkInternalBiasSource.Name = "chkInternalBiasSource"
        Me.chkInternalBiasSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkInternalBiasSource.Size = New System.Drawing.Size(61, 21)
        Me.chkInternalBiasSource.TabIndex = 21
        Me.chkInternalBiasSource.Text = "Enable"
        Me.chkInternalBiasSource.UseVisualStyleBackColor = False
        '
        'txtBias
        '
        Me.txtBias.AcceptsReturn = True
        Me.txtBias.BackColor = System.Drawing.SystemColors.Window
        Me.txtBias.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBias.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBias.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBias.Location = New System.Drawing.Point(180, 9)
        Me.txtBias.MaxLength = 0
        Me.txtBias.Name = "txtBias"
        Me.txtBias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBias.Size = New System.Drawing.Size(48, 20)
        Me.txtBias.TabIndex = 10
        Me.txtBias.Text = "0"
        '
        'lblBias
        '
        Me.lblBias.BackColor = System.Drawing.SystemColors.Window
        Me.lblBias.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBias.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBias.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBias.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblBias.Location = New System.Drawing.Point(180, 32)
        Me.lblBias.Name = "lblBias"
        Me.lblBias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBias.Size = New System.Drawing.Size(48, 16)
        Me.lblBias.TabIndex = 12
        '
        'fmeOperationMode
        '
        Me.fmeOperationMode.Controls.Add(Me.chkLowPowerMode)
        Me.fmeOperationMode.Controls.Add(Me.cmbBiasCtrl)
        Me.fmeOperationMode.Controls.Add(Me.cmbOperationMode)
        Me.fmeOperationMode.Controls.Add(Me.Label3)
        Me.fmeOperationMode.Controls.Add(Me.lblCapOperationMode)
        Me.fmeOperationMode.Location = New System.Drawing.Point(0, 24)
        Me.fmeOperationMode.Name = "fmeOperationMode"
        Me.fmeOperationMode.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeOperationMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fmeOperationMode.Size = New System.Drawing.Size(231, 112)
        Me.fmeOperationMode.TabIndex = 22
        Me.fmeOperationMode.TabStop = False
        Me.fmeOperationMode.Text = "Operation Mode"
        '
        'chkLowPowerMode
        '
        Me.chkLowPowerMode.BackColor = System.Drawing.SystemColors.Control
        Me.chkLowPowerMode.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLowPowerMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLowPowerMode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLowPowerMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLowPowerMode.Location = New System.Drawing.Point(64, 84)
        Me.chkLowPowerMode.Name = "chkLowPowerMode"
        Me.chkLowPowerMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLowPowerMode.Size = New System.Drawing.Size(131, 23)
        Me.chkLowPowerMode.TabIndex = 30
        Me.chkLowPowerMode.Text = "Low Voltage"
        Me.chkLowPowerMode.UseVisualStyleBackColor = False
        '
        'cmbBiasCtrl
        '
        Me.cmbBiasCtrl.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbBiasCtrl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBiasCtrl.Items.AddRange(New Object() {"Force Bias OFF", "Release Bias Control (QST)", "Force Bias ON"})
        Me.cmbBiasCtrl.Location = New System.Drawing.Point(45, 41)
        Me.cmbBiasCtrl.Name = "cmbBiasCtrl"
        Me.cmbBiasCtrl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbBiasCtrl.Size = New System.Drawing.Size(172, 21)
        Me.cmbBiasCtrl.TabIndex = 25
        '
        'cmbOperationMode
        '
        Me.cmbOperationMode.BackColor = System.Drawing.SystemColors.Window
        Me.cmbOperationMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbOperationMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOperationMode.Items.AddRange(New Object() {"FMR", "QST", "Ext Spectrum Analyzer"})
        Me.cmbOperationMode.Location = New System.Drawing.Point(45, 16)
        Me.cmbOperationMode.Name = "cmbOperationMode"
        Me.cmbOperationMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbOperationMode.Size = New System.Drawing.Size(172, 21)
        Me.cmbOperationMode.TabIndex = 25
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Location = New System.Drawing.Point(12, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(27, 13)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Bias"
        '
        'lblCapOperationMode
        '
        Me.lblCapOperationMode.AutoSize = True
        Me.lblCapOperationMode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapOperationMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCapOperationMode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCapOperationMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapOperationMode.Location = New System.Drawing.Point(12, 19)
        Me.lblCapOperationMode.Name = "lblCapOperationMode"
        Me.lblCapOperationMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCapOperationMode.Size = New System.Drawing.Size(33, 14)
        Me.lblCapOperationMode.TabIndex = 24
        Me.lblCapOperationMode.Text = "Mode"
        '
        'fmeMeasure
        '
        Me.fmeMeasure.Controls.Add(Me.cmbDCGain)
        Me.fmeMeasure.Controls.Add(Me.btnRes)
        Me.fmeMeasure.Controls.Add(Me.cmbSamples)
        Me.fmeMeasure.Controls.Add(Me.lblCapDCGain)
        Me.fmeMeasure.Controls.Add(Me.lblRes)
        Me.fmeMeasure.Controls.Add(Me.lblSamples)
        Me.fmeMeasure.Location = New System.Drawing.Point(236, 149)
        Me.fmeMeasure.Name = "fmeMeasure"
        Me.fmeMeasure.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeMeasure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fmeMeasure.Size = New System.Drawing.Size(231, 81)
        Me.fmeMeasure.TabIndex = 14
        Me.fmeMeasure.TabStop = False
        Me.fmeMeasure.Text = "Measurements"
        '
        'cmbDCGain
        '
        Me.cmbDCGain.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDCGain.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbDCGain.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDCGain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDCGain.Location = New System.Drawing.Point(160, 31)
        Me.cmbDCGain.Name = "cmbDCGain"
        Me.cmbDCGain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbDCGain.Size = New System.Drawing.Size(57, 22)
        Me.cmbDCGain.TabIndex = 19
        Me.cmbDCGain.Text = "1"
        '
        'btnRes
        '
        Me.btnRes.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRes.Location = New System.Drawing.Point(4, 46)
        Me.btnRes.Name = "btnRes"
        Me.btnRes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnRes.Size = New System.Drawing.Size(141, 26)
        Me.btnRes.TabIndex = 16
        Me.btnRes.Text = "Resistance"
        Me.btnRes.UseVisualStyleBackColor = True
        '
        'cmbSamples
        '
        Me.cmbSamples.BackColor = System.Drawing.SystemColors.Window
        Me.cmbSamples.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbSamples.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSamples.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbSamples.Location = New System.Drawing.Point(160, 9)
        Me.cmbSamples.Name = "cmbSamples"
        Me.cmbSamples.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbSamples.Size = New System.Drawing.Size(57, 22)
        Me.cmbSamples.TabIndex = 15
        Me.cmbSamples.Text = "1"
        '
        'lblCapDCGain
        '
        Me.lblCapDCGain.AutoSize = True
        Me.lblCapDCGain.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapDCGain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCapDCGain.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCapDCGain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapDCGain.Location = New System.Drawing.Point(6, 31)
        Me.lblCapDCGain.Name = "lblCapDCGain"
        Me.lblCapDCGain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCapDCGain.Size = New System.Drawing.Size(46, 14)
        Me.lblCapDCGain.TabIndex = 20
        Me.lblCapDCGain.Text = "DC Gain"
        '
        'lblRes
        '
        Me.lblRes.BackColor = System.Drawing.SystemColors.Window
        Me.lblRes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRes.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblRes.Location = New System.Drawing.Point(160, 56)
        Me.lblRes.Name = "lblRes"
        Me.lblRes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRes.Size = New System.Drawing.Size(57, 16)
        Me.lblRes.TabIndex = 18
        '
        'lblSamples
        '
        Me.lblSamples.AutoSize = True
        Me.lblSamples.BackColor = System.Drawing.SystemColors.Control
        Me.lblSamples.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSamples.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSamples.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSamples.Location = New System.Drawing.Point(6, 13)
        Me.lblSamples.Name = "lblSamples"
        Me.lblSamples.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSamples.Size = New System.Drawing.Size(101, 14)
        Me.lblSamples.TabIndex = 17
        Me.lblSamples.Text = "Number of Samples"
        '
        'lstStatus
        '
        Me.lstStatus.BackColor = System.Drawing.SystemColors.Window
        Me.lstStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstStatus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstStatus.ItemHeight = 14
        Me.lstStatus.Location = New System.Drawing.Point(2, 191)
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstStatus.Size = New System.Drawing.Size(231, 60)
        Me.lstStatus.TabIndex = 13
        '
        'fmeCalibration
        '
        Me.fmeCalibration.Controls.Add(Me.cmdRereadFMRCalibration)
        Me.fmeCalibration.Controls.Add(Me.cmdFrequencyCal)
        Me.fmeCalibration.Controls.Add(Me.cmdSaveToEEPROM)
        Me.fmeCalibration.Controls.Add(Me.txtGain)
        Me.fmeCalibration.Controls.Add(Me.txtOffset)
        Me.fmeCalibration.Controls.Add(Me.cmdAmpCal)
        Me.fmeCalibration.Controls.Add(Me.Label1)
        Me.fmeCalibration.Controls.Add(Me.Label2)
        Me.fmeCalibration.Location = New System.Drawing.Point(236, 24)
        Me.fmeCalibration.Name = "fmeCalibration"
        Me.fmeCalibration.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeCalibration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fmeCalibration.Size = New System.Drawing.Size(231, 122)
        Me.fmeCalibration.TabIndex = 1
        Me.fmeCalibration.TabStop = False
        Me.fmeCalibration.Text = "Calibration"
        Me.fmeCalibration.Visible = False
        '
        'cmdRereadFMRCalibration
        '
        Me.cmdRereadFMRCalibration.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRereadFMRCalibration.Location = New System.Drawing.Point(138, 48)
        Me.cmdRereadFMRCalibration.Name = "cmdRereadFMRCalibration"
        Me.cmdRereadFMRCalibration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRereadFMRCalibration.Size = New System.Drawing.Size(89, 42)
        Me.cmdRereadFMRCalibration.TabIndex = 29
        Me.cmdRereadFMRCalibration.Text = "Reload Calibration Files"
        Me.cmdRereadFMRCalibration.UseVisualStyleBackColor = True
        '
        'cmdFrequencyCal
        '
        Me.cmdFrequencyCal.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFrequencyCal.Location = New System.Drawing.Point(6, 15)
        Me.cmdFrequencyCal.Name = "cmdFrequencyCal"
        Me.cmdFrequencyCal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFrequencyCal.Size = New System.Drawing.Size(129, 32)
        Me.cmdFrequencyCal.TabIndex = 6
        Me.cmdFrequencyCal.Text = "Calibrate Frequency"
        Me.cmdFrequencyCal.UseVisualStyleBackColor = True
        '
        'cmdSaveToEEPROM
        '
        Me.cmdSaveToEEPROM.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveToEEPROM.Location = New System.Drawing.Point(49, 96)
        Me.cmdSaveToEEPROM.Name = "cmdSaveToEEPROM"
        Me.cmdSaveToEEPROM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveToEEPROM.Size = New System.Drawing.Size(129, 23)
        Me.cmdSaveToEEPROM.TabIndex = 5
        Me.cmdSaveToEEPROM.Text = "Save To EEPROM"
        Me.cmdSaveToEEPROM.UseVisualStyleBackColor = True
        '
        'txtGain
        '
        Me.txtGain.AcceptsReturn = True
        Me.txtGain.BackColor = System.Drawing.SystemColors.Window
        Me.txtGain.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGain.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGain.Location = New System.Drawing.Point(174, 11)
        Me.txtGain.MaxLength = 0
        Me.txtGain.Name = "txtGain"
        Me.txtGain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGain.Size = New System.Drawing.Size(53, 20)
        Me.txtGain.TabIndex = 4
        Me.txtGain.Text = "1"
        '
        'txtOffset
        '
        Me.txtOffset.AcceptsReturn = True
        Me.txtOffset.BackColor = System.Drawing.SystemColors.Window
        Me.txtOffset.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOffset.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOffset.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOffset.Location = New System.Drawing.Point(174, 31)
        Me.txtOffset.MaxLength = 0
        Me.txtOffset.Name = "txtOffset"
        Me.txtOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOffset.Size = New System.Drawing.Size(53, 20)
        Me.txtOffset.TabIndex = 3
        Me.txtOffset.Text = "0"
        '
        'cmdAmpCal
        '
        Me.cmdAmpCal.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAmpCal.Location = New System.Drawing.Point(6, 48)
        Me.cmdAmpCal.Name = "cmdAmpCal"
        Me.cmdAmpCal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAmpCal.Size = New System.Drawing.Size(129, 42)
        Me.cmdAmpCal.TabIndex = 2
        Me.cmdAmpCal.Text = "Calibrate Amplitude"
        Me.cmdAmpCal.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(140, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(29, 14)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Gain"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(140, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(38, 14)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Offset"
        '
        'cmdClose
        '
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Location = New System.Drawing.Point(374, 236)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(93, 25)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmSpectrumGUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(475, 290)
        Me.Controls.Add(Me.sbar)
        Me.Controls.Add(Me.fmeBias)
        Me.Controls.Add(Me.fmeOperationMode)
        Me.Controls.Add(Me.fmeMeasure)
        Me.Controls.Add(Me.lstStatus)
        Me.Controls.Add(Me.fmeCalibration)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.MainMenu1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(11, 49)
        Me.Name = "frmSpectrumGUI"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "FMRA Diagnostics Menu"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.sbar.ResumeLayout(False)
        Me.sbar.PerformLayout()
        Me.fmeBias.ResumeLayout(False)
        Me.fmeBias.PerformLayout()
        Me.fmeOperationMode.ResumeLayout(False)
        Me.fmeOperationMode.PerformLayout()
        Me.fmeMeasure.ResumeLayout(False)
        Me.fmeMeasure.PerformLayout()
        Me.fmeCalibration.ResumeLayout(False)
        Me.fmeCalibration.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmbBiasCtrl As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
#End Region 
End Class
