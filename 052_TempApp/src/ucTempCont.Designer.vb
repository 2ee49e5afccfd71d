Imports Quasi97

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucTempCont
    Inherits Quasi97.ucGenericTestForm
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        grdFailOn.AutoGenerateColumns = False
        DoubleBufferedDGV(grdFailOn, True)
    End Sub
	'UserControl overrides dispose to clean up the component list.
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
	Public WithEvents chkKeepBiasOn As System.Windows.Forms.CheckBox
	Public WithEvents chkBiasOffAtEnd As System.Windows.Forms.CheckBox
    Public WithEvents chkBiasOnDuringSoak As System.Windows.Forms.CheckBox
    Public WithEvents txtSoakTime As System.Windows.Forms.TextBox
    Public WithEvents chkRunAllHeads As System.Windows.Forms.CheckBox
	Public WithEvents txtBiasDelay As System.Windows.Forms.TextBox
	Public WithEvents txtAvg As System.Windows.Forms.TextBox
    Public WithEvents grdFailOn As System.Windows.Forms.DataGridView
    Public WithEvents _txtFrom_0 As System.Windows.Forms.TextBox
    Public WithEvents _txtTo_0 As System.Windows.Forms.TextBox
    Public WithEvents _txtInc_0 As System.Windows.Forms.TextBox
    Public WithEvents txtConstSampTimeA As System.Windows.Forms.TextBox
    Public WithEvents _txtInc_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtTo_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtFrom_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtInc_3 As System.Windows.Forms.TextBox
    Public WithEvents _txtTo_3 As System.Windows.Forms.TextBox
    Public WithEvents _txtFrom_3 As System.Windows.Forms.TextBox
    Public WithEvents txtBiasTo As System.Windows.Forms.TextBox
    Public WithEvents _txtBias_3 As System.Windows.Forms.TextBox
    Public WithEvents txtConstTotTimeB As System.Windows.Forms.TextBox
    Public WithEvents txtPulsedSampTimeB As System.Windows.Forms.TextBox
    Public WithEvents txtPulsedSampTimeA As System.Windows.Forms.TextBox
    Public WithEvents txtConstTotalTestTimeA As System.Windows.Forms.TextBox
    Public WithEvents _txtTo_2 As System.Windows.Forms.TextBox
    Public WithEvents _txtFrom_2 As System.Windows.Forms.TextBox
    Public WithEvents txtConstSampTimeB As System.Windows.Forms.TextBox
    Public WithEvents chkMeasureAtPeak As System.Windows.Forms.CheckBox
	Public WithEvents _Label6_0 As System.Windows.Forms.Label
	Public WithEvents _Label7_0 As System.Windows.Forms.Label
	Public WithEvents _Label8_0 As System.Windows.Forms.Label
	Public WithEvents _Label1_1 As System.Windows.Forms.Label
	Public WithEvents _Label8_2 As System.Windows.Forms.Label
	Public WithEvents _Label7_3 As System.Windows.Forms.Label
	Public WithEvents _Label6_3 As System.Windows.Forms.Label
	Public WithEvents _Label8_1 As System.Windows.Forms.Label
	Public WithEvents _Label7_1 As System.Windows.Forms.Label
	Public WithEvents _Label6_1 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents LblBias As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents _Label7_2 As System.Windows.Forms.Label
	Public WithEvents _Label6_2 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents vaTabParameters As System.Windows.Forms.TabControl
    Public WithEvents btnPreconditioning As System.Windows.Forms.Button
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents lblBiasDelay As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    Public WithEvents txtBiasInc As System.Windows.Forms.TextBox
    Public WithEvents txtBias As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlParams = New System.Windows.Forms.Panel
        Me.vaTabParameters = New System.Windows.Forms.TabControl
        Me.tbTempSweep = New System.Windows.Forms.TabPage
        Me._txtFrom_0 = New System.Windows.Forms.TextBox
        Me._Label6_2 = New System.Windows.Forms.Label
        Me._txtTo_0 = New System.Windows.Forms.TextBox
        Me._Label8_2 = New System.Windows.Forms.Label
        Me._txtInc_0 = New System.Windows.Forms.TextBox
        Me._Label7_0 = New System.Windows.Forms.Label
        Me.tbPulsedSweep = New System.Windows.Forms.TabPage
        Me.chkMeasureAtPeak = New System.Windows.Forms.CheckBox
        Me._txtInc_1 = New System.Windows.Forms.TextBox
        Me._Label6_3 = New System.Windows.Forms.Label
        Me.txtPulsedSampTimeA = New System.Windows.Forms.TextBox
        Me.txtPulsedSampTimeB = New System.Windows.Forms.TextBox
        Me._txtTo_1 = New System.Windows.Forms.TextBox
        Me._Label7_3 = New System.Windows.Forms.Label
        Me._txtFrom_1 = New System.Windows.Forms.TextBox
        Me._Label8_0 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me._Label1_1 = New System.Windows.Forms.Label
        Me.tbConstantMode = New System.Windows.Forms.TabPage
        Me._txtTo_2 = New System.Windows.Forms.TextBox
        Me.txtConstSampTimeA = New System.Windows.Forms.TextBox
        Me._Label7_2 = New System.Windows.Forms.Label
        Me.txtConstSampTimeB = New System.Windows.Forms.TextBox
        Me._Label6_0 = New System.Windows.Forms.Label
        Me.txtConstTotTimeB = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtConstTotalTestTimeA = New System.Windows.Forms.TextBox
        Me._Label1_0 = New System.Windows.Forms.Label
        Me._txtFrom_2 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.tbRampingMode = New System.Windows.Forms.TabPage
        Me._txtInc_3 = New System.Windows.Forms.TextBox
        Me.LblBias = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me._Label6_1 = New System.Windows.Forms.Label
        Me._Label7_1 = New System.Windows.Forms.Label
        Me._Label8_1 = New System.Windows.Forms.Label
        Me.txtBias = New System.Windows.Forms.TextBox
        Me.txtBiasInc = New System.Windows.Forms.TextBox
        Me.txtBiasTo = New System.Windows.Forms.TextBox
        Me._txtTo_3 = New System.Windows.Forms.TextBox
        Me._txtFrom_3 = New System.Windows.Forms.TextBox
        Me.chkKeepBiasOn = New System.Windows.Forms.CheckBox
        Me.chkBiasOffAtEnd = New System.Windows.Forms.CheckBox
        Me.chkBiasOnDuringSoak = New System.Windows.Forms.CheckBox
        Me.txtSoakTime = New System.Windows.Forms.TextBox
        Me.chkRunAllHeads = New System.Windows.Forms.CheckBox
        Me.txtBiasDelay = New System.Windows.Forms.TextBox
        Me.txtAvg = New System.Windows.Forms.TextBox
        Me.grdFailOn = New System.Windows.Forms.DataGridView
        Me.ColTest = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colResult = New Quasi97.clsDGVSuggestColumn
        Me.colStat = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.EPlotDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.EEnableDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.EDeltaDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.EMaxDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.EMinDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColDeltaDir = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.ERetryDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.FailOnParamEnumBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.btnPreconditioning = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblBiasDelay = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel1.SuspendLayout()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResult.Panel2.SuspendLayout()
        Me.pnlParamResult.SuspendLayout()
        Me.pnlParams.SuspendLayout()
        Me.vaTabParameters.SuspendLayout()
        Me.tbTempSweep.SuspendLayout()
        Me.tbPulsedSweep.SuspendLayout()
        Me.tbConstantMode.SuspendLayout()
        Me.tbRampingMode.SuspendLayout()
        CType(Me.grdFailOn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FailOnParamEnumBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(321, 270)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(467, 422)
        Me.pnlMain.SplitterDistance = 140
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(323, 422)
        '
        'pnlParams
        '
        Me.pnlParams.AutoScroll = True
        Me.pnlParams.AutoScrollMinSize = New System.Drawing.Size(384, 322)
        Me.pnlParams.Controls.Add(Me.vaTabParameters)
        Me.pnlParams.Controls.Add(Me.chkKeepBiasOn)
        Me.pnlParams.Controls.Add(Me.chkBiasOffAtEnd)
        Me.pnlParams.Controls.Add(Me.chkBiasOnDuringSoak)
        Me.pnlParams.Controls.Add(Me.txtSoakTime)
        Me.pnlParams.Controls.Add(Me.chkRunAllHeads)
        Me.pnlParams.Controls.Add(Me.txtBiasDelay)
        Me.pnlParams.Controls.Add(Me.txtAvg)
        Me.pnlParams.Controls.Add(Me.grdFailOn)
        Me.pnlParams.Controls.Add(Me.btnPreconditioning)
        Me.pnlParams.Controls.Add(Me.Label4)
        Me.pnlParams.Controls.Add(Me.lblBiasDelay)
        Me.pnlParams.Controls.Add(Me.Label5)
        Me.pnlParams.Location = New System.Drawing.Point(473, 2)
        Me.pnlParams.Margin = New System.Windows.Forms.Padding(5)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(406, 334)
        Me.pnlParams.TabIndex = 13
        '
        'vaTabParameters
        '
        Me.vaTabParameters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vaTabParameters.Controls.Add(Me.tbTempSweep)
        Me.vaTabParameters.Controls.Add(Me.tbPulsedSweep)
        Me.vaTabParameters.Controls.Add(Me.tbConstantMode)
        Me.vaTabParameters.Controls.Add(Me.tbRampingMode)
        Me.vaTabParameters.Location = New System.Drawing.Point(0, 0)
        Me.vaTabParameters.Name = "vaTabParameters"
        Me.vaTabParameters.SelectedIndex = 0
        Me.vaTabParameters.Size = New System.Drawing.Size(403, 112)
        Me.vaTabParameters.TabIndex = 21
        '
        'tbTempSweep
        '
        Me.tbTempSweep.Controls.Add(Me._txtFrom_0)
        Me.tbTempSweep.Controls.Add(Me._Label6_2)
        Me.tbTempSweep.Controls.Add(Me._txtTo_0)
        Me.tbTempSweep.Controls.Add(Me._Label8_2)
        Me.tbTempSweep.Controls.Add(Me._txtInc_0)
        Me.tbTempSweep.Controls.Add(Me._Label7_0)
        Me.tbTempSweep.Location = New System.Drawing.Point(4, 22)
        Me.tbTempSweep.Name = "tbTempSweep"
        Me.tbTempSweep.Padding = New System.Windows.Forms.Padding(3)
        Me.tbTempSweep.Size = New System.Drawing.Size(395, 86)
        Me.tbTempSweep.TabIndex = 0
        Me.tbTempSweep.Text = "Temp Sweep"
        Me.tbTempSweep.UseVisualStyleBackColor = True
        '
        '_txtFrom_0
        '
        Me._txtFrom_0.AcceptsReturn = True
        Me._txtFrom_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtFrom_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtFrom_0.Location = New System.Drawing.Point(93, 9)
        Me._txtFrom_0.MaxLength = 0
        Me._txtFrom_0.Name = "_txtFrom_0"
        Me._txtFrom_0.Size = New System.Drawing.Size(46, 20)
        Me._txtFrom_0.TabIndex = 42
        Me._txtFrom_0.Tag = "FromField"
        '
        '_Label6_2
        '
        Me._Label6_2.AutoSize = True
        Me._Label6_2.Location = New System.Drawing.Point(5, 12)
        Me._Label6_2.Name = "_Label6_2"
        Me._Label6_2.Size = New System.Drawing.Size(82, 13)
        Me._Label6_2.TabIndex = 44
        Me._Label6_2.Text = "Temp (C)  From:"
        Me._Label6_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_txtTo_0
        '
        Me._txtTo_0.AcceptsReturn = True
        Me._txtTo_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtTo_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtTo_0.Location = New System.Drawing.Point(93, 30)
        Me._txtTo_0.MaxLength = 0
        Me._txtTo_0.Name = "_txtTo_0"
        Me._txtTo_0.Size = New System.Drawing.Size(46, 20)
        Me._txtTo_0.TabIndex = 41
        Me._txtTo_0.Tag = "ToField"
        '
        '_Label8_2
        '
        Me._Label8_2.BackColor = System.Drawing.Color.Transparent
        Me._Label8_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label8_2.Location = New System.Drawing.Point(62, 54)
        Me._Label8_2.Name = "_Label8_2"
        Me._Label8_2.Size = New System.Drawing.Size(25, 13)
        Me._Label8_2.TabIndex = 58
        Me._Label8_2.Text = "Inc:"
        Me._Label8_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_txtInc_0
        '
        Me._txtInc_0.AcceptsReturn = True
        Me._txtInc_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtInc_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtInc_0.Location = New System.Drawing.Point(93, 51)
        Me._txtInc_0.MaxLength = 0
        Me._txtInc_0.Name = "_txtInc_0"
        Me._txtInc_0.Size = New System.Drawing.Size(46, 20)
        Me._txtInc_0.TabIndex = 40
        Me._txtInc_0.Tag = "IncField"
        '
        '_Label7_0
        '
        Me._Label7_0.AutoSize = True
        Me._Label7_0.Location = New System.Drawing.Point(64, 33)
        Me._Label7_0.Name = "_Label7_0"
        Me._Label7_0.Size = New System.Drawing.Size(23, 13)
        Me._Label7_0.TabIndex = 61
        Me._Label7_0.Text = "To:"
        Me._Label7_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tbPulsedSweep
        '
        Me.tbPulsedSweep.Controls.Add(Me.chkMeasureAtPeak)
        Me.tbPulsedSweep.Controls.Add(Me._txtInc_1)
        Me.tbPulsedSweep.Controls.Add(Me._Label6_3)
        Me.tbPulsedSweep.Controls.Add(Me.txtPulsedSampTimeA)
        Me.tbPulsedSweep.Controls.Add(Me.txtPulsedSampTimeB)
        Me.tbPulsedSweep.Controls.Add(Me._txtTo_1)
        Me.tbPulsedSweep.Controls.Add(Me._Label7_3)
        Me.tbPulsedSweep.Controls.Add(Me._txtFrom_1)
        Me.tbPulsedSweep.Controls.Add(Me._Label8_0)
        Me.tbPulsedSweep.Controls.Add(Me.Label13)
        Me.tbPulsedSweep.Controls.Add(Me._Label1_1)
        Me.tbPulsedSweep.Location = New System.Drawing.Point(4, 22)
        Me.tbPulsedSweep.Name = "tbPulsedSweep"
        Me.tbPulsedSweep.Padding = New System.Windows.Forms.Padding(3)
        Me.tbPulsedSweep.Size = New System.Drawing.Size(395, 86)
        Me.tbPulsedSweep.TabIndex = 1
        Me.tbPulsedSweep.Text = "Pulsed"
        Me.tbPulsedSweep.UseVisualStyleBackColor = True
        '
        'chkMeasureAtPeak
        '
        Me.chkMeasureAtPeak.AutoSize = True
        Me.chkMeasureAtPeak.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMeasureAtPeak.Location = New System.Drawing.Point(223, 54)
        Me.chkMeasureAtPeak.Name = "chkMeasureAtPeak"
        Me.chkMeasureAtPeak.Size = New System.Drawing.Size(132, 17)
        Me.chkMeasureAtPeak.TabIndex = 22
        Me.chkMeasureAtPeak.Text = "Also Measure @ Peak"
        Me.chkMeasureAtPeak.UseVisualStyleBackColor = True
        '
        '_txtInc_1
        '
        Me._txtInc_1.AcceptsReturn = True
        Me._txtInc_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtInc_1.Location = New System.Drawing.Point(93, 52)
        Me._txtInc_1.MaxLength = 0
        Me._txtInc_1.Name = "_txtInc_1"
        Me._txtInc_1.Size = New System.Drawing.Size(46, 20)
        Me._txtInc_1.TabIndex = 38
        Me._txtInc_1.Tag = "IncField"
        '
        '_Label6_3
        '
        Me._Label6_3.AutoSize = True
        Me._Label6_3.Location = New System.Drawing.Point(10, 12)
        Me._Label6_3.Name = "_Label6_3"
        Me._Label6_3.Size = New System.Drawing.Size(77, 13)
        Me._Label6_3.TabIndex = 56
        Me._Label6_3.Text = "Base Temp (C)"
        Me._Label6_3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPulsedSampTimeA
        '
        Me.txtPulsedSampTimeA.AcceptsReturn = True
        Me.txtPulsedSampTimeA.BackColor = System.Drawing.SystemColors.Window
        Me.txtPulsedSampTimeA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPulsedSampTimeA.Location = New System.Drawing.Point(309, 9)
        Me.txtPulsedSampTimeA.MaxLength = 0
        Me.txtPulsedSampTimeA.Name = "txtPulsedSampTimeA"
        Me.txtPulsedSampTimeA.Size = New System.Drawing.Size(46, 20)
        Me.txtPulsedSampTimeA.TabIndex = 27
        Me.txtPulsedSampTimeA.Tag = "IncField"
        '
        'txtPulsedSampTimeB
        '
        Me.txtPulsedSampTimeB.AcceptsReturn = True
        Me.txtPulsedSampTimeB.BackColor = System.Drawing.SystemColors.Window
        Me.txtPulsedSampTimeB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPulsedSampTimeB.Location = New System.Drawing.Point(309, 31)
        Me.txtPulsedSampTimeB.MaxLength = 0
        Me.txtPulsedSampTimeB.Name = "txtPulsedSampTimeB"
        Me.txtPulsedSampTimeB.Size = New System.Drawing.Size(46, 20)
        Me.txtPulsedSampTimeB.TabIndex = 28
        Me.txtPulsedSampTimeB.Tag = "IncField"
        '
        '_txtTo_1
        '
        Me._txtTo_1.AcceptsReturn = True
        Me._txtTo_1.Location = New System.Drawing.Point(93, 30)
        Me._txtTo_1.MaxLength = 0
        Me._txtTo_1.Name = "_txtTo_1"
        Me._txtTo_1.Size = New System.Drawing.Size(46, 20)
        Me._txtTo_1.TabIndex = 37
        Me._txtTo_1.Tag = "ToField"
        '
        '_Label7_3
        '
        Me._Label7_3.AutoSize = True
        Me._Label7_3.Location = New System.Drawing.Point(9, 33)
        Me._Label7_3.Name = "_Label7_3"
        Me._Label7_3.Size = New System.Drawing.Size(78, 13)
        Me._Label7_3.TabIndex = 57
        Me._Label7_3.Text = "Soak Temp (C)"
        Me._Label7_3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_txtFrom_1
        '
        Me._txtFrom_1.AcceptsReturn = True
        Me._txtFrom_1.Location = New System.Drawing.Point(93, 9)
        Me._txtFrom_1.MaxLength = 0
        Me._txtFrom_1.Name = "_txtFrom_1"
        Me._txtFrom_1.Size = New System.Drawing.Size(46, 20)
        Me._txtFrom_1.TabIndex = 36
        Me._txtFrom_1.Tag = "FromField"
        '
        '_Label8_0
        '
        Me._Label8_0.AutoSize = True
        Me._Label8_0.BackColor = System.Drawing.Color.Transparent
        Me._Label8_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label8_0.Location = New System.Drawing.Point(19, 55)
        Me._Label8_0.Name = "_Label8_0"
        Me._Label8_0.Size = New System.Drawing.Size(68, 13)
        Me._Label8_0.TabIndex = 60
        Me._Label8_0.Text = "Temp Inc (C)"
        Me._Label8_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(147, 34)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(158, 13)
        Me.Label13.TabIndex = 43
        Me.Label13.Text = "Delay after Meas (Hrs) [@ base]"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label1_1
        '
        Me._Label1_1.AutoSize = True
        Me._Label1_1.Location = New System.Drawing.Point(175, 12)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.Size = New System.Drawing.Size(130, 13)
        Me._Label1_1.TabIndex = 59
        Me._Label1_1.Text = "Soak Time (Hrs) [@ peak]"
        Me._Label1_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tbConstantMode
        '
        Me.tbConstantMode.Controls.Add(Me._txtTo_2)
        Me.tbConstantMode.Controls.Add(Me.txtConstSampTimeA)
        Me.tbConstantMode.Controls.Add(Me._Label7_2)
        Me.tbConstantMode.Controls.Add(Me.txtConstSampTimeB)
        Me.tbConstantMode.Controls.Add(Me._Label6_0)
        Me.tbConstantMode.Controls.Add(Me.txtConstTotTimeB)
        Me.tbConstantMode.Controls.Add(Me.Label9)
        Me.tbConstantMode.Controls.Add(Me.txtConstTotalTestTimeA)
        Me.tbConstantMode.Controls.Add(Me._Label1_0)
        Me.tbConstantMode.Controls.Add(Me._txtFrom_2)
        Me.tbConstantMode.Controls.Add(Me.Label3)
        Me.tbConstantMode.Controls.Add(Me.Label12)
        Me.tbConstantMode.Location = New System.Drawing.Point(4, 22)
        Me.tbConstantMode.Name = "tbConstantMode"
        Me.tbConstantMode.Padding = New System.Windows.Forms.Padding(3)
        Me.tbConstantMode.Size = New System.Drawing.Size(395, 86)
        Me.tbConstantMode.TabIndex = 2
        Me.tbConstantMode.Text = "Constant"
        Me.tbConstantMode.UseVisualStyleBackColor = True
        '
        '_txtTo_2
        '
        Me._txtTo_2.AcceptsReturn = True
        Me._txtTo_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtTo_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtTo_2.Location = New System.Drawing.Point(93, 30)
        Me._txtTo_2.MaxLength = 0
        Me._txtTo_2.Name = "_txtTo_2"
        Me._txtTo_2.Size = New System.Drawing.Size(46, 20)
        Me._txtTo_2.TabIndex = 25
        Me._txtTo_2.Tag = "ToField"
        '
        'txtConstSampTimeA
        '
        Me.txtConstSampTimeA.AcceptsReturn = True
        Me.txtConstSampTimeA.BackColor = System.Drawing.SystemColors.Window
        Me.txtConstSampTimeA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtConstSampTimeA.Location = New System.Drawing.Point(287, 43)
        Me.txtConstSampTimeA.MaxLength = 0
        Me.txtConstSampTimeA.Name = "txtConstSampTimeA"
        Me.txtConstSampTimeA.Size = New System.Drawing.Size(46, 20)
        Me.txtConstSampTimeA.TabIndex = 39
        Me.txtConstSampTimeA.Tag = "IncField"
        '
        '_Label7_2
        '
        Me._Label7_2.AutoSize = True
        Me._Label7_2.Location = New System.Drawing.Point(6, 33)
        Me._Label7_2.Name = "_Label7_2"
        Me._Label7_2.Size = New System.Drawing.Size(78, 13)
        Me._Label7_2.TabIndex = 45
        Me._Label7_2.Text = "Peak Temp (C)"
        Me._Label7_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtConstSampTimeB
        '
        Me.txtConstSampTimeB.AcceptsReturn = True
        Me.txtConstSampTimeB.BackColor = System.Drawing.SystemColors.Window
        Me.txtConstSampTimeB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtConstSampTimeB.Location = New System.Drawing.Point(287, 63)
        Me.txtConstSampTimeB.MaxLength = 0
        Me.txtConstSampTimeB.Name = "txtConstSampTimeB"
        Me.txtConstSampTimeB.Size = New System.Drawing.Size(46, 20)
        Me.txtConstSampTimeB.TabIndex = 23
        Me.txtConstSampTimeB.Tag = "IncField"
        '
        '_Label6_0
        '
        Me._Label6_0.AutoSize = True
        Me._Label6_0.Location = New System.Drawing.Point(7, 12)
        Me._Label6_0.Name = "_Label6_0"
        Me._Label6_0.Size = New System.Drawing.Size(77, 13)
        Me._Label6_0.TabIndex = 62
        Me._Label6_0.Text = "Base Temp (C)"
        Me._Label6_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtConstTotTimeB
        '
        Me.txtConstTotTimeB.AcceptsReturn = True
        Me.txtConstTotTimeB.BackColor = System.Drawing.SystemColors.Window
        Me.txtConstTotTimeB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtConstTotTimeB.Location = New System.Drawing.Point(287, 23)
        Me.txtConstTotTimeB.MaxLength = 0
        Me.txtConstTotTimeB.Name = "txtConstTotTimeB"
        Me.txtConstTotTimeB.Size = New System.Drawing.Size(46, 20)
        Me.txtConstTotTimeB.TabIndex = 29
        Me.txtConstTotTimeB.Tag = "IncField"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(175, 66)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(103, 13)
        Me.Label9.TabIndex = 48
        Me.Label9.Text = "Sample Time B (Hrs)"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtConstTotalTestTimeA
        '
        Me.txtConstTotalTestTimeA.AcceptsReturn = True
        Me.txtConstTotalTestTimeA.BackColor = System.Drawing.SystemColors.Window
        Me.txtConstTotalTestTimeA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtConstTotalTestTimeA.Location = New System.Drawing.Point(287, 3)
        Me.txtConstTotalTestTimeA.MaxLength = 0
        Me.txtConstTotalTestTimeA.Name = "txtConstTotalTestTimeA"
        Me.txtConstTotalTestTimeA.Size = New System.Drawing.Size(46, 20)
        Me.txtConstTotalTestTimeA.TabIndex = 26
        Me.txtConstTotalTestTimeA.Tag = "IncField"
        '
        '_Label1_0
        '
        Me._Label1_0.AutoSize = True
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_0.Location = New System.Drawing.Point(175, 46)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.Size = New System.Drawing.Size(103, 13)
        Me._Label1_0.TabIndex = 47
        Me._Label1_0.Text = "Sample Time A (Hrs)"
        Me._Label1_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_txtFrom_2
        '
        Me._txtFrom_2.AcceptsReturn = True
        Me._txtFrom_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtFrom_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtFrom_2.Location = New System.Drawing.Point(93, 9)
        Me._txtFrom_2.MaxLength = 0
        Me._txtFrom_2.Name = "_txtFrom_2"
        Me._txtFrom_2.Size = New System.Drawing.Size(46, 20)
        Me._txtFrom_2.TabIndex = 24
        Me._txtFrom_2.Tag = "FromField"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(189, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 46
        Me.Label3.Text = "Test Time A (Hrs)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(189, 26)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(89, 13)
        Me.Label12.TabIndex = 49
        Me.Label12.Text = "Test Time B (Hrs)"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tbRampingMode
        '
        Me.tbRampingMode.Controls.Add(Me._txtInc_3)
        Me.tbRampingMode.Controls.Add(Me.LblBias)
        Me.tbRampingMode.Controls.Add(Me.Label11)
        Me.tbRampingMode.Controls.Add(Me.Label10)
        Me.tbRampingMode.Controls.Add(Me._Label6_1)
        Me.tbRampingMode.Controls.Add(Me._Label7_1)
        Me.tbRampingMode.Controls.Add(Me._Label8_1)
        Me.tbRampingMode.Controls.Add(Me.txtBias)
        Me.tbRampingMode.Controls.Add(Me.txtBiasInc)
        Me.tbRampingMode.Controls.Add(Me.txtBiasTo)
        Me.tbRampingMode.Controls.Add(Me._txtTo_3)
        Me.tbRampingMode.Controls.Add(Me._txtFrom_3)
        Me.tbRampingMode.Location = New System.Drawing.Point(4, 22)
        Me.tbRampingMode.Name = "tbRampingMode"
        Me.tbRampingMode.Padding = New System.Windows.Forms.Padding(3)
        Me.tbRampingMode.Size = New System.Drawing.Size(395, 86)
        Me.tbRampingMode.TabIndex = 3
        Me.tbRampingMode.Text = "Ramping"
        Me.tbRampingMode.UseVisualStyleBackColor = True
        '
        '_txtInc_3
        '
        Me._txtInc_3.AcceptsReturn = True
        Me._txtInc_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtInc_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtInc_3.Location = New System.Drawing.Point(258, 9)
        Me._txtInc_3.MaxLength = 0
        Me._txtInc_3.Name = "_txtInc_3"
        Me._txtInc_3.Size = New System.Drawing.Size(46, 20)
        Me._txtInc_3.TabIndex = 35
        Me._txtInc_3.Tag = "IncField"
        '
        'LblBias
        '
        Me.LblBias.AutoSize = True
        Me.LblBias.Location = New System.Drawing.Point(8, 33)
        Me.LblBias.Name = "LblBias"
        Me.LblBias.Size = New System.Drawing.Size(80, 13)
        Me.LblBias.TabIndex = 50
        Me.LblBias.Text = "Bias (mA) From:"
        Me.LblBias.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(231, 33)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(26, 12)
        Me.Label11.TabIndex = 51
        Me.Label11.Text = "Inc:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(145, 33)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(23, 13)
        Me.Label10.TabIndex = 52
        Me.Label10.Text = "To:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label6_1
        '
        Me._Label6_1.AutoSize = True
        Me._Label6_1.Location = New System.Drawing.Point(6, 12)
        Me._Label6_1.Name = "_Label6_1"
        Me._Label6_1.Size = New System.Drawing.Size(82, 13)
        Me._Label6_1.TabIndex = 53
        Me._Label6_1.Text = "Temp (C)  From:"
        Me._Label6_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label7_1
        '
        Me._Label7_1.AutoSize = True
        Me._Label7_1.Location = New System.Drawing.Point(145, 13)
        Me._Label7_1.Name = "_Label7_1"
        Me._Label7_1.Size = New System.Drawing.Size(23, 13)
        Me._Label7_1.TabIndex = 54
        Me._Label7_1.Text = "To:"
        Me._Label7_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_Label8_1
        '
        Me._Label8_1.BackColor = System.Drawing.Color.Transparent
        Me._Label8_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label8_1.Location = New System.Drawing.Point(232, 13)
        Me._Label8_1.Name = "_Label8_1"
        Me._Label8_1.Size = New System.Drawing.Size(25, 13)
        Me._Label8_1.TabIndex = 55
        Me._Label8_1.Text = "Inc:"
        Me._Label8_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtBias
        '
        Me.txtBias.AcceptsReturn = True
        Me.txtBias.BackColor = System.Drawing.SystemColors.Window
        Me.txtBias.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBias.Location = New System.Drawing.Point(93, 30)
        Me.txtBias.MaxLength = 0
        Me.txtBias.Name = "txtBias"
        Me.txtBias.Size = New System.Drawing.Size(46, 20)
        Me.txtBias.TabIndex = 30
        Me.txtBias.Tag = "IncField"
        '
        'txtBiasInc
        '
        Me.txtBiasInc.AcceptsReturn = True
        Me.txtBiasInc.BackColor = System.Drawing.SystemColors.Window
        Me.txtBiasInc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBiasInc.Location = New System.Drawing.Point(258, 30)
        Me.txtBiasInc.MaxLength = 0
        Me.txtBiasInc.Name = "txtBiasInc"
        Me.txtBiasInc.Size = New System.Drawing.Size(46, 20)
        Me.txtBiasInc.TabIndex = 31
        Me.txtBiasInc.Tag = "IncField"
        '
        'txtBiasTo
        '
        Me.txtBiasTo.AcceptsReturn = True
        Me.txtBiasTo.BackColor = System.Drawing.SystemColors.Window
        Me.txtBiasTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBiasTo.Location = New System.Drawing.Point(174, 30)
        Me.txtBiasTo.MaxLength = 0
        Me.txtBiasTo.Name = "txtBiasTo"
        Me.txtBiasTo.Size = New System.Drawing.Size(46, 20)
        Me.txtBiasTo.TabIndex = 32
        Me.txtBiasTo.Tag = "IncField"
        '
        '_txtTo_3
        '
        Me._txtTo_3.AcceptsReturn = True
        Me._txtTo_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtTo_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtTo_3.Location = New System.Drawing.Point(174, 9)
        Me._txtTo_3.MaxLength = 0
        Me._txtTo_3.Name = "_txtTo_3"
        Me._txtTo_3.Size = New System.Drawing.Size(46, 20)
        Me._txtTo_3.TabIndex = 34
        Me._txtTo_3.Tag = "ToField"
        '
        '_txtFrom_3
        '
        Me._txtFrom_3.AcceptsReturn = True
        Me._txtFrom_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtFrom_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtFrom_3.Location = New System.Drawing.Point(93, 9)
        Me._txtFrom_3.MaxLength = 0
        Me._txtFrom_3.Name = "_txtFrom_3"
        Me._txtFrom_3.Size = New System.Drawing.Size(46, 20)
        Me._txtFrom_3.TabIndex = 33
        Me._txtFrom_3.Tag = "FromField"
        '
        'chkKeepBiasOn
        '
        Me.chkKeepBiasOn.Location = New System.Drawing.Point(149, 115)
        Me.chkKeepBiasOn.Name = "chkKeepBiasOn"
        Me.chkKeepBiasOn.Size = New System.Drawing.Size(100, 16)
        Me.chkKeepBiasOn.TabIndex = 63
        Me.chkKeepBiasOn.Tag = "Symmetrical"
        Me.chkKeepBiasOn.Text = "Keep Bias On"
        Me.chkKeepBiasOn.UseVisualStyleBackColor = False
        '
        'chkBiasOffAtEnd
        '
        Me.chkBiasOffAtEnd.AutoSize = True
        Me.chkBiasOffAtEnd.Location = New System.Drawing.Point(149, 154)
        Me.chkBiasOffAtEnd.Name = "chkBiasOffAtEnd"
        Me.chkBiasOffAtEnd.Size = New System.Drawing.Size(132, 17)
        Me.chkBiasOffAtEnd.TabIndex = 19
        Me.chkBiasOffAtEnd.Tag = "Symmetrical"
        Me.chkBiasOffAtEnd.Text = "Bias Off at end of Test"
        Me.chkBiasOffAtEnd.UseVisualStyleBackColor = False
        '
        'chkBiasOnDuringSoak
        '
        Me.chkBiasOnDuringSoak.Location = New System.Drawing.Point(149, 135)
        Me.chkBiasOnDuringSoak.Name = "chkBiasOnDuringSoak"
        Me.chkBiasOnDuringSoak.Size = New System.Drawing.Size(127, 16)
        Me.chkBiasOnDuringSoak.TabIndex = 18
        Me.chkBiasOnDuringSoak.Tag = "Symmetrical"
        Me.chkBiasOnDuringSoak.Text = "Bias On During Soak"
        Me.chkBiasOnDuringSoak.UseVisualStyleBackColor = False
        '
        'txtSoakTime
        '
        Me.txtSoakTime.AcceptsReturn = True
        Me.txtSoakTime.BackColor = System.Drawing.SystemColors.Window
        Me.txtSoakTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSoakTime.Location = New System.Drawing.Point(94, 133)
        Me.txtSoakTime.MaxLength = 0
        Me.txtSoakTime.Name = "txtSoakTime"
        Me.txtSoakTime.Size = New System.Drawing.Size(49, 20)
        Me.txtSoakTime.TabIndex = 17
        Me.txtSoakTime.Tag = "IncField"
        '
        'chkRunAllHeads
        '
        Me.chkRunAllHeads.AutoSize = True
        Me.chkRunAllHeads.Location = New System.Drawing.Point(302, 114)
        Me.chkRunAllHeads.Name = "chkRunAllHeads"
        Me.chkRunAllHeads.Size = New System.Drawing.Size(94, 17)
        Me.chkRunAllHeads.TabIndex = 16
        Me.chkRunAllHeads.Tag = "Symmetrical"
        Me.chkRunAllHeads.Text = "Run All Heads"
        Me.chkRunAllHeads.UseVisualStyleBackColor = False
        '
        'txtBiasDelay
        '
        Me.txtBiasDelay.AcceptsReturn = True
        Me.txtBiasDelay.BackColor = System.Drawing.SystemColors.Window
        Me.txtBiasDelay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBiasDelay.Location = New System.Drawing.Point(94, 112)
        Me.txtBiasDelay.MaxLength = 0
        Me.txtBiasDelay.Name = "txtBiasDelay"
        Me.txtBiasDelay.Size = New System.Drawing.Size(49, 20)
        Me.txtBiasDelay.TabIndex = 15
        Me.txtBiasDelay.Tag = "IncField"
        '
        'txtAvg
        '
        Me.txtAvg.AcceptsReturn = True
        Me.txtAvg.BackColor = System.Drawing.SystemColors.Window
        Me.txtAvg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAvg.Location = New System.Drawing.Point(94, 154)
        Me.txtAvg.MaxLength = 0
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.Size = New System.Drawing.Size(49, 20)
        Me.txtAvg.TabIndex = 14
        Me.txtAvg.Tag = "Averages"
        '
        'grdFailOn
        '
        Me.grdFailOn.AllowUserToResizeColumns = False
        Me.grdFailOn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdFailOn.AutoGenerateColumns = False
        Me.grdFailOn.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColTest, Me.colResult, Me.colStat, Me.EPlotDataGridViewCheckBoxColumn, Me.EEnableDataGridViewCheckBoxColumn, Me.EDeltaDataGridViewTextBoxColumn, Me.EMaxDataGridViewTextBoxColumn, Me.EMinDataGridViewTextBoxColumn, Me.ColDeltaDir, Me.ERetryDataGridViewTextBoxColumn})
        Me.grdFailOn.DataSource = Me.FailOnParamEnumBindingSource
        Me.grdFailOn.Location = New System.Drawing.Point(3, 176)
        Me.grdFailOn.Name = "grdFailOn"
        Me.grdFailOn.RowHeadersWidth = 25
        Me.grdFailOn.Size = New System.Drawing.Size(398, 155)
        Me.grdFailOn.TabIndex = 20
        '
        'ColTest
        '
        Me.ColTest.DataPropertyName = "TestKey"
        Me.ColTest.DisplayStyleForCurrentCellOnly = True
        Me.ColTest.HeaderText = "Test"
        Me.ColTest.Name = "ColTest"
        Me.ColTest.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColTest.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colResult
        '
        Me.colResult.DataPropertyName = "eResult"
        Me.colResult.HeaderText = "Result"
        Me.colResult.Name = "colResult"
        Me.colResult.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colResult.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colStat
        '
        Me.colStat.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.colStat.DataPropertyName = "eStat"
        Me.colStat.DisplayStyleForCurrentCellOnly = True
        Me.colStat.HeaderText = "Stat"
        Me.colStat.Name = "colStat"
        Me.colStat.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colStat.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colStat.Width = 51
        '
        'EPlotDataGridViewCheckBoxColumn
        '
        Me.EPlotDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EPlotDataGridViewCheckBoxColumn.DataPropertyName = "ePlot"
        Me.EPlotDataGridViewCheckBoxColumn.HeaderText = "Plot"
        Me.EPlotDataGridViewCheckBoxColumn.Name = "EPlotDataGridViewCheckBoxColumn"
        Me.EPlotDataGridViewCheckBoxColumn.Width = 31
        '
        'EEnableDataGridViewCheckBoxColumn
        '
        Me.EEnableDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EEnableDataGridViewCheckBoxColumn.DataPropertyName = "eEnable"
        Me.EEnableDataGridViewCheckBoxColumn.HeaderText = "Stop"
        Me.EEnableDataGridViewCheckBoxColumn.Name = "EEnableDataGridViewCheckBoxColumn"
        Me.EEnableDataGridViewCheckBoxColumn.ToolTipText = "Stop on Failure"
        Me.EEnableDataGridViewCheckBoxColumn.Width = 35
        '
        'EDeltaDataGridViewTextBoxColumn
        '
        Me.EDeltaDataGridViewTextBoxColumn.DataPropertyName = "eDelta"
        Me.EDeltaDataGridViewTextBoxColumn.HeaderText = "Delta"
        Me.EDeltaDataGridViewTextBoxColumn.Name = "EDeltaDataGridViewTextBoxColumn"
        Me.EDeltaDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.EDeltaDataGridViewTextBoxColumn.Width = 50
        '
        'EMaxDataGridViewTextBoxColumn
        '
        Me.EMaxDataGridViewTextBoxColumn.DataPropertyName = "eMax"
        Me.EMaxDataGridViewTextBoxColumn.HeaderText = "Max"
        Me.EMaxDataGridViewTextBoxColumn.Name = "EMaxDataGridViewTextBoxColumn"
        Me.EMaxDataGridViewTextBoxColumn.Width = 50
        '
        'EMinDataGridViewTextBoxColumn
        '
        Me.EMinDataGridViewTextBoxColumn.DataPropertyName = "eMin"
        Me.EMinDataGridViewTextBoxColumn.HeaderText = "Min"
        Me.EMinDataGridViewTextBoxColumn.Name = "EMinDataGridViewTextBoxColumn"
        Me.EMinDataGridViewTextBoxColumn.Width = 50
        '
        'ColDeltaDir
        '
        Me.ColDeltaDir.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.ColDeltaDir.DataPropertyName = "DeltaDir"
        Me.ColDeltaDir.DisplayStyleForCurrentCellOnly = True
        Me.ColDeltaDir.HeaderText = "DeltaDir"
        Me.ColDeltaDir.Name = "ColDeltaDir"
        Me.ColDeltaDir.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColDeltaDir.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ColDeltaDir.Width = 70
        '
        'ERetryDataGridViewTextBoxColumn
        '
        Me.ERetryDataGridViewTextBoxColumn.DataPropertyName = "eRetry"
        Me.ERetryDataGridViewTextBoxColumn.HeaderText = "Retry"
        Me.ERetryDataGridViewTextBoxColumn.Name = "ERetryDataGridViewTextBoxColumn"
        Me.ERetryDataGridViewTextBoxColumn.Width = 70
        '
        'FailOnParamEnumBindingSource
        '
        Me.FailOnParamEnumBindingSource.DataSource = GetType(TempApp.TemperatureTest.FailOnItem)
        '
        'btnPreconditioning
        '
        Me.btnPreconditioning.Image = My.Resources.Resources.unchecked
        Me.btnPreconditioning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPreconditioning.Location = New System.Drawing.Point(292, 135)
        Me.btnPreconditioning.Name = "btnPreconditioning"
        Me.btnPreconditioning.Size = New System.Drawing.Size(107, 38)
        Me.btnPreconditioning.TabIndex = 69
        Me.btnPreconditioning.Text = "Preconditioning"
        Me.btnPreconditioning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(4, 136)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 13)
        Me.Label4.TabIndex = 66
        Me.Label4.Text = "Soak Time (Min):"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBiasDelay
        '
        Me.lblBiasDelay.AutoSize = True
        Me.lblBiasDelay.Location = New System.Drawing.Point(5, 116)
        Me.lblBiasDelay.Name = "lblBiasDelay"
        Me.lblBiasDelay.Size = New System.Drawing.Size(86, 13)
        Me.lblBiasDelay.TabIndex = 65
        Me.lblBiasDelay.Text = "Bias Delay (Min):"
        Me.lblBiasDelay.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(33, 157)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 13)
        Me.Label5.TabIndex = 64
        Me.Label5.Text = "Averages:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ucTempCont
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pnlParams)
        Me.Location = New System.Drawing.Point(89, 150)
        Me.Name = "ucTempCont"
        Me.Size = New System.Drawing.Size(881, 564)
        Me.Controls.SetChildIndex(Me.pnlParams, 0)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.pnlMain.Panel1.ResumeLayout(False)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlParamResult.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResult.ResumeLayout(False)
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        Me.vaTabParameters.ResumeLayout(False)
        Me.tbTempSweep.ResumeLayout(False)
        Me.tbTempSweep.PerformLayout()
        Me.tbPulsedSweep.ResumeLayout(False)
        Me.tbPulsedSweep.PerformLayout()
        Me.tbConstantMode.ResumeLayout(False)
        Me.tbConstantMode.PerformLayout()
        Me.tbRampingMode.ResumeLayout(False)
        Me.tbRampingMode.PerformLayout()
        CType(Me.grdFailOn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FailOnParamEnumBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents tbTempSweep As System.Windows.Forms.TabPage
	Friend WithEvents tbPulsedSweep As System.Windows.Forms.TabPage
	Friend WithEvents tbConstantMode As System.Windows.Forms.TabPage
    Friend WithEvents tbRampingMode As System.Windows.Forms.TabPage
    Friend WithEvents FailOnParamEnumBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ColTest As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colResult As Quasi97.clsDGVSuggestColumn
    Friend WithEvents colStat As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents EPlotDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents EEnableDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents EDeltaDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EMaxDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EMinDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColDeltaDir As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ERetryDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
#End Region 
End Class
