<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDigitizer
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdDownloadData As System.Windows.Forms.Button
	Public WithEvents cmdSaveDataToFile As System.Windows.Forms.Button
	Public WithEvents txtFileName As System.Windows.Forms.TextBox
	Public WithEvents btnResetPlot As System.Windows.Forms.Button
	Public WithEvents chkBinary As System.Windows.Forms.CheckBox
	Public WithEvents lstDigRawData As System.Windows.Forms.ListBox
	Public WithEvents cmbShowFewPoints As System.Windows.Forms.ComboBox
	Public WithEvents txtFrontEndGain As System.Windows.Forms.TextBox
	Public WithEvents cmdDownloadStats As System.Windows.Forms.Button
	Public WithEvents chkApplyGainandOffset As System.Windows.Forms.CheckBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents fmeRawData As System.Windows.Forms.GroupBox
	Public WithEvents grfData As Gigasoft.ProEssentials.Pesgo
	Public WithEvents cmdCheckNumGates As System.Windows.Forms.Button
	Public WithEvents txtMax As System.Windows.Forms.TextBox
	Public WithEvents txtSamples As System.Windows.Forms.TextBox
	Public WithEvents txtSQRSum As System.Windows.Forms.TextBox
	Public WithEvents txtMin As System.Windows.Forms.TextBox
	Public WithEvents txtOverThresh As System.Windows.Forms.TextBox
	Public WithEvents txtACQGate As System.Windows.Forms.TextBox
	Public WithEvents cmdSTATDataRead As System.Windows.Forms.Button
	Public WithEvents cmdSaveToFile As System.Windows.Forms.Button
	Public WithEvents txtAcqGateQuanity As System.Windows.Forms.TextBox
	Public WithEvents lblMax As System.Windows.Forms.Label
	Public WithEvents lblSamples As System.Windows.Forms.Label
	Public WithEvents lblDecimal As System.Windows.Forms.Label
	Public WithEvents lblMin As System.Windows.Forms.Label
	Public WithEvents lblThrCross As System.Windows.Forms.Label
	Public WithEvents lblAcqGateNum As System.Windows.Forms.Label
	Public WithEvents fmeReadback As System.Windows.Forms.GroupBox
	Public WithEvents tmrBufferDelay As System.Windows.Forms.Timer
	Public WithEvents chkplot As System.Windows.Forms.CheckBox
	Public WithEvents txtBufferDelay As System.Windows.Forms.TextBox
	Public WithEvents chkContineous As System.Windows.Forms.CheckBox
	Public WithEvents cmdTestStart As System.Windows.Forms.Button
	Public WithEvents txtADCOffsRD As System.Windows.Forms.TextBox
	Public WithEvents txtADCOffsWR As System.Windows.Forms.TextBox
	Public WithEvents txtMaxThrRD As System.Windows.Forms.TextBox
	Public WithEvents txtMaxThrWR As System.Windows.Forms.TextBox
	Public WithEvents txtMinThrRD As System.Windows.Forms.TextBox
	Public WithEvents txtMinThrWR As System.Windows.Forms.TextBox
	Public WithEvents txtPPGateLengthRD As System.Windows.Forms.TextBox
	Public WithEvents txtPPGateLengthWR As System.Windows.Forms.TextBox
	Public WithEvents txtPPGateDelayRD As System.Windows.Forms.TextBox
	Public WithEvents txtPPGateDelayWR As System.Windows.Forms.TextBox
	Public WithEvents txtAcqPauseRD As System.Windows.Forms.TextBox
	Public WithEvents txtACQPauseWR As System.Windows.Forms.TextBox
	Public WithEvents txtAcqGateRD As System.Windows.Forms.TextBox
	Public WithEvents txtAcqGateWR As System.Windows.Forms.TextBox
	Public WithEvents txtTestGateRD As System.Windows.Forms.TextBox
	Public WithEvents txtTestGateWR As System.Windows.Forms.TextBox
	Public WithEvents lblBufferDelay As System.Windows.Forms.Label
	Public WithEvents lblADCOffs As System.Windows.Forms.Label
	Public WithEvents lblMaxThr As System.Windows.Forms.Label
	Public WithEvents lblMinThr As System.Windows.Forms.Label
	Public WithEvents lblPPGateLength As System.Windows.Forms.Label
	Public WithEvents lblPPGateDelay As System.Windows.Forms.Label
	Public WithEvents lblAcqPause As System.Windows.Forms.Label
	Public WithEvents lblAcqGate As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents lblLoadValues As System.Windows.Forms.Label
	Public WithEvents lblTestGate As System.Windows.Forms.Label
	Public WithEvents fmeAcqGatesCTRL As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDigitizer))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.fmeRawData = New System.Windows.Forms.GroupBox()
		Me.cmdDownloadData = New System.Windows.Forms.Button()
		Me.cmdSaveDataToFile = New System.Windows.Forms.Button()
		Me.txtFileName = New System.Windows.Forms.TextBox()
		Me.btnResetPlot = New System.Windows.Forms.Button()
		Me.chkBinary = New System.Windows.Forms.CheckBox()
		Me.lstDigRawData = New System.Windows.Forms.ListBox()
		Me.cmbShowFewPoints = New System.Windows.Forms.ComboBox()
		Me.txtFrontEndGain = New System.Windows.Forms.TextBox()
		Me.cmdDownloadStats = New System.Windows.Forms.Button()
		Me.chkApplyGainandOffset = New System.Windows.Forms.CheckBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.grfData = New Gigasoft.ProEssentials.Pesgo()
		Me.fmeReadback = New System.Windows.Forms.GroupBox()
		Me.cmdCheckNumGates = New System.Windows.Forms.Button()
		Me.txtMax = New System.Windows.Forms.TextBox()
		Me.txtSamples = New System.Windows.Forms.TextBox()
		Me.txtSQRSum = New System.Windows.Forms.TextBox()
		Me.txtMin = New System.Windows.Forms.TextBox()
		Me.txtOverThresh = New System.Windows.Forms.TextBox()
		Me.txtACQGate = New System.Windows.Forms.TextBox()
		Me.cmdSTATDataRead = New System.Windows.Forms.Button()
		Me.cmdSaveToFile = New System.Windows.Forms.Button()
		Me.txtAcqGateQuanity = New System.Windows.Forms.TextBox()
		Me.lblMax = New System.Windows.Forms.Label()
		Me.lblSamples = New System.Windows.Forms.Label()
		Me.lblDecimal = New System.Windows.Forms.Label()
		Me.lblMin = New System.Windows.Forms.Label()
		Me.lblThrCross = New System.Windows.Forms.Label()
		Me.lblAcqGateNum = New System.Windows.Forms.Label()
		Me.tmrBufferDelay = New System.Windows.Forms.Timer(Me.components)
		Me.fmeAcqGatesCTRL = New System.Windows.Forms.GroupBox()
		Me.chkplot = New System.Windows.Forms.CheckBox()
		Me.txtBufferDelay = New System.Windows.Forms.TextBox()
		Me.chkContineous = New System.Windows.Forms.CheckBox()
		Me.cmdTestStart = New System.Windows.Forms.Button()
		Me.txtADCOffsRD = New System.Windows.Forms.TextBox()
		Me.txtADCOffsWR = New System.Windows.Forms.TextBox()
		Me.txtMaxThrRD = New System.Windows.Forms.TextBox()
		Me.txtMaxThrWR = New System.Windows.Forms.TextBox()
		Me.txtMinThrRD = New System.Windows.Forms.TextBox()
		Me.txtMinThrWR = New System.Windows.Forms.TextBox()
		Me.txtPPGateLengthRD = New System.Windows.Forms.TextBox()
		Me.txtPPGateLengthWR = New System.Windows.Forms.TextBox()
		Me.txtPPGateDelayRD = New System.Windows.Forms.TextBox()
		Me.txtPPGateDelayWR = New System.Windows.Forms.TextBox()
		Me.txtAcqPauseRD = New System.Windows.Forms.TextBox()
		Me.txtACQPauseWR = New System.Windows.Forms.TextBox()
		Me.txtAcqGateRD = New System.Windows.Forms.TextBox()
		Me.txtAcqGateWR = New System.Windows.Forms.TextBox()
		Me.txtTestGateRD = New System.Windows.Forms.TextBox()
		Me.txtTestGateWR = New System.Windows.Forms.TextBox()
		Me.lblBufferDelay = New System.Windows.Forms.Label()
		Me.lblADCOffs = New System.Windows.Forms.Label()
		Me.lblMaxThr = New System.Windows.Forms.Label()
		Me.lblMinThr = New System.Windows.Forms.Label()
		Me.lblPPGateLength = New System.Windows.Forms.Label()
		Me.lblPPGateDelay = New System.Windows.Forms.Label()
		Me.lblAcqPause = New System.Windows.Forms.Label()
		Me.lblAcqGate = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.lblLoadValues = New System.Windows.Forms.Label()
		Me.lblTestGate = New System.Windows.Forms.Label()
		Me.fmeRawData.SuspendLayout()
		Me.fmeReadback.SuspendLayout()
		Me.fmeAcqGatesCTRL.SuspendLayout()
		Me.SuspendLayout()
		'
		'fmeRawData
		'
		Me.fmeRawData.Controls.Add(Me.cmdDownloadData)
		Me.fmeRawData.Controls.Add(Me.cmdSaveDataToFile)
		Me.fmeRawData.Controls.Add(Me.txtFileName)
		Me.fmeRawData.Controls.Add(Me.btnResetPlot)
		Me.fmeRawData.Controls.Add(Me.chkBinary)
		Me.fmeRawData.Controls.Add(Me.lstDigRawData)
		Me.fmeRawData.Controls.Add(Me.cmbShowFewPoints)
		Me.fmeRawData.Controls.Add(Me.txtFrontEndGain)
		Me.fmeRawData.Controls.Add(Me.cmdDownloadStats)
		Me.fmeRawData.Controls.Add(Me.chkApplyGainandOffset)
		Me.fmeRawData.Controls.Add(Me.Label1)
		Me.fmeRawData.Location = New System.Drawing.Point(311, 3)
		Me.fmeRawData.Name = "fmeRawData"
		Me.fmeRawData.Padding = New System.Windows.Forms.Padding(0)
		Me.fmeRawData.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fmeRawData.Size = New System.Drawing.Size(453, 135)
		Me.fmeRawData.TabIndex = 58
		Me.fmeRawData.TabStop = False
		Me.fmeRawData.Text = "Raw Data Read Back"
		'
		'cmdDownloadData
		'
		Me.cmdDownloadData.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDownloadData.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDownloadData.Location = New System.Drawing.Point(10, 19)
		Me.cmdDownloadData.Name = "cmdDownloadData"
		Me.cmdDownloadData.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDownloadData.Size = New System.Drawing.Size(141, 23)
		Me.cmdDownloadData.TabIndex = 68
		Me.cmdDownloadData.Text = "DOWNLOAD RAW DATA"
		Me.cmdDownloadData.UseVisualStyleBackColor = True
		'
		'cmdSaveDataToFile
		'
		Me.cmdSaveDataToFile.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSaveDataToFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSaveDataToFile.Enabled = False
		Me.cmdSaveDataToFile.Location = New System.Drawing.Point(10, 43)
		Me.cmdSaveDataToFile.Name = "cmdSaveDataToFile"
		Me.cmdSaveDataToFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSaveDataToFile.Size = New System.Drawing.Size(141, 23)
		Me.cmdSaveDataToFile.TabIndex = 67
		Me.cmdSaveDataToFile.Text = "SAVE DATA TO FILE"
		Me.cmdSaveDataToFile.UseVisualStyleBackColor = True
		'
		'txtFileName
		'
		Me.txtFileName.AcceptsReturn = True
		Me.txtFileName.BackColor = System.Drawing.SystemColors.Window
		Me.txtFileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtFileName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFileName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFileName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFileName.Location = New System.Drawing.Point(154, 45)
		Me.txtFileName.MaxLength = 0
		Me.txtFileName.Name = "txtFileName"
		Me.txtFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFileName.Size = New System.Drawing.Size(295, 20)
		Me.txtFileName.TabIndex = 66
		'
		'btnResetPlot
		'
		Me.btnResetPlot.BackColor = System.Drawing.SystemColors.Control
		Me.btnResetPlot.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnResetPlot.Location = New System.Drawing.Point(346, 17)
		Me.btnResetPlot.Name = "btnResetPlot"
		Me.btnResetPlot.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnResetPlot.Size = New System.Drawing.Size(101, 21)
		Me.btnResetPlot.TabIndex = 65
		Me.btnResetPlot.Text = "Reset Plot Scales"
		Me.btnResetPlot.UseVisualStyleBackColor = True
		'
		'chkBinary
		'
		Me.chkBinary.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.chkBinary.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkBinary.Location = New System.Drawing.Point(254, 19)
		Me.chkBinary.Name = "chkBinary"
		Me.chkBinary.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkBinary.Size = New System.Drawing.Size(77, 18)
		Me.chkBinary.TabIndex = 64
		Me.chkBinary.Text = "Binary Data"
		Me.chkBinary.UseVisualStyleBackColor = False
		'
		'lstDigRawData
		'
		Me.lstDigRawData.BackColor = System.Drawing.SystemColors.Window
		Me.lstDigRawData.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstDigRawData.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstDigRawData.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstDigRawData.ItemHeight = 14
		Me.lstDigRawData.Location = New System.Drawing.Point(344, 72)
		Me.lstDigRawData.Name = "lstDigRawData"
		Me.lstDigRawData.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstDigRawData.Size = New System.Drawing.Size(105, 46)
		Me.lstDigRawData.TabIndex = 63
		'
		'cmbShowFewPoints
		'
		Me.cmbShowFewPoints.BackColor = System.Drawing.SystemColors.Window
		Me.cmbShowFewPoints.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbShowFewPoints.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbShowFewPoints.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbShowFewPoints.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbShowFewPoints.Items.AddRange(New Object() {"All", "p0", "p1", "p2", "p3", "p4", "p5", "p6", "p7"})
		Me.cmbShowFewPoints.Location = New System.Drawing.Point(42, 108)
		Me.cmbShowFewPoints.Name = "cmbShowFewPoints"
		Me.cmbShowFewPoints.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbShowFewPoints.Size = New System.Drawing.Size(73, 22)
		Me.cmbShowFewPoints.TabIndex = 62
		'
		'txtFrontEndGain
		'
		Me.txtFrontEndGain.AcceptsReturn = True
		Me.txtFrontEndGain.BackColor = System.Drawing.SystemColors.Window
		Me.txtFrontEndGain.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFrontEndGain.Enabled = False
		Me.txtFrontEndGain.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFrontEndGain.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFrontEndGain.Location = New System.Drawing.Point(152, 78)
		Me.txtFrontEndGain.MaxLength = 0
		Me.txtFrontEndGain.Name = "txtFrontEndGain"
		Me.txtFrontEndGain.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFrontEndGain.Size = New System.Drawing.Size(61, 20)
		Me.txtFrontEndGain.TabIndex = 61
		Me.txtFrontEndGain.Text = "1"
		'
		'cmdDownloadStats
		'
		Me.cmdDownloadStats.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDownloadStats.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDownloadStats.Location = New System.Drawing.Point(152, 19)
		Me.cmdDownloadStats.Name = "cmdDownloadStats"
		Me.cmdDownloadStats.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDownloadStats.Size = New System.Drawing.Size(95, 23)
		Me.cmdDownloadStats.TabIndex = 60
		Me.cmdDownloadStats.Text = "Download Stats"
		Me.cmdDownloadStats.UseVisualStyleBackColor = True
		'
		'chkApplyGainandOffset
		'
		Me.chkApplyGainandOffset.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkApplyGainandOffset.Location = New System.Drawing.Point(14, 78)
		Me.chkApplyGainandOffset.Name = "chkApplyGainandOffset"
		Me.chkApplyGainandOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkApplyGainandOffset.Size = New System.Drawing.Size(129, 24)
		Me.chkApplyGainandOffset.TabIndex = 59
		Me.chkApplyGainandOffset.Text = "Apply Gain and Offset"
		Me.chkApplyGainandOffset.UseVisualStyleBackColor = False
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(8, 110)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(36, 14)
		Me.Label1.TabIndex = 69
		Me.Label1.Text = "Show"
		'
		'grfData
		'
		Me.grfData.Location = New System.Drawing.Point(311, 142)
		Me.grfData.Name = "grfData"
		Me.grfData.Size = New System.Drawing.Size(453, 340)
		Me.grfData.TabIndex = 57
		'
		'fmeReadback
		'
		Me.fmeReadback.BackColor = System.Drawing.SystemColors.Control
		Me.fmeReadback.Controls.Add(Me.cmdCheckNumGates)
		Me.fmeReadback.Controls.Add(Me.txtMax)
		Me.fmeReadback.Controls.Add(Me.txtSamples)
		Me.fmeReadback.Controls.Add(Me.txtSQRSum)
		Me.fmeReadback.Controls.Add(Me.txtMin)
		Me.fmeReadback.Controls.Add(Me.txtOverThresh)
		Me.fmeReadback.Controls.Add(Me.txtACQGate)
		Me.fmeReadback.Controls.Add(Me.cmdSTATDataRead)
		Me.fmeReadback.Controls.Add(Me.cmdSaveToFile)
		Me.fmeReadback.Controls.Add(Me.txtAcqGateQuanity)
		Me.fmeReadback.Controls.Add(Me.lblMax)
		Me.fmeReadback.Controls.Add(Me.lblSamples)
		Me.fmeReadback.Controls.Add(Me.lblDecimal)
		Me.fmeReadback.Controls.Add(Me.lblMin)
		Me.fmeReadback.Controls.Add(Me.lblThrCross)
		Me.fmeReadback.Controls.Add(Me.lblAcqGateNum)
		Me.fmeReadback.Location = New System.Drawing.Point(0, 275)
		Me.fmeReadback.Name = "fmeReadback"
		Me.fmeReadback.Padding = New System.Windows.Forms.Padding(0)
		Me.fmeReadback.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fmeReadback.Size = New System.Drawing.Size(305, 140)
		Me.fmeReadback.TabIndex = 38
		Me.fmeReadback.TabStop = False
		Me.fmeReadback.Text = "Statistic Read Back"
		'
		'cmdCheckNumGates
		'
		Me.cmdCheckNumGates.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCheckNumGates.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCheckNumGates.Location = New System.Drawing.Point(6, 13)
		Me.cmdCheckNumGates.Name = "cmdCheckNumGates"
		Me.cmdCheckNumGates.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCheckNumGates.Size = New System.Drawing.Size(111, 25)
		Me.cmdCheckNumGates.TabIndex = 54
		Me.cmdCheckNumGates.Text = "Check # of Gates"
		Me.cmdCheckNumGates.UseVisualStyleBackColor = True
		'
		'txtMax
		'
		Me.txtMax.AcceptsReturn = True
		Me.txtMax.BackColor = System.Drawing.SystemColors.Window
		Me.txtMax.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMax.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMax.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMax.Location = New System.Drawing.Point(202, 110)
		Me.txtMax.MaxLength = 0
		Me.txtMax.Name = "txtMax"
		Me.txtMax.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMax.Size = New System.Drawing.Size(89, 20)
		Me.txtMax.TabIndex = 53
		Me.txtMax.Text = "-"
		'
		'txtSamples
		'
		Me.txtSamples.AcceptsReturn = True
		Me.txtSamples.BackColor = System.Drawing.SystemColors.Window
		Me.txtSamples.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSamples.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSamples.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSamples.Location = New System.Drawing.Point(202, 91)
		Me.txtSamples.MaxLength = 0
		Me.txtSamples.Name = "txtSamples"
		Me.txtSamples.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSamples.Size = New System.Drawing.Size(89, 20)
		Me.txtSamples.TabIndex = 51
		Me.txtSamples.Text = "-"
		'
		'txtSQRSum
		'
		Me.txtSQRSum.AcceptsReturn = True
		Me.txtSQRSum.BackColor = System.Drawing.SystemColors.Window
		Me.txtSQRSum.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSQRSum.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSQRSum.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSQRSum.Location = New System.Drawing.Point(202, 72)
		Me.txtSQRSum.MaxLength = 0
		Me.txtSQRSum.Name = "txtSQRSum"
		Me.txtSQRSum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSQRSum.Size = New System.Drawing.Size(89, 20)
		Me.txtSQRSum.TabIndex = 49
		Me.txtSQRSum.Text = "-"
		'
		'txtMin
		'
		Me.txtMin.AcceptsReturn = True
		Me.txtMin.BackColor = System.Drawing.SystemColors.Window
		Me.txtMin.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMin.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMin.Location = New System.Drawing.Point(74, 110)
		Me.txtMin.MaxLength = 0
		Me.txtMin.Name = "txtMin"
		Me.txtMin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMin.Size = New System.Drawing.Size(57, 20)
		Me.txtMin.TabIndex = 47
		Me.txtMin.Text = "-"
		'
		'txtOverThresh
		'
		Me.txtOverThresh.AcceptsReturn = True
		Me.txtOverThresh.BackColor = System.Drawing.SystemColors.Window
		Me.txtOverThresh.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtOverThresh.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtOverThresh.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtOverThresh.Location = New System.Drawing.Point(74, 91)
		Me.txtOverThresh.MaxLength = 0
		Me.txtOverThresh.Name = "txtOverThresh"
		Me.txtOverThresh.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtOverThresh.Size = New System.Drawing.Size(57, 20)
		Me.txtOverThresh.TabIndex = 45
		Me.txtOverThresh.Text = "-"
		'
		'txtACQGate
		'
		Me.txtACQGate.AcceptsReturn = True
		Me.txtACQGate.BackColor = System.Drawing.SystemColors.Window
		Me.txtACQGate.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtACQGate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtACQGate.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtACQGate.Location = New System.Drawing.Point(74, 72)
		Me.txtACQGate.MaxLength = 0
		Me.txtACQGate.Name = "txtACQGate"
		Me.txtACQGate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtACQGate.Size = New System.Drawing.Size(57, 20)
		Me.txtACQGate.TabIndex = 43
		Me.txtACQGate.Text = "-"
		'
		'cmdSTATDataRead
		'
		Me.cmdSTATDataRead.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSTATDataRead.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSTATDataRead.Location = New System.Drawing.Point(6, 39)
		Me.cmdSTATDataRead.Name = "cmdSTATDataRead"
		Me.cmdSTATDataRead.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSTATDataRead.Size = New System.Drawing.Size(111, 29)
		Me.cmdSTATDataRead.TabIndex = 41
		Me.cmdSTATDataRead.Text = "STAT DATA READ"
		Me.cmdSTATDataRead.UseVisualStyleBackColor = True
		'
		'cmdSaveToFile
		'
		Me.cmdSaveToFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSaveToFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSaveToFile.Location = New System.Drawing.Point(182, 11)
		Me.cmdSaveToFile.Name = "cmdSaveToFile"
		Me.cmdSaveToFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSaveToFile.Size = New System.Drawing.Size(109, 29)
		Me.cmdSaveToFile.TabIndex = 40
		Me.cmdSaveToFile.Text = "SAVE TO FILE"
		Me.cmdSaveToFile.UseVisualStyleBackColor = True
		'
		'txtAcqGateQuanity
		'
		Me.txtAcqGateQuanity.AcceptsReturn = True
		Me.txtAcqGateQuanity.BackColor = System.Drawing.SystemColors.Window
		Me.txtAcqGateQuanity.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAcqGateQuanity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAcqGateQuanity.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAcqGateQuanity.Location = New System.Drawing.Point(122, 17)
		Me.txtAcqGateQuanity.MaxLength = 0
		Me.txtAcqGateQuanity.Name = "txtAcqGateQuanity"
		Me.txtAcqGateQuanity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAcqGateQuanity.Size = New System.Drawing.Size(47, 20)
		Me.txtAcqGateQuanity.TabIndex = 39
		Me.txtAcqGateQuanity.Text = "0"
		'
		'lblMax
		'
		Me.lblMax.AutoSize = True
		Me.lblMax.BackColor = System.Drawing.SystemColors.Control
		Me.lblMax.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMax.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMax.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMax.Location = New System.Drawing.Point(146, 111)
		Me.lblMax.Name = "lblMax"
		Me.lblMax.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMax.Size = New System.Drawing.Size(27, 14)
		Me.lblMax.TabIndex = 52
		Me.lblMax.Text = "Max"
		'
		'lblSamples
		'
		Me.lblSamples.AutoSize = True
		Me.lblSamples.BackColor = System.Drawing.SystemColors.Control
		Me.lblSamples.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSamples.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSamples.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSamples.Location = New System.Drawing.Point(146, 95)
		Me.lblSamples.Name = "lblSamples"
		Me.lblSamples.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSamples.Size = New System.Drawing.Size(48, 14)
		Me.lblSamples.TabIndex = 50
		Me.lblSamples.Text = "Samples"
		'
		'lblDecimal
		'
		Me.lblDecimal.AutoSize = True
		Me.lblDecimal.BackColor = System.Drawing.SystemColors.Control
		Me.lblDecimal.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDecimal.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDecimal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDecimal.Location = New System.Drawing.Point(146, 76)
		Me.lblDecimal.Name = "lblDecimal"
		Me.lblDecimal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDecimal.Size = New System.Drawing.Size(53, 14)
		Me.lblDecimal.TabIndex = 48
		Me.lblDecimal.Text = "SQR Sum"
		'
		'lblMin
		'
		Me.lblMin.AutoSize = True
		Me.lblMin.BackColor = System.Drawing.SystemColors.Control
		Me.lblMin.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMin.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMin.Location = New System.Drawing.Point(8, 113)
		Me.lblMin.Name = "lblMin"
		Me.lblMin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMin.Size = New System.Drawing.Size(23, 14)
		Me.lblMin.TabIndex = 46
		Me.lblMin.Text = "Min"
		'
		'lblThrCross
		'
		Me.lblThrCross.AutoSize = True
		Me.lblThrCross.BackColor = System.Drawing.SystemColors.Control
		Me.lblThrCross.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblThrCross.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblThrCross.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblThrCross.Location = New System.Drawing.Point(8, 95)
		Me.lblThrCross.Name = "lblThrCross"
		Me.lblThrCross.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblThrCross.Size = New System.Drawing.Size(68, 14)
		Me.lblThrCross.TabIndex = 44
		Me.lblThrCross.Text = "Over Thresh"
		'
		'lblAcqGateNum
		'
		Me.lblAcqGateNum.AutoSize = True
		Me.lblAcqGateNum.BackColor = System.Drawing.SystemColors.Control
		Me.lblAcqGateNum.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAcqGateNum.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAcqGateNum.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAcqGateNum.Location = New System.Drawing.Point(8, 76)
		Me.lblAcqGateNum.Name = "lblAcqGateNum"
		Me.lblAcqGateNum.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAcqGateNum.Size = New System.Drawing.Size(65, 14)
		Me.lblAcqGateNum.TabIndex = 42
		Me.lblAcqGateNum.Text = "ACQ Gate #"
		'
		'tmrBufferDelay
		'
		Me.tmrBufferDelay.Interval = 1
		'
		'fmeAcqGatesCTRL
		'
		Me.fmeAcqGatesCTRL.BackColor = System.Drawing.SystemColors.Control
		Me.fmeAcqGatesCTRL.Controls.Add(Me.chkplot)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.txtBufferDelay)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.chkContineous)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.cmdTestStart)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.txtADCOffsRD)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.txtADCOffsWR)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.txtMaxThrRD)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.txtMaxThrWR)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.txtMinThrRD)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.txtMinThrWR)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.txtPPGateLengthRD)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.txtPPGateLengthWR)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.txtPPGateDelayRD)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.txtPPGateDelayWR)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.txtAcqPauseRD)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.txtACQPauseWR)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.txtAcqGateRD)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.txtAcqGateWR)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.txtTestGateRD)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.txtTestGateWR)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.lblBufferDelay)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.lblADCOffs)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.lblMaxThr)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.lblMinThr)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.lblPPGateLength)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.lblPPGateDelay)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.lblAcqPause)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.lblAcqGate)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.Label2)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.lblLoadValues)
		Me.fmeAcqGatesCTRL.Controls.Add(Me.lblTestGate)
		Me.fmeAcqGatesCTRL.Location = New System.Drawing.Point(0, 3)
		Me.fmeAcqGatesCTRL.Name = "fmeAcqGatesCTRL"
		Me.fmeAcqGatesCTRL.Padding = New System.Windows.Forms.Padding(0)
		Me.fmeAcqGatesCTRL.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fmeAcqGatesCTRL.Size = New System.Drawing.Size(305, 266)
		Me.fmeAcqGatesCTRL.TabIndex = 7
		Me.fmeAcqGatesCTRL.TabStop = False
		Me.fmeAcqGatesCTRL.Text = "Acquisition Gates Control"
		'
		'chkplot
		'
		Me.chkplot.BackColor = System.Drawing.SystemColors.Control
		Me.chkplot.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.chkplot.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkplot.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkplot.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkplot.Location = New System.Drawing.Point(210, 206)
		Me.chkplot.Name = "chkplot"
		Me.chkplot.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkplot.Size = New System.Drawing.Size(79, 16)
		Me.chkplot.TabIndex = 55
		Me.chkplot.Text = "Plot"
		Me.chkplot.UseVisualStyleBackColor = False
		'
		'txtBufferDelay
		'
		Me.txtBufferDelay.AcceptsReturn = True
		Me.txtBufferDelay.BackColor = System.Drawing.SystemColors.Window
		Me.txtBufferDelay.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtBufferDelay.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtBufferDelay.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtBufferDelay.Location = New System.Drawing.Point(250, 243)
		Me.txtBufferDelay.MaxLength = 0
		Me.txtBufferDelay.Name = "txtBufferDelay"
		Me.txtBufferDelay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtBufferDelay.Size = New System.Drawing.Size(39, 20)
		Me.txtBufferDelay.TabIndex = 37
		Me.txtBufferDelay.Text = "10"
		'
		'chkContineous
		'
		Me.chkContineous.BackColor = System.Drawing.SystemColors.Control
		Me.chkContineous.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.chkContineous.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkContineous.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkContineous.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkContineous.Location = New System.Drawing.Point(206, 225)
		Me.chkContineous.Name = "chkContineous"
		Me.chkContineous.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkContineous.Size = New System.Drawing.Size(83, 16)
		Me.chkContineous.TabIndex = 35
		Me.chkContineous.Text = "Continuous"
		Me.chkContineous.UseVisualStyleBackColor = False
		'
		'cmdTestStart
		'
		Me.cmdTestStart.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdTestStart.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTestStart.Location = New System.Drawing.Point(10, 217)
		Me.cmdTestStart.Name = "cmdTestStart"
		Me.cmdTestStart.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdTestStart.Size = New System.Drawing.Size(143, 38)
		Me.cmdTestStart.TabIndex = 34
		Me.cmdTestStart.Text = "TEST START"
		Me.cmdTestStart.UseVisualStyleBackColor = True
		'
		'txtADCOffsRD
		'
		Me.txtADCOffsRD.AcceptsReturn = True
		Me.txtADCOffsRD.BackColor = System.Drawing.SystemColors.Window
		Me.txtADCOffsRD.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtADCOffsRD.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtADCOffsRD.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtADCOffsRD.Location = New System.Drawing.Point(198, 173)
		Me.txtADCOffsRD.MaxLength = 0
		Me.txtADCOffsRD.Name = "txtADCOffsRD"
		Me.txtADCOffsRD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtADCOffsRD.Size = New System.Drawing.Size(59, 20)
		Me.txtADCOffsRD.TabIndex = 33
		Me.txtADCOffsRD.Text = "0000"
		'
		'txtADCOffsWR
		'
		Me.txtADCOffsWR.AcceptsReturn = True
		Me.txtADCOffsWR.BackColor = System.Drawing.SystemColors.Window
		Me.txtADCOffsWR.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtADCOffsWR.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtADCOffsWR.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtADCOffsWR.Location = New System.Drawing.Point(120, 173)
		Me.txtADCOffsWR.MaxLength = 0
		Me.txtADCOffsWR.Name = "txtADCOffsWR"
		Me.txtADCOffsWR.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtADCOffsWR.Size = New System.Drawing.Size(57, 20)
		Me.txtADCOffsWR.TabIndex = 32
		Me.txtADCOffsWR.Text = "0"
		'
		'txtMaxThrRD
		'
		Me.txtMaxThrRD.AcceptsReturn = True
		Me.txtMaxThrRD.BackColor = System.Drawing.SystemColors.Window
		Me.txtMaxThrRD.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMaxThrRD.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMaxThrRD.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMaxThrRD.Location = New System.Drawing.Point(198, 152)
		Me.txtMaxThrRD.MaxLength = 0
		Me.txtMaxThrRD.Name = "txtMaxThrRD"
		Me.txtMaxThrRD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMaxThrRD.Size = New System.Drawing.Size(59, 20)
		Me.txtMaxThrRD.TabIndex = 30
		Me.txtMaxThrRD.Text = "0000"
		'
		'txtMaxThrWR
		'
		Me.txtMaxThrWR.AcceptsReturn = True
		Me.txtMaxThrWR.BackColor = System.Drawing.SystemColors.Window
		Me.txtMaxThrWR.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMaxThrWR.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMaxThrWR.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMaxThrWR.Location = New System.Drawing.Point(120, 152)
		Me.txtMaxThrWR.MaxLength = 0
		Me.txtMaxThrWR.Name = "txtMaxThrWR"
		Me.txtMaxThrWR.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMaxThrWR.Size = New System.Drawing.Size(57, 20)
		Me.txtMaxThrWR.TabIndex = 29
		Me.txtMaxThrWR.Text = "300"
		'
		'txtMinThrRD
		'
		Me.txtMinThrRD.AcceptsReturn = True
		Me.txtMinThrRD.BackColor = System.Drawing.SystemColors.Window
		Me.txtMinThrRD.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMinThrRD.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMinThrRD.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMinThrRD.Location = New System.Drawing.Point(198, 132)
		Me.txtMinThrRD.MaxLength = 0
		Me.txtMinThrRD.Name = "txtMinThrRD"
		Me.txtMinThrRD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMinThrRD.Size = New System.Drawing.Size(59, 20)
		Me.txtMinThrRD.TabIndex = 27
		Me.txtMinThrRD.Text = "0000"
		'
		'txtMinThrWR
		'
		Me.txtMinThrWR.AcceptsReturn = True
		Me.txtMinThrWR.BackColor = System.Drawing.SystemColors.Window
		Me.txtMinThrWR.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMinThrWR.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMinThrWR.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMinThrWR.Location = New System.Drawing.Point(120, 132)
		Me.txtMinThrWR.MaxLength = 0
		Me.txtMinThrWR.Name = "txtMinThrWR"
		Me.txtMinThrWR.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMinThrWR.Size = New System.Drawing.Size(57, 20)
		Me.txtMinThrWR.TabIndex = 26
		Me.txtMinThrWR.Text = "100"
		'
		'txtPPGateLengthRD
		'
		Me.txtPPGateLengthRD.AcceptsReturn = True
		Me.txtPPGateLengthRD.BackColor = System.Drawing.SystemColors.Window
		Me.txtPPGateLengthRD.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPPGateLengthRD.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPPGateLengthRD.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPPGateLengthRD.Location = New System.Drawing.Point(198, 111)
		Me.txtPPGateLengthRD.MaxLength = 0
		Me.txtPPGateLengthRD.Name = "txtPPGateLengthRD"
		Me.txtPPGateLengthRD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPPGateLengthRD.Size = New System.Drawing.Size(59, 20)
		Me.txtPPGateLengthRD.TabIndex = 24
		Me.txtPPGateLengthRD.Text = "0000"
		'
		'txtPPGateLengthWR
		'
		Me.txtPPGateLengthWR.AcceptsReturn = True
		Me.txtPPGateLengthWR.BackColor = System.Drawing.SystemColors.Window
		Me.txtPPGateLengthWR.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPPGateLengthWR.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPPGateLengthWR.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPPGateLengthWR.Location = New System.Drawing.Point(120, 111)
		Me.txtPPGateLengthWR.MaxLength = 0
		Me.txtPPGateLengthWR.Name = "txtPPGateLengthWR"
		Me.txtPPGateLengthWR.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPPGateLengthWR.Size = New System.Drawing.Size(57, 20)
		Me.txtPPGateLengthWR.TabIndex = 23
		Me.txtPPGateLengthWR.Text = "0"
		'
		'txtPPGateDelayRD
		'
		Me.txtPPGateDelayRD.AcceptsReturn = True
		Me.txtPPGateDelayRD.BackColor = System.Drawing.SystemColors.Window
		Me.txtPPGateDelayRD.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPPGateDelayRD.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPPGateDelayRD.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPPGateDelayRD.Location = New System.Drawing.Point(198, 91)
		Me.txtPPGateDelayRD.MaxLength = 0
		Me.txtPPGateDelayRD.Name = "txtPPGateDelayRD"
		Me.txtPPGateDelayRD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPPGateDelayRD.Size = New System.Drawing.Size(59, 20)
		Me.txtPPGateDelayRD.TabIndex = 21
		Me.txtPPGateDelayRD.Text = "0000"
		'
		'txtPPGateDelayWR
		'
		Me.txtPPGateDelayWR.AcceptsReturn = True
		Me.txtPPGateDelayWR.BackColor = System.Drawing.SystemColors.Window
		Me.txtPPGateDelayWR.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPPGateDelayWR.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPPGateDelayWR.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPPGateDelayWR.Location = New System.Drawing.Point(120, 91)
		Me.txtPPGateDelayWR.MaxLength = 0
		Me.txtPPGateDelayWR.Name = "txtPPGateDelayWR"
		Me.txtPPGateDelayWR.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPPGateDelayWR.Size = New System.Drawing.Size(57, 20)
		Me.txtPPGateDelayWR.TabIndex = 20
		Me.txtPPGateDelayWR.Text = "0"
		'
		'txtAcqPauseRD
		'
		Me.txtAcqPauseRD.AcceptsReturn = True
		Me.txtAcqPauseRD.BackColor = System.Drawing.SystemColors.Window
		Me.txtAcqPauseRD.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAcqPauseRD.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAcqPauseRD.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAcqPauseRD.Location = New System.Drawing.Point(198, 71)
		Me.txtAcqPauseRD.MaxLength = 0
		Me.txtAcqPauseRD.Name = "txtAcqPauseRD"
		Me.txtAcqPauseRD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAcqPauseRD.Size = New System.Drawing.Size(59, 20)
		Me.txtAcqPauseRD.TabIndex = 18
		Me.txtAcqPauseRD.Text = "00"
		'
		'txtACQPauseWR
		'
		Me.txtACQPauseWR.AcceptsReturn = True
		Me.txtACQPauseWR.BackColor = System.Drawing.SystemColors.Window
		Me.txtACQPauseWR.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtACQPauseWR.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtACQPauseWR.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtACQPauseWR.Location = New System.Drawing.Point(120, 71)
		Me.txtACQPauseWR.MaxLength = 0
		Me.txtACQPauseWR.Name = "txtACQPauseWR"
		Me.txtACQPauseWR.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtACQPauseWR.Size = New System.Drawing.Size(57, 20)
		Me.txtACQPauseWR.TabIndex = 17
		Me.txtACQPauseWR.Text = "4"
		'
		'txtAcqGateRD
		'
		Me.txtAcqGateRD.AcceptsReturn = True
		Me.txtAcqGateRD.BackColor = System.Drawing.SystemColors.Window
		Me.txtAcqGateRD.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAcqGateRD.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAcqGateRD.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAcqGateRD.Location = New System.Drawing.Point(198, 50)
		Me.txtAcqGateRD.MaxLength = 0
		Me.txtAcqGateRD.Name = "txtAcqGateRD"
		Me.txtAcqGateRD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAcqGateRD.Size = New System.Drawing.Size(59, 20)
		Me.txtAcqGateRD.TabIndex = 15
		Me.txtAcqGateRD.Text = "00"
		'
		'txtAcqGateWR
		'
		Me.txtAcqGateWR.AcceptsReturn = True
		Me.txtAcqGateWR.BackColor = System.Drawing.SystemColors.Window
		Me.txtAcqGateWR.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAcqGateWR.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAcqGateWR.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAcqGateWR.Location = New System.Drawing.Point(120, 50)
		Me.txtAcqGateWR.MaxLength = 0
		Me.txtAcqGateWR.Name = "txtAcqGateWR"
		Me.txtAcqGateWR.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAcqGateWR.Size = New System.Drawing.Size(57, 20)
		Me.txtAcqGateWR.TabIndex = 14
		Me.txtAcqGateWR.Text = "1"
		'
		'txtTestGateRD
		'
		Me.txtTestGateRD.AcceptsReturn = True
		Me.txtTestGateRD.BackColor = System.Drawing.SystemColors.Window
		Me.txtTestGateRD.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTestGateRD.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTestGateRD.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtTestGateRD.Location = New System.Drawing.Point(198, 30)
		Me.txtTestGateRD.MaxLength = 0
		Me.txtTestGateRD.Name = "txtTestGateRD"
		Me.txtTestGateRD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtTestGateRD.Size = New System.Drawing.Size(59, 20)
		Me.txtTestGateRD.TabIndex = 12
		Me.txtTestGateRD.Text = "0000"
		'
		'txtTestGateWR
		'
		Me.txtTestGateWR.AcceptsReturn = True
		Me.txtTestGateWR.BackColor = System.Drawing.SystemColors.Window
		Me.txtTestGateWR.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTestGateWR.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTestGateWR.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtTestGateWR.Location = New System.Drawing.Point(120, 30)
		Me.txtTestGateWR.MaxLength = 0
		Me.txtTestGateWR.Name = "txtTestGateWR"
		Me.txtTestGateWR.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtTestGateWR.Size = New System.Drawing.Size(57, 20)
		Me.txtTestGateWR.TabIndex = 9
		Me.txtTestGateWR.Text = "50"
		'
		'lblBufferDelay
		'
		Me.lblBufferDelay.BackColor = System.Drawing.SystemColors.Control
		Me.lblBufferDelay.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblBufferDelay.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblBufferDelay.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblBufferDelay.Location = New System.Drawing.Point(160, 247)
		Me.lblBufferDelay.Name = "lblBufferDelay"
		Me.lblBufferDelay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblBufferDelay.Size = New System.Drawing.Size(82, 12)
		Me.lblBufferDelay.TabIndex = 36
		Me.lblBufferDelay.Text = "Buffer Delay (mS)"
		'
		'lblADCOffs
		'
		Me.lblADCOffs.AutoSize = True
		Me.lblADCOffs.BackColor = System.Drawing.SystemColors.Control
		Me.lblADCOffs.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblADCOffs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblADCOffs.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblADCOffs.Location = New System.Drawing.Point(12, 175)
		Me.lblADCOffs.Name = "lblADCOffs"
		Me.lblADCOffs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblADCOffs.Size = New System.Drawing.Size(71, 14)
		Me.lblADCOffs.TabIndex = 31
		Me.lblADCOffs.Text = "ADC OFFSET"
		'
		'lblMaxThr
		'
		Me.lblMaxThr.AutoSize = True
		Me.lblMaxThr.BackColor = System.Drawing.SystemColors.Control
		Me.lblMaxThr.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMaxThr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMaxThr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMaxThr.Location = New System.Drawing.Point(12, 154)
		Me.lblMaxThr.Name = "lblMaxThr"
		Me.lblMaxThr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMaxThr.Size = New System.Drawing.Size(53, 14)
		Me.lblMaxThr.TabIndex = 28
		Me.lblMaxThr.Text = "MAX THR"
		'
		'lblMinThr
		'
		Me.lblMinThr.AutoSize = True
		Me.lblMinThr.BackColor = System.Drawing.SystemColors.Control
		Me.lblMinThr.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMinThr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMinThr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMinThr.Location = New System.Drawing.Point(12, 134)
		Me.lblMinThr.Name = "lblMinThr"
		Me.lblMinThr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMinThr.Size = New System.Drawing.Size(47, 14)
		Me.lblMinThr.TabIndex = 25
		Me.lblMinThr.Text = "MIN THR"
		'
		'lblPPGateLength
		'
		Me.lblPPGateLength.AutoSize = True
		Me.lblPPGateLength.BackColor = System.Drawing.SystemColors.Control
		Me.lblPPGateLength.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPPGateLength.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPPGateLength.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPPGateLength.Location = New System.Drawing.Point(12, 113)
		Me.lblPPGateLength.Name = "lblPPGateLength"
		Me.lblPPGateLength.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPPGateLength.Size = New System.Drawing.Size(92, 14)
		Me.lblPPGateLength.TabIndex = 22
		Me.lblPPGateLength.Text = "PP GATE LENGTH"
		'
		'lblPPGateDelay
		'
		Me.lblPPGateDelay.AutoSize = True
		Me.lblPPGateDelay.BackColor = System.Drawing.SystemColors.Control
		Me.lblPPGateDelay.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPPGateDelay.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPPGateDelay.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPPGateDelay.Location = New System.Drawing.Point(12, 93)
		Me.lblPPGateDelay.Name = "lblPPGateDelay"
		Me.lblPPGateDelay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPPGateDelay.Size = New System.Drawing.Size(86, 14)
		Me.lblPPGateDelay.TabIndex = 19
		Me.lblPPGateDelay.Text = "PP GATE DELAY"
		'
		'lblAcqPause
		'
		Me.lblAcqPause.AutoSize = True
		Me.lblAcqPause.BackColor = System.Drawing.SystemColors.Control
		Me.lblAcqPause.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAcqPause.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAcqPause.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAcqPause.Location = New System.Drawing.Point(12, 72)
		Me.lblAcqPause.Name = "lblAcqPause"
		Me.lblAcqPause.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAcqPause.Size = New System.Drawing.Size(90, 14)
		Me.lblAcqPause.TabIndex = 16
		Me.lblAcqPause.Text = "ACQ PAUSE (uS)"
		'
		'lblAcqGate
		'
		Me.lblAcqGate.AutoSize = True
		Me.lblAcqGate.BackColor = System.Drawing.SystemColors.Control
		Me.lblAcqGate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAcqGate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAcqGate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAcqGate.Location = New System.Drawing.Point(12, 52)
		Me.lblAcqGate.Name = "lblAcqGate"
		Me.lblAcqGate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAcqGate.Size = New System.Drawing.Size(84, 14)
		Me.lblAcqGate.TabIndex = 13
		Me.lblAcqGate.Text = "ACQ GATE (uS)"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(192, 13)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(95, 14)
		Me.Label2.TabIndex = 11
		Me.Label2.Text = "READBACK (HEX)"
		'
		'lblLoadValues
		'
		Me.lblLoadValues.AutoSize = True
		Me.lblLoadValues.BackColor = System.Drawing.SystemColors.Control
		Me.lblLoadValues.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLoadValues.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLoadValues.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLoadValues.Location = New System.Drawing.Point(126, 13)
		Me.lblLoadValues.Name = "lblLoadValues"
		Me.lblLoadValues.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLoadValues.Size = New System.Drawing.Size(50, 14)
		Me.lblLoadValues.TabIndex = 10
		Me.lblLoadValues.Text = "REG SET"
		'
		'lblTestGate
		'
		Me.lblTestGate.AutoSize = True
		Me.lblTestGate.BackColor = System.Drawing.SystemColors.Control
		Me.lblTestGate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTestGate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTestGate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTestGate.Location = New System.Drawing.Point(12, 32)
		Me.lblTestGate.Name = "lblTestGate"
		Me.lblTestGate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTestGate.Size = New System.Drawing.Size(86, 14)
		Me.lblTestGate.TabIndex = 8
		Me.lblTestGate.Text = "TEST GATE (uS)"
		'
		'frmDigitizer
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(777, 484)
		Me.Controls.Add(Me.fmeRawData)
		Me.Controls.Add(Me.grfData)
		Me.Controls.Add(Me.fmeReadback)
		Me.Controls.Add(Me.fmeAcqGatesCTRL)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(11, 11)
		Me.MaximizeBox = False
		Me.Name = "frmDigitizer"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Digitizer Control"
		Me.fmeRawData.ResumeLayout(false)
		Me.fmeRawData.PerformLayout
		Me.fmeReadback.ResumeLayout(false)
		Me.fmeReadback.PerformLayout
		Me.fmeAcqGatesCTRL.ResumeLayout(false)
		Me.fmeAcqGatesCTRL.PerformLayout
		Me.ResumeLayout(false)

	End Sub

#End Region 
End Class
