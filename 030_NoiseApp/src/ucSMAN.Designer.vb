<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSMAN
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmbFilter As System.Windows.Forms.ComboBox
	Public WithEvents chkNoWrite As System.Windows.Forms.CheckBox
	Public WithEvents txtWriteDuration As System.Windows.Forms.TextBox
	Public WithEvents txtFreq As System.Windows.Forms.TextBox
	Public WithEvents txtWriteCurrent As System.Windows.Forms.TextBox
	Public WithEvents txtReadDuration As System.Windows.Forms.TextBox
	Public WithEvents txtDelayDuration As System.Windows.Forms.TextBox
	Public WithEvents chkBiasOnDuringWrite As System.Windows.Forms.CheckBox
	Public WithEvents txtFromField As System.Windows.Forms.TextBox
	Public WithEvents txtToField As System.Windows.Forms.TextBox
	Public WithEvents txtIncField As System.Windows.Forms.TextBox
	Public WithEvents txtCycles As System.Windows.Forms.TextBox
	Public WithEvents txtInitThr As System.Windows.Forms.TextBox
	Public WithEvents chkEnaInitThr As System.Windows.Forms.CheckBox
	Public WithEvents chkFixedField As System.Windows.Forms.CheckBox
	Public WithEvents chkEnaEarlyAbort As System.Windows.Forms.CheckBox
	Public WithEvents txtEarlyAbortVal As System.Windows.Forms.TextBox
	Public WithEvents lblFilter As System.Windows.Forms.Label
	Public WithEvents lblPreampGainVal As System.Windows.Forms.Label
	Public WithEvents lblPreampGain As System.Windows.Forms.Label
	Public WithEvents lblWriteLength As System.Windows.Forms.Label
	Public WithEvents lblFreq As System.Windows.Forms.Label
	Public WithEvents lblWriteCurrent As System.Windows.Forms.Label
	Public WithEvents lblReadLength As System.Windows.Forms.Label
	Public WithEvents lblDelayLength As System.Windows.Forms.Label
	Public WithEvents lblFieldFrom As System.Windows.Forms.Label
	Public WithEvents lblToField As System.Windows.Forms.Label
	Public WithEvents lblIncField As System.Windows.Forms.Label
	Public WithEvents btnPreConditioning As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents lblInitThr As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents pnlParams As System.Windows.Forms.Panel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container
Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
Me.pnlParams = New System.Windows.Forms.Panel
Me.cmbFilter = New System.Windows.Forms.ComboBox
Me.chkNoWrite = New System.Windows.Forms.CheckBox
Me.txtWriteDuration = New System.Windows.Forms.TextBox
Me.txtFreq = New System.Windows.Forms.TextBox
Me.txtWriteCurrent = New System.Windows.Forms.TextBox
Me.txtReadDuration = New System.Windows.Forms.TextBox
Me.txtDelayDuration = New System.Windows.Forms.TextBox
Me.chkBiasOnDuringWrite = New System.Windows.Forms.CheckBox
Me.txtFromField = New System.Windows.Forms.TextBox
Me.txtToField = New System.Windows.Forms.TextBox
Me.txtIncField = New System.Windows.Forms.TextBox
Me.txtCycles = New System.Windows.Forms.TextBox
Me.txtInitThr = New System.Windows.Forms.TextBox
Me.chkEnaInitThr = New System.Windows.Forms.CheckBox
Me.chkFixedField = New System.Windows.Forms.CheckBox
Me.chkEnaEarlyAbort = New System.Windows.Forms.CheckBox
Me.txtEarlyAbortVal = New System.Windows.Forms.TextBox
Me.lblFilter = New System.Windows.Forms.Label
Me.lblPreampGainVal = New System.Windows.Forms.Label
Me.lblPreampGain = New System.Windows.Forms.Label
Me.lblWriteLength = New System.Windows.Forms.Label
Me.lblFreq = New System.Windows.Forms.Label
Me.lblWriteCurrent = New System.Windows.Forms.Label
Me.lblReadLength = New System.Windows.Forms.Label
Me.lblDelayLength = New System.Windows.Forms.Label
Me.lblFieldFrom = New System.Windows.Forms.Label
Me.lblToField = New System.Windows.Forms.Label
Me.lblIncField = New System.Windows.Forms.Label
Me.Label2 = New System.Windows.Forms.Label
Me.lblInitThr = New System.Windows.Forms.Label
Me.Label1 = New System.Windows.Forms.Label
Me.btnPreConditioning = New System.Windows.Forms.Button
CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
Me.pnlMain.Panel2.SuspendLayout()
Me.pnlMain.SuspendLayout()
CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
Me.pnlParamResult.Panel2.SuspendLayout()
Me.pnlParamResult.SuspendLayout()
Me.pnlParams.SuspendLayout()
Me.SuspendLayout()
'
'tbResults
'
Me.tbResults.Size = New System.Drawing.Size(172, 182)
'
'pnlMain
'
Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
Me.pnlMain.Size = New System.Drawing.Size(370, 285)
Me.pnlMain.SplitterDistance = 192
'
'pnlParamResult
'
Me.pnlParamResult.Size = New System.Drawing.Size(174, 285)
Me.pnlParamResult.SplitterDistance = 97
'
'grfdata
'
Me.grfdata.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.grfdata.Size = New System.Drawing.Size(190, 174)
'
'pnlParams
'
Me.pnlParams.Controls.Add(Me.cmbFilter)
Me.pnlParams.Controls.Add(Me.chkNoWrite)
Me.pnlParams.Controls.Add(Me.txtWriteDuration)
Me.pnlParams.Controls.Add(Me.txtFreq)
Me.pnlParams.Controls.Add(Me.txtWriteCurrent)
Me.pnlParams.Controls.Add(Me.txtReadDuration)
Me.pnlParams.Controls.Add(Me.txtDelayDuration)
Me.pnlParams.Controls.Add(Me.chkBiasOnDuringWrite)
Me.pnlParams.Controls.Add(Me.txtFromField)
Me.pnlParams.Controls.Add(Me.txtToField)
Me.pnlParams.Controls.Add(Me.txtIncField)
Me.pnlParams.Controls.Add(Me.txtCycles)
Me.pnlParams.Controls.Add(Me.txtInitThr)
Me.pnlParams.Controls.Add(Me.chkEnaInitThr)
Me.pnlParams.Controls.Add(Me.chkFixedField)
Me.pnlParams.Controls.Add(Me.chkEnaEarlyAbort)
Me.pnlParams.Controls.Add(Me.txtEarlyAbortVal)
Me.pnlParams.Controls.Add(Me.lblFilter)
Me.pnlParams.Controls.Add(Me.lblPreampGainVal)
Me.pnlParams.Controls.Add(Me.lblPreampGain)
Me.pnlParams.Controls.Add(Me.lblWriteLength)
Me.pnlParams.Controls.Add(Me.lblFreq)
Me.pnlParams.Controls.Add(Me.lblWriteCurrent)
Me.pnlParams.Controls.Add(Me.lblReadLength)
Me.pnlParams.Controls.Add(Me.lblDelayLength)
Me.pnlParams.Controls.Add(Me.lblFieldFrom)
Me.pnlParams.Controls.Add(Me.lblToField)
Me.pnlParams.Controls.Add(Me.lblIncField)
Me.pnlParams.Controls.Add(Me.btnPreConditioning)
Me.pnlParams.Controls.Add(Me.Label2)
Me.pnlParams.Controls.Add(Me.lblInitThr)
Me.pnlParams.Controls.Add(Me.Label1)
Me.pnlParams.Location = New System.Drawing.Point(376, 2)
Me.pnlParams.MinimumSize = New System.Drawing.Size(400, 200)
Me.pnlParams.Name = "pnlParams"
Me.pnlParams.Size = New System.Drawing.Size(400, 200)
Me.pnlParams.TabIndex = 12
'
'cmbFilter
'
Me.cmbFilter.BackColor = System.Drawing.SystemColors.Window
Me.cmbFilter.Cursor = System.Windows.Forms.Cursors.Default
Me.cmbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.cmbFilter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmbFilter.ForeColor = System.Drawing.SystemColors.WindowText
Me.cmbFilter.Location = New System.Drawing.Point(111, 3)
Me.cmbFilter.Name = "cmbFilter"
Me.cmbFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmbFilter.Size = New System.Drawing.Size(175, 22)
Me.cmbFilter.TabIndex = 45
'
'chkNoWrite
'
Me.chkNoWrite.Cursor = System.Windows.Forms.Cursors.Default
Me.chkNoWrite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkNoWrite.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkNoWrite.Location = New System.Drawing.Point(166, 26)
Me.chkNoWrite.Name = "chkNoWrite"
Me.chkNoWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.chkNoWrite.Size = New System.Drawing.Size(94, 18)
Me.chkNoWrite.TabIndex = 28
Me.chkNoWrite.Text = "Do Not Write"
Me.chkNoWrite.UseVisualStyleBackColor = False
'
'txtWriteDuration
'
Me.txtWriteDuration.AcceptsReturn = True
Me.txtWriteDuration.BackColor = System.Drawing.SystemColors.Window
Me.txtWriteDuration.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtWriteDuration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtWriteDuration.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtWriteDuration.Location = New System.Drawing.Point(111, 47)
Me.txtWriteDuration.MaxLength = 0
Me.txtWriteDuration.Name = "txtWriteDuration"
Me.txtWriteDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtWriteDuration.Size = New System.Drawing.Size(49, 20)
Me.txtWriteDuration.TabIndex = 27
Me.txtWriteDuration.Tag = "Averages"
'
'txtFreq
'
Me.txtFreq.AcceptsReturn = True
Me.txtFreq.BackColor = System.Drawing.SystemColors.Window
Me.txtFreq.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtFreq.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtFreq.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtFreq.Location = New System.Drawing.Point(339, 69)
Me.txtFreq.MaxLength = 0
Me.txtFreq.Name = "txtFreq"
Me.txtFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtFreq.Size = New System.Drawing.Size(49, 20)
Me.txtFreq.TabIndex = 26
Me.txtFreq.Tag = "Averages"
'
'txtWriteCurrent
'
Me.txtWriteCurrent.AcceptsReturn = True
Me.txtWriteCurrent.BackColor = System.Drawing.SystemColors.Window
Me.txtWriteCurrent.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtWriteCurrent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtWriteCurrent.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtWriteCurrent.Location = New System.Drawing.Point(111, 69)
Me.txtWriteCurrent.MaxLength = 0
Me.txtWriteCurrent.Name = "txtWriteCurrent"
Me.txtWriteCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtWriteCurrent.Size = New System.Drawing.Size(49, 20)
Me.txtWriteCurrent.TabIndex = 25
Me.txtWriteCurrent.Tag = "Averages"
'
'txtReadDuration
'
Me.txtReadDuration.AcceptsReturn = True
Me.txtReadDuration.BackColor = System.Drawing.SystemColors.Window
Me.txtReadDuration.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtReadDuration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtReadDuration.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtReadDuration.Location = New System.Drawing.Point(340, 47)
Me.txtReadDuration.MaxLength = 0
Me.txtReadDuration.Name = "txtReadDuration"
Me.txtReadDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtReadDuration.Size = New System.Drawing.Size(49, 20)
Me.txtReadDuration.TabIndex = 24
Me.txtReadDuration.Tag = "Averages"
'
'txtDelayDuration
'
Me.txtDelayDuration.AcceptsReturn = True
Me.txtDelayDuration.BackColor = System.Drawing.SystemColors.Window
Me.txtDelayDuration.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtDelayDuration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtDelayDuration.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtDelayDuration.Location = New System.Drawing.Point(231, 47)
Me.txtDelayDuration.MaxLength = 0
Me.txtDelayDuration.Name = "txtDelayDuration"
Me.txtDelayDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtDelayDuration.Size = New System.Drawing.Size(49, 20)
Me.txtDelayDuration.TabIndex = 23
Me.txtDelayDuration.Tag = "Averages"
'
'chkBiasOnDuringWrite
'
Me.chkBiasOnDuringWrite.Cursor = System.Windows.Forms.Cursors.Default
Me.chkBiasOnDuringWrite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkBiasOnDuringWrite.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkBiasOnDuringWrite.Location = New System.Drawing.Point(266, 26)
Me.chkBiasOnDuringWrite.Name = "chkBiasOnDuringWrite"
Me.chkBiasOnDuringWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.chkBiasOnDuringWrite.Size = New System.Drawing.Size(131, 18)
Me.chkBiasOnDuringWrite.TabIndex = 22
Me.chkBiasOnDuringWrite.Text = "Bias On During Write"
Me.chkBiasOnDuringWrite.UseVisualStyleBackColor = False
'
'txtFromField
'
Me.txtFromField.AcceptsReturn = True
Me.txtFromField.BackColor = System.Drawing.SystemColors.Window
Me.txtFromField.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtFromField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtFromField.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtFromField.Location = New System.Drawing.Point(111, 92)
Me.txtFromField.MaxLength = 0
Me.txtFromField.Name = "txtFromField"
Me.txtFromField.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtFromField.Size = New System.Drawing.Size(49, 20)
Me.txtFromField.TabIndex = 21
Me.txtFromField.Tag = "Averages"
'
'txtToField
'
Me.txtToField.AcceptsReturn = True
Me.txtToField.BackColor = System.Drawing.SystemColors.Window
Me.txtToField.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtToField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtToField.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtToField.Location = New System.Drawing.Point(231, 91)
Me.txtToField.MaxLength = 0
Me.txtToField.Name = "txtToField"
Me.txtToField.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtToField.Size = New System.Drawing.Size(49, 20)
Me.txtToField.TabIndex = 20
Me.txtToField.Tag = "Averages"
'
'txtIncField
'
Me.txtIncField.AcceptsReturn = True
Me.txtIncField.BackColor = System.Drawing.SystemColors.Window
Me.txtIncField.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtIncField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtIncField.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtIncField.Location = New System.Drawing.Point(339, 90)
Me.txtIncField.MaxLength = 0
Me.txtIncField.Name = "txtIncField"
Me.txtIncField.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtIncField.Size = New System.Drawing.Size(49, 20)
Me.txtIncField.TabIndex = 19
Me.txtIncField.Tag = "Averages"
'
'txtCycles
'
Me.txtCycles.AcceptsReturn = True
Me.txtCycles.BackColor = System.Drawing.SystemColors.Window
Me.txtCycles.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtCycles.Enabled = False
Me.txtCycles.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtCycles.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtCycles.Location = New System.Drawing.Point(111, 27)
Me.txtCycles.MaxLength = 0
Me.txtCycles.Name = "txtCycles"
Me.txtCycles.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtCycles.Size = New System.Drawing.Size(49, 20)
Me.txtCycles.TabIndex = 18
Me.txtCycles.Tag = "Averages"
'
'txtInitThr
'
Me.txtInitThr.AcceptsReturn = True
Me.txtInitThr.BackColor = System.Drawing.SystemColors.Window
Me.txtInitThr.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtInitThr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtInitThr.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtInitThr.Location = New System.Drawing.Point(339, 112)
Me.txtInitThr.MaxLength = 0
Me.txtInitThr.Name = "txtInitThr"
Me.txtInitThr.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtInitThr.Size = New System.Drawing.Size(49, 20)
Me.txtInitThr.TabIndex = 17
Me.txtInitThr.Tag = "Averages"
'
'chkEnaInitThr
'
Me.chkEnaInitThr.Cursor = System.Windows.Forms.Cursors.Default
Me.chkEnaInitThr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkEnaInitThr.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkEnaInitThr.Location = New System.Drawing.Point(23, 116)
Me.chkEnaInitThr.Name = "chkEnaInitThr"
Me.chkEnaInitThr.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.chkEnaInitThr.Size = New System.Drawing.Size(107, 18)
Me.chkEnaInitThr.TabIndex = 16
Me.chkEnaInitThr.Text = "Enable Initial Thr"
Me.chkEnaInitThr.UseVisualStyleBackColor = False
'
'chkFixedField
'
Me.chkFixedField.Cursor = System.Windows.Forms.Cursors.Default
Me.chkFixedField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkFixedField.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkFixedField.Location = New System.Drawing.Point(23, 135)
Me.chkFixedField.Name = "chkFixedField"
Me.chkFixedField.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.chkFixedField.Size = New System.Drawing.Size(107, 18)
Me.chkFixedField.TabIndex = 15
Me.chkFixedField.Text = "Fixed Field"
Me.chkFixedField.UseVisualStyleBackColor = False
'
'chkEnaEarlyAbort
'
Me.chkEnaEarlyAbort.Cursor = System.Windows.Forms.Cursors.Default
Me.chkEnaEarlyAbort.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkEnaEarlyAbort.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkEnaEarlyAbort.Location = New System.Drawing.Point(23, 155)
Me.chkEnaEarlyAbort.Name = "chkEnaEarlyAbort"
Me.chkEnaEarlyAbort.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.chkEnaEarlyAbort.Size = New System.Drawing.Size(115, 18)
Me.chkEnaEarlyAbort.TabIndex = 14
Me.chkEnaEarlyAbort.Text = "Enable Early Abort"
Me.chkEnaEarlyAbort.UseVisualStyleBackColor = False
'
'txtEarlyAbortVal
'
Me.txtEarlyAbortVal.AcceptsReturn = True
Me.txtEarlyAbortVal.BackColor = System.Drawing.SystemColors.Window
Me.txtEarlyAbortVal.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtEarlyAbortVal.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtEarlyAbortVal.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtEarlyAbortVal.Location = New System.Drawing.Point(340, 171)
Me.txtEarlyAbortVal.MaxLength = 0
Me.txtEarlyAbortVal.Name = "txtEarlyAbortVal"
Me.txtEarlyAbortVal.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtEarlyAbortVal.Size = New System.Drawing.Size(49, 20)
Me.txtEarlyAbortVal.TabIndex = 13
Me.txtEarlyAbortVal.Tag = "Averages"
'
'lblFilter
'
Me.lblFilter.AutoSize = True
Me.lblFilter.BackColor = System.Drawing.Color.Transparent
Me.lblFilter.Cursor = System.Windows.Forms.Cursors.Default
Me.lblFilter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblFilter.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblFilter.Location = New System.Drawing.Point(75, 7)
Me.lblFilter.Name = "lblFilter"
Me.lblFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblFilter.Size = New System.Drawing.Size(30, 14)
Me.lblFilter.TabIndex = 43
Me.lblFilter.Text = "Filter"
Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'lblPreampGainVal
'
Me.lblPreampGainVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
Me.lblPreampGainVal.Location = New System.Drawing.Point(340, 7)
Me.lblPreampGainVal.Name = "lblPreampGainVal"
Me.lblPreampGainVal.Size = New System.Drawing.Size(47, 18)
Me.lblPreampGainVal.TabIndex = 42
'
'lblPreampGain
'
Me.lblPreampGain.AutoSize = True
Me.lblPreampGain.BackColor = System.Drawing.Color.Transparent
Me.lblPreampGain.Cursor = System.Windows.Forms.Cursors.Default
Me.lblPreampGain.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblPreampGain.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblPreampGain.Location = New System.Drawing.Point(307, 8)
Me.lblPreampGain.Name = "lblPreampGain"
Me.lblPreampGain.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblPreampGain.Size = New System.Drawing.Size(32, 14)
Me.lblPreampGain.TabIndex = 41
Me.lblPreampGain.Text = "Gain:"
Me.lblPreampGain.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'lblWriteLength
'
Me.lblWriteLength.AutoSize = True
Me.lblWriteLength.BackColor = System.Drawing.Color.Transparent
Me.lblWriteLength.Cursor = System.Windows.Forms.Cursors.Default
Me.lblWriteLength.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblWriteLength.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblWriteLength.Location = New System.Drawing.Point(50, 50)
Me.lblWriteLength.Name = "lblWriteLength"
Me.lblWriteLength.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblWriteLength.Size = New System.Drawing.Size(55, 14)
Me.lblWriteLength.TabIndex = 40
Me.lblWriteLength.Text = "Write (us)"
Me.lblWriteLength.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'lblFreq
'
Me.lblFreq.AutoSize = True
Me.lblFreq.BackColor = System.Drawing.Color.Transparent
Me.lblFreq.Cursor = System.Windows.Forms.Cursors.Default
Me.lblFreq.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblFreq.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblFreq.Location = New System.Drawing.Point(246, 72)
Me.lblFreq.Name = "lblFreq"
Me.lblFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblFreq.Size = New System.Drawing.Size(91, 14)
Me.lblFreq.TabIndex = 39
Me.lblFreq.Text = "Frequency (MHz)"
Me.lblFreq.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'lblWriteCurrent
'
Me.lblWriteCurrent.AutoSize = True
Me.lblWriteCurrent.BackColor = System.Drawing.Color.Transparent
Me.lblWriteCurrent.Cursor = System.Windows.Forms.Cursors.Default
Me.lblWriteCurrent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblWriteCurrent.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblWriteCurrent.Location = New System.Drawing.Point(7, 72)
Me.lblWriteCurrent.Name = "lblWriteCurrent"
Me.lblWriteCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblWriteCurrent.Size = New System.Drawing.Size(98, 14)
Me.lblWriteCurrent.TabIndex = 38
Me.lblWriteCurrent.Text = "Write Current (mA)"
Me.lblWriteCurrent.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'lblReadLength
'
Me.lblReadLength.AutoSize = True
Me.lblReadLength.BackColor = System.Drawing.Color.Transparent
Me.lblReadLength.Cursor = System.Windows.Forms.Cursors.Default
Me.lblReadLength.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblReadLength.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblReadLength.Location = New System.Drawing.Point(286, 50)
Me.lblReadLength.Name = "lblReadLength"
Me.lblReadLength.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblReadLength.Size = New System.Drawing.Size(55, 14)
Me.lblReadLength.TabIndex = 37
Me.lblReadLength.Text = "Read (us)"
Me.lblReadLength.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'lblDelayLength
'
Me.lblDelayLength.AutoSize = True
Me.lblDelayLength.BackColor = System.Drawing.Color.Transparent
Me.lblDelayLength.Cursor = System.Windows.Forms.Cursors.Default
Me.lblDelayLength.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblDelayLength.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblDelayLength.Location = New System.Drawing.Point(168, 50)
Me.lblDelayLength.Name = "lblDelayLength"
Me.lblDelayLength.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblDelayLength.Size = New System.Drawing.Size(57, 14)
Me.lblDelayLength.TabIndex = 36
Me.lblDelayLength.Text = "Delay (us)"
Me.lblDelayLength.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'lblFieldFrom
'
Me.lblFieldFrom.AutoSize = True
Me.lblFieldFrom.BackColor = System.Drawing.Color.Transparent
Me.lblFieldFrom.Cursor = System.Windows.Forms.Cursors.Default
Me.lblFieldFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblFieldFrom.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblFieldFrom.Location = New System.Drawing.Point(24, 94)
Me.lblFieldFrom.Name = "lblFieldFrom"
Me.lblFieldFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblFieldFrom.Size = New System.Drawing.Size(81, 14)
Me.lblFieldFrom.TabIndex = 35
Me.lblFieldFrom.Text = "Field (Oe) From"
Me.lblFieldFrom.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'lblToField
'
Me.lblToField.AutoSize = True
Me.lblToField.BackColor = System.Drawing.Color.Transparent
Me.lblToField.Cursor = System.Windows.Forms.Cursors.Default
Me.lblToField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblToField.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblToField.Location = New System.Drawing.Point(207, 94)
Me.lblToField.Name = "lblToField"
Me.lblToField.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblToField.Size = New System.Drawing.Size(18, 14)
Me.lblToField.TabIndex = 34
Me.lblToField.Text = "To"
Me.lblToField.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'lblIncField
'
Me.lblIncField.AutoSize = True
Me.lblIncField.BackColor = System.Drawing.Color.Transparent
Me.lblIncField.Cursor = System.Windows.Forms.Cursors.Default
Me.lblIncField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblIncField.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblIncField.Location = New System.Drawing.Point(315, 92)
Me.lblIncField.Name = "lblIncField"
Me.lblIncField.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblIncField.Size = New System.Drawing.Size(21, 14)
Me.lblIncField.TabIndex = 33
Me.lblIncField.Text = "Inc"
Me.lblIncField.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'Label2
'
Me.Label2.AutoSize = True
Me.Label2.BackColor = System.Drawing.Color.Transparent
Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label2.Location = New System.Drawing.Point(65, 27)
Me.Label2.Name = "Label2"
Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label2.Size = New System.Drawing.Size(40, 14)
Me.Label2.TabIndex = 31
Me.Label2.Text = "Cycles"
Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'lblInitThr
'
Me.lblInitThr.AutoSize = True
Me.lblInitThr.BackColor = System.Drawing.Color.Transparent
Me.lblInitThr.Cursor = System.Windows.Forms.Cursors.Default
Me.lblInitThr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblInitThr.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblInitThr.Location = New System.Drawing.Point(263, 114)
Me.lblInitThr.Name = "lblInitThr"
Me.lblInitThr.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblInitThr.Size = New System.Drawing.Size(74, 14)
Me.lblInitThr.TabIndex = 30
Me.lblInitThr.Text = "Initial Thr (uV)"
Me.lblInitThr.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'Label1
'
Me.Label1.AutoSize = True
Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label1.Location = New System.Drawing.Point(200, 174)
Me.Label1.Name = "Label1"
Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label1.Size = New System.Drawing.Size(138, 14)
Me.Label1.TabIndex = 29
Me.Label1.Text = "Early Abort Max Noise (uV)"
Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'btnPreConditioning
'
Me.btnPreConditioning.Image = My.Resources.Resources.unchecked
Me.btnPreConditioning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
Me.btnPreConditioning.Location = New System.Drawing.Point(203, 137)
Me.btnPreConditioning.Name = "btnPreConditioning"
Me.btnPreConditioning.Size = New System.Drawing.Size(185, 28)
Me.btnPreConditioning.TabIndex = 32
Me.btnPreConditioning.Text = "Preconditioning"
'
'ucSMAN
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.Controls.Add(Me.pnlParams)
Me.Location = New System.Drawing.Point(25, 95)
Me.Name = "ucSMAN"
Me.Size = New System.Drawing.Size(778, 464)
Me.Controls.SetChildIndex(Me.pnlParams, 0)
Me.Controls.SetChildIndex(Me.pnlMain, 0)
Me.pnlMain.Panel2.ResumeLayout(False)
CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
Me.pnlMain.ResumeLayout(False)
Me.pnlParamResult.Panel2.ResumeLayout(False)
CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).EndInit()
Me.pnlParamResult.ResumeLayout(False)
Me.pnlParams.ResumeLayout(False)
Me.pnlParams.PerformLayout()
Me.ResumeLayout(False)

End Sub
#End Region 
End Class
