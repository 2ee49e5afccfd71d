<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMainUI
	Inherits System.Windows.Forms.Form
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
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Public WithEvents fmeCalibration As System.Windows.Forms.GroupBox
	Public WithEvents btnCalibrate As System.Windows.Forms.Button
	Public WithEvents txtTo As System.Windows.Forms.TextBox
	Public WithEvents txtFrom As System.Windows.Forms.TextBox
	Public WithEvents cmbCalibration As System.Windows.Forms.ComboBox
	Public WithEvents lblFrom As System.Windows.Forms.Label
	Public WithEvents frmTempControl As System.Windows.Forms.GroupBox
	Public WithEvents btnHeaterOff As System.Windows.Forms.Button
	Public WithEvents btnHeaterOn As System.Windows.Forms.Button
	Public WithEvents txtSetPoint As System.Windows.Forms.TextBox
	Public WithEvents lblSetPt As System.Windows.Forms.Label
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
	Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
	Friend WithEvents CtrlSettleTemp1 As Watlow96Lib.ctrlSettleTemp
	Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
	Friend WithEvents grpParamTemplates As System.Windows.Forms.GroupBox
	Friend WithEvents btnApplyTempl As System.Windows.Forms.Button
	Friend WithEvents btnRemoveTemplate As System.Windows.Forms.Button
	Friend WithEvents btnCreateTemplate As System.Windows.Forms.Button
	Friend WithEvents cmbTemplates As System.Windows.Forms.ComboBox
	Friend WithEvents grdParams As System.Windows.Forms.DataGridView
	Friend WithEvents cmdSave As System.Windows.Forms.Button
	Friend WithEvents Parameter As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents Write As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Preview As System.Windows.Forms.DataGridViewTextBoxColumn
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainUI))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.fmeCalibration = New System.Windows.Forms.GroupBox
        Me.btnCalibrate = New System.Windows.Forms.Button
        Me.txtTo = New System.Windows.Forms.TextBox
        Me.txtFrom = New System.Windows.Forms.TextBox
        Me.cmbCalibration = New System.Windows.Forms.ComboBox
        Me.lblFrom = New System.Windows.Forms.Label
        Me.frmTempControl = New System.Windows.Forms.GroupBox
        Me.btnHeaterOff = New System.Windows.Forms.Button
        Me.btnHeaterOn = New System.Windows.Forms.Button
        Me.txtSetPoint = New System.Windows.Forms.TextBox
        Me.lblSetPt = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.cmdSave = New System.Windows.Forms.Button
        Me.grpParamTemplates = New System.Windows.Forms.GroupBox
        Me.btnApplyTempl = New System.Windows.Forms.Button
        Me.btnRemoveTemplate = New System.Windows.Forms.Button
        Me.btnCreateTemplate = New System.Windows.Forms.Button
        Me.cmbTemplates = New System.Windows.Forms.ComboBox
        Me.grdParams = New System.Windows.Forms.DataGridView
        Me.CtrlSettleTemp1 = New Watlow96Lib.ctrlSettleTemp
        Me.Parameter = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Write = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Preview = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Panel1.SuspendLayout()
        Me.fmeCalibration.SuspendLayout()
        Me.frmTempControl.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.grpParamTemplates.SuspendLayout()
        CType(Me.grdParams, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.fmeCalibration)
        Me.Panel1.Controls.Add(Me.frmTempControl)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(601, 50)
        Me.Panel1.TabIndex = 40
        '
        'fmeCalibration
        '
        Me.fmeCalibration.BackColor = System.Drawing.SystemColors.Control
        Me.fmeCalibration.Controls.Add(Me.btnCalibrate)
        Me.fmeCalibration.Controls.Add(Me.txtTo)
        Me.fmeCalibration.Controls.Add(Me.txtFrom)
        Me.fmeCalibration.Controls.Add(Me.cmbCalibration)
        Me.fmeCalibration.Controls.Add(Me.lblFrom)
        Me.fmeCalibration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fmeCalibration.ForeColor = System.Drawing.Color.Blue
        Me.fmeCalibration.Location = New System.Drawing.Point(294, 1)
        Me.fmeCalibration.Name = "fmeCalibration"
        Me.fmeCalibration.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeCalibration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fmeCalibration.Size = New System.Drawing.Size(300, 45)
        Me.fmeCalibration.TabIndex = 40
        Me.fmeCalibration.TabStop = False
        Me.fmeCalibration.Text = "Calibration"
        '
        'btnCalibrate
        '
        Me.btnCalibrate.BackColor = System.Drawing.SystemColors.Control
        Me.btnCalibrate.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCalibrate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCalibrate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCalibrate.Location = New System.Drawing.Point(222, 12)
        Me.btnCalibrate.Name = "btnCalibrate"
        Me.btnCalibrate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCalibrate.Size = New System.Drawing.Size(74, 25)
        Me.btnCalibrate.TabIndex = 27
        Me.btnCalibrate.Text = "Calibrate"
        Me.btnCalibrate.UseVisualStyleBackColor = True
        '
        'txtTo
        '
        Me.txtTo.AcceptsReturn = True
        Me.txtTo.BackColor = System.Drawing.SystemColors.Window
        Me.txtTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTo.Location = New System.Drawing.Point(188, 14)
        Me.txtTo.MaxLength = 0
        Me.txtTo.Name = "txtTo"
        Me.txtTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTo.Size = New System.Drawing.Size(28, 20)
        Me.txtTo.TabIndex = 26
        Me.txtTo.Text = "200"
        '
        'txtFrom
        '
        Me.txtFrom.AcceptsReturn = True
        Me.txtFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtFrom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFrom.Location = New System.Drawing.Point(150, 14)
        Me.txtFrom.MaxLength = 0
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFrom.Size = New System.Drawing.Size(32, 20)
        Me.txtFrom.TabIndex = 25
        Me.txtFrom.Text = "50"
        '
        'cmbCalibration
        '
        Me.cmbCalibration.BackColor = System.Drawing.SystemColors.Window
        Me.cmbCalibration.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbCalibration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCalibration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCalibration.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbCalibration.Items.AddRange(New Object() {"1-Pt", "4-Pt"})
        Me.cmbCalibration.Location = New System.Drawing.Point(3, 14)
        Me.cmbCalibration.Name = "cmbCalibration"
        Me.cmbCalibration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbCalibration.Size = New System.Drawing.Size(73, 22)
        Me.cmbCalibration.TabIndex = 24
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFrom.Location = New System.Drawing.Point(82, 17)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFrom.Size = New System.Drawing.Size(69, 14)
        Me.lblFrom.TabIndex = 29
        Me.lblFrom.Text = "Range (C..C)"
        '
        'frmTempControl
        '
        Me.frmTempControl.BackColor = System.Drawing.SystemColors.Control
        Me.frmTempControl.Controls.Add(Me.btnHeaterOff)
        Me.frmTempControl.Controls.Add(Me.btnHeaterOn)
        Me.frmTempControl.Controls.Add(Me.txtSetPoint)
        Me.frmTempControl.Controls.Add(Me.lblSetPt)
        Me.frmTempControl.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmTempControl.ForeColor = System.Drawing.Color.Blue
        Me.frmTempControl.Location = New System.Drawing.Point(3, 1)
        Me.frmTempControl.Name = "frmTempControl"
        Me.frmTempControl.Padding = New System.Windows.Forms.Padding(0)
        Me.frmTempControl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmTempControl.Size = New System.Drawing.Size(285, 45)
        Me.frmTempControl.TabIndex = 38
        Me.frmTempControl.TabStop = False
        Me.frmTempControl.Text = "Control"
        '
        'btnHeaterOff
        '
        Me.btnHeaterOff.BackColor = System.Drawing.SystemColors.Control
        Me.btnHeaterOff.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnHeaterOff.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHeaterOff.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHeaterOff.Location = New System.Drawing.Point(212, 12)
        Me.btnHeaterOff.Name = "btnHeaterOff"
        Me.btnHeaterOff.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnHeaterOff.Size = New System.Drawing.Size(63, 25)
        Me.btnHeaterOff.TabIndex = 33
        Me.btnHeaterOff.Text = "OFF"
        Me.btnHeaterOff.UseVisualStyleBackColor = True
        '
        'btnHeaterOn
        '
        Me.btnHeaterOn.BackColor = System.Drawing.SystemColors.Control
        Me.btnHeaterOn.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnHeaterOn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHeaterOn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHeaterOn.Location = New System.Drawing.Point(141, 12)
        Me.btnHeaterOn.Name = "btnHeaterOn"
        Me.btnHeaterOn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnHeaterOn.Size = New System.Drawing.Size(65, 25)
        Me.btnHeaterOn.TabIndex = 32
        Me.btnHeaterOn.Text = "ON"
        Me.btnHeaterOn.UseVisualStyleBackColor = True
        '
        'txtSetPoint
        '
        Me.txtSetPoint.AcceptsReturn = True
        Me.txtSetPoint.BackColor = System.Drawing.SystemColors.Window
        Me.txtSetPoint.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSetPoint.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSetPoint.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSetPoint.Location = New System.Drawing.Point(84, 14)
        Me.txtSetPoint.MaxLength = 0
        Me.txtSetPoint.Name = "txtSetPoint"
        Me.txtSetPoint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSetPoint.Size = New System.Drawing.Size(51, 20)
        Me.txtSetPoint.TabIndex = 31
        '
        'lblSetPt
        '
        Me.lblSetPt.AutoSize = True
        Me.lblSetPt.BackColor = System.Drawing.SystemColors.Control
        Me.lblSetPt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSetPt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetPt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSetPt.Location = New System.Drawing.Point(5, 17)
        Me.lblSetPt.Name = "lblSetPt"
        Me.lblSetPt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSetPt.Size = New System.Drawing.Size(67, 14)
        Me.lblSetPt.TabIndex = 35
        Me.lblSetPt.Text = "Set Point (C)"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TabControl1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 50)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(601, 300)
        Me.Panel2.TabIndex = 42
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(601, 300)
        Me.TabControl1.TabIndex = 41
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CtrlSettleTemp1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(593, 273)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Monitor"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cmdSave)
        Me.TabPage2.Controls.Add(Me.grpParamTemplates)
        Me.TabPage2.Controls.Add(Me.grdParams)
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(593, 273)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Configuration"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmdSave.Location = New System.Drawing.Point(493, 241)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(93, 24)
        Me.cmdSave.TabIndex = 9
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'grpParamTemplates
        '
        Me.grpParamTemplates.Controls.Add(Me.btnApplyTempl)
        Me.grpParamTemplates.Controls.Add(Me.btnRemoveTemplate)
        Me.grpParamTemplates.Controls.Add(Me.btnCreateTemplate)
        Me.grpParamTemplates.Controls.Add(Me.cmbTemplates)
        Me.grpParamTemplates.ForeColor = System.Drawing.SystemColors.Highlight
        Me.grpParamTemplates.Location = New System.Drawing.Point(335, 6)
        Me.grpParamTemplates.Name = "grpParamTemplates"
        Me.grpParamTemplates.Size = New System.Drawing.Size(219, 101)
        Me.grpParamTemplates.TabIndex = 5
        Me.grpParamTemplates.TabStop = False
        Me.grpParamTemplates.Text = "Templates"
        '
        'btnApplyTempl
        '
        Me.btnApplyTempl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnApplyTempl.Location = New System.Drawing.Point(9, 71)
        Me.btnApplyTempl.Name = "btnApplyTempl"
        Me.btnApplyTempl.Size = New System.Drawing.Size(191, 24)
        Me.btnApplyTempl.TabIndex = 9
        Me.btnApplyTempl.Text = "Apply Template"
        Me.btnApplyTempl.UseVisualStyleBackColor = True
        '
        'btnRemoveTemplate
        '
        Me.btnRemoveTemplate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnRemoveTemplate.Location = New System.Drawing.Point(9, 44)
        Me.btnRemoveTemplate.Name = "btnRemoveTemplate"
        Me.btnRemoveTemplate.Size = New System.Drawing.Size(87, 24)
        Me.btnRemoveTemplate.TabIndex = 8
        Me.btnRemoveTemplate.Text = "Remove"
        Me.btnRemoveTemplate.UseVisualStyleBackColor = True
        '
        'btnCreateTemplate
        '
        Me.btnCreateTemplate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnCreateTemplate.Location = New System.Drawing.Point(113, 44)
        Me.btnCreateTemplate.Name = "btnCreateTemplate"
        Me.btnCreateTemplate.Size = New System.Drawing.Size(87, 24)
        Me.btnCreateTemplate.TabIndex = 8
        Me.btnCreateTemplate.Text = "Add"
        Me.btnCreateTemplate.UseVisualStyleBackColor = True
        '
        'cmbTemplates
        '
        Me.cmbTemplates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTemplates.FormattingEnabled = True
        Me.cmbTemplates.Location = New System.Drawing.Point(9, 17)
        Me.cmbTemplates.Name = "cmbTemplates"
        Me.cmbTemplates.Size = New System.Drawing.Size(191, 22)
        Me.cmbTemplates.TabIndex = 6
        '
        'grdParams
        '
        Me.grdParams.AllowUserToAddRows = False
        Me.grdParams.AllowUserToDeleteRows = False
        Me.grdParams.AllowUserToResizeRows = False
        Me.grdParams.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdParams.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Parameter, Me.Write, Me.Preview})
        Me.grdParams.Dock = System.Windows.Forms.DockStyle.Left
        Me.grdParams.Location = New System.Drawing.Point(3, 3)
        Me.grdParams.Name = "grdParams"
        Me.grdParams.RowHeadersVisible = False
        Me.grdParams.RowTemplate.Height = 18
        Me.grdParams.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdParams.Size = New System.Drawing.Size(326, 267)
        Me.grdParams.TabIndex = 2
        '
        'CtrlSettleTemp1
        '
        Me.CtrlSettleTemp1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrlSettleTemp1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtrlSettleTemp1.Location = New System.Drawing.Point(3, 3)
        Me.CtrlSettleTemp1.Name = "CtrlSettleTemp1"
        Me.CtrlSettleTemp1.Size = New System.Drawing.Size(587, 267)
        Me.CtrlSettleTemp1.TabIndex = 32
        '
        'Parameter
        '
        Me.Parameter.DataPropertyName = "Name"
        Me.Parameter.HeaderText = "Parameter"
        Me.Parameter.Name = "Parameter"
        Me.Parameter.ReadOnly = True
        Me.Parameter.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Parameter.Width = 150
        '
        'Write
        '
        Me.Write.DataPropertyName = "Value"
        Me.Write.HeaderText = "Value"
        Me.Write.Name = "Write"
        Me.Write.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Write.Width = 75
        '
        'Preview
        '
        Me.Preview.DataPropertyName = "Preview"
        Me.Preview.HeaderText = "Preview"
        Me.Preview.Name = "Preview"
        Me.Preview.ReadOnly = True
        Me.Preview.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Preview.Visible = False
        Me.Preview.Width = 75
        '
        'frmMainUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(601, 350)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(11, 30)
        Me.Name = "frmMainUI"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Watlow96 Temperature Controller"
        Me.Panel1.ResumeLayout(False)
        Me.fmeCalibration.ResumeLayout(False)
        Me.fmeCalibration.PerformLayout()
        Me.frmTempControl.ResumeLayout(False)
        Me.frmTempControl.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.grpParamTemplates.ResumeLayout(False)
        CType(Me.grdParams, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
