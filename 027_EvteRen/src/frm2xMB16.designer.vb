<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm2xMB16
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
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents txtAtBias As System.Windows.Forms.TextBox
	Public WithEvents txtADCOffs As System.Windows.Forms.TextBox
	Public WithEvents txtADCGain As System.Windows.Forms.TextBox
	Public WithEvents chkUseCalibration As System.Windows.Forms.CheckBox
	Public WithEvents cmdCalibrateADCGain As System.Windows.Forms.Button
	Public WithEvents cmbADCSource As System.Windows.Forms.ComboBox
	Public WithEvents cmbAvg As System.Windows.Forms.ComboBox
	Public WithEvents cmdStartADc As System.Windows.Forms.Button
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents lblSource As System.Windows.Forms.Label
	Public WithEvents lblR0 As System.Windows.Forms.Label
	Public WithEvents lblMSVolt0 As System.Windows.Forms.Label
	Public WithEvents lblADCVolt As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents chkBiasUseCalibration As System.Windows.Forms.CheckBox
	Public WithEvents txtBiasGain As System.Windows.Forms.TextBox
	Public WithEvents txtBiasOffset As System.Windows.Forms.TextBox
	Public WithEvents txtCurCal As System.Windows.Forms.TextBox
	Public WithEvents cmdCalibrateBiasOffset As System.Windows.Forms.Button
	Public WithEvents cmdCalibrateBiasGain As System.Windows.Forms.Button
	Public WithEvents cmdDacA As System.Windows.Forms.Button
	Public WithEvents txtDacA As System.Windows.Forms.TextBox
	Public WithEvents cmbBiasRange As System.Windows.Forms.ComboBox
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents lblDACGainAtPercent As System.Windows.Forms.Label
	Public WithEvents lblDacAHex As System.Windows.Forms.Label
	Public WithEvents lblDacA As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents lblBiasRng As System.Windows.Forms.Label
	Public WithEvents frmDacControl As System.Windows.Forms.GroupBox
	Public WithEvents chkUseFile As System.Windows.Forms.CheckBox
	Public WithEvents cmbManual As System.Windows.Forms.ComboBox
	Public WithEvents lblMeter As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm2xMB16))
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.txtAtBias = New System.Windows.Forms.TextBox
        Me.txtADCOffs = New System.Windows.Forms.TextBox
        Me.txtADCGain = New System.Windows.Forms.TextBox
        Me.chkUseCalibration = New System.Windows.Forms.CheckBox
        Me.cmdCalibrateADCGain = New System.Windows.Forms.Button
        Me.cmbADCSource = New System.Windows.Forms.ComboBox
        Me.cmbAvg = New System.Windows.Forms.ComboBox
        Me.cmdStartADc = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblSource = New System.Windows.Forms.Label
        Me.lblR0 = New System.Windows.Forms.Label
        Me.lblMSVolt0 = New System.Windows.Forms.Label
        Me.lblADCVolt = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.frmDacControl = New System.Windows.Forms.GroupBox
        Me.chkBiasUseCalibration = New System.Windows.Forms.CheckBox
        Me.txtBiasGain = New System.Windows.Forms.TextBox
        Me.txtBiasOffset = New System.Windows.Forms.TextBox
        Me.txtCurCal = New System.Windows.Forms.TextBox
        Me.cmdCalibrateBiasOffset = New System.Windows.Forms.Button
        Me.cmdCalibrateBiasGain = New System.Windows.Forms.Button
        Me.cmdDacA = New System.Windows.Forms.Button
        Me.txtDacA = New System.Windows.Forms.TextBox
        Me.cmbBiasRange = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblDACGainAtPercent = New System.Windows.Forms.Label
        Me.lblDacAHex = New System.Windows.Forms.Label
        Me.lblDacA = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblBiasRng = New System.Windows.Forms.Label
        Me.chkUseFile = New System.Windows.Forms.CheckBox
        Me.cmbManual = New System.Windows.Forms.ComboBox
        Me.lblMeter = New System.Windows.Forms.Label
        Me.Frame2.SuspendLayout()
        Me.frmDacControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.txtAtBias)
        Me.Frame2.Controls.Add(Me.txtADCOffs)
        Me.Frame2.Controls.Add(Me.txtADCGain)
        Me.Frame2.Controls.Add(Me.chkUseCalibration)
        Me.Frame2.Controls.Add(Me.cmdCalibrateADCGain)
        Me.Frame2.Controls.Add(Me.cmbADCSource)
        Me.Frame2.Controls.Add(Me.cmbAvg)
        Me.Frame2.Controls.Add(Me.cmdStartADc)
        Me.Frame2.Controls.Add(Me.Label9)
        Me.Frame2.Controls.Add(Me.Label4)
        Me.Frame2.Controls.Add(Me.Label3)
        Me.Frame2.Controls.Add(Me.Label5)
        Me.Frame2.Controls.Add(Me.lblSource)
        Me.Frame2.Controls.Add(Me.lblR0)
        Me.Frame2.Controls.Add(Me.lblMSVolt0)
        Me.Frame2.Controls.Add(Me.lblADCVolt)
        Me.Frame2.Controls.Add(Me.Label11)
        Me.Frame2.Location = New System.Drawing.Point(8, 230)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(377, 105)
        Me.Frame2.TabIndex = 0
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "ADC"
        '
        'txtAtBias
        '
        Me.txtAtBias.AcceptsReturn = True
        Me.txtAtBias.BackColor = System.Drawing.SystemColors.Window
        Me.txtAtBias.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAtBias.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAtBias.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAtBias.Location = New System.Drawing.Point(334, 78)
        Me.txtAtBias.MaxLength = 0
        Me.txtAtBias.Name = "txtAtBias"
        Me.txtAtBias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAtBias.Size = New System.Drawing.Size(33, 20)
        Me.txtAtBias.TabIndex = 44
        Me.txtAtBias.Text = "1"
        Me.txtAtBias.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtADCOffs
        '
        Me.txtADCOffs.AcceptsReturn = True
        Me.txtADCOffs.BackColor = System.Drawing.SystemColors.Window
        Me.txtADCOffs.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtADCOffs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtADCOffs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtADCOffs.Location = New System.Drawing.Point(306, 54)
        Me.txtADCOffs.MaxLength = 0
        Me.txtADCOffs.Name = "txtADCOffs"
        Me.txtADCOffs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtADCOffs.Size = New System.Drawing.Size(61, 20)
        Me.txtADCOffs.TabIndex = 32
        Me.txtADCOffs.Text = "0"
        '
        'txtADCGain
        '
        Me.txtADCGain.AcceptsReturn = True
        Me.txtADCGain.BackColor = System.Drawing.SystemColors.Window
        Me.txtADCGain.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtADCGain.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtADCGain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtADCGain.Location = New System.Drawing.Point(306, 32)
        Me.txtADCGain.MaxLength = 0
        Me.txtADCGain.Name = "txtADCGain"
        Me.txtADCGain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtADCGain.Size = New System.Drawing.Size(61, 20)
        Me.txtADCGain.TabIndex = 30
        Me.txtADCGain.Text = "1"
        '
        'chkUseCalibration
        '
        Me.chkUseCalibration.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseCalibration.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUseCalibration.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUseCalibration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseCalibration.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseCalibration.Location = New System.Drawing.Point(254, 14)
        Me.chkUseCalibration.Name = "chkUseCalibration"
        Me.chkUseCalibration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseCalibration.Size = New System.Drawing.Size(111, 17)
        Me.chkUseCalibration.TabIndex = 28
        Me.chkUseCalibration.Text = "Use Calibration"
        Me.chkUseCalibration.UseVisualStyleBackColor = False
        '
        'cmdCalibrateADCGain
        '
        Me.cmdCalibrateADCGain.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalibrateADCGain.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCalibrateADCGain.Location = New System.Drawing.Point(140, 60)
        Me.cmdCalibrateADCGain.Name = "cmdCalibrateADCGain"
        Me.cmdCalibrateADCGain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCalibrateADCGain.Size = New System.Drawing.Size(91, 37)
        Me.cmdCalibrateADCGain.TabIndex = 25
        Me.cmdCalibrateADCGain.Text = "Calibrate ADC"
        Me.cmdCalibrateADCGain.UseVisualStyleBackColor = True
        '
        'cmbADCSource
        '
        Me.cmbADCSource.BackColor = System.Drawing.SystemColors.Window
        Me.cmbADCSource.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbADCSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbADCSource.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbADCSource.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbADCSource.Location = New System.Drawing.Point(52, 12)
        Me.cmbADCSource.Name = "cmbADCSource"
        Me.cmbADCSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbADCSource.Size = New System.Drawing.Size(65, 22)
        Me.cmbADCSource.TabIndex = 22
        '
        'cmbAvg
        '
        Me.cmbAvg.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAvg.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAvg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAvg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAvg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAvg.Location = New System.Drawing.Point(52, 36)
        Me.cmbAvg.Name = "cmbAvg"
        Me.cmbAvg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAvg.Size = New System.Drawing.Size(65, 22)
        Me.cmbAvg.TabIndex = 21
        '
        'cmdStartADc
        '
        Me.cmdStartADc.BackColor = System.Drawing.SystemColors.Control
        Me.cmdStartADc.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdStartADc.Location = New System.Drawing.Point(140, 16)
        Me.cmdStartADc.Name = "cmdStartADc"
        Me.cmdStartADc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdStartADc.Size = New System.Drawing.Size(91, 39)
        Me.cmdStartADc.TabIndex = 20
        Me.cmdStartADc.Text = "Measure ADC"
        Me.cmdStartADc.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(260, 82)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(79, 14)
        Me.Label9.TabIndex = 45
        Me.Label9.Text = "Calibrate@ mA"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(258, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(38, 14)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "Offset"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(258, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(29, 14)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Gain"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(6, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(48, 14)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Samples"
        '
        'lblSource
        '
        Me.lblSource.AutoSize = True
        Me.lblSource.BackColor = System.Drawing.SystemColors.Control
        Me.lblSource.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSource.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSource.Location = New System.Drawing.Point(6, 20)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSource.Size = New System.Drawing.Size(45, 14)
        Me.lblSource.TabIndex = 23
        Me.lblSource.Text = "Source:"
        '
        'lblR0
        '
        Me.lblR0.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.lblR0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblR0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblR0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblR0.Location = New System.Drawing.Point(272, 192)
        Me.lblR0.Name = "lblR0"
        Me.lblR0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblR0.Size = New System.Drawing.Size(57, 17)
        Me.lblR0.TabIndex = 4
        '
        'lblMSVolt0
        '
        Me.lblMSVolt0.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.lblMSVolt0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMSVolt0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMSVolt0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMSVolt0.Location = New System.Drawing.Point(272, 144)
        Me.lblMSVolt0.Name = "lblMSVolt0"
        Me.lblMSVolt0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMSVolt0.Size = New System.Drawing.Size(57, 17)
        Me.lblMSVolt0.TabIndex = 3
        '
        'lblADCVolt
        '
        Me.lblADCVolt.BackColor = System.Drawing.SystemColors.Window
        Me.lblADCVolt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblADCVolt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblADCVolt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblADCVolt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblADCVolt.Location = New System.Drawing.Point(52, 58)
        Me.lblADCVolt.Name = "lblADCVolt"
        Me.lblADCVolt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblADCVolt.Size = New System.Drawing.Size(63, 17)
        Me.lblADCVolt.TabIndex = 2
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(6, 60)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(34, 14)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "VOLT"
        '
        'frmDacControl
        '
        Me.frmDacControl.BackColor = System.Drawing.SystemColors.Control
        Me.frmDacControl.Controls.Add(Me.chkBiasUseCalibration)
        Me.frmDacControl.Controls.Add(Me.txtBiasGain)
        Me.frmDacControl.Controls.Add(Me.txtBiasOffset)
        Me.frmDacControl.Controls.Add(Me.txtCurCal)
        Me.frmDacControl.Controls.Add(Me.cmdCalibrateBiasOffset)
        Me.frmDacControl.Controls.Add(Me.cmdCalibrateBiasGain)
        Me.frmDacControl.Controls.Add(Me.cmdDacA)
        Me.frmDacControl.Controls.Add(Me.txtDacA)
        Me.frmDacControl.Controls.Add(Me.cmbBiasRange)
        Me.frmDacControl.Controls.Add(Me.Label7)
        Me.frmDacControl.Controls.Add(Me.Label8)
        Me.frmDacControl.Controls.Add(Me.lblDACGainAtPercent)
        Me.frmDacControl.Controls.Add(Me.lblDacAHex)
        Me.frmDacControl.Controls.Add(Me.lblDacA)
        Me.frmDacControl.Controls.Add(Me.Label2)
        Me.frmDacControl.Controls.Add(Me.lblBiasRng)
        Me.frmDacControl.Location = New System.Drawing.Point(8, 59)
        Me.frmDacControl.Name = "frmDacControl"
        Me.frmDacControl.Padding = New System.Windows.Forms.Padding(0)
        Me.frmDacControl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmDacControl.Size = New System.Drawing.Size(225, 165)
        Me.frmDacControl.TabIndex = 5
        Me.frmDacControl.TabStop = False
        Me.frmDacControl.Text = "Bias"
        '
        'chkBiasUseCalibration
        '
        Me.chkBiasUseCalibration.BackColor = System.Drawing.SystemColors.Control
        Me.chkBiasUseCalibration.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBiasUseCalibration.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBiasUseCalibration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBiasUseCalibration.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBiasUseCalibration.Location = New System.Drawing.Point(2, 78)
        Me.chkBiasUseCalibration.Name = "chkBiasUseCalibration"
        Me.chkBiasUseCalibration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBiasUseCalibration.Size = New System.Drawing.Size(123, 17)
        Me.chkBiasUseCalibration.TabIndex = 41
        Me.chkBiasUseCalibration.Text = "Use Calibration"
        Me.chkBiasUseCalibration.UseVisualStyleBackColor = False
        '
        'txtBiasGain
        '
        Me.txtBiasGain.AcceptsReturn = True
        Me.txtBiasGain.BackColor = System.Drawing.SystemColors.Window
        Me.txtBiasGain.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBiasGain.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBiasGain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBiasGain.Location = New System.Drawing.Point(70, 96)
        Me.txtBiasGain.MaxLength = 0
        Me.txtBiasGain.Name = "txtBiasGain"
        Me.txtBiasGain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBiasGain.Size = New System.Drawing.Size(55, 20)
        Me.txtBiasGain.TabIndex = 40
        Me.txtBiasGain.Text = "1"
        '
        'txtBiasOffset
        '
        Me.txtBiasOffset.AcceptsReturn = True
        Me.txtBiasOffset.BackColor = System.Drawing.SystemColors.Window
        Me.txtBiasOffset.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBiasOffset.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBiasOffset.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBiasOffset.Location = New System.Drawing.Point(70, 118)
        Me.txtBiasOffset.MaxLength = 0
        Me.txtBiasOffset.Name = "txtBiasOffset"
        Me.txtBiasOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBiasOffset.Size = New System.Drawing.Size(55, 20)
        Me.txtBiasOffset.TabIndex = 39
        Me.txtBiasOffset.Text = "0"
        '
        'txtCurCal
        '
        Me.txtCurCal.AcceptsReturn = True
        Me.txtCurCal.BackColor = System.Drawing.SystemColors.Window
        Me.txtCurCal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCurCal.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCurCal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCurCal.Location = New System.Drawing.Point(70, 140)
        Me.txtCurCal.MaxLength = 0
        Me.txtCurCal.Name = "txtCurCal"
        Me.txtCurCal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCurCal.Size = New System.Drawing.Size(55, 20)
        Me.txtCurCal.TabIndex = 36
        Me.txtCurCal.Text = "75"
        Me.txtCurCal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdCalibrateBiasOffset
        '
        Me.cmdCalibrateBiasOffset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalibrateBiasOffset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCalibrateBiasOffset.Location = New System.Drawing.Point(128, 128)
        Me.cmdCalibrateBiasOffset.Name = "cmdCalibrateBiasOffset"
        Me.cmdCalibrateBiasOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCalibrateBiasOffset.Size = New System.Drawing.Size(91, 31)
        Me.cmdCalibrateBiasOffset.TabIndex = 27
        Me.cmdCalibrateBiasOffset.Text = "Calibrate Offset"
        Me.cmdCalibrateBiasOffset.UseVisualStyleBackColor = True
        '
        'cmdCalibrateBiasGain
        '
        Me.cmdCalibrateBiasGain.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalibrateBiasGain.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCalibrateBiasGain.Location = New System.Drawing.Point(128, 98)
        Me.cmdCalibrateBiasGain.Name = "cmdCalibrateBiasGain"
        Me.cmdCalibrateBiasGain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCalibrateBiasGain.Size = New System.Drawing.Size(91, 31)
        Me.cmdCalibrateBiasGain.TabIndex = 26
        Me.cmdCalibrateBiasGain.Text = "Calibrate Gain"
        Me.cmdCalibrateBiasGain.UseVisualStyleBackColor = True
        '
        'cmdDacA
        '
        Me.cmdDacA.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDacA.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDacA.Location = New System.Drawing.Point(130, 14)
        Me.cmdDacA.Name = "cmdDacA"
        Me.cmdDacA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDacA.Size = New System.Drawing.Size(91, 43)
        Me.cmdDacA.TabIndex = 8
        Me.cmdDacA.Text = "Set Bias"
        Me.cmdDacA.UseVisualStyleBackColor = True
        '
        'txtDacA
        '
        Me.txtDacA.AcceptsReturn = True
        Me.txtDacA.BackColor = System.Drawing.SystemColors.Window
        Me.txtDacA.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDacA.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDacA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDacA.Location = New System.Drawing.Point(70, 38)
        Me.txtDacA.MaxLength = 0
        Me.txtDacA.Name = "txtDacA"
        Me.txtDacA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDacA.Size = New System.Drawing.Size(55, 20)
        Me.txtDacA.TabIndex = 7
        Me.txtDacA.Text = "10"
        '
        'cmbBiasRange
        '
        Me.cmbBiasRange.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBiasRange.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbBiasRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBiasRange.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbBiasRange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbBiasRange.Location = New System.Drawing.Point(60, 16)
        Me.cmbBiasRange.Name = "cmbBiasRange"
        Me.cmbBiasRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbBiasRange.Size = New System.Drawing.Size(65, 22)
        Me.cmbBiasRange.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(4, 100)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(29, 14)
        Me.Label7.TabIndex = 43
        Me.Label7.Text = "Gain"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(4, 122)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(38, 14)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "Offset"
        '
        'lblDACGainAtPercent
        '
        Me.lblDACGainAtPercent.AutoSize = True
        Me.lblDACGainAtPercent.BackColor = System.Drawing.SystemColors.Control
        Me.lblDACGainAtPercent.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDACGainAtPercent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDACGainAtPercent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDACGainAtPercent.Location = New System.Drawing.Point(4, 142)
        Me.lblDACGainAtPercent.Name = "lblDACGainAtPercent"
        Me.lblDACGainAtPercent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDACGainAtPercent.Size = New System.Drawing.Size(73, 14)
        Me.lblDACGainAtPercent.TabIndex = 37
        Me.lblDACGainAtPercent.Text = "Calibrate@ %"
        '
        'lblDacAHex
        '
        Me.lblDacAHex.BackColor = System.Drawing.SystemColors.Window
        Me.lblDacAHex.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDacAHex.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDacAHex.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDacAHex.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblDacAHex.Location = New System.Drawing.Point(70, 58)
        Me.lblDacAHex.Name = "lblDacAHex"
        Me.lblDacAHex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDacAHex.Size = New System.Drawing.Size(55, 17)
        Me.lblDacAHex.TabIndex = 12
        '
        'lblDacA
        '
        Me.lblDacA.AutoSize = True
        Me.lblDacA.BackColor = System.Drawing.SystemColors.Control
        Me.lblDacA.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDacA.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDacA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDacA.Location = New System.Drawing.Point(4, 40)
        Me.lblDacA.Name = "lblDacA"
        Me.lblDacA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDacA.Size = New System.Drawing.Size(51, 14)
        Me.lblDacA.TabIndex = 11
        Me.lblDacA.Text = "Set DAC:"
        Me.lblDacA.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(4, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(52, 14)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "DAC HEX"
        '
        'lblBiasRng
        '
        Me.lblBiasRng.AutoSize = True
        Me.lblBiasRng.BackColor = System.Drawing.SystemColors.Control
        Me.lblBiasRng.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBiasRng.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBiasRng.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBiasRng.Location = New System.Drawing.Point(4, 20)
        Me.lblBiasRng.Name = "lblBiasRng"
        Me.lblBiasRng.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBiasRng.Size = New System.Drawing.Size(41, 14)
        Me.lblBiasRng.TabIndex = 9
        Me.lblBiasRng.Text = "Range:"
        '
        'chkUseFile
        '
        Me.chkUseFile.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseFile.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUseFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUseFile.Location = New System.Drawing.Point(10, 31)
        Me.chkUseFile.Name = "chkUseFile"
        Me.chkUseFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseFile.Size = New System.Drawing.Size(141, 22)
        Me.chkUseFile.TabIndex = 38
        Me.chkUseFile.Text = "Calibration Log File"
        Me.chkUseFile.UseVisualStyleBackColor = False
        '
        'cmbManual
        '
        Me.cmbManual.BackColor = System.Drawing.SystemColors.Window
        Me.cmbManual.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbManual.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbManual.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbManual.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbManual.Items.AddRange(New Object() {"Manual", "Fluke", "Agilent"})
        Me.cmbManual.Location = New System.Drawing.Point(54, 7)
        Me.cmbManual.Name = "cmbManual"
        Me.cmbManual.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbManual.Size = New System.Drawing.Size(99, 22)
        Me.cmbManual.TabIndex = 34
        '
        'lblMeter
        '
        Me.lblMeter.AutoSize = True
        Me.lblMeter.BackColor = System.Drawing.SystemColors.Control
        Me.lblMeter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMeter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMeter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMeter.Location = New System.Drawing.Point(12, 9)
        Me.lblMeter.Name = "lblMeter"
        Me.lblMeter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMeter.Size = New System.Drawing.Size(30, 14)
        Me.lblMeter.TabIndex = 35
        Me.lblMeter.Text = "DMM"
        '
        'frm2xMB16
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(393, 343)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.frmDacControl)
        Me.Controls.Add(Me.chkUseFile)
        Me.Controls.Add(Me.cmbManual)
        Me.Controls.Add(Me.lblMeter)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 42)
        Me.MaximizeBox = False
        Me.Name = "frm2xMB16"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "2xMB16 Diagnostics"
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.frmDacControl.ResumeLayout(False)
        Me.frmDacControl.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
