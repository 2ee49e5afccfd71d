<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucACSpect
    Inherits Quasi97.ucGenericTestForm

    'Component overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmbUnit As System.Windows.Forms.ComboBox
    Public WithEvents cmbScale As System.Windows.Forms.ComboBox
    Public WithEvents cmbFilter As System.Windows.Forms.ComboBox
    Public WithEvents chkTrimData As System.Windows.Forms.CheckBox
    Public WithEvents txtWriteFreq As System.Windows.Forms.TextBox
    Public WithEvents txtWriteCurrent As System.Windows.Forms.TextBox
    Public WithEvents chkWrite As System.Windows.Forms.CheckBox
    Public WithEvents txtField As System.Windows.Forms.TextBox
    Public WithEvents txtAvg As System.Windows.Forms.TextBox
    Public WithEvents cmbRBW As System.Windows.Forms.ComboBox
    Public WithEvents btnPreConditioning As System.Windows.Forms.Button
    Public WithEvents btnStress As System.Windows.Forms.Button
    Public WithEvents lblFilter As System.Windows.Forms.Label
    Public WithEvents lblPreampGain As System.Windows.Forms.Label
    Public WithEvents lblPreampGainVal As System.Windows.Forms.Label
    Public WithEvents lblFreq As System.Windows.Forms.Label
    Public WithEvents lblWriteCurrent As System.Windows.Forms.Label
    Public WithEvents lblField As System.Windows.Forms.Label
    Public WithEvents lblRBW As System.Windows.Forms.Label
    Public WithEvents lblAvg As System.Windows.Forms.Label
    Public WithEvents lblScale As System.Windows.Forms.Label
    Public WithEvents lblUnit As System.Windows.Forms.Label
    Public WithEvents pnlParameters As System.Windows.Forms.Panel
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlParameters = New System.Windows.Forms.Panel()
        Me.cmbUnit = New System.Windows.Forms.ComboBox()
        Me.cmbScale = New System.Windows.Forms.ComboBox()
        Me.cmbFilter = New System.Windows.Forms.ComboBox()
        Me.chkTrimData = New System.Windows.Forms.CheckBox()
        Me.txtWriteFreq = New System.Windows.Forms.TextBox()
        Me.txtWriteCurrent = New System.Windows.Forms.TextBox()
        Me.chkWrite = New System.Windows.Forms.CheckBox()
        Me.txtField = New System.Windows.Forms.TextBox()
        Me.txtAvg = New System.Windows.Forms.TextBox()
        Me.cmbRBW = New System.Windows.Forms.ComboBox()
        Me.btnPreConditioning = New System.Windows.Forms.Button()
        Me.btnStress = New System.Windows.Forms.Button()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.lblPreampGain = New System.Windows.Forms.Label()
        Me.lblPreampGainVal = New System.Windows.Forms.Label()
        Me.lblFreq = New System.Windows.Forms.Label()
        Me.lblWriteCurrent = New System.Windows.Forms.Label()
        Me.lblField = New System.Windows.Forms.Label()
        Me.lblRBW = New System.Windows.Forms.Label()
        Me.lblAvg = New System.Windows.Forms.Label()
        Me.lblScale = New System.Windows.Forms.Label()
        Me.lblUnit = New System.Windows.Forms.Label()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResult.Panel2.SuspendLayout()
        Me.pnlParamResult.SuspendLayout()
        Me.pnlParameters.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(321, 271)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(679, 423)
        Me.pnlMain.SplitterDistance = 352
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(323, 423)
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(350, 312)
        '
        'pnlParameters
        '
        Me.pnlParameters.AutoScroll = True
        Me.pnlParameters.AutoScrollMinSize = New System.Drawing.Size(340, 225)
        Me.pnlParameters.Controls.Add(Me.cmbUnit)
        Me.pnlParameters.Controls.Add(Me.cmbScale)
        Me.pnlParameters.Controls.Add(Me.cmbFilter)
        Me.pnlParameters.Controls.Add(Me.chkTrimData)
        Me.pnlParameters.Controls.Add(Me.txtWriteFreq)
        Me.pnlParameters.Controls.Add(Me.txtWriteCurrent)
        Me.pnlParameters.Controls.Add(Me.chkWrite)
        Me.pnlParameters.Controls.Add(Me.txtField)
        Me.pnlParameters.Controls.Add(Me.txtAvg)
        Me.pnlParameters.Controls.Add(Me.cmbRBW)
        Me.pnlParameters.Controls.Add(Me.btnPreConditioning)
        Me.pnlParameters.Controls.Add(Me.btnStress)
        Me.pnlParameters.Controls.Add(Me.lblFilter)
        Me.pnlParameters.Controls.Add(Me.lblPreampGain)
        Me.pnlParameters.Controls.Add(Me.lblPreampGainVal)
        Me.pnlParameters.Controls.Add(Me.lblFreq)
        Me.pnlParameters.Controls.Add(Me.lblWriteCurrent)
        Me.pnlParameters.Controls.Add(Me.lblField)
        Me.pnlParameters.Controls.Add(Me.lblRBW)
        Me.pnlParameters.Controls.Add(Me.lblAvg)
        Me.pnlParameters.Controls.Add(Me.lblScale)
        Me.pnlParameters.Controls.Add(Me.lblUnit)
        Me.pnlParameters.Location = New System.Drawing.Point(533, 2)
        Me.pnlParameters.Name = "pnlParameters"
        Me.pnlParameters.Size = New System.Drawing.Size(341, 233)
        Me.pnlParameters.TabIndex = 13
        '
        'cmbUnit
        '
        Me.cmbUnit.BackColor = System.Drawing.SystemColors.Window
        Me.cmbUnit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUnit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbUnit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbUnit.Location = New System.Drawing.Point(113, 71)
        Me.cmbUnit.Name = "cmbUnit"
        Me.cmbUnit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbUnit.Size = New System.Drawing.Size(191, 22)
        Me.cmbUnit.TabIndex = 35
        '
        'cmbScale
        '
        Me.cmbScale.BackColor = System.Drawing.SystemColors.Window
        Me.cmbScale.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbScale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScale.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbScale.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbScale.Location = New System.Drawing.Point(113, 48)
        Me.cmbScale.Name = "cmbScale"
        Me.cmbScale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbScale.Size = New System.Drawing.Size(191, 22)
        Me.cmbScale.TabIndex = 34
        '
        'cmbFilter
        '
        Me.cmbFilter.BackColor = System.Drawing.SystemColors.Window
        Me.cmbFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFilter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbFilter.Location = New System.Drawing.Point(113, 6)
        Me.cmbFilter.Name = "cmbFilter"
        Me.cmbFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbFilter.Size = New System.Drawing.Size(191, 22)
        Me.cmbFilter.TabIndex = 32
        '
        'chkTrimData
        '
        Me.chkTrimData.Location = New System.Drawing.Point(168, 158)
        Me.chkTrimData.Name = "chkTrimData"
        Me.chkTrimData.Size = New System.Drawing.Size(157, 19)
        Me.chkTrimData.TabIndex = 31
        Me.chkTrimData.Text = "Trim Data per Filter Selection"
        Me.chkTrimData.UseVisualStyleBackColor = False
        '
        'txtWriteFreq
        '
        Me.txtWriteFreq.AcceptsReturn = True
        Me.txtWriteFreq.BackColor = System.Drawing.SystemColors.Window
        Me.txtWriteFreq.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWriteFreq.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWriteFreq.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWriteFreq.Location = New System.Drawing.Point(113, 145)
        Me.txtWriteFreq.MaxLength = 0
        Me.txtWriteFreq.Name = "txtWriteFreq"
        Me.txtWriteFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWriteFreq.Size = New System.Drawing.Size(49, 20)
        Me.txtWriteFreq.TabIndex = 18
        Me.txtWriteFreq.Tag = "Averages"
        '
        'txtWriteCurrent
        '
        Me.txtWriteCurrent.AcceptsReturn = True
        Me.txtWriteCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.txtWriteCurrent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWriteCurrent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWriteCurrent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWriteCurrent.Location = New System.Drawing.Point(113, 122)
        Me.txtWriteCurrent.MaxLength = 0
        Me.txtWriteCurrent.Name = "txtWriteCurrent"
        Me.txtWriteCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWriteCurrent.Size = New System.Drawing.Size(49, 20)
        Me.txtWriteCurrent.TabIndex = 17
        Me.txtWriteCurrent.Tag = "Averages"
        '
        'chkWrite
        '
        Me.chkWrite.Location = New System.Drawing.Point(167, 123)
        Me.chkWrite.Name = "chkWrite"
        Me.chkWrite.Size = New System.Drawing.Size(125, 18)
        Me.chkWrite.TabIndex = 16
        Me.chkWrite.Text = "Write During Aquire"
        Me.chkWrite.UseVisualStyleBackColor = False
        '
        'txtField
        '
        Me.txtField.AcceptsReturn = True
        Me.txtField.BackColor = System.Drawing.SystemColors.Window
        Me.txtField.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtField.Location = New System.Drawing.Point(113, 168)
        Me.txtField.MaxLength = 0
        Me.txtField.Name = "txtField"
        Me.txtField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtField.Size = New System.Drawing.Size(49, 20)
        Me.txtField.TabIndex = 15
        Me.txtField.Tag = "Averages"
        '
        'txtAvg
        '
        Me.txtAvg.AcceptsReturn = True
        Me.txtAvg.BackColor = System.Drawing.SystemColors.Window
        Me.txtAvg.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAvg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAvg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAvg.Location = New System.Drawing.Point(113, 98)
        Me.txtAvg.MaxLength = 0
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAvg.Size = New System.Drawing.Size(49, 20)
        Me.txtAvg.TabIndex = 14
        Me.txtAvg.Tag = "Averages"
        '
        'cmbRBW
        '
        Me.cmbRBW.BackColor = System.Drawing.SystemColors.Window
        Me.cmbRBW.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbRBW.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRBW.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbRBW.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbRBW.Location = New System.Drawing.Point(113, 28)
        Me.cmbRBW.Name = "cmbRBW"
        Me.cmbRBW.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbRBW.Size = New System.Drawing.Size(191, 22)
        Me.cmbRBW.TabIndex = 33
        '
        'btnPreConditioning
        '
        Me.btnPreConditioning.Image = Global.SpectrumApp.My.Resources.Resources.unchecked
        Me.btnPreConditioning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPreConditioning.Location = New System.Drawing.Point(56, 191)
        Me.btnPreConditioning.Name = "btnPreConditioning"
        Me.btnPreConditioning.Size = New System.Drawing.Size(106, 32)
        Me.btnPreConditioning.TabIndex = 30
        Me.btnPreConditioning.Text = "Preconditioning"
        Me.btnPreConditioning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnStress
        '
        Me.btnStress.Image = Global.SpectrumApp.My.Resources.Resources.unchecked
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(167, 191)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = New System.Drawing.Size(125, 32)
        Me.btnStress.TabIndex = 29
        Me.btnStress.Text = "Stress"
        Me.btnStress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.BackColor = System.Drawing.Color.Transparent
        Me.lblFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFilter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFilter.Location = New System.Drawing.Point(77, 9)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(29, 13)
        Me.lblFilter.TabIndex = 28
        Me.lblFilter.Text = "Filter"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPreampGain
        '
        Me.lblPreampGain.AutoSize = True
        Me.lblPreampGain.BackColor = System.Drawing.Color.Transparent
        Me.lblPreampGain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPreampGain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPreampGain.Location = New System.Drawing.Point(189, 103)
        Me.lblPreampGain.Name = "lblPreampGain"
        Me.lblPreampGain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPreampGain.Size = New System.Drawing.Size(68, 13)
        Me.lblPreampGain.TabIndex = 27
        Me.lblPreampGain.Text = "Preamp Gain"
        Me.lblPreampGain.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPreampGainVal
        '
        Me.lblPreampGainVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPreampGainVal.Location = New System.Drawing.Point(264, 100)
        Me.lblPreampGainVal.Name = "lblPreampGainVal"
        Me.lblPreampGainVal.Size = New System.Drawing.Size(45, 18)
        Me.lblPreampGainVal.TabIndex = 26
        '
        'lblFreq
        '
        Me.lblFreq.AutoSize = True
        Me.lblFreq.BackColor = System.Drawing.Color.Transparent
        Me.lblFreq.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFreq.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFreq.Location = New System.Drawing.Point(18, 148)
        Me.lblFreq.Name = "lblFreq"
        Me.lblFreq.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFreq.Size = New System.Drawing.Size(88, 13)
        Me.lblFreq.TabIndex = 25
        Me.lblFreq.Text = "Frequency (MHz)"
        Me.lblFreq.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblWriteCurrent
        '
        Me.lblWriteCurrent.AutoSize = True
        Me.lblWriteCurrent.BackColor = System.Drawing.Color.Transparent
        Me.lblWriteCurrent.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWriteCurrent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWriteCurrent.Location = New System.Drawing.Point(13, 124)
        Me.lblWriteCurrent.Name = "lblWriteCurrent"
        Me.lblWriteCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWriteCurrent.Size = New System.Drawing.Size(93, 13)
        Me.lblWriteCurrent.TabIndex = 24
        Me.lblWriteCurrent.Text = "Write Current (mA)"
        Me.lblWriteCurrent.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblField
        '
        Me.lblField.AutoSize = True
        Me.lblField.BackColor = System.Drawing.Color.Transparent
        Me.lblField.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblField.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblField.Location = New System.Drawing.Point(54, 171)
        Me.lblField.Name = "lblField"
        Me.lblField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblField.Size = New System.Drawing.Size(52, 13)
        Me.lblField.TabIndex = 23
        Me.lblField.Text = "Field (Oe)"
        Me.lblField.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRBW
        '
        Me.lblRBW.AutoSize = True
        Me.lblRBW.Location = New System.Drawing.Point(44, 32)
        Me.lblRBW.Name = "lblRBW"
        Me.lblRBW.Size = New System.Drawing.Size(62, 13)
        Me.lblRBW.TabIndex = 22
        Me.lblRBW.Text = "RBW (kHz)"
        Me.lblRBW.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAvg
        '
        Me.lblAvg.AutoSize = True
        Me.lblAvg.BackColor = System.Drawing.Color.Transparent
        Me.lblAvg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAvg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAvg.Location = New System.Drawing.Point(59, 101)
        Me.lblAvg.Name = "lblAvg"
        Me.lblAvg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAvg.Size = New System.Drawing.Size(47, 13)
        Me.lblAvg.TabIndex = 21
        Me.lblAvg.Text = "Average"
        Me.lblAvg.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblScale
        '
        Me.lblScale.AutoSize = True
        Me.lblScale.BackColor = System.Drawing.Color.Transparent
        Me.lblScale.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblScale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScale.Location = New System.Drawing.Point(72, 56)
        Me.lblScale.Name = "lblScale"
        Me.lblScale.Size = New System.Drawing.Size(34, 13)
        Me.lblScale.TabIndex = 20
        Me.lblScale.Text = "Scale"
        Me.lblScale.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUnit
        '
        Me.lblUnit.AutoSize = True
        Me.lblUnit.BackColor = System.Drawing.Color.Transparent
        Me.lblUnit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnit.Location = New System.Drawing.Point(80, 78)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(26, 13)
        Me.lblUnit.TabIndex = 19
        Me.lblUnit.Text = "Unit"
        Me.lblUnit.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ucACSpect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParameters)
        Me.Location = New System.Drawing.Point(35, 111)
        Me.Name = "ucACSpect"
        Me.Size = New System.Drawing.Size(876, 616)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlParameters, 0)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlParamResult.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResult.ResumeLayout(False)
        Me.pnlParameters.ResumeLayout(False)
        Me.pnlParameters.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
