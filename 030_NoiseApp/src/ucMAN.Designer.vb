<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucMAN
    Inherits Quasi97.ucGenericTestForm

    'UserControl1 overrides dispose to clean up the component list.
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
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents chkNoWrite As System.Windows.Forms.CheckBox
    Public WithEvents txtWriteDuration As System.Windows.Forms.TextBox
    Public WithEvents txtFreq As System.Windows.Forms.TextBox
    Public WithEvents txtWriteCurrent As System.Windows.Forms.TextBox
    Public WithEvents txtReadDuration As System.Windows.Forms.TextBox
    Public WithEvents txtDelayDuration As System.Windows.Forms.TextBox
    Public WithEvents chkBiasOnDuringWrite As System.Windows.Forms.CheckBox
    Public WithEvents lblFilter As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblPreampGainVal As System.Windows.Forms.Label
    Public WithEvents lblPreampGain As System.Windows.Forms.Label
    Public WithEvents lblWriteLength As System.Windows.Forms.Label
    Public WithEvents lblFreq As System.Windows.Forms.Label
    Public WithEvents lblWriteCurrent As System.Windows.Forms.Label
    Public WithEvents lblReadLength As System.Windows.Forms.Label
    Public WithEvents lblDelayLength As System.Windows.Forms.Label
    Public WithEvents btnPreConditioning As System.Windows.Forms.Button
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    Public WithEvents txtFieldFrom As System.Windows.Forms.TextBox
    Public WithEvents txtFieldInc As System.Windows.Forms.TextBox
    Public WithEvents txtFieldTo As System.Windows.Forms.TextBox
    Public WithEvents lblFieldFrom As System.Windows.Forms.Label
    Public WithEvents lblFieldInc As System.Windows.Forms.Label
    Public WithEvents lblFieldTo As System.Windows.Forms.Label
    Public WithEvents txtDiscrete As System.Windows.Forms.TextBox
    Friend WithEvents chkSweepDiscrete As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlParams = New System.Windows.Forms.Panel()
        Me.txtDiscrete = New System.Windows.Forms.TextBox()
        Me.chkSweepDiscrete = New System.Windows.Forms.CheckBox()
        Me.txtFieldFrom = New System.Windows.Forms.TextBox()
        Me.txtFieldInc = New System.Windows.Forms.TextBox()
        Me.txtFieldTo = New System.Windows.Forms.TextBox()
        Me.lblFieldFrom = New System.Windows.Forms.Label()
        Me.lblFieldInc = New System.Windows.Forms.Label()
        Me.lblFieldTo = New System.Windows.Forms.Label()
        Me.cmbFilter = New System.Windows.Forms.ComboBox()
        Me.txtCycles = New System.Windows.Forms.TextBox()
        Me.chkNoWrite = New System.Windows.Forms.CheckBox()
        Me.txtWriteDuration = New System.Windows.Forms.TextBox()
        Me.txtFreq = New System.Windows.Forms.TextBox()
        Me.txtWriteCurrent = New System.Windows.Forms.TextBox()
        Me.txtReadDuration = New System.Windows.Forms.TextBox()
        Me.txtDelayDuration = New System.Windows.Forms.TextBox()
        Me.chkBiasOnDuringWrite = New System.Windows.Forms.CheckBox()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblPreampGainVal = New System.Windows.Forms.Label()
        Me.lblPreampGain = New System.Windows.Forms.Label()
        Me.lblWriteLength = New System.Windows.Forms.Label()
        Me.lblFreq = New System.Windows.Forms.Label()
        Me.lblWriteCurrent = New System.Windows.Forms.Label()
        Me.lblReadLength = New System.Windows.Forms.Label()
        Me.lblDelayLength = New System.Windows.Forms.Label()
        Me.btnPreConditioning = New System.Windows.Forms.Button()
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
        Me.tbResults.Size = New System.Drawing.Size(188, 203)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(403, 318)
        Me.pnlMain.SplitterDistance = 209
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(190, 318)
        Me.pnlParamResult.SplitterDistance = 109
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(207, 207)
        '
        'pnlParams
        '
        Me.pnlParams.Controls.Add(Me.txtDiscrete)
        Me.pnlParams.Controls.Add(Me.chkSweepDiscrete)
        Me.pnlParams.Controls.Add(Me.txtFieldFrom)
        Me.pnlParams.Controls.Add(Me.txtFieldInc)
        Me.pnlParams.Controls.Add(Me.txtFieldTo)
        Me.pnlParams.Controls.Add(Me.lblFieldFrom)
        Me.pnlParams.Controls.Add(Me.lblFieldInc)
        Me.pnlParams.Controls.Add(Me.lblFieldTo)
        Me.pnlParams.Controls.Add(Me.cmbFilter)
        Me.pnlParams.Controls.Add(Me.txtCycles)
        Me.pnlParams.Controls.Add(Me.chkNoWrite)
        Me.pnlParams.Controls.Add(Me.txtWriteDuration)
        Me.pnlParams.Controls.Add(Me.txtFreq)
        Me.pnlParams.Controls.Add(Me.txtWriteCurrent)
        Me.pnlParams.Controls.Add(Me.txtReadDuration)
        Me.pnlParams.Controls.Add(Me.txtDelayDuration)
        Me.pnlParams.Controls.Add(Me.chkBiasOnDuringWrite)
        Me.pnlParams.Controls.Add(Me.lblFilter)
        Me.pnlParams.Controls.Add(Me.Label2)
        Me.pnlParams.Controls.Add(Me.lblPreampGainVal)
        Me.pnlParams.Controls.Add(Me.lblPreampGain)
        Me.pnlParams.Controls.Add(Me.lblWriteLength)
        Me.pnlParams.Controls.Add(Me.lblFreq)
        Me.pnlParams.Controls.Add(Me.lblWriteCurrent)
        Me.pnlParams.Controls.Add(Me.lblReadLength)
        Me.pnlParams.Controls.Add(Me.lblDelayLength)
        Me.pnlParams.Controls.Add(Me.btnPreConditioning)
        Me.pnlParams.Location = New System.Drawing.Point(409, 3)
        Me.pnlParams.MinimumSize = New System.Drawing.Size(400, 200)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(400, 200)
        Me.pnlParams.TabIndex = 12
        '
        'txtDiscrete
        '
        Me.txtDiscrete.AcceptsReturn = True
        Me.txtDiscrete.BackColor = System.Drawing.SystemColors.Window
        Me.txtDiscrete.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDiscrete.Enabled = False
        Me.txtDiscrete.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDiscrete.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDiscrete.Location = New System.Drawing.Point(113, 132)
        Me.txtDiscrete.MaxLength = 0
        Me.txtDiscrete.Name = "txtDiscrete"
        Me.txtDiscrete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDiscrete.Size = New System.Drawing.Size(259, 20)
        Me.txtDiscrete.TabIndex = 41
        Me.txtDiscrete.Tag = "Averages"
        '
        'chkSweepDiscrete
        '
        Me.chkSweepDiscrete.AutoSize = True
        Me.chkSweepDiscrete.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSweepDiscrete.Location = New System.Drawing.Point(7, 134)
        Me.chkSweepDiscrete.Name = "chkSweepDiscrete"
        Me.chkSweepDiscrete.Size = New System.Drawing.Size(100, 17)
        Me.chkSweepDiscrete.TabIndex = 40
        Me.chkSweepDiscrete.Text = "Discrete Values"
        Me.chkSweepDiscrete.UseVisualStyleBackColor = True
        '
        'txtFieldFrom
        '
        Me.txtFieldFrom.AcceptsReturn = True
        Me.txtFieldFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtFieldFrom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFieldFrom.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFieldFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFieldFrom.Location = New System.Drawing.Point(99, 108)
        Me.txtFieldFrom.MaxLength = 0
        Me.txtFieldFrom.Name = "txtFieldFrom"
        Me.txtFieldFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFieldFrom.Size = New System.Drawing.Size(49, 20)
        Me.txtFieldFrom.TabIndex = 36
        Me.txtFieldFrom.Tag = "Averages"
        '
        'txtFieldInc
        '
        Me.txtFieldInc.AcceptsReturn = True
        Me.txtFieldInc.BackColor = System.Drawing.SystemColors.Window
        Me.txtFieldInc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFieldInc.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFieldInc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFieldInc.Location = New System.Drawing.Point(323, 109)
        Me.txtFieldInc.MaxLength = 0
        Me.txtFieldInc.Name = "txtFieldInc"
        Me.txtFieldInc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFieldInc.Size = New System.Drawing.Size(49, 20)
        Me.txtFieldInc.TabIndex = 35
        Me.txtFieldInc.Tag = "Averages"
        '
        'txtFieldTo
        '
        Me.txtFieldTo.AcceptsReturn = True
        Me.txtFieldTo.BackColor = System.Drawing.SystemColors.Window
        Me.txtFieldTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFieldTo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFieldTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFieldTo.Location = New System.Drawing.Point(213, 108)
        Me.txtFieldTo.MaxLength = 0
        Me.txtFieldTo.Name = "txtFieldTo"
        Me.txtFieldTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFieldTo.Size = New System.Drawing.Size(49, 20)
        Me.txtFieldTo.TabIndex = 34
        Me.txtFieldTo.Tag = "Averages"
        '
        'lblFieldFrom
        '
        Me.lblFieldFrom.AutoSize = True
        Me.lblFieldFrom.Location = New System.Drawing.Point(18, 111)
        Me.lblFieldFrom.Name = "lblFieldFrom"
        Me.lblFieldFrom.Size = New System.Drawing.Size(78, 13)
        Me.lblFieldFrom.TabIndex = 39
        Me.lblFieldFrom.Text = "Field From (Oe)"
        Me.lblFieldFrom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFieldInc
        '
        Me.lblFieldInc.AutoSize = True
        Me.lblFieldInc.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFieldInc.Location = New System.Drawing.Point(273, 112)
        Me.lblFieldInc.Name = "lblFieldInc"
        Me.lblFieldInc.Size = New System.Drawing.Size(45, 13)
        Me.lblFieldInc.TabIndex = 38
        Me.lblFieldInc.Text = "Inc (Oe)"
        Me.lblFieldInc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFieldTo
        '
        Me.lblFieldTo.AutoSize = True
        Me.lblFieldTo.BackColor = System.Drawing.Color.Transparent
        Me.lblFieldTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFieldTo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFieldTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFieldTo.Location = New System.Drawing.Point(164, 112)
        Me.lblFieldTo.Name = "lblFieldTo"
        Me.lblFieldTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFieldTo.Size = New System.Drawing.Size(44, 14)
        Me.lblFieldTo.TabIndex = 37
        Me.lblFieldTo.Text = "To (Oe)"
        Me.lblFieldTo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbFilter
        '
        Me.cmbFilter.BackColor = System.Drawing.SystemColors.Window
        Me.cmbFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilter.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFilter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbFilter.Location = New System.Drawing.Point(99, 7)
        Me.cmbFilter.Name = "cmbFilter"
        Me.cmbFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbFilter.Size = New System.Drawing.Size(181, 22)
        Me.cmbFilter.TabIndex = 33
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.BackColor = System.Drawing.SystemColors.Window
        Me.txtCycles.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCycles.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCycles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCycles.Location = New System.Drawing.Point(99, 33)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCycles.Size = New System.Drawing.Size(49, 20)
        Me.txtCycles.TabIndex = 20
        Me.txtCycles.Tag = "Averages"
        '
        'chkNoWrite
        '
        Me.chkNoWrite.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNoWrite.Location = New System.Drawing.Point(292, 33)
        Me.chkNoWrite.Name = "chkNoWrite"
        Me.chkNoWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNoWrite.Size = New System.Drawing.Size(91, 18)
        Me.chkNoWrite.TabIndex = 19
        Me.chkNoWrite.Text = "Do Not Write"
        Me.chkNoWrite.UseVisualStyleBackColor = False
        '
        'txtWriteDuration
        '
        Me.txtWriteDuration.AcceptsReturn = True
        Me.txtWriteDuration.BackColor = System.Drawing.SystemColors.Window
        Me.txtWriteDuration.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWriteDuration.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWriteDuration.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWriteDuration.Location = New System.Drawing.Point(99, 58)
        Me.txtWriteDuration.MaxLength = 0
        Me.txtWriteDuration.Name = "txtWriteDuration"
        Me.txtWriteDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWriteDuration.Size = New System.Drawing.Size(49, 20)
        Me.txtWriteDuration.TabIndex = 18
        Me.txtWriteDuration.Tag = "Averages"
        '
        'txtFreq
        '
        Me.txtFreq.AcceptsReturn = True
        Me.txtFreq.BackColor = System.Drawing.SystemColors.Window
        Me.txtFreq.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFreq.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFreq.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFreq.Location = New System.Drawing.Point(323, 84)
        Me.txtFreq.MaxLength = 0
        Me.txtFreq.Name = "txtFreq"
        Me.txtFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFreq.Size = New System.Drawing.Size(49, 20)
        Me.txtFreq.TabIndex = 17
        Me.txtFreq.Tag = "Averages"
        '
        'txtWriteCurrent
        '
        Me.txtWriteCurrent.AcceptsReturn = True
        Me.txtWriteCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.txtWriteCurrent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWriteCurrent.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWriteCurrent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWriteCurrent.Location = New System.Drawing.Point(99, 83)
        Me.txtWriteCurrent.MaxLength = 0
        Me.txtWriteCurrent.Name = "txtWriteCurrent"
        Me.txtWriteCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWriteCurrent.Size = New System.Drawing.Size(49, 20)
        Me.txtWriteCurrent.TabIndex = 16
        Me.txtWriteCurrent.Tag = "Averages"
        '
        'txtReadDuration
        '
        Me.txtReadDuration.AcceptsReturn = True
        Me.txtReadDuration.BackColor = System.Drawing.SystemColors.Window
        Me.txtReadDuration.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReadDuration.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReadDuration.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReadDuration.Location = New System.Drawing.Point(323, 59)
        Me.txtReadDuration.MaxLength = 0
        Me.txtReadDuration.Name = "txtReadDuration"
        Me.txtReadDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReadDuration.Size = New System.Drawing.Size(49, 20)
        Me.txtReadDuration.TabIndex = 15
        Me.txtReadDuration.Tag = "Averages"
        '
        'txtDelayDuration
        '
        Me.txtDelayDuration.AcceptsReturn = True
        Me.txtDelayDuration.BackColor = System.Drawing.SystemColors.Window
        Me.txtDelayDuration.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDelayDuration.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelayDuration.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDelayDuration.Location = New System.Drawing.Point(213, 58)
        Me.txtDelayDuration.MaxLength = 0
        Me.txtDelayDuration.Name = "txtDelayDuration"
        Me.txtDelayDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDelayDuration.Size = New System.Drawing.Size(49, 20)
        Me.txtDelayDuration.TabIndex = 14
        Me.txtDelayDuration.Tag = "Averages"
        '
        'chkBiasOnDuringWrite
        '
        Me.chkBiasOnDuringWrite.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBiasOnDuringWrite.Location = New System.Drawing.Point(160, 33)
        Me.chkBiasOnDuringWrite.Name = "chkBiasOnDuringWrite"
        Me.chkBiasOnDuringWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBiasOnDuringWrite.Size = New System.Drawing.Size(126, 18)
        Me.chkBiasOnDuringWrite.TabIndex = 13
        Me.chkBiasOnDuringWrite.Text = "Bias On During Write"
        Me.chkBiasOnDuringWrite.UseVisualStyleBackColor = False
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFilter.Location = New System.Drawing.Point(67, 9)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(29, 13)
        Me.lblFilter.TabIndex = 31
        Me.lblFilter.Text = "Filter"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Location = New System.Drawing.Point(58, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "Cycles"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPreampGainVal
        '
        Me.lblPreampGainVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPreampGainVal.Location = New System.Drawing.Point(323, 9)
        Me.lblPreampGainVal.Name = "lblPreampGainVal"
        Me.lblPreampGainVal.Size = New System.Drawing.Size(47, 18)
        Me.lblPreampGainVal.TabIndex = 29
        '
        'lblPreampGain
        '
        Me.lblPreampGain.AutoSize = True
        Me.lblPreampGain.BackColor = System.Drawing.Color.Transparent
        Me.lblPreampGain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPreampGain.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPreampGain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPreampGain.Location = New System.Drawing.Point(286, 9)
        Me.lblPreampGain.Name = "lblPreampGain"
        Me.lblPreampGain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPreampGain.Size = New System.Drawing.Size(32, 14)
        Me.lblPreampGain.TabIndex = 28
        Me.lblPreampGain.Text = "Gain:"
        Me.lblPreampGain.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblWriteLength
        '
        Me.lblWriteLength.AutoSize = True
        Me.lblWriteLength.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWriteLength.Location = New System.Drawing.Point(44, 60)
        Me.lblWriteLength.Name = "lblWriteLength"
        Me.lblWriteLength.Size = New System.Drawing.Size(52, 13)
        Me.lblWriteLength.TabIndex = 27
        Me.lblWriteLength.Text = "Write (us)"
        Me.lblWriteLength.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFreq
        '
        Me.lblFreq.AutoSize = True
        Me.lblFreq.Location = New System.Drawing.Point(202, 87)
        Me.lblFreq.Name = "lblFreq"
        Me.lblFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFreq.Size = New System.Drawing.Size(116, 13)
        Me.lblFreq.TabIndex = 26
        Me.lblFreq.Text = "Write Frequency (MHz)"
        Me.lblFreq.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblWriteCurrent
        '
        Me.lblWriteCurrent.AutoSize = True
        Me.lblWriteCurrent.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWriteCurrent.Location = New System.Drawing.Point(3, 84)
        Me.lblWriteCurrent.Name = "lblWriteCurrent"
        Me.lblWriteCurrent.Size = New System.Drawing.Size(93, 13)
        Me.lblWriteCurrent.TabIndex = 25
        Me.lblWriteCurrent.Text = "Write Current (mA)"
        Me.lblWriteCurrent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblReadLength
        '
        Me.lblReadLength.AutoSize = True
        Me.lblReadLength.BackColor = System.Drawing.Color.Transparent
        Me.lblReadLength.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReadLength.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReadLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReadLength.Location = New System.Drawing.Point(263, 62)
        Me.lblReadLength.Name = "lblReadLength"
        Me.lblReadLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReadLength.Size = New System.Drawing.Size(55, 14)
        Me.lblReadLength.TabIndex = 24
        Me.lblReadLength.Text = "Read (us)"
        Me.lblReadLength.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDelayLength
        '
        Me.lblDelayLength.AutoSize = True
        Me.lblDelayLength.BackColor = System.Drawing.Color.Transparent
        Me.lblDelayLength.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDelayLength.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDelayLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDelayLength.Location = New System.Drawing.Point(156, 62)
        Me.lblDelayLength.Name = "lblDelayLength"
        Me.lblDelayLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDelayLength.Size = New System.Drawing.Size(57, 14)
        Me.lblDelayLength.TabIndex = 23
        Me.lblDelayLength.Text = "Delay (us)"
        Me.lblDelayLength.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnPreConditioning
        '
        Me.btnPreConditioning.Image = My.Resources.Resources.unchecked
        Me.btnPreConditioning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPreConditioning.Location = New System.Drawing.Point(205, 158)
        Me.btnPreConditioning.Name = "btnPreConditioning"
        Me.btnPreConditioning.Size = New System.Drawing.Size(165, 28)
        Me.btnPreConditioning.TabIndex = 22
        Me.btnPreConditioning.Text = "Preconditioning"
        '
        'ucMAN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParams)
        Me.Location = New System.Drawing.Point(34, 115)
        Me.Name = "ucMAN"
        Me.Size = New System.Drawing.Size(812, 495)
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
End Class
