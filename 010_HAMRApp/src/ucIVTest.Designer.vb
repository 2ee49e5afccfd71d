<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucIVTest
    Inherits Quasi97.ucGenericTestForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlParams = New System.Windows.Forms.Panel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtRightPts = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtLeftPts = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtSecBias = New System.Windows.Forms.TextBox
        Me.lblSecBias = New System.Windows.Forms.Label
        Me.lblSecChnlSign = New System.Windows.Forms.Label
        Me.chkEnbSecChnl = New System.Windows.Forms.CheckBox
        Me.cmbSecChnl = New System.Windows.Forms.ComboBox
        Me.lblSecChnl = New System.Windows.Forms.Label
        Me.lblBiasChnlSign = New System.Windows.Forms.Label
        Me.txtDelayItr = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnPreConditioning = New System.Windows.Forms.Button
        Me.txtBiasDelay = New System.Windows.Forms.TextBox
        Me.cmbSweepChnl = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtInc = New System.Windows.Forms.TextBox
        Me.txtTo = New System.Windows.Forms.TextBox
        Me.txtFrom = New System.Windows.Forms.TextBox
        Me.txtAvg = New System.Windows.Forms.TextBox
        Me.fme2xBARg3 = New System.Windows.Forms.GroupBox
        Me.cmbBiasRange = New System.Windows.Forms.ComboBox
        Me.cmbMeasureGain = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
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
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.fme2xBARg3.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(321, 134)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(494, 332)
        Me.pnlMain.SplitterDistance = 167
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(323, 332)
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(165, 221)
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.Size = New System.Drawing.Size(167, 332)
        '
        'pnlParams
        '
        Me.pnlParams.AutoScroll = True
        Me.pnlParams.AutoScrollMinSize = New System.Drawing.Size(400, 170)
        Me.pnlParams.Controls.Add(Me.GroupBox2)
        Me.pnlParams.Controls.Add(Me.GroupBox1)
        Me.pnlParams.Controls.Add(Me.lblBiasChnlSign)
        Me.pnlParams.Controls.Add(Me.txtDelayItr)
        Me.pnlParams.Controls.Add(Me.Label1)
        Me.pnlParams.Controls.Add(Me.btnPreConditioning)
        Me.pnlParams.Controls.Add(Me.txtBiasDelay)
        Me.pnlParams.Controls.Add(Me.cmbSweepChnl)
        Me.pnlParams.Controls.Add(Me.Label2)
        Me.pnlParams.Controls.Add(Me.txtInc)
        Me.pnlParams.Controls.Add(Me.txtTo)
        Me.pnlParams.Controls.Add(Me.txtFrom)
        Me.pnlParams.Controls.Add(Me.txtAvg)
        Me.pnlParams.Controls.Add(Me.fme2xBARg3)
        Me.pnlParams.Controls.Add(Me.Label11)
        Me.pnlParams.Controls.Add(Me.Label5)
        Me.pnlParams.Controls.Add(Me.Label6)
        Me.pnlParams.Controls.Add(Me.Label7)
        Me.pnlParams.Controls.Add(Me.Label8)
        Me.pnlParams.Location = New System.Drawing.Point(500, 3)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(436, 298)
        Me.pnlParams.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtRightPts)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtLeftPts)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 217)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(228, 68)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Curve Fitting"
        '
        'txtRightPts
        '
        Me.txtRightPts.Location = New System.Drawing.Point(139, 39)
        Me.txtRightPts.Name = "txtRightPts"
        Me.txtRightPts.Size = New System.Drawing.Size(61, 20)
        Me.txtRightPts.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtRightPts, "# of points excluded on the right end for curve fitting")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 42)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(127, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Exclude Right End Points"
        '
        'txtLeftPts
        '
        Me.txtLeftPts.Location = New System.Drawing.Point(139, 13)
        Me.txtLeftPts.Name = "txtLeftPts"
        Me.txtLeftPts.Size = New System.Drawing.Size(61, 20)
        Me.txtLeftPts.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtLeftPts, "# of points excluded on the left end for curve fitting")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Exclude Left End Points"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtSecBias)
        Me.GroupBox1.Controls.Add(Me.lblSecBias)
        Me.GroupBox1.Controls.Add(Me.lblSecChnlSign)
        Me.GroupBox1.Controls.Add(Me.chkEnbSecChnl)
        Me.GroupBox1.Controls.Add(Me.cmbSecChnl)
        Me.GroupBox1.Controls.Add(Me.lblSecChnl)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 123)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(228, 88)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        '
        'txtSecBias
        '
        Me.txtSecBias.Location = New System.Drawing.Point(139, 58)
        Me.txtSecBias.Name = "txtSecBias"
        Me.txtSecBias.Size = New System.Drawing.Size(61, 20)
        Me.txtSecBias.TabIndex = 5
        '
        'lblSecBias
        '
        Me.lblSecBias.AutoSize = True
        Me.lblSecBias.Location = New System.Drawing.Point(13, 61)
        Me.lblSecBias.Name = "lblSecBias"
        Me.lblSecBias.Size = New System.Drawing.Size(51, 13)
        Me.lblSecBias.TabIndex = 4
        Me.lblSecBias.Text = "Bias (mA)"
        '
        'lblSecChnlSign
        '
        Me.lblSecChnlSign.BackColor = System.Drawing.Color.Transparent
        Me.lblSecChnlSign.Image = Global.HAMRApp.My.Resources.Resources.exclamation_icon
        Me.lblSecChnlSign.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblSecChnlSign.Location = New System.Drawing.Point(205, 27)
        Me.lblSecChnlSign.Name = "lblSecChnlSign"
        Me.lblSecChnlSign.Size = New System.Drawing.Size(18, 18)
        Me.lblSecChnlSign.TabIndex = 3
        Me.lblSecChnlSign.Visible = False
        '
        'chkEnbSecChnl
        '
        Me.chkEnbSecChnl.AutoSize = True
        Me.chkEnbSecChnl.Location = New System.Drawing.Point(6, 0)
        Me.chkEnbSecChnl.Name = "chkEnbSecChnl"
        Me.chkEnbSecChnl.Size = New System.Drawing.Size(186, 17)
        Me.chkEnbSecChnl.TabIndex = 0
        Me.chkEnbSecChnl.Text = "Secondary Channel Measurement"
        Me.chkEnbSecChnl.UseVisualStyleBackColor = True
        '
        'cmbSecChnl
        '
        Me.cmbSecChnl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSecChnl.FormattingEnabled = True
        Me.cmbSecChnl.Items.AddRange(New Object() {"Read Head (14-bit)", "Read Head (16-bit)", "Aux Point", "ELG A", "ELG B", "ELG C", "ELG D"})
        Me.cmbSecChnl.Location = New System.Drawing.Point(79, 28)
        Me.cmbSecChnl.Name = "cmbSecChnl"
        Me.cmbSecChnl.Size = New System.Drawing.Size(120, 21)
        Me.cmbSecChnl.TabIndex = 2
        '
        'lblSecChnl
        '
        Me.lblSecChnl.AutoSize = True
        Me.lblSecChnl.Location = New System.Drawing.Point(12, 32)
        Me.lblSecChnl.Name = "lblSecChnl"
        Me.lblSecChnl.Size = New System.Drawing.Size(46, 13)
        Me.lblSecChnl.TabIndex = 1
        Me.lblSecChnl.Text = "Channel"
        '
        'lblBiasChnlSign
        '
        Me.lblBiasChnlSign.BackColor = System.Drawing.Color.Transparent
        Me.lblBiasChnlSign.Image = Global.HAMRApp.My.Resources.Resources.exclamation_icon
        Me.lblBiasChnlSign.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblBiasChnlSign.Location = New System.Drawing.Point(208, 95)
        Me.lblBiasChnlSign.Name = "lblBiasChnlSign"
        Me.lblBiasChnlSign.Size = New System.Drawing.Size(18, 18)
        Me.lblBiasChnlSign.TabIndex = 10
        Me.lblBiasChnlSign.Visible = False
        '
        'txtDelayItr
        '
        Me.txtDelayItr.Location = New System.Drawing.Point(369, 119)
        Me.txtDelayItr.Name = "txtDelayItr"
        Me.txtDelayItr.Size = New System.Drawing.Size(49, 20)
        Me.txtDelayItr.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(289, 123)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Delay Iterations"
        '
        'btnPreConditioning
        '
        Me.btnPreConditioning.Image = Global.HAMRApp.My.Resources.Resources.unchecked
        Me.btnPreConditioning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPreConditioning.Location = New System.Drawing.Point(264, 164)
        Me.btnPreConditioning.Name = "btnPreConditioning"
        Me.btnPreConditioning.Size = New System.Drawing.Size(159, 30)
        Me.btnPreConditioning.TabIndex = 18
        Me.btnPreConditioning.Text = "Preconditioning"
        '
        'txtBiasDelay
        '
        Me.txtBiasDelay.AcceptsReturn = True
        Me.txtBiasDelay.BackColor = System.Drawing.SystemColors.Window
        Me.txtBiasDelay.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBiasDelay.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBiasDelay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBiasDelay.Location = New System.Drawing.Point(369, 92)
        Me.txtBiasDelay.MaxLength = 0
        Me.txtBiasDelay.Name = "txtBiasDelay"
        Me.txtBiasDelay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBiasDelay.Size = New System.Drawing.Size(49, 20)
        Me.txtBiasDelay.TabIndex = 15
        Me.txtBiasDelay.Tag = "Field"
        Me.ToolTip1.SetToolTip(Me.txtBiasDelay, "0 <= Delay < 10,000")
        '
        'cmbSweepChnl
        '
        Me.cmbSweepChnl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSweepChnl.FormattingEnabled = True
        Me.cmbSweepChnl.Items.AddRange(New Object() {"Read Head (14-bit)", "Read Head (16-bit)", "Aux Point", "ELG A", "ELG B", "ELG C", "ELG D"})
        Me.cmbSweepChnl.Location = New System.Drawing.Point(82, 94)
        Me.cmbSweepChnl.Name = "cmbSweepChnl"
        Me.cmbSweepChnl.Size = New System.Drawing.Size(120, 21)
        Me.cmbSweepChnl.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 97)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Channel"
        '
        'txtInc
        '
        Me.txtInc.AcceptsReturn = True
        Me.txtInc.Location = New System.Drawing.Point(132, 74)
        Me.txtInc.MaxLength = 0
        Me.txtInc.Name = "txtInc"
        Me.txtInc.Size = New System.Drawing.Size(49, 20)
        Me.txtInc.TabIndex = 7
        Me.txtInc.Tag = "IncBias"
        '
        'txtTo
        '
        Me.txtTo.AcceptsReturn = True
        Me.txtTo.Location = New System.Drawing.Point(132, 54)
        Me.txtTo.MaxLength = 0
        Me.txtTo.Name = "txtTo"
        Me.txtTo.Size = New System.Drawing.Size(49, 20)
        Me.txtTo.TabIndex = 5
        Me.txtTo.Tag = "ToBias"
        '
        'txtFrom
        '
        Me.txtFrom.AcceptsReturn = True
        Me.txtFrom.Location = New System.Drawing.Point(132, 34)
        Me.txtFrom.MaxLength = 0
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.Size = New System.Drawing.Size(49, 20)
        Me.txtFrom.TabIndex = 3
        Me.txtFrom.Tag = "FromBias"
        '
        'txtAvg
        '
        Me.txtAvg.AcceptsReturn = True
        Me.txtAvg.Location = New System.Drawing.Point(132, 14)
        Me.txtAvg.MaxLength = 0
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.Size = New System.Drawing.Size(49, 20)
        Me.txtAvg.TabIndex = 1
        Me.txtAvg.Tag = "Averages"
        '
        'fme2xBARg3
        '
        Me.fme2xBARg3.BackColor = System.Drawing.SystemColors.Control
        Me.fme2xBARg3.Controls.Add(Me.cmbBiasRange)
        Me.fme2xBARg3.Controls.Add(Me.cmbMeasureGain)
        Me.fme2xBARg3.Controls.Add(Me.Label4)
        Me.fme2xBARg3.Controls.Add(Me.Label10)
        Me.fme2xBARg3.Location = New System.Drawing.Point(227, 3)
        Me.fme2xBARg3.Name = "fme2xBARg3"
        Me.fme2xBARg3.Padding = New System.Windows.Forms.Padding(0)
        Me.fme2xBARg3.Size = New System.Drawing.Size(197, 83)
        Me.fme2xBARg3.TabIndex = 13
        Me.fme2xBARg3.TabStop = False
        Me.fme2xBARg3.Text = "Tooling Specific"
        '
        'cmbBiasRange
        '
        Me.cmbBiasRange.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBiasRange.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbBiasRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBiasRange.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbBiasRange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbBiasRange.Location = New System.Drawing.Point(88, 52)
        Me.cmbBiasRange.Name = "cmbBiasRange"
        Me.cmbBiasRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbBiasRange.Size = New System.Drawing.Size(103, 22)
        Me.cmbBiasRange.TabIndex = 3
        '
        'cmbMeasureGain
        '
        Me.cmbMeasureGain.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMeasureGain.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbMeasureGain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMeasureGain.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMeasureGain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMeasureGain.Location = New System.Drawing.Point(88, 16)
        Me.cmbMeasureGain.Name = "cmbMeasureGain"
        Me.cmbMeasureGain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbMeasureGain.Size = New System.Drawing.Size(103, 22)
        Me.cmbMeasureGain.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Bias Range "
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 19)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Measure Range"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(286, 95)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(81, 13)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Step Delay (ms)"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(15, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Averages"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(15, 37)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(113, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Sweep Bias From (mA)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(15, 57)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(103, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Sweep Bias To (mA)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(15, 77)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(101, 13)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Bias Increment (mA)"
        '
        'ucIVTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParams)
        Me.Name = "ucIVTest"
        Me.Size = New System.Drawing.Size(963, 645)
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
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.fme2xBARg3.ResumeLayout(False)
        Me.fme2xBARg3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#Region "Member Components"

    Public WithEvents pnlParams As System.Windows.Forms.Panel
    Public WithEvents txtBiasDelay As System.Windows.Forms.TextBox
    Public WithEvents txtInc As System.Windows.Forms.TextBox
    Public WithEvents txtTo As System.Windows.Forms.TextBox
    Public WithEvents txtFrom As System.Windows.Forms.TextBox
    Public WithEvents txtAvg As System.Windows.Forms.TextBox
    Public WithEvents fme2xBARg3 As System.Windows.Forms.GroupBox
    Public WithEvents cmbBiasRange As System.Windows.Forms.ComboBox
    Public WithEvents cmbMeasureGain As System.Windows.Forms.ComboBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents btnPreConditioning As System.Windows.Forms.Button
    Friend WithEvents txtDelayItr As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbSecChnl As System.Windows.Forms.ComboBox
    Friend WithEvents lblSecChnl As System.Windows.Forms.Label
    Friend WithEvents cmbSweepChnl As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkEnbSecChnl As System.Windows.Forms.CheckBox
    Friend WithEvents lblBiasChnlSign As System.Windows.Forms.Label
    Friend WithEvents lblSecChnlSign As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtRightPts As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtLeftPts As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblSecBias As System.Windows.Forms.Label
    Friend WithEvents txtSecBias As System.Windows.Forms.TextBox
#End Region
End Class
