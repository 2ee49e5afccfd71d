<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucAtBias
    Inherits Quasi97.ucGenericNoGraph

    'UserControl overrides dispose to clean up the component list.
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
    Public WithEvents txtBias As System.Windows.Forms.TextBox
    Public WithEvents txtAvg As System.Windows.Forms.TextBox
    Public WithEvents cmbChannel As System.Windows.Forms.ComboBox
    Public WithEvents cmbBiasUnit As System.Windows.Forms.ComboBox
    Public WithEvents cmbMeasureGain As System.Windows.Forms.ComboBox
    Public WithEvents cmbBiasRange As System.Windows.Forms.ComboBox
    Public WithEvents lblAverage As System.Windows.Forms.Label
    Public WithEvents lblBias As System.Windows.Forms.Label
    Public WithEvents lblChannel As System.Windows.Forms.Label
    Public WithEvents lblMeasureGain As System.Windows.Forms.Label
    Public WithEvents lblBiasRange As System.Windows.Forms.Label
    Public WithEvents pnlRSParams As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlRSParams = New System.Windows.Forms.Panel()
        Me.chkRegisterAsStress = New System.Windows.Forms.CheckBox()
        Me.chkKeepAftertest = New System.Windows.Forms.CheckBox()
        Me.chkUse2Pt = New System.Windows.Forms.CheckBox()
        Me.txtSeedBias = New System.Windows.Forms.TextBox()
        Me.txtSoakTime = New System.Windows.Forms.TextBox()
        Me.txtStepDelay = New System.Windows.Forms.TextBox()
        Me.txtBiasSteps = New System.Windows.Forms.TextBox()
        Me.txtBias = New System.Windows.Forms.TextBox()
        Me.txtAvg = New System.Windows.Forms.TextBox()
        Me.cmbChannel = New System.Windows.Forms.ComboBox()
        Me.cmbBiasUnit = New System.Windows.Forms.ComboBox()
        Me.cmbMeasureGain = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbBiasRange = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblAverage = New System.Windows.Forms.Label()
        Me.lblBiasSteps = New System.Windows.Forms.Label()
        Me.lblSeedBias = New System.Windows.Forms.Label()
        Me.lblBias = New System.Windows.Forms.Label()
        Me.lblChannel = New System.Windows.Forms.Label()
        Me.lblMeasureGain = New System.Windows.Forms.Label()
        Me.lblBiasRange = New System.Windows.Forms.Label()
        CType(Me.pnlParamResultSplit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResultSplit.Panel2.SuspendLayout()
        Me.pnlParamResultSplit.SuspendLayout()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlRSParams.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlParamResultSplit
        '
        Me.pnlParamResultSplit.Size = New System.Drawing.Size(679, 333)
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(351, 331)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(679, 423)
        Me.pnlMain.SplitterDistance = 86
        '
        'pnlRSParams
        '
        Me.pnlRSParams.AutoScroll = True
        Me.pnlRSParams.Controls.Add(Me.chkRegisterAsStress)
        Me.pnlRSParams.Controls.Add(Me.chkKeepAftertest)
        Me.pnlRSParams.Controls.Add(Me.chkUse2Pt)
        Me.pnlRSParams.Controls.Add(Me.txtSeedBias)
        Me.pnlRSParams.Controls.Add(Me.txtSoakTime)
        Me.pnlRSParams.Controls.Add(Me.txtStepDelay)
        Me.pnlRSParams.Controls.Add(Me.txtBiasSteps)
        Me.pnlRSParams.Controls.Add(Me.txtBias)
        Me.pnlRSParams.Controls.Add(Me.txtAvg)
        Me.pnlRSParams.Controls.Add(Me.cmbChannel)
        Me.pnlRSParams.Controls.Add(Me.cmbBiasUnit)
        Me.pnlRSParams.Controls.Add(Me.cmbMeasureGain)
        Me.pnlRSParams.Controls.Add(Me.Label2)
        Me.pnlRSParams.Controls.Add(Me.cmbBiasRange)
        Me.pnlRSParams.Controls.Add(Me.Label1)
        Me.pnlRSParams.Controls.Add(Me.lblAverage)
        Me.pnlRSParams.Controls.Add(Me.lblBiasSteps)
        Me.pnlRSParams.Controls.Add(Me.lblSeedBias)
        Me.pnlRSParams.Controls.Add(Me.lblBias)
        Me.pnlRSParams.Controls.Add(Me.lblChannel)
        Me.pnlRSParams.Controls.Add(Me.lblMeasureGain)
        Me.pnlRSParams.Controls.Add(Me.lblBiasRange)
        Me.pnlRSParams.Location = New System.Drawing.Point(411, 11)
        Me.pnlRSParams.MinimumSize = New System.Drawing.Size(300, 225)
        Me.pnlRSParams.Name = "pnlRSParams"
        Me.pnlRSParams.Size = New System.Drawing.Size(300, 272)
        Me.pnlRSParams.TabIndex = 13
        '
        'chkRegisterAsStress
        '
        Me.chkRegisterAsStress.AutoSize = True
        Me.chkRegisterAsStress.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRegisterAsStress.Location = New System.Drawing.Point(56, 187)
        Me.chkRegisterAsStress.Name = "chkRegisterAsStress"
        Me.chkRegisterAsStress.Size = New System.Drawing.Size(111, 17)
        Me.chkRegisterAsStress.TabIndex = 17
        Me.chkRegisterAsStress.Text = "Register as Stress"
        Me.chkRegisterAsStress.Visible = False
        '
        'chkKeepAftertest
        '
        Me.chkKeepAftertest.AutoSize = True
        Me.chkKeepAftertest.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkKeepAftertest.Location = New System.Drawing.Point(45, 170)
        Me.chkKeepAftertest.Name = "chkKeepAftertest"
        Me.chkKeepAftertest.Size = New System.Drawing.Size(122, 17)
        Me.chkKeepAftertest.TabIndex = 16
        Me.chkKeepAftertest.Text = "Keep Bias after Test"
        Me.chkKeepAftertest.UseVisualStyleBackColor = True
        '
        'chkUse2Pt
        '
        Me.chkUse2Pt.AutoSize = True
        Me.chkUse2Pt.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUse2Pt.Location = New System.Drawing.Point(82, 153)
        Me.chkUse2Pt.Name = "chkUse2Pt"
        Me.chkUse2Pt.Size = New System.Drawing.Size(85, 17)
        Me.chkUse2Pt.TabIndex = 15
        Me.chkUse2Pt.Text = "Measure 2pt"
        Me.chkUse2Pt.UseVisualStyleBackColor = True
        '
        'txtSeedBias
        '
        Me.txtSeedBias.AcceptsReturn = True
        Me.txtSeedBias.BackColor = System.Drawing.SystemColors.Window
        Me.txtSeedBias.Location = New System.Drawing.Point(110, 66)
        Me.txtSeedBias.MaxLength = 0
        Me.txtSeedBias.Name = "txtSeedBias"
        Me.txtSeedBias.Size = New System.Drawing.Size(57, 20)
        Me.txtSeedBias.TabIndex = 8
        Me.txtSeedBias.Text = "0.1"
        '
        'txtSoakTime
        '
        Me.txtSoakTime.AcceptsReturn = True
        Me.txtSoakTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSoakTime.Location = New System.Drawing.Point(110, 230)
        Me.txtSoakTime.MaxLength = 0
        Me.txtSoakTime.Name = "txtSoakTime"
        Me.txtSoakTime.Size = New System.Drawing.Size(57, 20)
        Me.txtSoakTime.TabIndex = 21
        Me.txtSoakTime.Text = "0"
        '
        'txtStepDelay
        '
        Me.txtStepDelay.AcceptsReturn = True
        Me.txtStepDelay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStepDelay.Location = New System.Drawing.Point(110, 210)
        Me.txtStepDelay.MaxLength = 0
        Me.txtStepDelay.Name = "txtStepDelay"
        Me.txtStepDelay.Size = New System.Drawing.Size(57, 20)
        Me.txtStepDelay.TabIndex = 19
        Me.txtStepDelay.Text = "0"
        '
        'txtBiasSteps
        '
        Me.txtBiasSteps.AcceptsReturn = True
        Me.txtBiasSteps.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBiasSteps.Location = New System.Drawing.Point(110, 86)
        Me.txtBiasSteps.MaxLength = 0
        Me.txtBiasSteps.Name = "txtBiasSteps"
        Me.txtBiasSteps.Size = New System.Drawing.Size(57, 20)
        Me.txtBiasSteps.TabIndex = 10
        Me.txtBiasSteps.Text = "50;100"
        '
        'txtBias
        '
        Me.txtBias.AcceptsReturn = True
        Me.txtBias.BackColor = System.Drawing.SystemColors.Window
        Me.txtBias.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBias.Location = New System.Drawing.Point(110, 46)
        Me.txtBias.MaxLength = 0
        Me.txtBias.Name = "txtBias"
        Me.txtBias.Size = New System.Drawing.Size(57, 20)
        Me.txtBias.TabIndex = 5
        Me.txtBias.Text = "100"
        '
        'txtAvg
        '
        Me.txtAvg.AcceptsReturn = True
        Me.txtAvg.BackColor = System.Drawing.SystemColors.Window
        Me.txtAvg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAvg.Location = New System.Drawing.Point(110, 106)
        Me.txtAvg.MaxLength = 0
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.Size = New System.Drawing.Size(57, 20)
        Me.txtAvg.TabIndex = 12
        Me.txtAvg.Text = "Text1"
        '
        'cmbChannel
        '
        Me.cmbChannel.BackColor = System.Drawing.SystemColors.Window
        Me.cmbChannel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChannel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbChannel.Location = New System.Drawing.Point(110, 4)
        Me.cmbChannel.Name = "cmbChannel"
        Me.cmbChannel.Size = New System.Drawing.Size(115, 21)
        Me.cmbChannel.TabIndex = 1
        '
        'cmbBiasUnit
        '
        Me.cmbBiasUnit.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBiasUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBiasUnit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbBiasUnit.Items.AddRange(New Object() {"mA", "mV", "mW"})
        Me.cmbBiasUnit.Location = New System.Drawing.Point(168, 46)
        Me.cmbBiasUnit.Name = "cmbBiasUnit"
        Me.cmbBiasUnit.Size = New System.Drawing.Size(57, 21)
        Me.cmbBiasUnit.TabIndex = 6
        '
        'cmbMeasureGain
        '
        Me.cmbMeasureGain.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMeasureGain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMeasureGain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMeasureGain.Location = New System.Drawing.Point(110, 126)
        Me.cmbMeasureGain.Name = "cmbMeasureGain"
        Me.cmbMeasureGain.Size = New System.Drawing.Size(115, 21)
        Me.cmbMeasureGain.TabIndex = 14
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(30, 233)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Soak Time (ms)"
        '
        'cmbBiasRange
        '
        Me.cmbBiasRange.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBiasRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBiasRange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbBiasRange.Location = New System.Drawing.Point(110, 25)
        Me.cmbBiasRange.Name = "cmbBiasRange"
        Me.cmbBiasRange.Size = New System.Drawing.Size(115, 21)
        Me.cmbBiasRange.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(30, 213)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Step Delay (ms)"
        '
        'lblAverage
        '
        Me.lblAverage.AutoSize = True
        Me.lblAverage.Location = New System.Drawing.Point(52, 109)
        Me.lblAverage.Name = "lblAverage"
        Me.lblAverage.Size = New System.Drawing.Size(52, 13)
        Me.lblAverage.TabIndex = 11
        Me.lblAverage.Text = "Averages"
        '
        'lblBiasSteps
        '
        Me.lblBiasSteps.AutoSize = True
        Me.lblBiasSteps.Location = New System.Drawing.Point(30, 89)
        Me.lblBiasSteps.Name = "lblBiasSteps"
        Me.lblBiasSteps.Size = New System.Drawing.Size(74, 13)
        Me.lblBiasSteps.TabIndex = 9
        Me.lblBiasSteps.Text = "Bias Steps (%)"
        '
        'lblSeedBias
        '
        Me.lblSeedBias.AutoSize = True
        Me.lblSeedBias.Location = New System.Drawing.Point(25, 69)
        Me.lblSeedBias.Name = "lblSeedBias"
        Me.lblSeedBias.Size = New System.Drawing.Size(79, 13)
        Me.lblSeedBias.TabIndex = 7
        Me.lblSeedBias.Text = "Seed Bias (mA)"
        '
        'lblBias
        '
        Me.lblBias.AutoSize = True
        Me.lblBias.BackColor = System.Drawing.SystemColors.Control
        Me.lblBias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBias.Location = New System.Drawing.Point(77, 49)
        Me.lblBias.Name = "lblBias"
        Me.lblBias.Size = New System.Drawing.Size(27, 13)
        Me.lblBias.TabIndex = 4
        Me.lblBias.Text = "Bias"
        '
        'lblChannel
        '
        Me.lblChannel.AutoSize = True
        Me.lblChannel.Location = New System.Drawing.Point(58, 7)
        Me.lblChannel.Name = "lblChannel"
        Me.lblChannel.Size = New System.Drawing.Size(46, 13)
        Me.lblChannel.TabIndex = 0
        Me.lblChannel.Text = "Channel"
        '
        'lblMeasureGain
        '
        Me.lblMeasureGain.AutoSize = True
        Me.lblMeasureGain.Location = New System.Drawing.Point(8, 129)
        Me.lblMeasureGain.Name = "lblMeasureGain"
        Me.lblMeasureGain.Size = New System.Drawing.Size(96, 13)
        Me.lblMeasureGain.TabIndex = 13
        Me.lblMeasureGain.Text = "Measurement Gain"
        '
        'lblBiasRange
        '
        Me.lblBiasRange.AutoSize = True
        Me.lblBiasRange.BackColor = System.Drawing.SystemColors.Control
        Me.lblBiasRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBiasRange.Location = New System.Drawing.Point(42, 28)
        Me.lblBiasRange.Name = "lblBiasRange"
        Me.lblBiasRange.Size = New System.Drawing.Size(62, 13)
        Me.lblBiasRange.TabIndex = 2
        Me.lblBiasRange.Text = "Bias Range"
        '
        'ucAtBias
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pnlRSParams)
        Me.Location = New System.Drawing.Point(104, 80)
        Me.Name = "ucAtBias"
        Me.Size = New System.Drawing.Size(804, 589)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlRSParams, 0)
        Me.pnlParamResultSplit.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResultSplit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResultSplit.ResumeLayout(False)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlRSParams.ResumeLayout(False)
        Me.pnlRSParams.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkUse2Pt As System.Windows.Forms.CheckBox
    Friend WithEvents chkRegisterAsStress As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeepAftertest As System.Windows.Forms.CheckBox
    Public WithEvents txtSeedBias As System.Windows.Forms.TextBox
    Public WithEvents txtBiasSteps As System.Windows.Forms.TextBox
    Public WithEvents lblBiasSteps As System.Windows.Forms.Label
    Public WithEvents lblSeedBias As System.Windows.Forms.Label
    Public WithEvents txtSoakTime As System.Windows.Forms.TextBox
    Public WithEvents txtStepDelay As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
End Class
