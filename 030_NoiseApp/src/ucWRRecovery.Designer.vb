<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucWRRecovery
    Inherits Quasi97.ucGenericTestForm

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
    Public WithEvents cmbFilter As System.Windows.Forms.ComboBox
    Public WithEvents cmbGainSel As System.Windows.Forms.ComboBox
    Public WithEvents chkBiasOnDuringWrite As System.Windows.Forms.CheckBox
    Public WithEvents txtReadDuration As System.Windows.Forms.TextBox
    Public WithEvents txtWriteCurrent As System.Windows.Forms.TextBox
    Public WithEvents txtFreq As System.Windows.Forms.TextBox
    Public WithEvents txtWriteDuration As System.Windows.Forms.TextBox
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents txtRecoveryThreshold As System.Windows.Forms.TextBox
    Public WithEvents txtRecoveryPercent As System.Windows.Forms.TextBox
    Public WithEvents txtRecWin As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents lblReadLength As System.Windows.Forms.Label
    Public WithEvents lblWriteCurrent As System.Windows.Forms.Label
    Public WithEvents lblFreq As System.Windows.Forms.Label
    Public WithEvents lblWriteLength As System.Windows.Forms.Label
    Public WithEvents lblPreampGain As System.Windows.Forms.Label
    Public WithEvents lblPreampGainVal As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblFilter As System.Windows.Forms.Label
    Public WithEvents btnPreConditioning As System.Windows.Forms.Button
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents pnlWRParams As System.Windows.Forms.Panel
    Public WithEvents cmbRecoveryMethod As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmbRecoveryMethod = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlWRParams = New System.Windows.Forms.Panel()
        Me.cmbFilter = New System.Windows.Forms.ComboBox()
        Me.cmbGainSel = New System.Windows.Forms.ComboBox()
        Me.chkBiasOnDuringWrite = New System.Windows.Forms.CheckBox()
        Me.txtReadDuration = New System.Windows.Forms.TextBox()
        Me.txtWriteCurrent = New System.Windows.Forms.TextBox()
        Me.txtFreq = New System.Windows.Forms.TextBox()
        Me.txtWriteDuration = New System.Windows.Forms.TextBox()
        Me.txtCycles = New System.Windows.Forms.TextBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtRecoveryThreshold = New System.Windows.Forms.TextBox()
        Me.txtRecoveryPercent = New System.Windows.Forms.TextBox()
        Me.txtRecWin = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblReadLength = New System.Windows.Forms.Label()
        Me.lblWriteCurrent = New System.Windows.Forms.Label()
        Me.lblFreq = New System.Windows.Forms.Label()
        Me.lblWriteLength = New System.Windows.Forms.Label()
        Me.lblPreampGain = New System.Windows.Forms.Label()
        Me.lblPreampGainVal = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.btnPreConditioning = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResult.Panel2.SuspendLayout()
        Me.pnlParamResult.SuspendLayout()
        Me.pnlWRParams.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(201, 305)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(486, 407)
        Me.pnlMain.SplitterDistance = 279
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(203, 407)
        Me.pnlParamResult.SplitterDistance = 96
        '
        'grfdata
        '
        Me.grfdata.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grfdata.Size = New System.Drawing.Size(277, 296)
        '
        'cmbRecoveryMethod
        '
        Me.cmbRecoveryMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRecoveryMethod.Items.AddRange(New Object() {"Absolute Threshold", "Percent Above Base"})
        Me.cmbRecoveryMethod.Location = New System.Drawing.Point(15, 38)
        Me.cmbRecoveryMethod.Name = "cmbRecoveryMethod"
        Me.cmbRecoveryMethod.Size = New System.Drawing.Size(138, 21)
        Me.cmbRecoveryMethod.TabIndex = 0
        '
        'pnlWRParams
        '
        Me.pnlWRParams.Controls.Add(Me.cmbFilter)
        Me.pnlWRParams.Controls.Add(Me.cmbGainSel)
        Me.pnlWRParams.Controls.Add(Me.chkBiasOnDuringWrite)
        Me.pnlWRParams.Controls.Add(Me.txtReadDuration)
        Me.pnlWRParams.Controls.Add(Me.txtWriteCurrent)
        Me.pnlWRParams.Controls.Add(Me.txtFreq)
        Me.pnlWRParams.Controls.Add(Me.txtWriteDuration)
        Me.pnlWRParams.Controls.Add(Me.txtCycles)
        Me.pnlWRParams.Controls.Add(Me.Frame1)
        Me.pnlWRParams.Controls.Add(Me.lblReadLength)
        Me.pnlWRParams.Controls.Add(Me.lblWriteCurrent)
        Me.pnlWRParams.Controls.Add(Me.lblFreq)
        Me.pnlWRParams.Controls.Add(Me.lblWriteLength)
        Me.pnlWRParams.Controls.Add(Me.lblPreampGain)
        Me.pnlWRParams.Controls.Add(Me.lblPreampGainVal)
        Me.pnlWRParams.Controls.Add(Me.Label2)
        Me.pnlWRParams.Controls.Add(Me.lblFilter)
        Me.pnlWRParams.Controls.Add(Me.btnPreConditioning)
        Me.pnlWRParams.Controls.Add(Me.Label5)
        Me.pnlWRParams.Location = New System.Drawing.Point(319, 3)
        Me.pnlWRParams.MinimumSize = New System.Drawing.Size(420, 200)
        Me.pnlWRParams.Name = "pnlWRParams"
        Me.pnlWRParams.Size = New System.Drawing.Size(420, 200)
        Me.pnlWRParams.TabIndex = 12
        '
        'cmbFilter
        '
        Me.cmbFilter.BackColor = System.Drawing.SystemColors.Window
        Me.cmbFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFilter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbFilter.Location = New System.Drawing.Point(98, 5)
        Me.cmbFilter.Name = "cmbFilter"
        Me.cmbFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbFilter.Size = New System.Drawing.Size(175, 22)
        Me.cmbFilter.TabIndex = 40
        '
        'cmbGainSel
        '
        Me.cmbGainSel.BackColor = System.Drawing.SystemColors.Window
        Me.cmbGainSel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbGainSel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGainSel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbGainSel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbGainSel.Items.AddRange(New Object() {"High (20dB)", "Low (5dB)"})
        Me.cmbGainSel.Location = New System.Drawing.Point(309, 5)
        Me.cmbGainSel.Name = "cmbGainSel"
        Me.cmbGainSel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbGainSel.Size = New System.Drawing.Size(101, 22)
        Me.cmbGainSel.TabIndex = 39
        '
        'chkBiasOnDuringWrite
        '
        Me.chkBiasOnDuringWrite.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBiasOnDuringWrite.Location = New System.Drawing.Point(157, 28)
        Me.chkBiasOnDuringWrite.Name = "chkBiasOnDuringWrite"
        Me.chkBiasOnDuringWrite.Size = New System.Drawing.Size(134, 18)
        Me.chkBiasOnDuringWrite.TabIndex = 27
        Me.chkBiasOnDuringWrite.Text = "Bias On During Write"
        Me.chkBiasOnDuringWrite.UseVisualStyleBackColor = False
        '
        'txtReadDuration
        '
        Me.txtReadDuration.AcceptsReturn = True
        Me.txtReadDuration.BackColor = System.Drawing.SystemColors.Window
        Me.txtReadDuration.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReadDuration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReadDuration.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReadDuration.Location = New System.Drawing.Point(242, 47)
        Me.txtReadDuration.MaxLength = 0
        Me.txtReadDuration.Name = "txtReadDuration"
        Me.txtReadDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReadDuration.Size = New System.Drawing.Size(49, 20)
        Me.txtReadDuration.TabIndex = 26
        Me.txtReadDuration.Tag = "Averages"
        '
        'txtWriteCurrent
        '
        Me.txtWriteCurrent.AcceptsReturn = True
        Me.txtWriteCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.txtWriteCurrent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWriteCurrent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWriteCurrent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWriteCurrent.Location = New System.Drawing.Point(98, 67)
        Me.txtWriteCurrent.MaxLength = 0
        Me.txtWriteCurrent.Name = "txtWriteCurrent"
        Me.txtWriteCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWriteCurrent.Size = New System.Drawing.Size(49, 20)
        Me.txtWriteCurrent.TabIndex = 25
        Me.txtWriteCurrent.Tag = "Averages"
        '
        'txtFreq
        '
        Me.txtFreq.AcceptsReturn = True
        Me.txtFreq.BackColor = System.Drawing.SystemColors.Window
        Me.txtFreq.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFreq.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFreq.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFreq.Location = New System.Drawing.Point(242, 67)
        Me.txtFreq.MaxLength = 0
        Me.txtFreq.Name = "txtFreq"
        Me.txtFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFreq.Size = New System.Drawing.Size(49, 20)
        Me.txtFreq.TabIndex = 24
        Me.txtFreq.Tag = "Averages"
        '
        'txtWriteDuration
        '
        Me.txtWriteDuration.AcceptsReturn = True
        Me.txtWriteDuration.BackColor = System.Drawing.SystemColors.Window
        Me.txtWriteDuration.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWriteDuration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWriteDuration.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWriteDuration.Location = New System.Drawing.Point(98, 47)
        Me.txtWriteDuration.MaxLength = 0
        Me.txtWriteDuration.Name = "txtWriteDuration"
        Me.txtWriteDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWriteDuration.Size = New System.Drawing.Size(49, 20)
        Me.txtWriteDuration.TabIndex = 23
        Me.txtWriteDuration.Tag = "Averages"
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.BackColor = System.Drawing.SystemColors.Window
        Me.txtCycles.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCycles.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCycles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCycles.Location = New System.Drawing.Point(98, 27)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCycles.Size = New System.Drawing.Size(49, 20)
        Me.txtCycles.TabIndex = 22
        Me.txtCycles.Tag = "Averages"
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.txtRecoveryThreshold)
        Me.Frame1.Controls.Add(Me.txtRecoveryPercent)
        Me.Frame1.Controls.Add(Me.txtRecWin)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.cmbRecoveryMethod)
        Me.Frame1.Location = New System.Drawing.Point(6, 104)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.Size = New System.Drawing.Size(404, 84)
        Me.Frame1.TabIndex = 13
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Recovery Definition"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 13)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Method"
        '
        'txtRecoveryThreshold
        '
        Me.txtRecoveryThreshold.AcceptsReturn = True
        Me.txtRecoveryThreshold.BackColor = System.Drawing.SystemColors.Window
        Me.txtRecoveryThreshold.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRecoveryThreshold.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRecoveryThreshold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRecoveryThreshold.Location = New System.Drawing.Point(352, 13)
        Me.txtRecoveryThreshold.MaxLength = 0
        Me.txtRecoveryThreshold.Name = "txtRecoveryThreshold"
        Me.txtRecoveryThreshold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRecoveryThreshold.Size = New System.Drawing.Size(49, 20)
        Me.txtRecoveryThreshold.TabIndex = 18
        Me.txtRecoveryThreshold.Tag = "Averages"
        '
        'txtRecoveryPercent
        '
        Me.txtRecoveryPercent.AcceptsReturn = True
        Me.txtRecoveryPercent.BackColor = System.Drawing.SystemColors.Window
        Me.txtRecoveryPercent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRecoveryPercent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRecoveryPercent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRecoveryPercent.Location = New System.Drawing.Point(352, 35)
        Me.txtRecoveryPercent.MaxLength = 0
        Me.txtRecoveryPercent.Name = "txtRecoveryPercent"
        Me.txtRecoveryPercent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRecoveryPercent.Size = New System.Drawing.Size(49, 20)
        Me.txtRecoveryPercent.TabIndex = 15
        Me.txtRecoveryPercent.Tag = "Averages"
        '
        'txtRecWin
        '
        Me.txtRecWin.AcceptsReturn = True
        Me.txtRecWin.BackColor = System.Drawing.SystemColors.Window
        Me.txtRecWin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRecWin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRecWin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRecWin.Location = New System.Drawing.Point(352, 58)
        Me.txtRecWin.MaxLength = 0
        Me.txtRecWin.Name = "txtRecWin"
        Me.txtRecWin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRecWin.Size = New System.Drawing.Size(49, 20)
        Me.txtRecWin.TabIndex = 14
        Me.txtRecWin.Tag = "Averages"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Location = New System.Drawing.Point(221, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(125, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Recovery Threshold (uV)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(167, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(179, 14)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Percentage Abovef Base Noise (%)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(226, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(120, 14)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Recovery Window (us)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblReadLength
        '
        Me.lblReadLength.AutoSize = True
        Me.lblReadLength.Location = New System.Drawing.Point(183, 50)
        Me.lblReadLength.Name = "lblReadLength"
        Me.lblReadLength.Size = New System.Drawing.Size(53, 13)
        Me.lblReadLength.TabIndex = 37
        Me.lblReadLength.Text = "Read (us)"
        Me.lblReadLength.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblWriteCurrent
        '
        Me.lblWriteCurrent.AutoSize = True
        Me.lblWriteCurrent.Location = New System.Drawing.Point(3, 70)
        Me.lblWriteCurrent.Name = "lblWriteCurrent"
        Me.lblWriteCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWriteCurrent.Size = New System.Drawing.Size(93, 13)
        Me.lblWriteCurrent.TabIndex = 36
        Me.lblWriteCurrent.Text = "Write Current (mA)"
        Me.lblWriteCurrent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFreq
        '
        Me.lblFreq.AutoSize = True
        Me.lblFreq.Location = New System.Drawing.Point(148, 70)
        Me.lblFreq.Name = "lblFreq"
        Me.lblFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFreq.Size = New System.Drawing.Size(88, 13)
        Me.lblFreq.TabIndex = 35
        Me.lblFreq.Text = "Frequency (MHz)"
        '
        'lblWriteLength
        '
        Me.lblWriteLength.AutoSize = True
        Me.lblWriteLength.Location = New System.Drawing.Point(44, 50)
        Me.lblWriteLength.Name = "lblWriteLength"
        Me.lblWriteLength.Size = New System.Drawing.Size(52, 13)
        Me.lblWriteLength.TabIndex = 34
        Me.lblWriteLength.Text = "Write (us)"
        Me.lblWriteLength.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPreampGain
        '
        Me.lblPreampGain.AutoSize = True
        Me.lblPreampGain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPreampGain.Location = New System.Drawing.Point(342, 30)
        Me.lblPreampGain.Name = "lblPreampGain"
        Me.lblPreampGain.Size = New System.Drawing.Size(68, 13)
        Me.lblPreampGain.TabIndex = 33
        Me.lblPreampGain.Text = "Preamp Gain"
        Me.lblPreampGain.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPreampGainVal
        '
        Me.lblPreampGainVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPreampGainVal.Location = New System.Drawing.Point(363, 49)
        Me.lblPreampGainVal.Name = "lblPreampGainVal"
        Me.lblPreampGainVal.Size = New System.Drawing.Size(47, 18)
        Me.lblPreampGainVal.TabIndex = 32
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(58, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Cycles"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.Location = New System.Drawing.Point(67, 10)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(29, 13)
        Me.lblFilter.TabIndex = 30
        Me.lblFilter.Text = "Filter"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnPreConditioning
        '
        Me.btnPreConditioning.Image = My.Resources.unchecked
        Me.btnPreConditioning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPreConditioning.Location = New System.Drawing.Point(297, 73)
        Me.btnPreConditioning.Name = "btnPreConditioning"
        Me.btnPreConditioning.Size = New System.Drawing.Size(113, 28)
        Me.btnPreConditioning.TabIndex = 29
        Me.btnPreConditioning.Text = "Preconditioning"
        Me.btnPreConditioning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(279, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(29, 14)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Gain"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ucWRRecovery
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlWRParams)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(48, 210)
        Me.Name = "ucWRRecovery"
        Me.Size = New System.Drawing.Size(813, 472)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlWRParams, 0)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlParamResult.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResult.ResumeLayout(False)
        Me.pnlWRParams.ResumeLayout(False)
        Me.pnlWRParams.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
