<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucBreakV
    Inherits Quasi97.ucGenericTestForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtFrom As System.Windows.Forms.TextBox
    Public WithEvents txtTo As System.Windows.Forms.TextBox
    Public WithEvents txtInc As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txtMFRAmp As System.Windows.Forms.TextBox
    Public WithEvents txtMFRRes As System.Windows.Forms.TextBox
    Public WithEvents txtStressTime As System.Windows.Forms.TextBox
    Public WithEvents txtTestBias As System.Windows.Forms.TextBox
    Public WithEvents txtStressBias As System.Windows.Forms.TextBox
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents btnStress As System.Windows.Forms.Button
    Public WithEvents lblPreampBias As System.Windows.Forms.Label
    Public WithEvents lblMax As System.Windows.Forms.Label
    Public WithEvents lblMin As System.Windows.Forms.Label
    Public WithEvents lblInc As System.Windows.Forms.Label
    Public WithEvents lblStressPreamp As System.Windows.Forms.Label
    Public WithEvents _lblStressPreampBias_0 As System.Windows.Forms.Label
    Public WithEvents _lblStressPreampBias_1 As System.Windows.Forms.Label
    Public WithEvents _lblStressPreampBias_2 As System.Windows.Forms.Label
    Public WithEvents frmStressPreamp As System.Windows.Forms.GroupBox
    Public WithEvents grdFailOn As System.Windows.Forms.DataGridView
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents lblTestBias As System.Windows.Forms.Label
    Public WithEvents pnlParams As System.Windows.Forms.Panel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblTestBias = New System.Windows.Forms.Label()
        Me.pnlParams = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbDeviceType = New System.Windows.Forms.ComboBox()
        Me.tbTestMode = New System.Windows.Forms.TabControl()
        Me.tbSweep = New System.Windows.Forms.TabPage()
        Me.txtSweepCycles = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtFrom = New System.Windows.Forms.TextBox()
        Me.txtTo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtInc = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbCycle = New System.Windows.Forms.TabPage()
        Me.txtStressBias = New System.Windows.Forms.TextBox()
        Me.txtCycles = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbStressMode = New System.Windows.Forms.ComboBox()
        Me.frmStressPreamp = New System.Windows.Forms.GroupBox()
        Me.lblPreampBias = New System.Windows.Forms.Label()
        Me.lblMax = New System.Windows.Forms.Label()
        Me.lblMin = New System.Windows.Forms.Label()
        Me.lblInc = New System.Windows.Forms.Label()
        Me.lblStressPreamp = New System.Windows.Forms.Label()
        Me._lblStressPreampBias_0 = New System.Windows.Forms.Label()
        Me._lblStressPreampBias_1 = New System.Windows.Forms.Label()
        Me._lblStressPreampBias_2 = New System.Windows.Forms.Label()
        Me.txtMFRAmp = New System.Windows.Forms.TextBox()
        Me.txtMFRRes = New System.Windows.Forms.TextBox()
        Me.txtStressTime = New System.Windows.Forms.TextBox()
        Me.txtTestBias = New System.Windows.Forms.TextBox()
        Me.btnStress = New System.Windows.Forms.Button()
        Me.grdFailOn = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.colTest = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.EResultDataGridViewTextBoxColumn = New Quasi97.clsDGVSuggestColumn()
        Me.EPlotDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colStat = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.EEnableDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.EMinDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EMaxDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EDeltaDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDeltaDir = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.FailOnItemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel1.SuspendLayout()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResult.Panel2.SuspendLayout()
        Me.pnlParamResult.SuspendLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfoPlot.Panel2.SuspendLayout()
        Me.pnlInfoPlot.SuspendLayout()
        Me.pnlParams.SuspendLayout()
        Me.tbTestMode.SuspendLayout()
        Me.tbSweep.SuspendLayout()
        Me.tbCycle.SuspendLayout()
        Me.frmStressPreamp.SuspendLayout()
        CType(Me.grdFailOn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FailOnItemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.tbResults.Size = New System.Drawing.Size(321, 213)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(594, 411)
        Me.pnlMain.SplitterDistance = 267
        Me.pnlParamResult.Size = New System.Drawing.Size(323, 411)
        Me.grfdata.Size = New System.Drawing.Size(265, 300)
        Me.pnlInfoPlot.Size = New System.Drawing.Size(267, 411)
        Me.lblTestBias.AutoSize = True
        Me.lblTestBias.Location = New System.Drawing.Point(124, 49)
        Me.lblTestBias.Name = "lblTestBias"
        Me.lblTestBias.Size = New System.Drawing.Size(79, 13)
        Me.lblTestBias.TabIndex = 5
        Me.lblTestBias.Text = "Test Bias (mA*)"
        Me.ToolTip1.SetToolTip(Me.lblTestBias, "mA*: mA if <= 20; or mV if > 20")
        Me.pnlParams.AutoScroll = True
        Me.pnlParams.AutoScrollMinSize = New System.Drawing.Size(420, 299)
        Me.pnlParams.Controls.Add(Me.Label11)
        Me.pnlParams.Controls.Add(Me.cmbDeviceType)
        Me.pnlParams.Controls.Add(Me.tbTestMode)
        Me.pnlParams.Controls.Add(Me.Label10)
        Me.pnlParams.Controls.Add(Me.cmbStressMode)
        Me.pnlParams.Controls.Add(Me.frmStressPreamp)
        Me.pnlParams.Controls.Add(Me.txtMFRAmp)
        Me.pnlParams.Controls.Add(Me.txtMFRRes)
        Me.pnlParams.Controls.Add(Me.txtStressTime)
        Me.pnlParams.Controls.Add(Me.txtTestBias)
        Me.pnlParams.Controls.Add(Me.btnStress)
        Me.pnlParams.Controls.Add(Me.grdFailOn)
        Me.pnlParams.Controls.Add(Me.Label1)
        Me.pnlParams.Controls.Add(Me.Label5)
        Me.pnlParams.Controls.Add(Me.Label3)
        Me.pnlParams.Controls.Add(Me.lblTestBias)
        Me.pnlParams.Location = New System.Drawing.Point(422, 2)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(423, 316)
        Me.pnlParams.TabIndex = 0
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(124, 7)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 13)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Device"
        Me.cmbDeviceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDeviceType.FormattingEnabled = True
        Me.cmbDeviceType.Location = New System.Drawing.Point(170, 4)
        Me.cmbDeviceType.Name = "cmbDeviceType"
        Me.cmbDeviceType.Size = New System.Drawing.Size(92, 21)
        Me.cmbDeviceType.TabIndex = 2
        Me.tbTestMode.Controls.Add(Me.tbSweep)
        Me.tbTestMode.Controls.Add(Me.tbCycle)
        Me.tbTestMode.Location = New System.Drawing.Point(3, 7)
        Me.tbTestMode.Name = "tbTestMode"
        Me.tbTestMode.SelectedIndex = 0
        Me.tbTestMode.Size = New System.Drawing.Size(120, 130)
        Me.tbTestMode.TabIndex = 0
        Me.tbSweep.Controls.Add(Me.txtSweepCycles)
        Me.tbSweep.Controls.Add(Me.Label12)
        Me.tbSweep.Controls.Add(Me.txtFrom)
        Me.tbSweep.Controls.Add(Me.txtTo)
        Me.tbSweep.Controls.Add(Me.Label2)
        Me.tbSweep.Controls.Add(Me.txtInc)
        Me.tbSweep.Controls.Add(Me.Label7)
        Me.tbSweep.Controls.Add(Me.Label6)
        Me.tbSweep.Location = New System.Drawing.Point(4, 22)
        Me.tbSweep.Name = "tbSweep"
        Me.tbSweep.Padding = New System.Windows.Forms.Padding(3)
        Me.tbSweep.Size = New System.Drawing.Size(112, 104)
        Me.tbSweep.TabIndex = 0
        Me.tbSweep.Text = "Sweep"
        Me.tbSweep.UseVisualStyleBackColor = True
        Me.txtSweepCycles.AcceptsReturn = True
        Me.txtSweepCycles.Location = New System.Drawing.Point(60, 66)
        Me.txtSweepCycles.MaxLength = 0
        Me.txtSweepCycles.Name = "txtSweepCycles"
        Me.txtSweepCycles.Size = New System.Drawing.Size(46, 20)
        Me.txtSweepCycles.TabIndex = 7
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 73)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(38, 13)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "Cycles"
        Me.txtFrom.AcceptsReturn = True
        Me.txtFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtFrom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFrom.Location = New System.Drawing.Point(60, 6)
        Me.txtFrom.MaxLength = 0
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFrom.Size = New System.Drawing.Size(46, 20)
        Me.txtFrom.TabIndex = 1
        Me.txtFrom.Tag = "From"
        Me.txtTo.AcceptsReturn = True
        Me.txtTo.BackColor = System.Drawing.SystemColors.Window
        Me.txtTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTo.Location = New System.Drawing.Point(60, 26)
        Me.txtTo.MaxLength = 0
        Me.txtTo.Name = "txtTo"
        Me.txtTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTo.Size = New System.Drawing.Size(46, 20)
        Me.txtTo.TabIndex = 3
        Me.txtTo.Tag = "To"
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Inc (mV)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.txtInc.AcceptsReturn = True
        Me.txtInc.BackColor = System.Drawing.SystemColors.Window
        Me.txtInc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInc.Location = New System.Drawing.Point(60, 46)
        Me.txtInc.MaxLength = 0
        Me.txtInc.Name = "txtInc"
        Me.txtInc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInc.Size = New System.Drawing.Size(46, 20)
        Me.txtInc.TabIndex = 5
        Me.txtInc.Tag = "LowInc"
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(13, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "To (mV)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "From (mV)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tbCycle.Controls.Add(Me.txtStressBias)
        Me.tbCycle.Controls.Add(Me.txtCycles)
        Me.tbCycle.Controls.Add(Me.Label8)
        Me.tbCycle.Controls.Add(Me.Label9)
        Me.tbCycle.Location = New System.Drawing.Point(4, 22)
        Me.tbCycle.Name = "tbCycle"
        Me.tbCycle.Padding = New System.Windows.Forms.Padding(3)
        Me.tbCycle.Size = New System.Drawing.Size(112, 104)
        Me.tbCycle.TabIndex = 1
        Me.tbCycle.Text = "Constant"
        Me.tbCycle.UseVisualStyleBackColor = True
        Me.txtStressBias.AcceptsReturn = True
        Me.txtStressBias.BackColor = System.Drawing.SystemColors.Window
        Me.txtStressBias.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStressBias.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStressBias.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStressBias.Location = New System.Drawing.Point(64, 25)
        Me.txtStressBias.MaxLength = 0
        Me.txtStressBias.Name = "txtStressBias"
        Me.txtStressBias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStressBias.Size = New System.Drawing.Size(46, 20)
        Me.txtStressBias.TabIndex = 3
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.BackColor = System.Drawing.SystemColors.Window
        Me.txtCycles.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCycles.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCycles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCycles.Location = New System.Drawing.Point(64, 6)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCycles.Size = New System.Drawing.Size(46, 20)
        Me.txtCycles.TabIndex = 1
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(38, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Cycles"
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 28)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(54, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Bias  (mV)"
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(123, 29)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(34, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Mode"
        Me.cmbStressMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStressMode.FormattingEnabled = True
        Me.cmbStressMode.Items.AddRange(New Object() {"Constant V", "Constant I", "Ramping"})
        Me.cmbStressMode.Location = New System.Drawing.Point(170, 25)
        Me.cmbStressMode.Name = "cmbStressMode"
        Me.cmbStressMode.Size = New System.Drawing.Size(92, 21)
        Me.cmbStressMode.TabIndex = 4
        Me.frmStressPreamp.BackColor = System.Drawing.SystemColors.Control
        Me.frmStressPreamp.Controls.Add(Me.lblPreampBias)
        Me.frmStressPreamp.Controls.Add(Me.lblMax)
        Me.frmStressPreamp.Controls.Add(Me.lblMin)
        Me.frmStressPreamp.Controls.Add(Me.lblInc)
        Me.frmStressPreamp.Controls.Add(Me.lblStressPreamp)
        Me.frmStressPreamp.Controls.Add(Me._lblStressPreampBias_0)
        Me.frmStressPreamp.Controls.Add(Me._lblStressPreampBias_1)
        Me.frmStressPreamp.Controls.Add(Me._lblStressPreampBias_2)
        Me.frmStressPreamp.ForeColor = System.Drawing.Color.Blue
        Me.frmStressPreamp.Location = New System.Drawing.Point(272, 39)
        Me.frmStressPreamp.Name = "frmStressPreamp"
        Me.frmStressPreamp.Padding = New System.Windows.Forms.Padding(0)
        Me.frmStressPreamp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmStressPreamp.Size = New System.Drawing.Size(121, 104)
        Me.frmStressPreamp.TabIndex = 14
        Me.frmStressPreamp.TabStop = False
        Me.frmStressPreamp.Text = "Stress Preamp Chip"
        Me.lblPreampBias.BackColor = System.Drawing.SystemColors.Control
        Me.lblPreampBias.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPreampBias.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPreampBias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPreampBias.Location = New System.Drawing.Point(8, 31)
        Me.lblPreampBias.Name = "lblPreampBias"
        Me.lblPreampBias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPreampBias.Size = New System.Drawing.Size(105, 15)
        Me.lblPreampBias.TabIndex = 1
        Me.lblPreampBias.Text = "Preamp Read Bias"
        Me.lblMax.AutoSize = True
        Me.lblMax.BackColor = System.Drawing.SystemColors.Control
        Me.lblMax.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMax.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblMax.Location = New System.Drawing.Point(22, 50)
        Me.lblMax.Name = "lblMax"
        Me.lblMax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMax.Size = New System.Drawing.Size(27, 13)
        Me.lblMax.TabIndex = 2
        Me.lblMax.Text = "Max"
        Me.lblMin.AutoSize = True
        Me.lblMin.BackColor = System.Drawing.SystemColors.Control
        Me.lblMin.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMin.Location = New System.Drawing.Point(25, 67)
        Me.lblMin.Name = "lblMin"
        Me.lblMin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMin.Size = New System.Drawing.Size(24, 13)
        Me.lblMin.TabIndex = 4
        Me.lblMin.Text = "Min"
        Me.lblInc.AutoSize = True
        Me.lblInc.BackColor = System.Drawing.SystemColors.Control
        Me.lblInc.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInc.Location = New System.Drawing.Point(27, 82)
        Me.lblInc.Name = "lblInc"
        Me.lblInc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInc.Size = New System.Drawing.Size(22, 13)
        Me.lblInc.TabIndex = 6
        Me.lblInc.Text = "Inc"
        Me.lblStressPreamp.BackColor = System.Drawing.SystemColors.Window
        Me.lblStressPreamp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStressPreamp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStressPreamp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStressPreamp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblStressPreamp.Location = New System.Drawing.Point(8, 13)
        Me.lblStressPreamp.Name = "lblStressPreamp"
        Me.lblStressPreamp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStressPreamp.Size = New System.Drawing.Size(105, 16)
        Me.lblStressPreamp.TabIndex = 0
        Me._lblStressPreampBias_0.BackColor = System.Drawing.SystemColors.Window
        Me._lblStressPreampBias_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblStressPreampBias_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblStressPreampBias_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblStressPreampBias_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblStressPreampBias_0.Location = New System.Drawing.Point(55, 50)
        Me._lblStressPreampBias_0.Name = "_lblStressPreampBias_0"
        Me._lblStressPreampBias_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblStressPreampBias_0.Size = New System.Drawing.Size(53, 16)
        Me._lblStressPreampBias_0.TabIndex = 3
        Me._lblStressPreampBias_1.BackColor = System.Drawing.SystemColors.Window
        Me._lblStressPreampBias_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblStressPreampBias_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblStressPreampBias_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblStressPreampBias_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblStressPreampBias_1.Location = New System.Drawing.Point(55, 66)
        Me._lblStressPreampBias_1.Name = "_lblStressPreampBias_1"
        Me._lblStressPreampBias_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblStressPreampBias_1.Size = New System.Drawing.Size(53, 16)
        Me._lblStressPreampBias_1.TabIndex = 5
        Me._lblStressPreampBias_2.BackColor = System.Drawing.SystemColors.Window
        Me._lblStressPreampBias_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblStressPreampBias_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblStressPreampBias_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblStressPreampBias_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblStressPreampBias_2.Location = New System.Drawing.Point(55, 82)
        Me._lblStressPreampBias_2.Name = "_lblStressPreampBias_2"
        Me._lblStressPreampBias_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblStressPreampBias_2.Size = New System.Drawing.Size(53, 16)
        Me._lblStressPreampBias_2.TabIndex = 7
        Me.txtMFRAmp.AcceptsReturn = True
        Me.txtMFRAmp.BackColor = System.Drawing.SystemColors.Window
        Me.txtMFRAmp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMFRAmp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMFRAmp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMFRAmp.Location = New System.Drawing.Point(217, 86)
        Me.txtMFRAmp.MaxLength = 0
        Me.txtMFRAmp.Name = "txtMFRAmp"
        Me.txtMFRAmp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMFRAmp.Size = New System.Drawing.Size(45, 20)
        Me.txtMFRAmp.TabIndex = 10
        Me.txtMFRAmp.Tag = "To"
        Me.txtMFRRes.AcceptsReturn = True
        Me.txtMFRRes.BackColor = System.Drawing.SystemColors.Window
        Me.txtMFRRes.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMFRRes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMFRRes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMFRRes.Location = New System.Drawing.Point(217, 106)
        Me.txtMFRRes.MaxLength = 0
        Me.txtMFRRes.Name = "txtMFRRes"
        Me.txtMFRRes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMFRRes.Size = New System.Drawing.Size(45, 20)
        Me.txtMFRRes.TabIndex = 12
        Me.txtMFRRes.Tag = "To"
        Me.txtStressTime.AcceptsReturn = True
        Me.txtStressTime.BackColor = System.Drawing.SystemColors.Window
        Me.txtStressTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStressTime.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStressTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStressTime.Location = New System.Drawing.Point(217, 66)
        Me.txtStressTime.MaxLength = 0
        Me.txtStressTime.Name = "txtStressTime"
        Me.txtStressTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStressTime.Size = New System.Drawing.Size(45, 20)
        Me.txtStressTime.TabIndex = 8
        Me.txtTestBias.AcceptsReturn = True
        Me.txtTestBias.BackColor = System.Drawing.SystemColors.Window
        Me.txtTestBias.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTestBias.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTestBias.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestBias.Location = New System.Drawing.Point(217, 46)
        Me.txtTestBias.MaxLength = 0
        Me.txtTestBias.Name = "txtTestBias"
        Me.txtTestBias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTestBias.Size = New System.Drawing.Size(45, 20)
        Me.txtTestBias.TabIndex = 6
        Me.txtTestBias.Tag = "Test Bias"
        Me.btnStress.BackColor = System.Drawing.SystemColors.Control
        Me.btnStress.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnStress.Image = My.Resources.Resources.unchecked
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(272, 3)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = New System.Drawing.Size(121, 33)
        Me.btnStress.TabIndex = 13
        Me.btnStress.Text = "Stress Options"
        Me.btnStress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnStress.UseVisualStyleBackColor = True
        Me.grdFailOn.AllowUserToResizeRows = False
        Me.grdFailOn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdFailOn.AutoGenerateColumns = False
        Me.grdFailOn.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colTest, Me.EResultDataGridViewTextBoxColumn, Me.EPlotDataGridViewCheckBoxColumn, Me.colStat, Me.EEnableDataGridViewCheckBoxColumn, Me.EMinDataGridViewTextBoxColumn, Me.EMaxDataGridViewTextBoxColumn, Me.EDeltaDataGridViewTextBoxColumn, Me.colDeltaDir})
        Me.grdFailOn.DataSource = Me.FailOnItemBindingSource
        Me.grdFailOn.Location = New System.Drawing.Point(10, 149)
        Me.grdFailOn.Name = "grdFailOn"
        Me.grdFailOn.RowHeadersWidth = 25
        Me.grdFailOn.Size = New System.Drawing.Size(386, 164)
        Me.grdFailOn.TabIndex = 15
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(124, 89)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(73, 14)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "MFR Amp (%)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(124, 109)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(71, 14)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "MFR Res (%)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(124, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Stress Time (s)"
        Me.colTest.DataPropertyName = "TestKey"
        Me.colTest.DisplayStyleForCurrentCellOnly = True
        Me.colTest.HeaderText = "Test"
        Me.colTest.Name = "colTest"
        Me.colTest.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colTest.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.EResultDataGridViewTextBoxColumn.DataPropertyName = "Result"
        Me.EResultDataGridViewTextBoxColumn.HeaderText = "Result"
        Me.EResultDataGridViewTextBoxColumn.Name = "EResultDataGridViewTextBoxColumn"
        Me.EResultDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.EResultDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.EPlotDataGridViewCheckBoxColumn.DataPropertyName = "Plot"
        Me.EPlotDataGridViewCheckBoxColumn.HeaderText = "Plot"
        Me.EPlotDataGridViewCheckBoxColumn.Name = "EPlotDataGridViewCheckBoxColumn"
        Me.EPlotDataGridViewCheckBoxColumn.Width = 30
        Me.colStat.DataPropertyName = "Stat"
        Me.colStat.DisplayStyleForCurrentCellOnly = True
        Me.colStat.HeaderText = "Stat"
        Me.colStat.Name = "colStat"
        Me.colStat.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colStat.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colStat.Width = 50
        Me.EEnableDataGridViewCheckBoxColumn.DataPropertyName = "Enable"
        Me.EEnableDataGridViewCheckBoxColumn.HeaderText = "FailOn"
        Me.EEnableDataGridViewCheckBoxColumn.Name = "EEnableDataGridViewCheckBoxColumn"
        Me.EEnableDataGridViewCheckBoxColumn.Width = 30
        Me.EMinDataGridViewTextBoxColumn.DataPropertyName = "Min"
        Me.EMinDataGridViewTextBoxColumn.HeaderText = "Min"
        Me.EMinDataGridViewTextBoxColumn.Name = "EMinDataGridViewTextBoxColumn"
        Me.EMinDataGridViewTextBoxColumn.Width = 50
        Me.EMaxDataGridViewTextBoxColumn.DataPropertyName = "Max"
        Me.EMaxDataGridViewTextBoxColumn.HeaderText = "Max"
        Me.EMaxDataGridViewTextBoxColumn.Name = "EMaxDataGridViewTextBoxColumn"
        Me.EMaxDataGridViewTextBoxColumn.Width = 50
        Me.EDeltaDataGridViewTextBoxColumn.DataPropertyName = "Delta"
        Me.EDeltaDataGridViewTextBoxColumn.HeaderText = "Delta"
        Me.EDeltaDataGridViewTextBoxColumn.Name = "EDeltaDataGridViewTextBoxColumn"
        Me.EDeltaDataGridViewTextBoxColumn.Width = 50
        Me.colDeltaDir.DataPropertyName = "DeltaDir"
        Me.colDeltaDir.DisplayStyleForCurrentCellOnly = True
        Me.colDeltaDir.HeaderText = "DeltaDir"
        Me.colDeltaDir.Name = "colDeltaDir"
        Me.colDeltaDir.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colDeltaDir.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colDeltaDir.Width = 50
        Me.FailOnItemBindingSource.DataSource = GetType(FailOnItem)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParams)
        Me.Location = New System.Drawing.Point(29, 170)
        Me.Name = "ucBreakV"
        Me.Size = New System.Drawing.Size(848, 492)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlParams, 0)
        Me.pnlMain.Panel1.ResumeLayout(False)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlParamResult.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResult.ResumeLayout(False)
        Me.pnlInfoPlot.Panel2.ResumeLayout(False)
        Me.pnlInfoPlot.Panel2.PerformLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInfoPlot.ResumeLayout(False)
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        Me.tbTestMode.ResumeLayout(False)
        Me.tbSweep.ResumeLayout(False)
        Me.tbSweep.PerformLayout()
        Me.tbCycle.ResumeLayout(False)
        Me.tbCycle.PerformLayout()
        Me.frmStressPreamp.ResumeLayout(False)
        Me.frmStressPreamp.PerformLayout()
        CType(Me.grdFailOn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FailOnItemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FailOnItemBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents cmbStressMode As System.Windows.Forms.ComboBox
    Friend WithEvents colTest As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents EResultDataGridViewTextBoxColumn As Quasi97.clsDGVSuggestColumn
    Friend WithEvents EPlotDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colStat As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents EEnableDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents EMinDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EMaxDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EDeltaDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDeltaDir As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents tbTestMode As System.Windows.Forms.TabControl
    Friend WithEvents tbSweep As System.Windows.Forms.TabPage
    Friend WithEvents tbCycle As System.Windows.Forms.TabPage
    Private WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmbDeviceType As System.Windows.Forms.ComboBox
    Private WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Private WithEvents txtSweepCycles As System.Windows.Forms.TextBox
End Class
