<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSMAN2
    Inherits Quasi97.ucGenericTestForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents chkLegacyMode As System.Windows.Forms.CheckBox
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
    Public WithEvents txtThreshold As System.Windows.Forms.TextBox
    Public WithEvents chkFixedField As System.Windows.Forms.CheckBox
    Public WithEvents chkEnaInitThr As System.Windows.Forms.CheckBox
    Public WithEvents txtEarlyAbortVal As System.Windows.Forms.TextBox
    Public WithEvents chkEnaEarlyAbort As System.Windows.Forms.CheckBox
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlParams = New System.Windows.Forms.Panel()
        Me.cmbFilter = New System.Windows.Forms.ComboBox()
        Me.chkLegacyMode = New System.Windows.Forms.CheckBox()
        Me.chkNoWrite = New System.Windows.Forms.CheckBox()
        Me.txtWriteDuration = New System.Windows.Forms.TextBox()
        Me.txtFreq = New System.Windows.Forms.TextBox()
        Me.txtWriteCurrent = New System.Windows.Forms.TextBox()
        Me.txtReadDuration = New System.Windows.Forms.TextBox()
        Me.txtDelayDuration = New System.Windows.Forms.TextBox()
        Me.chkBiasOnDuringWrite = New System.Windows.Forms.CheckBox()
        Me.txtFromField = New System.Windows.Forms.TextBox()
        Me.txtToField = New System.Windows.Forms.TextBox()
        Me.txtIncField = New System.Windows.Forms.TextBox()
        Me.txtCycles = New System.Windows.Forms.TextBox()
        Me.txtThreshold = New System.Windows.Forms.TextBox()
        Me.chkFixedField = New System.Windows.Forms.CheckBox()
        Me.chkEnaInitThr = New System.Windows.Forms.CheckBox()
        Me.txtEarlyAbortVal = New System.Windows.Forms.TextBox()
        Me.chkEnaEarlyAbort = New System.Windows.Forms.CheckBox()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.lblPreampGainVal = New System.Windows.Forms.Label()
        Me.lblPreampGain = New System.Windows.Forms.Label()
        Me.lblWriteLength = New System.Windows.Forms.Label()
        Me.lblFreq = New System.Windows.Forms.Label()
        Me.lblWriteCurrent = New System.Windows.Forms.Label()
        Me.lblReadLength = New System.Windows.Forms.Label()
        Me.lblDelayLength = New System.Windows.Forms.Label()
        Me.lblFieldFrom = New System.Windows.Forms.Label()
        Me.lblToField = New System.Windows.Forms.Label()
        Me.lblIncField = New System.Windows.Forms.Label()
        Me.btnPreConditioning = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblInitThr = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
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
        Me.tbResults.Size = New System.Drawing.Size(201, 223)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(430, 348)
        Me.pnlMain.SplitterDistance = 223
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(203, 348)
        Me.pnlParamResult.SplitterDistance = 119
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(221, 237)
        '
        'pnlParams
        '
        Me.pnlParams.AutoSize = True
        Me.pnlParams.Controls.Add(Me.cmbFilter)
        Me.pnlParams.Controls.Add(Me.chkLegacyMode)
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
        Me.pnlParams.Controls.Add(Me.txtThreshold)
        Me.pnlParams.Controls.Add(Me.chkFixedField)
        Me.pnlParams.Controls.Add(Me.chkEnaInitThr)
        Me.pnlParams.Controls.Add(Me.txtEarlyAbortVal)
        Me.pnlParams.Controls.Add(Me.chkEnaEarlyAbort)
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
        Me.pnlParams.Location = New System.Drawing.Point(436, 2)
        Me.pnlParams.MinimumSize = New System.Drawing.Size(400, 214)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(405, 216)
        Me.pnlParams.TabIndex = 12
        '
        'cmbFilter
        '
        Me.cmbFilter.BackColor = System.Drawing.SystemColors.Window
        Me.cmbFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbFilter.Location = New System.Drawing.Point(101, 7)
        Me.cmbFilter.Name = "cmbFilter"
        Me.cmbFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbFilter.Size = New System.Drawing.Size(194, 21)
        Me.cmbFilter.TabIndex = 46
        '
        'chkLegacyMode
        '
        Me.chkLegacyMode.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLegacyMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLegacyMode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLegacyMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLegacyMode.Location = New System.Drawing.Point(222, 163)
        Me.chkLegacyMode.Name = "chkLegacyMode"
        Me.chkLegacyMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLegacyMode.Size = New System.Drawing.Size(175, 18)
        Me.chkLegacyMode.TabIndex = 45
        Me.chkLegacyMode.Text = "Limit data capture to 250us"
        Me.chkLegacyMode.UseVisualStyleBackColor = False
        '
        'chkNoWrite
        '
        Me.chkNoWrite.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNoWrite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoWrite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNoWrite.Location = New System.Drawing.Point(156, 35)
        Me.chkNoWrite.Name = "chkNoWrite"
        Me.chkNoWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNoWrite.Size = New System.Drawing.Size(104, 18)
        Me.chkNoWrite.TabIndex = 28
        Me.chkNoWrite.Text = "Do Not Write"
        Me.chkNoWrite.UseVisualStyleBackColor = False
        '
        'txtWriteDuration
        '
        Me.txtWriteDuration.AcceptsReturn = True
        Me.txtWriteDuration.Location = New System.Drawing.Point(101, 56)
        Me.txtWriteDuration.MaxLength = 0
        Me.txtWriteDuration.Name = "txtWriteDuration"
        Me.txtWriteDuration.Size = New System.Drawing.Size(49, 20)
        Me.txtWriteDuration.TabIndex = 27
        Me.txtWriteDuration.Tag = "Averages"
        '
        'txtFreq
        '
        Me.txtFreq.AcceptsReturn = True
        Me.txtFreq.Location = New System.Drawing.Point(243, 77)
        Me.txtFreq.MaxLength = 0
        Me.txtFreq.Name = "txtFreq"
        Me.txtFreq.Size = New System.Drawing.Size(49, 20)
        Me.txtFreq.TabIndex = 26
        Me.txtFreq.Tag = "Averages"
        '
        'txtWriteCurrent
        '
        Me.txtWriteCurrent.AcceptsReturn = True
        Me.txtWriteCurrent.Location = New System.Drawing.Point(101, 77)
        Me.txtWriteCurrent.MaxLength = 0
        Me.txtWriteCurrent.Name = "txtWriteCurrent"
        Me.txtWriteCurrent.Size = New System.Drawing.Size(49, 20)
        Me.txtWriteCurrent.TabIndex = 25
        Me.txtWriteCurrent.Tag = "Averages"
        '
        'txtReadDuration
        '
        Me.txtReadDuration.AcceptsReturn = True
        Me.txtReadDuration.Location = New System.Drawing.Point(353, 56)
        Me.txtReadDuration.MaxLength = 0
        Me.txtReadDuration.Name = "txtReadDuration"
        Me.txtReadDuration.Size = New System.Drawing.Size(49, 20)
        Me.txtReadDuration.TabIndex = 24
        Me.txtReadDuration.Tag = "Averages"
        '
        'txtDelayDuration
        '
        Me.txtDelayDuration.AcceptsReturn = True
        Me.txtDelayDuration.Location = New System.Drawing.Point(243, 56)
        Me.txtDelayDuration.MaxLength = 0
        Me.txtDelayDuration.Name = "txtDelayDuration"
        Me.txtDelayDuration.Size = New System.Drawing.Size(49, 20)
        Me.txtDelayDuration.TabIndex = 23
        Me.txtDelayDuration.Tag = "Averages"
        '
        'chkBiasOnDuringWrite
        '
        Me.chkBiasOnDuringWrite.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBiasOnDuringWrite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBiasOnDuringWrite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBiasOnDuringWrite.Location = New System.Drawing.Point(271, 35)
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
        Me.txtFromField.Location = New System.Drawing.Point(101, 100)
        Me.txtFromField.MaxLength = 0
        Me.txtFromField.Name = "txtFromField"
        Me.txtFromField.Size = New System.Drawing.Size(49, 20)
        Me.txtFromField.TabIndex = 21
        Me.txtFromField.Tag = "Averages"
        '
        'txtToField
        '
        Me.txtToField.AcceptsReturn = True
        Me.txtToField.Location = New System.Drawing.Point(243, 100)
        Me.txtToField.MaxLength = 0
        Me.txtToField.Name = "txtToField"
        Me.txtToField.Size = New System.Drawing.Size(49, 20)
        Me.txtToField.TabIndex = 20
        Me.txtToField.Tag = "Averages"
        '
        'txtIncField
        '
        Me.txtIncField.AcceptsReturn = True
        Me.txtIncField.Location = New System.Drawing.Point(353, 100)
        Me.txtIncField.MaxLength = 0
        Me.txtIncField.Name = "txtIncField"
        Me.txtIncField.Size = New System.Drawing.Size(49, 20)
        Me.txtIncField.TabIndex = 19
        Me.txtIncField.Tag = "Averages"
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCycles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCycles.Location = New System.Drawing.Point(101, 35)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCycles.Size = New System.Drawing.Size(49, 20)
        Me.txtCycles.TabIndex = 18
        Me.txtCycles.Tag = "Averages"
        '
        'txtThreshold
        '
        Me.txtThreshold.AcceptsReturn = True
        Me.txtThreshold.Location = New System.Drawing.Point(101, 124)
        Me.txtThreshold.MaxLength = 0
        Me.txtThreshold.Name = "txtThreshold"
        Me.txtThreshold.Size = New System.Drawing.Size(49, 20)
        Me.txtThreshold.TabIndex = 17
        Me.txtThreshold.Tag = "Averages"
        '
        'chkFixedField
        '
        Me.chkFixedField.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFixedField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFixedField.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFixedField.Location = New System.Drawing.Point(21, 149)
        Me.chkFixedField.Name = "chkFixedField"
        Me.chkFixedField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFixedField.Size = New System.Drawing.Size(107, 18)
        Me.chkFixedField.TabIndex = 16
        Me.chkFixedField.Text = "Fixed Field"
        Me.chkFixedField.UseVisualStyleBackColor = False
        '
        'chkEnaInitThr
        '
        Me.chkEnaInitThr.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnaInitThr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnaInitThr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnaInitThr.Location = New System.Drawing.Point(21, 172)
        Me.chkEnaInitThr.Name = "chkEnaInitThr"
        Me.chkEnaInitThr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEnaInitThr.Size = New System.Drawing.Size(107, 18)
        Me.chkEnaInitThr.TabIndex = 15
        Me.chkEnaInitThr.Text = "Enable Initial Thr"
        Me.chkEnaInitThr.UseVisualStyleBackColor = False
        '
        'txtEarlyAbortVal
        '
        Me.txtEarlyAbortVal.AcceptsReturn = True
        Me.txtEarlyAbortVal.Location = New System.Drawing.Point(353, 183)
        Me.txtEarlyAbortVal.MaxLength = 0
        Me.txtEarlyAbortVal.Name = "txtEarlyAbortVal"
        Me.txtEarlyAbortVal.Size = New System.Drawing.Size(49, 20)
        Me.txtEarlyAbortVal.TabIndex = 14
        Me.txtEarlyAbortVal.Tag = "Averages"
        '
        'chkEnaEarlyAbort
        '
        Me.chkEnaEarlyAbort.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnaEarlyAbort.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnaEarlyAbort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnaEarlyAbort.Location = New System.Drawing.Point(21, 195)
        Me.chkEnaEarlyAbort.Name = "chkEnaEarlyAbort"
        Me.chkEnaEarlyAbort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEnaEarlyAbort.Size = New System.Drawing.Size(115, 18)
        Me.chkEnaEarlyAbort.TabIndex = 13
        Me.chkEnaEarlyAbort.Text = "Enable Early Abort"
        Me.chkEnaEarlyAbort.UseVisualStyleBackColor = False
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFilter.Location = New System.Drawing.Point(69, 10)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFilter.Size = New System.Drawing.Size(29, 13)
        Me.lblFilter.TabIndex = 43
        Me.lblFilter.Text = "Filter"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPreampGainVal
        '
        Me.lblPreampGainVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPreampGainVal.Location = New System.Drawing.Point(350, 9)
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
        Me.lblPreampGain.Location = New System.Drawing.Point(312, 10)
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
        Me.lblWriteLength.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWriteLength.Location = New System.Drawing.Point(44, 58)
        Me.lblWriteLength.Name = "lblWriteLength"
        Me.lblWriteLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWriteLength.Size = New System.Drawing.Size(52, 13)
        Me.lblWriteLength.TabIndex = 40
        Me.lblWriteLength.Text = "Write (us)"
        Me.lblWriteLength.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFreq
        '
        Me.lblFreq.AutoSize = True
        Me.lblFreq.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFreq.Location = New System.Drawing.Point(153, 81)
        Me.lblFreq.Name = "lblFreq"
        Me.lblFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFreq.Size = New System.Drawing.Size(88, 13)
        Me.lblFreq.TabIndex = 39
        Me.lblFreq.Text = "Frequency (MHz)"
        Me.lblFreq.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblWriteCurrent
        '
        Me.lblWriteCurrent.AutoSize = True
        Me.lblWriteCurrent.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWriteCurrent.Location = New System.Drawing.Point(1, 81)
        Me.lblWriteCurrent.Name = "lblWriteCurrent"
        Me.lblWriteCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWriteCurrent.Size = New System.Drawing.Size(93, 13)
        Me.lblWriteCurrent.TabIndex = 38
        Me.lblWriteCurrent.Text = "Write Current (mA)"
        Me.lblWriteCurrent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblReadLength
        '
        Me.lblReadLength.AutoSize = True
        Me.lblReadLength.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReadLength.Location = New System.Drawing.Point(298, 58)
        Me.lblReadLength.Name = "lblReadLength"
        Me.lblReadLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReadLength.Size = New System.Drawing.Size(53, 13)
        Me.lblReadLength.TabIndex = 37
        Me.lblReadLength.Text = "Read (us)"
        Me.lblReadLength.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDelayLength
        '
        Me.lblDelayLength.AutoSize = True
        Me.lblDelayLength.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDelayLength.Location = New System.Drawing.Point(187, 58)
        Me.lblDelayLength.Name = "lblDelayLength"
        Me.lblDelayLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDelayLength.Size = New System.Drawing.Size(54, 13)
        Me.lblDelayLength.TabIndex = 36
        Me.lblDelayLength.Text = "Delay (us)"
        Me.lblDelayLength.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFieldFrom
        '
        Me.lblFieldFrom.AutoSize = True
        Me.lblFieldFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFieldFrom.Location = New System.Drawing.Point(18, 103)
        Me.lblFieldFrom.Name = "lblFieldFrom"
        Me.lblFieldFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFieldFrom.Size = New System.Drawing.Size(78, 13)
        Me.lblFieldFrom.TabIndex = 35
        Me.lblFieldFrom.Text = "From Field (Oe)"
        Me.lblFieldFrom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblToField
        '
        Me.lblToField.AutoSize = True
        Me.lblToField.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblToField.Location = New System.Drawing.Point(176, 103)
        Me.lblToField.Name = "lblToField"
        Me.lblToField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblToField.Size = New System.Drawing.Size(68, 13)
        Me.lblToField.TabIndex = 34
        Me.lblToField.Text = "To Field (Oe)"
        Me.lblToField.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblIncField
        '
        Me.lblIncField.AutoSize = True
        Me.lblIncField.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIncField.Location = New System.Drawing.Point(307, 103)
        Me.lblIncField.Name = "lblIncField"
        Me.lblIncField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIncField.Size = New System.Drawing.Size(45, 13)
        Me.lblIncField.TabIndex = 33
        Me.lblIncField.Text = "Inc (Oe)"
        Me.lblIncField.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnPreConditioning
        '
        Me.btnPreConditioning.Image = Global.NoiseApp.My.Resources.Resources.unchecked
        Me.btnPreConditioning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPreConditioning.Location = New System.Drawing.Point(260, 124)
        Me.btnPreConditioning.Name = "btnPreConditioning"
        Me.btnPreConditioning.Size = New System.Drawing.Size(137, 28)
        Me.btnPreConditioning.TabIndex = 32
        Me.btnPreConditioning.Text = "Preconditioning"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Location = New System.Drawing.Point(59, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Cycles"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInitThr
        '
        Me.lblInitThr.AutoSize = True
        Me.lblInitThr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInitThr.Location = New System.Drawing.Point(19, 126)
        Me.lblInitThr.Name = "lblInitThr"
        Me.lblInitThr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInitThr.Size = New System.Drawing.Size(76, 13)
        Me.lblInitThr.TabIndex = 30
        Me.lblInitThr.Text = "Threshold (uV)"
        Me.lblInitThr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(209, 186)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(139, 14)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Early Abort Max Noise (uV)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ucSMAN2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pnlParams)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(44, 335)
        Me.Name = "ucSMAN2"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Size = New System.Drawing.Size(843, 357)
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
        Me.PerformLayout()

    End Sub
End Class
