<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSystem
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
	Public WithEvents cmbPreampChip As System.Windows.Forms.ComboBox
	Public WithEvents cmbFieldPolarityEven As System.Windows.Forms.ComboBox
	Public WithEvents cmbFieldPolarityOdd As System.Windows.Forms.ComboBox
	Public WithEvents cmbConfigType As System.Windows.Forms.ComboBox
	Public WithEvents cmbResGain As System.Windows.Forms.ComboBox
	Public WithEvents cmbAmpGain As System.Windows.Forms.ComboBox
	Public WithEvents lblPreampChip As System.Windows.Forms.Label
	Public WithEvents lblConfigType As System.Windows.Forms.Label
	Public WithEvents lblResGain As System.Windows.Forms.Label
	Public WithEvents lblFieldPolarityEven As System.Windows.Forms.Label
	Public WithEvents lblTotalHeads As System.Windows.Forms.Label
	Public WithEvents lblFieldPolarityOdd As System.Windows.Forms.Label
	Public WithEvents lblAmpRange As System.Windows.Forms.Label
	Public WithEvents lblCurResGain As System.Windows.Forms.Label
	Public WithEvents lblCurAmpGain As System.Windows.Forms.Label
	Public WithEvents frmTester As System.Windows.Forms.GroupBox
	Public WithEvents cmdReset As System.Windows.Forms.Button
	Public WithEvents txtPreheatTim As System.Windows.Forms.TextBox
	Public WithEvents txtStartupPreheatTime As System.Windows.Forms.TextBox
	Public WithEvents lblCurrentParameterSet As System.Windows.Forms.Label
	Public WithEvents lblCurSysVolatile As System.Windows.Forms.Label
	Public WithEvents lblHdPreheat As System.Windows.Forms.Label
	Public WithEvents lblStartupPreheat As System.Windows.Forms.Label
	Public WithEvents frmMRHead As System.Windows.Forms.GroupBox
	Public WithEvents txtPartRef As System.Windows.Forms.TextBox
	Public WithEvents txtPartID As System.Windows.Forms.TextBox
	Public WithEvents txtComments As System.Windows.Forms.TextBox
	Public WithEvents txtOperID As System.Windows.Forms.TextBox
	Public WithEvents txtTesterID As System.Windows.Forms.TextBox
	Public WithEvents txtSpecID As System.Windows.Forms.TextBox
	Public WithEvents txtLotID As System.Windows.Forms.TextBox
	Public WithEvents lblCapPartRef As System.Windows.Forms.Label
	Public WithEvents lblPartID As System.Windows.Forms.Label
	Public WithEvents lblComments As System.Windows.Forms.Label
	Public WithEvents lblOperatorID As System.Windows.Forms.Label
	Public WithEvents lblTesterID As System.Windows.Forms.Label
	Public WithEvents lblSpec As System.Windows.Forms.Label
	Public WithEvents lblLotID As System.Windows.Forms.Label
	Public WithEvents frmDesignators As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSystem))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
		Me.ep1 = New System.Windows.Forms.ErrorProvider(Me.components)
		Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
		Me.tblMain = New System.Windows.Forms.TableLayoutPanel()
		Me.frmTester = New System.Windows.Forms.GroupBox()
		Me.cmbPreampChip = New System.Windows.Forms.ComboBox()
		Me.cmbFieldPolarityEven = New System.Windows.Forms.ComboBox()
		Me.cmbFieldPolarityOdd = New System.Windows.Forms.ComboBox()
		Me.cmbConfigType = New System.Windows.Forms.ComboBox()
		Me.txtNumberOfHeads = New System.Windows.Forms.TextBox()
		Me.ClsSystemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
		Me.cmbResGain = New System.Windows.Forms.ComboBox()
		Me.cmbAmpGain = New System.Windows.Forms.ComboBox()
		Me.lblPreampChip = New System.Windows.Forms.Label()
		Me.lblConfigType = New System.Windows.Forms.Label()
		Me.lblResGain = New System.Windows.Forms.Label()
		Me.lblFieldPolarityEven = New System.Windows.Forms.Label()
		Me.lblTotalHeads = New System.Windows.Forms.Label()
		Me.lblFieldPolarityOdd = New System.Windows.Forms.Label()
		Me.lblAmpRange = New System.Windows.Forms.Label()
		Me.lblCurResGain = New System.Windows.Forms.Label()
		Me.lblCurAmpGain = New System.Windows.Forms.Label()
		Me.frmDesignators = New System.Windows.Forms.GroupBox()
		Me.txtPartRef = New System.Windows.Forms.TextBox()
		Me.txtPartID = New System.Windows.Forms.TextBox()
		Me.txtComments = New System.Windows.Forms.TextBox()
		Me.txtOperID = New System.Windows.Forms.TextBox()
		Me.txtTesterID = New System.Windows.Forms.TextBox()
		Me.txtSpecID = New System.Windows.Forms.TextBox()
		Me.txtLotID = New System.Windows.Forms.TextBox()
		Me.lblCapPartRef = New System.Windows.Forms.Label()
		Me.lblPartID = New System.Windows.Forms.Label()
		Me.lblComments = New System.Windows.Forms.Label()
		Me.lblOperatorID = New System.Windows.Forms.Label()
		Me.lblTesterID = New System.Windows.Forms.Label()
		Me.lblSpec = New System.Windows.Forms.Label()
		Me.lblLotID = New System.Windows.Forms.Label()
		Me.frmMRHead = New System.Windows.Forms.GroupBox()
		Me.lblCurrentParameterSet = New System.Windows.Forms.Label()
		Me.cmdReset = New System.Windows.Forms.Button()
		Me.txtPreheatTim = New System.Windows.Forms.TextBox()
		Me.txtStartupPreheatTime = New System.Windows.Forms.TextBox()
		Me.lblCurSysVolatile = New System.Windows.Forms.Label()
		Me.lblHdPreheat = New System.Windows.Forms.Label()
		Me.lblStartupPreheat = New System.Windows.Forms.Label()
		Me.TabControl1 = New System.Windows.Forms.TabControl()
		Me.TabPage1 = New System.Windows.Forms.TabPage()
		Me.ucCS = New Quasi97.ucCustomSystem()
		Me.TabPage2 = New System.Windows.Forms.TabPage()
		Me.ucQSTCtrls = New Quasi97.ucCustomSystem()
		CType(Me.ep1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SplitContainer1.Panel1.SuspendLayout()
		Me.SplitContainer1.Panel2.SuspendLayout()
		Me.SplitContainer1.SuspendLayout()
		Me.tblMain.SuspendLayout()
		Me.frmTester.SuspendLayout()
		CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.frmDesignators.SuspendLayout()
		Me.frmMRHead.SuspendLayout()
		Me.TabControl1.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		Me.TabPage2.SuspendLayout()
		Me.SuspendLayout()
		'
		'ImageList1
		'
		Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
		Me.ImageList1.Images.SetKeyName(0, "freechip.ico")
		Me.ImageList1.Images.SetKeyName(1, "GlossyRadar.ico")
		Me.ImageList1.Images.SetKeyName(2, "lightning.ico")
		Me.ImageList1.Images.SetKeyName(3, "systemico.ico")
		Me.ImageList1.Images.SetKeyName(4, "timingico.ico")
		'
		'ep1
		'
		Me.ep1.ContainerControl = Me
		'
		'SplitContainer1
		'
		Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
		Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
		Me.SplitContainer1.Name = "SplitContainer1"
		'
		'SplitContainer1.Panel1
		'
		Me.SplitContainer1.Panel1.Controls.Add(Me.tblMain)
		'
		'SplitContainer1.Panel2
		'
		Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
		Me.SplitContainer1.Size = New System.Drawing.Size(1269, 506)
		Me.SplitContainer1.SplitterDistance = 342
		Me.SplitContainer1.TabIndex = 165
		'
		'tblMain
		'
		Me.tblMain.ColumnCount = 1
		Me.tblMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.tblMain.Controls.Add(Me.frmTester, 0, 0)
		Me.tblMain.Controls.Add(Me.frmDesignators, 0, 1)
		Me.tblMain.Controls.Add(Me.frmMRHead, 0, 2)
		Me.tblMain.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tblMain.Location = New System.Drawing.Point(0, 0)
		Me.tblMain.Name = "tblMain"
		Me.tblMain.RowCount = 3
		Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
		Me.tblMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
		Me.tblMain.Size = New System.Drawing.Size(342, 506)
		Me.tblMain.TabIndex = 144
		'
		'frmTester
		'
		Me.frmTester.Controls.Add(Me.cmbPreampChip)
		Me.frmTester.Controls.Add(Me.cmbFieldPolarityEven)
		Me.frmTester.Controls.Add(Me.cmbFieldPolarityOdd)
		Me.frmTester.Controls.Add(Me.cmbConfigType)
		Me.frmTester.Controls.Add(Me.txtNumberOfHeads)
		Me.frmTester.Controls.Add(Me.cmbResGain)
		Me.frmTester.Controls.Add(Me.cmbAmpGain)
		Me.frmTester.Controls.Add(Me.lblPreampChip)
		Me.frmTester.Controls.Add(Me.lblConfigType)
		Me.frmTester.Controls.Add(Me.lblResGain)
		Me.frmTester.Controls.Add(Me.lblFieldPolarityEven)
		Me.frmTester.Controls.Add(Me.lblTotalHeads)
		Me.frmTester.Controls.Add(Me.lblFieldPolarityOdd)
		Me.frmTester.Controls.Add(Me.lblAmpRange)
		Me.frmTester.Controls.Add(Me.lblCurResGain)
		Me.frmTester.Controls.Add(Me.lblCurAmpGain)
		Me.frmTester.Location = New System.Drawing.Point(3, 3)
		Me.frmTester.Name = "frmTester"
		Me.frmTester.Padding = New System.Windows.Forms.Padding(0)
		Me.frmTester.Size = New System.Drawing.Size(334, 168)
		Me.frmTester.TabIndex = 142
		Me.frmTester.TabStop = False
		Me.frmTester.Text = "Tester"
		'
		'cmbPreampChip
		'
		Me.cmbPreampChip.Location = New System.Drawing.Point(151, 32)
		Me.cmbPreampChip.Name = "cmbPreampChip"
		Me.cmbPreampChip.Size = New System.Drawing.Size(178, 21)
		Me.cmbPreampChip.TabIndex = 4
		Me.cmbPreampChip.Text = "cmbPreampChip"
		'
		'cmbFieldPolarityEven
		'
		Me.cmbFieldPolarityEven.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbFieldPolarityEven.Items.AddRange(New Object() {"Facing DOWN", "Facing UP"})
		Me.cmbFieldPolarityEven.Location = New System.Drawing.Point(151, 74)
		Me.cmbFieldPolarityEven.Name = "cmbFieldPolarityEven"
		Me.cmbFieldPolarityEven.Size = New System.Drawing.Size(178, 21)
		Me.cmbFieldPolarityEven.TabIndex = 7
		'
		'cmbFieldPolarityOdd
		'
		Me.cmbFieldPolarityOdd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbFieldPolarityOdd.Items.AddRange(New Object() {"Facing DOWN", "Facing UP"})
		Me.cmbFieldPolarityOdd.Location = New System.Drawing.Point(151, 53)
		Me.cmbFieldPolarityOdd.Name = "cmbFieldPolarityOdd"
		Me.cmbFieldPolarityOdd.Size = New System.Drawing.Size(178, 21)
		Me.cmbFieldPolarityOdd.TabIndex = 6
		'
		'cmbConfigType
		'
		Me.cmbConfigType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbConfigType.Items.AddRange(New Object() {"HSA/HDA", "8x HGA/TAPE", "Gen1 2x HGA", "BAR", "TRAY", "32x HGA/TAPE", "2x BAR/ Gen2 2x HGA", "2xBAR Gen3"})
		Me.cmbConfigType.Location = New System.Drawing.Point(151, 11)
		Me.cmbConfigType.Name = "cmbConfigType"
		Me.cmbConfigType.Size = New System.Drawing.Size(178, 21)
		Me.cmbConfigType.TabIndex = 1
		'
		'txtNumberOfHeads
		'
		Me.txtNumberOfHeads.AcceptsReturn = True
		Me.txtNumberOfHeads.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "NumberOfHeads", True))
		Me.txtNumberOfHeads.Location = New System.Drawing.Point(151, 137)
		Me.txtNumberOfHeads.MaxLength = 4
		Me.txtNumberOfHeads.Name = "txtNumberOfHeads"
		Me.txtNumberOfHeads.Size = New System.Drawing.Size(56, 20)
		Me.txtNumberOfHeads.TabIndex = 10
		Me.txtNumberOfHeads.Tag = "Current"
		'
		'ClsSystemBindingSource
		'
		Me.ClsSystemBindingSource.AllowNew = False
		Me.ClsSystemBindingSource.DataSource = GetType(Quasi97.clsSystem)
		'
		'cmbResGain
		'
		Me.cmbResGain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbResGain.Location = New System.Drawing.Point(151, 95)
		Me.cmbResGain.Name = "cmbResGain"
		Me.cmbResGain.Size = New System.Drawing.Size(104, 21)
		Me.cmbResGain.TabIndex = 8
		'
		'cmbAmpGain
		'
		Me.cmbAmpGain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbAmpGain.Location = New System.Drawing.Point(151, 116)
		Me.cmbAmpGain.Name = "cmbAmpGain"
		Me.cmbAmpGain.Size = New System.Drawing.Size(104, 21)
		Me.cmbAmpGain.TabIndex = 9
		'
		'lblPreampChip
		'
		Me.lblPreampChip.AutoSize = True
		Me.lblPreampChip.Location = New System.Drawing.Point(78, 35)
		Me.lblPreampChip.Name = "lblPreampChip"
		Me.lblPreampChip.Size = New System.Drawing.Size(67, 13)
		Me.lblPreampChip.TabIndex = 157
		Me.lblPreampChip.Text = "Preamp Chip"
		Me.lblPreampChip.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblConfigType
		'
		Me.lblConfigType.AutoSize = True
		Me.lblConfigType.Location = New System.Drawing.Point(43, 14)
		Me.lblConfigType.Name = "lblConfigType"
		Me.lblConfigType.Size = New System.Drawing.Size(102, 13)
		Me.lblConfigType.TabIndex = 156
		Me.lblConfigType.Text = "Tester Configuration"
		Me.lblConfigType.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblResGain
		'
		Me.lblResGain.AutoSize = True
		Me.lblResGain.Location = New System.Drawing.Point(26, 98)
		Me.lblResGain.Name = "lblResGain"
		Me.lblResGain.Size = New System.Drawing.Size(119, 13)
		Me.lblResGain.TabIndex = 153
		Me.lblResGain.Text = "Resistance Range (mV)"
		Me.lblResGain.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblFieldPolarityEven
		'
		Me.lblFieldPolarityEven.AutoSize = True
		Me.lblFieldPolarityEven.Location = New System.Drawing.Point(17, 77)
		Me.lblFieldPolarityEven.Name = "lblFieldPolarityEven"
		Me.lblFieldPolarityEven.Size = New System.Drawing.Size(128, 13)
		Me.lblFieldPolarityEven.TabIndex = 152
		Me.lblFieldPolarityEven.Text = "Field Polarity Even Heads"
		Me.lblFieldPolarityEven.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblTotalHeads
		'
		Me.lblTotalHeads.AutoSize = True
		Me.lblTotalHeads.Location = New System.Drawing.Point(56, 141)
		Me.lblTotalHeads.Name = "lblTotalHeads"
		Me.lblTotalHeads.Size = New System.Drawing.Size(89, 13)
		Me.lblTotalHeads.TabIndex = 151
		Me.lblTotalHeads.Text = "Total # Of Heads"
		Me.lblTotalHeads.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblFieldPolarityOdd
		'
		Me.lblFieldPolarityOdd.AutoSize = True
		Me.lblFieldPolarityOdd.Location = New System.Drawing.Point(22, 56)
		Me.lblFieldPolarityOdd.Name = "lblFieldPolarityOdd"
		Me.lblFieldPolarityOdd.Size = New System.Drawing.Size(123, 13)
		Me.lblFieldPolarityOdd.TabIndex = 150
		Me.lblFieldPolarityOdd.Text = "Field Polarity Odd Heads"
		Me.lblFieldPolarityOdd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblAmpRange
		'
		Me.lblAmpRange.AutoSize = True
		Me.lblAmpRange.Location = New System.Drawing.Point(33, 119)
		Me.lblAmpRange.Name = "lblAmpRange"
		Me.lblAmpRange.Size = New System.Drawing.Size(112, 13)
		Me.lblAmpRange.TabIndex = 148
		Me.lblAmpRange.Text = "Amplitude Range (mV)"
		Me.lblAmpRange.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblCurResGain
		'
		Me.lblCurResGain.BackColor = System.Drawing.SystemColors.Window
		Me.lblCurResGain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblCurResGain.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblCurResGain.Location = New System.Drawing.Point(258, 97)
		Me.lblCurResGain.Name = "lblCurResGain"
		Me.lblCurResGain.Size = New System.Drawing.Size(71, 16)
		Me.lblCurResGain.TabIndex = 147
		Me.lblCurResGain.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblCurResGain.Visible = False
		'
		'lblCurAmpGain
		'
		Me.lblCurAmpGain.BackColor = System.Drawing.SystemColors.Window
		Me.lblCurAmpGain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblCurAmpGain.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblCurAmpGain.Location = New System.Drawing.Point(258, 118)
		Me.lblCurAmpGain.Name = "lblCurAmpGain"
		Me.lblCurAmpGain.Size = New System.Drawing.Size(71, 16)
		Me.lblCurAmpGain.TabIndex = 146
		Me.lblCurAmpGain.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblCurAmpGain.Visible = False
		'
		'frmDesignators
		'
		Me.frmDesignators.Controls.Add(Me.txtPartRef)
		Me.frmDesignators.Controls.Add(Me.txtPartID)
		Me.frmDesignators.Controls.Add(Me.txtComments)
		Me.frmDesignators.Controls.Add(Me.txtOperID)
		Me.frmDesignators.Controls.Add(Me.txtTesterID)
		Me.frmDesignators.Controls.Add(Me.txtSpecID)
		Me.frmDesignators.Controls.Add(Me.txtLotID)
		Me.frmDesignators.Controls.Add(Me.lblCapPartRef)
		Me.frmDesignators.Controls.Add(Me.lblPartID)
		Me.frmDesignators.Controls.Add(Me.lblComments)
		Me.frmDesignators.Controls.Add(Me.lblOperatorID)
		Me.frmDesignators.Controls.Add(Me.lblTesterID)
		Me.frmDesignators.Controls.Add(Me.lblSpec)
		Me.frmDesignators.Controls.Add(Me.lblLotID)
		Me.frmDesignators.Location = New System.Drawing.Point(3, 177)
		Me.frmDesignators.Name = "frmDesignators"
		Me.frmDesignators.Padding = New System.Windows.Forms.Padding(0)
		Me.frmDesignators.Size = New System.Drawing.Size(334, 164)
		Me.frmDesignators.TabIndex = 23
		Me.frmDesignators.TabStop = False
		Me.frmDesignators.Text = "Designators"
		'
		'txtPartRef
		'
		Me.txtPartRef.AcceptsReturn = True
		Me.txtPartRef.BackColor = System.Drawing.SystemColors.Window
		Me.txtPartRef.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtPartRef.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPartRef.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPartRef.Location = New System.Drawing.Point(89, 136)
		Me.txtPartRef.MaxLength = 0
		Me.txtPartRef.Name = "txtPartRef"
		Me.txtPartRef.ReadOnly = True
		Me.txtPartRef.Size = New System.Drawing.Size(240, 20)
		Me.txtPartRef.TabIndex = 16
		'
		'txtPartID
		'
		Me.txtPartID.AcceptsReturn = True
		Me.txtPartID.BackColor = System.Drawing.SystemColors.Window
		Me.txtPartID.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPartID.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "PartID", True))
		Me.txtPartID.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPartID.Location = New System.Drawing.Point(89, 16)
		Me.txtPartID.MaxLength = 0
		Me.txtPartID.Name = "txtPartID"
		Me.txtPartID.Size = New System.Drawing.Size(240, 20)
		Me.txtPartID.TabIndex = 10
		Me.txtPartID.Tag = "SN"
		'
		'txtComments
		'
		Me.txtComments.AcceptsReturn = True
		Me.txtComments.BackColor = System.Drawing.SystemColors.Window
		Me.txtComments.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtComments.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "Comments", True))
		Me.txtComments.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtComments.Location = New System.Drawing.Point(89, 116)
		Me.txtComments.MaxLength = 0
		Me.txtComments.Name = "txtComments"
		Me.txtComments.Size = New System.Drawing.Size(240, 20)
		Me.txtComments.TabIndex = 15
		Me.txtComments.Tag = "Comments"
		'
		'txtOperID
		'
		Me.txtOperID.AcceptsReturn = True
		Me.txtOperID.BackColor = System.Drawing.SystemColors.Window
		Me.txtOperID.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtOperID.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "OperatorID", True))
		Me.txtOperID.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtOperID.Location = New System.Drawing.Point(89, 36)
		Me.txtOperID.MaxLength = 0
		Me.txtOperID.Name = "txtOperID"
		Me.txtOperID.Size = New System.Drawing.Size(240, 20)
		Me.txtOperID.TabIndex = 11
		Me.txtOperID.Tag = "SN"
		'
		'txtTesterID
		'
		Me.txtTesterID.AcceptsReturn = True
		Me.txtTesterID.BackColor = System.Drawing.SystemColors.Window
		Me.txtTesterID.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTesterID.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "TesterID", True))
		Me.txtTesterID.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtTesterID.Location = New System.Drawing.Point(89, 56)
		Me.txtTesterID.MaxLength = 0
		Me.txtTesterID.Name = "txtTesterID"
		Me.txtTesterID.Size = New System.Drawing.Size(240, 20)
		Me.txtTesterID.TabIndex = 12
		Me.txtTesterID.Tag = "SN"
		'
		'txtSpecID
		'
		Me.txtSpecID.AcceptsReturn = True
		Me.txtSpecID.BackColor = System.Drawing.SystemColors.Window
		Me.txtSpecID.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSpecID.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "SpecID", True))
		Me.txtSpecID.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSpecID.Location = New System.Drawing.Point(89, 76)
		Me.txtSpecID.MaxLength = 0
		Me.txtSpecID.Name = "txtSpecID"
		Me.txtSpecID.Size = New System.Drawing.Size(240, 20)
		Me.txtSpecID.TabIndex = 13
		Me.txtSpecID.Tag = "SN"
		'
		'txtLotID
		'
		Me.txtLotID.AcceptsReturn = True
		Me.txtLotID.BackColor = System.Drawing.SystemColors.Window
		Me.txtLotID.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLotID.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "LotID", True))
		Me.txtLotID.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLotID.Location = New System.Drawing.Point(89, 96)
		Me.txtLotID.MaxLength = 0
		Me.txtLotID.Name = "txtLotID"
		Me.txtLotID.Size = New System.Drawing.Size(240, 20)
		Me.txtLotID.TabIndex = 14
		Me.txtLotID.Tag = "SN"
		'
		'lblCapPartRef
		'
		Me.lblCapPartRef.AutoSize = True
		Me.lblCapPartRef.Location = New System.Drawing.Point(4, 138)
		Me.lblCapPartRef.Name = "lblCapPartRef"
		Me.lblCapPartRef.Size = New System.Drawing.Size(79, 13)
		Me.lblCapPartRef.TabIndex = 164
		Me.lblCapPartRef.Text = "Part Reference"
		Me.lblCapPartRef.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblPartID
		'
		Me.lblPartID.AutoSize = True
		Me.lblPartID.Location = New System.Drawing.Point(43, 19)
		Me.lblPartID.Name = "lblPartID"
		Me.lblPartID.Size = New System.Drawing.Size(40, 13)
		Me.lblPartID.TabIndex = 35
		Me.lblPartID.Text = "Part ID"
		Me.lblPartID.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblComments
		'
		Me.lblComments.AutoSize = True
		Me.lblComments.Location = New System.Drawing.Point(27, 118)
		Me.lblComments.Name = "lblComments"
		Me.lblComments.Size = New System.Drawing.Size(56, 13)
		Me.lblComments.TabIndex = 34
		Me.lblComments.Text = "Comments"
		Me.lblComments.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblOperatorID
		'
		Me.lblOperatorID.AutoSize = True
		Me.lblOperatorID.Location = New System.Drawing.Point(21, 39)
		Me.lblOperatorID.Name = "lblOperatorID"
		Me.lblOperatorID.Size = New System.Drawing.Size(62, 13)
		Me.lblOperatorID.TabIndex = 33
		Me.lblOperatorID.Text = "Operator ID"
		Me.lblOperatorID.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblTesterID
		'
		Me.lblTesterID.AutoSize = True
		Me.lblTesterID.Location = New System.Drawing.Point(32, 59)
		Me.lblTesterID.Name = "lblTesterID"
		Me.lblTesterID.Size = New System.Drawing.Size(51, 13)
		Me.lblTesterID.TabIndex = 32
		Me.lblTesterID.Text = "Tester ID"
		Me.lblTesterID.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblSpec
		'
		Me.lblSpec.AutoSize = True
		Me.lblSpec.Location = New System.Drawing.Point(37, 78)
		Me.lblSpec.Name = "lblSpec"
		Me.lblSpec.Size = New System.Drawing.Size(46, 13)
		Me.lblSpec.TabIndex = 31
		Me.lblSpec.Text = "Spec ID"
		Me.lblSpec.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblLotID
		'
		Me.lblLotID.AutoSize = True
		Me.lblLotID.Location = New System.Drawing.Point(47, 99)
		Me.lblLotID.Name = "lblLotID"
		Me.lblLotID.Size = New System.Drawing.Size(36, 13)
		Me.lblLotID.TabIndex = 30
		Me.lblLotID.Text = "Lot ID"
		Me.lblLotID.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmMRHead
		'
		Me.frmMRHead.Controls.Add(Me.lblCurrentParameterSet)
		Me.frmMRHead.Controls.Add(Me.cmdReset)
		Me.frmMRHead.Controls.Add(Me.txtPreheatTim)
		Me.frmMRHead.Controls.Add(Me.txtStartupPreheatTime)
		Me.frmMRHead.Controls.Add(Me.lblCurSysVolatile)
		Me.frmMRHead.Controls.Add(Me.lblHdPreheat)
		Me.frmMRHead.Controls.Add(Me.lblStartupPreheat)
		Me.frmMRHead.Location = New System.Drawing.Point(3, 347)
		Me.frmMRHead.Name = "frmMRHead"
		Me.frmMRHead.Padding = New System.Windows.Forms.Padding(0)
		Me.frmMRHead.Size = New System.Drawing.Size(334, 58)
		Me.frmMRHead.TabIndex = 125
		Me.frmMRHead.TabStop = False
		Me.frmMRHead.Text = "MR Head"
		'
		'lblCurrentParameterSet
		'
		Me.lblCurrentParameterSet.BackColor = System.Drawing.SystemColors.Window
		Me.lblCurrentParameterSet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblCurrentParameterSet.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblCurrentParameterSet.Location = New System.Drawing.Point(216, 34)
		Me.lblCurrentParameterSet.Name = "lblCurrentParameterSet"
		Me.lblCurrentParameterSet.Size = New System.Drawing.Size(113, 18)
		Me.lblCurrentParameterSet.TabIndex = 160
		Me.lblCurrentParameterSet.Text = "System"
		Me.lblCurrentParameterSet.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'cmdReset
		'
		Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReset.Location = New System.Drawing.Point(285, 11)
		Me.cmdReset.Name = "cmdReset"
		Me.cmdReset.Size = New System.Drawing.Size(44, 21)
		Me.cmdReset.TabIndex = 158
		Me.cmdReset.Text = "Reset"
		Me.cmdReset.UseVisualStyleBackColor = True
		'
		'txtPreheatTim
		'
		Me.txtPreheatTim.AcceptsReturn = True
		Me.txtPreheatTim.BackColor = System.Drawing.SystemColors.Window
		Me.txtPreheatTim.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPreheatTim.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "PreHeatTime", True))
		Me.txtPreheatTim.Location = New System.Drawing.Point(136, 12)
		Me.txtPreheatTim.MaxLength = 0
		Me.txtPreheatTim.Name = "txtPreheatTim"
		Me.txtPreheatTim.Size = New System.Drawing.Size(56, 20)
		Me.txtPreheatTim.TabIndex = 21
		Me.txtPreheatTim.Tag = "Current"
		'
		'txtStartupPreheatTime
		'
		Me.txtStartupPreheatTime.AcceptsReturn = True
		Me.txtStartupPreheatTime.BackColor = System.Drawing.SystemColors.Window
		Me.txtStartupPreheatTime.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtStartupPreheatTime.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "StartupPreheatTime", True))
		Me.txtStartupPreheatTime.Location = New System.Drawing.Point(136, 32)
		Me.txtStartupPreheatTime.MaxLength = 0
		Me.txtStartupPreheatTime.Name = "txtStartupPreheatTime"
		Me.txtStartupPreheatTime.Size = New System.Drawing.Size(56, 20)
		Me.txtStartupPreheatTime.TabIndex = 23
		Me.txtStartupPreheatTime.Tag = "Current"
		'
		'lblCurSysVolatile
		'
		Me.lblCurSysVolatile.AutoSize = True
		Me.lblCurSysVolatile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCurSysVolatile.Location = New System.Drawing.Point(213, 15)
		Me.lblCurSysVolatile.Name = "lblCurSysVolatile"
		Me.lblCurSysVolatile.Size = New System.Drawing.Size(66, 13)
		Me.lblCurSysVolatile.TabIndex = 159
		Me.lblCurSysVolatile.Text = "Sys in Effect"
		'
		'lblHdPreheat
		'
		Me.lblHdPreheat.AutoSize = True
		Me.lblHdPreheat.Location = New System.Drawing.Point(17, 15)
		Me.lblHdPreheat.Name = "lblHdPreheat"
		Me.lblHdPreheat.Size = New System.Drawing.Size(113, 13)
		Me.lblHdPreheat.TabIndex = 137
		Me.lblHdPreheat.Text = "Head Preheat Time (s)"
		Me.lblHdPreheat.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblStartupPreheat
		'
		Me.lblStartupPreheat.AutoSize = True
		Me.lblStartupPreheat.Location = New System.Drawing.Point(9, 35)
		Me.lblStartupPreheat.Name = "lblStartupPreheat"
		Me.lblStartupPreheat.Size = New System.Drawing.Size(121, 13)
		Me.lblStartupPreheat.TabIndex = 135
		Me.lblStartupPreheat.Text = "Startup Preheat Time (s)"
		Me.lblStartupPreheat.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'TabControl1
		'
		Me.TabControl1.Controls.Add(Me.TabPage1)
		Me.TabControl1.Controls.Add(Me.TabPage2)
		Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TabControl1.Location = New System.Drawing.Point(0, 0)
		Me.TabControl1.Multiline = True
		Me.TabControl1.Name = "TabControl1"
		Me.TabControl1.SelectedIndex = 0
		Me.TabControl1.Size = New System.Drawing.Size(923, 506)
		Me.TabControl1.TabIndex = 165
		'
		'TabPage1
		'
		Me.TabPage1.Controls.Add(Me.ucCS)
		Me.TabPage1.Location = New System.Drawing.Point(4, 22)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage1.Size = New System.Drawing.Size(915, 480)
		Me.TabPage1.TabIndex = 0
		Me.TabPage1.Text = "Tooling Defaults On Start"
		Me.TabPage1.UseVisualStyleBackColor = True
		'
		'ucCS
		'
		Me.ucCS.BackColor = System.Drawing.SystemColors.Control
		Me.ucCS.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ucCS.Location = New System.Drawing.Point(3, 3)
		Me.ucCS.Name = "ucCS"
		Me.ucCS.Size = New System.Drawing.Size(909, 474)
		Me.ucCS.TabIndex = 0
		'
		'TabPage2
		'
		Me.TabPage2.Controls.Add(Me.ucQSTCtrls)
		Me.TabPage2.Location = New System.Drawing.Point(4, 22)
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage2.Size = New System.Drawing.Size(915, 480)
		Me.TabPage2.TabIndex = 1
		Me.TabPage2.Text = "QST Tester Globals"
		Me.TabPage2.UseVisualStyleBackColor = True
		'
		'ucQSTCtrls
		'
		Me.ucQSTCtrls.BackColor = System.Drawing.SystemColors.Control
		Me.ucQSTCtrls.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ucQSTCtrls.Location = New System.Drawing.Point(3, 3)
		Me.ucQSTCtrls.Name = "ucQSTCtrls"
		Me.ucQSTCtrls.Size = New System.Drawing.Size(909, 474)
		Me.ucQSTCtrls.TabIndex = 0
		'
		'frmSystem
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoScroll = True
		Me.AutoScrollMinSize = New System.Drawing.Size(760, 420)
		Me.ClientSize = New System.Drawing.Size(1269, 506)
		Me.Controls.Add(Me.SplitContainer1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmSystem"
		Me.ShowInTaskbar = False
		Me.Text = "System Menu"
		CType(Me.ep1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SplitContainer1.Panel1.ResumeLayout(False)
		Me.SplitContainer1.Panel2.ResumeLayout(False)
		CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SplitContainer1.ResumeLayout(False)
		Me.tblMain.ResumeLayout(False)
		Me.frmTester.ResumeLayout(False)
		Me.frmTester.PerformLayout()
		CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
		Me.frmDesignators.ResumeLayout(False)
		Me.frmDesignators.PerformLayout()
		Me.frmMRHead.ResumeLayout(False)
		Me.frmMRHead.PerformLayout()
		Me.TabControl1.ResumeLayout(False)
		Me.TabPage1.ResumeLayout(False)
		Me.TabPage2.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region
	Friend WithEvents tblMain As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents ClsSystemBindingSource As System.Windows.Forms.BindingSource
	Friend WithEvents ep1 As System.Windows.Forms.ErrorProvider
	Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ucCS As Quasi97.ucCustomSystem
    Friend WithEvents ucQSTCtrls As Quasi97.ucCustomSystem
    Private WithEvents txtNumberOfHeads As System.Windows.Forms.TextBox
End Class
