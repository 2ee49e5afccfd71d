<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmProbeTipClean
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
	Public WithEvents ChkCleanEveryWafer As System.Windows.Forms.CheckBox
	Public WithEvents ChkCleanTouchdowns As System.Windows.Forms.CheckBox
	Public WithEvents TxtResult As System.Windows.Forms.TextBox
	Public WithEvents CmdRequest As System.Windows.Forms.Button
	Public WithEvents TxtRequest As System.Windows.Forms.TextBox
	Public WithEvents CmdHandlerRecover As System.Windows.Forms.Button
	Public WithEvents CmdUnloadWafer As System.Windows.Forms.Button
	Public WithEvents CmdPreparewafer As System.Windows.Forms.Button
	Public WithEvents CmdPGWafer As System.Windows.Forms.Button
	Public WithEvents _OptReason_7 As System.Windows.Forms.RadioButton
	Public WithEvents _OptReason_6 As System.Windows.Forms.RadioButton
	Public WithEvents _OptReason_5 As System.Windows.Forms.RadioButton
	Public WithEvents _OptReason_4 As System.Windows.Forms.RadioButton
	Public WithEvents _OptReason_3 As System.Windows.Forms.RadioButton
	Public WithEvents _OptReason_2 As System.Windows.Forms.RadioButton
	Public WithEvents _OptReason_1 As System.Windows.Forms.RadioButton
	Public WithEvents _OptReason_0 As System.Windows.Forms.RadioButton
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents CmdMoveWafer As System.Windows.Forms.Button
	Public WithEvents _OptDestination_4 As System.Windows.Forms.RadioButton
	Public WithEvents _OptDestination_3 As System.Windows.Forms.RadioButton
	Public WithEvents _OptDestination_2 As System.Windows.Forms.RadioButton
	Public WithEvents _OptDestination_1 As System.Windows.Forms.RadioButton
	Public WithEvents _OptDestination_0 As System.Windows.Forms.RadioButton
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents _OptSource_4 As System.Windows.Forms.RadioButton
	Public WithEvents _OptSource_3 As System.Windows.Forms.RadioButton
	Public WithEvents _OptSource_2 As System.Windows.Forms.RadioButton
	Public WithEvents _OptSource_1 As System.Windows.Forms.RadioButton
	Public WithEvents _OptSource_0 As System.Windows.Forms.RadioButton
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents TxtCleanTipNWafers As System.Windows.Forms.TextBox
	Public WithEvents _chkAutoLogChange_0 As System.Windows.Forms.CheckBox
	Public WithEvents _chkAutoLogChange_1 As System.Windows.Forms.CheckBox
	Public WithEvents _chkAutoLogChange_2 As System.Windows.Forms.CheckBox
	Public WithEvents _chkAutoLogChange_3 As System.Windows.Forms.CheckBox
	Public WithEvents _chkAutoLogChange_4 As System.Windows.Forms.CheckBox
	Public WithEvents fmeAutoLogFileChange As System.Windows.Forms.GroupBox
	Public WithEvents CmdCleanTipTest As System.Windows.Forms.Button
	Public WithEvents ChkUnloadWafersForClean As System.Windows.Forms.CheckBox
	Public WithEvents ChkEnableProbeTipClean As System.Windows.Forms.CheckBox
	Public WithEvents TxtCleanTipTouchdowns As System.Windows.Forms.TextBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.ChkCleanEveryWafer = New System.Windows.Forms.CheckBox
		Me.ChkCleanTouchdowns = New System.Windows.Forms.CheckBox
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.TxtResult = New System.Windows.Forms.TextBox
		Me.CmdRequest = New System.Windows.Forms.Button
		Me.TxtRequest = New System.Windows.Forms.TextBox
		Me.CmdHandlerRecover = New System.Windows.Forms.Button
		Me.CmdUnloadWafer = New System.Windows.Forms.Button
		Me.CmdPreparewafer = New System.Windows.Forms.Button
		Me.CmdPGWafer = New System.Windows.Forms.Button
		Me.Frame4 = New System.Windows.Forms.GroupBox
		Me._OptReason_7 = New System.Windows.Forms.RadioButton
		Me._OptReason_6 = New System.Windows.Forms.RadioButton
		Me._OptReason_5 = New System.Windows.Forms.RadioButton
		Me._OptReason_4 = New System.Windows.Forms.RadioButton
		Me._OptReason_3 = New System.Windows.Forms.RadioButton
		Me._OptReason_2 = New System.Windows.Forms.RadioButton
		Me._OptReason_1 = New System.Windows.Forms.RadioButton
		Me._OptReason_0 = New System.Windows.Forms.RadioButton
		Me.CmdMoveWafer = New System.Windows.Forms.Button
		Me.Frame3 = New System.Windows.Forms.GroupBox
		Me._OptDestination_4 = New System.Windows.Forms.RadioButton
		Me._OptDestination_3 = New System.Windows.Forms.RadioButton
		Me._OptDestination_2 = New System.Windows.Forms.RadioButton
		Me._OptDestination_1 = New System.Windows.Forms.RadioButton
		Me._OptDestination_0 = New System.Windows.Forms.RadioButton
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me._OptSource_4 = New System.Windows.Forms.RadioButton
		Me._OptSource_3 = New System.Windows.Forms.RadioButton
		Me._OptSource_2 = New System.Windows.Forms.RadioButton
		Me._OptSource_1 = New System.Windows.Forms.RadioButton
		Me._OptSource_0 = New System.Windows.Forms.RadioButton
		Me.TxtCleanTipNWafers = New System.Windows.Forms.TextBox
		Me.fmeAutoLogFileChange = New System.Windows.Forms.GroupBox
		Me._chkAutoLogChange_0 = New System.Windows.Forms.CheckBox
		Me._chkAutoLogChange_1 = New System.Windows.Forms.CheckBox
		Me._chkAutoLogChange_2 = New System.Windows.Forms.CheckBox
		Me._chkAutoLogChange_3 = New System.Windows.Forms.CheckBox
		Me._chkAutoLogChange_4 = New System.Windows.Forms.CheckBox
		Me.CmdCleanTipTest = New System.Windows.Forms.Button
		Me.ChkUnloadWafersForClean = New System.Windows.Forms.CheckBox
		Me.ChkEnableProbeTipClean = New System.Windows.Forms.CheckBox
		Me.TxtCleanTipTouchdowns = New System.Windows.Forms.TextBox
		Me.Frame1.SuspendLayout()
		Me.Frame4.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.fmeAutoLogFileChange.SuspendLayout()
		Me.SuspendLayout()
		Me.ChkCleanEveryWafer.AutoSize = True
		Me.ChkCleanEveryWafer.BackColor = System.Drawing.SystemColors.Control
		Me.ChkCleanEveryWafer.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkCleanEveryWafer.Location = New System.Drawing.Point(10, 73)
		Me.ChkCleanEveryWafer.Name = "ChkCleanEveryWafer"
		Me.ChkCleanEveryWafer.Size = New System.Drawing.Size(139, 17)
		Me.ChkCleanEveryWafer.TabIndex = 3
		Me.ChkCleanEveryWafer.Text = "Clean Every nth Wafer: "
		Me.ChkCleanEveryWafer.UseVisualStyleBackColor = False
		Me.ChkCleanEveryWafer.Visible = False
		Me.ChkCleanTouchdowns.AutoSize = True
		Me.ChkCleanTouchdowns.BackColor = System.Drawing.SystemColors.Control
		Me.ChkCleanTouchdowns.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkCleanTouchdowns.Location = New System.Drawing.Point(10, 39)
		Me.ChkCleanTouchdowns.Name = "ChkCleanTouchdowns"
		Me.ChkCleanTouchdowns.Size = New System.Drawing.Size(169, 17)
		Me.ChkCleanTouchdowns.TabIndex = 1
		Me.ChkCleanTouchdowns.Text = "Clean Every nth Touchdowns:"
		Me.ChkCleanTouchdowns.UseVisualStyleBackColor = False
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.TxtResult)
		Me.Frame1.Controls.Add(Me.CmdRequest)
		Me.Frame1.Controls.Add(Me.TxtRequest)
		Me.Frame1.Controls.Add(Me.CmdHandlerRecover)
		Me.Frame1.Controls.Add(Me.CmdUnloadWafer)
		Me.Frame1.Controls.Add(Me.CmdPreparewafer)
		Me.Frame1.Controls.Add(Me.CmdPGWafer)
		Me.Frame1.Controls.Add(Me.Frame4)
		Me.Frame1.Controls.Add(Me.CmdMoveWafer)
		Me.Frame1.Controls.Add(Me.Frame3)
		Me.Frame1.Controls.Add(Me.Frame2)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(263, 9)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.Size = New System.Drawing.Size(469, 365)
		Me.Frame1.TabIndex = 8
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Diagnostics"
		Me.TxtResult.AcceptsReturn = True
		Me.TxtResult.BackColor = System.Drawing.SystemColors.Window
		Me.TxtResult.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtResult.Location = New System.Drawing.Point(226, 269)
		Me.TxtResult.MaxLength = 0
		Me.TxtResult.Name = "TxtResult"
		Me.TxtResult.Size = New System.Drawing.Size(231, 20)
		Me.TxtResult.TabIndex = 10
		Me.CmdRequest.BackColor = System.Drawing.SystemColors.Control
		Me.CmdRequest.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdRequest.Location = New System.Drawing.Point(115, 269)
		Me.CmdRequest.Name = "CmdRequest"
		Me.CmdRequest.Size = New System.Drawing.Size(105, 23)
		Me.CmdRequest.TabIndex = 9
		Me.CmdRequest.Text = "Request"
		Me.CmdRequest.UseVisualStyleBackColor = True
		Me.TxtRequest.AcceptsReturn = True
		Me.TxtRequest.BackColor = System.Drawing.SystemColors.Window
		Me.TxtRequest.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtRequest.Location = New System.Drawing.Point(18, 269)
		Me.TxtRequest.MaxLength = 0
		Me.TxtRequest.Name = "TxtRequest"
		Me.TxtRequest.Size = New System.Drawing.Size(91, 20)
		Me.TxtRequest.TabIndex = 8
		Me.CmdHandlerRecover.BackColor = System.Drawing.SystemColors.Control
		Me.CmdHandlerRecover.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdHandlerRecover.Location = New System.Drawing.Point(115, 206)
		Me.CmdHandlerRecover.Name = "CmdHandlerRecover"
		Me.CmdHandlerRecover.Size = New System.Drawing.Size(105, 23)
		Me.CmdHandlerRecover.TabIndex = 7
		Me.CmdHandlerRecover.Text = "Handler Recover"
		Me.CmdHandlerRecover.UseVisualStyleBackColor = True
		Me.CmdUnloadWafer.BackColor = System.Drawing.SystemColors.Control
		Me.CmdUnloadWafer.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdUnloadWafer.Location = New System.Drawing.Point(18, 206)
		Me.CmdUnloadWafer.Name = "CmdUnloadWafer"
		Me.CmdUnloadWafer.Size = New System.Drawing.Size(91, 23)
		Me.CmdUnloadWafer.TabIndex = 6
		Me.CmdUnloadWafer.Text = "Unload Wafer"
		Me.CmdUnloadWafer.UseVisualStyleBackColor = True
		Me.CmdPreparewafer.BackColor = System.Drawing.SystemColors.Control
		Me.CmdPreparewafer.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdPreparewafer.Location = New System.Drawing.Point(226, 176)
		Me.CmdPreparewafer.Name = "CmdPreparewafer"
		Me.CmdPreparewafer.Size = New System.Drawing.Size(97, 23)
		Me.CmdPreparewafer.TabIndex = 5
		Me.CmdPreparewafer.Text = "Prepare Wafer"
		Me.CmdPreparewafer.UseVisualStyleBackColor = True
		Me.CmdPGWafer.BackColor = System.Drawing.SystemColors.Control
		Me.CmdPGWafer.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdPGWafer.Location = New System.Drawing.Point(115, 175)
		Me.CmdPGWafer.Name = "CmdPGWafer"
		Me.CmdPGWafer.Size = New System.Drawing.Size(105, 23)
		Me.CmdPGWafer.TabIndex = 4
		Me.CmdPGWafer.Text = "Put and Get Wafer"
		Me.CmdPGWafer.UseVisualStyleBackColor = True
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me._OptReason_7)
		Me.Frame4.Controls.Add(Me._OptReason_6)
		Me.Frame4.Controls.Add(Me._OptReason_5)
		Me.Frame4.Controls.Add(Me._OptReason_4)
		Me.Frame4.Controls.Add(Me._OptReason_3)
		Me.Frame4.Controls.Add(Me._OptReason_2)
		Me.Frame4.Controls.Add(Me._OptReason_1)
		Me.Frame4.Controls.Add(Me._OptReason_0)
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(332, 20)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame4.Size = New System.Drawing.Size(125, 201)
		Me.Frame4.TabIndex = 2
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Reason"
		Me._OptReason_7.BackColor = System.Drawing.SystemColors.Control
		Me._OptReason_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptReason_7.Location = New System.Drawing.Point(6, 153)
		Me._OptReason_7.Name = "_OptReason_7"
		Me._OptReason_7.Size = New System.Drawing.Size(98, 33)
		Me._OptReason_7.TabIndex = 7
		Me._OptReason_7.TabStop = True
		Me._OptReason_7.Text = "skip in pipe of else unprobed"
		Me._OptReason_7.UseVisualStyleBackColor = False
		Me._OptReason_6.AutoSize = True
		Me._OptReason_6.BackColor = System.Drawing.SystemColors.Control
		Me._OptReason_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptReason_6.Location = New System.Drawing.Point(6, 134)
		Me._OptReason_6.Name = "_OptReason_6"
		Me._OptReason_6.Size = New System.Drawing.Size(44, 17)
		Me._OptReason_6.TabIndex = 6
		Me._OptReason_6.TabStop = True
		Me._OptReason_6.Text = "skip"
		Me._OptReason_6.UseVisualStyleBackColor = False
		Me._OptReason_5.AutoSize = True
		Me._OptReason_5.BackColor = System.Drawing.SystemColors.Control
		Me._OptReason_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptReason_5.Location = New System.Drawing.Point(6, 115)
		Me._OptReason_5.Name = "_OptReason_5"
		Me._OptReason_5.Size = New System.Drawing.Size(70, 17)
		Me._OptReason_5.TabIndex = 5
		Me._OptReason_5.TabStop = True
		Me._OptReason_5.Text = "unprobed"
		Me._OptReason_5.UseVisualStyleBackColor = False
		Me._OptReason_4.AutoSize = True
		Me._OptReason_4.BackColor = System.Drawing.SystemColors.Control
		Me._OptReason_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptReason_4.Location = New System.Drawing.Point(6, 96)
		Me._OptReason_4.Name = "_OptReason_4"
		Me._OptReason_4.Size = New System.Drawing.Size(72, 17)
		Me._OptReason_4.TabIndex = 4
		Me._OptReason_4.TabStop = True
		Me._OptReason_4.Text = "profile Fail"
		Me._OptReason_4.UseVisualStyleBackColor = False
		Me._OptReason_3.AutoSize = True
		Me._OptReason_3.BackColor = System.Drawing.SystemColors.Control
		Me._OptReason_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptReason_3.Location = New System.Drawing.Point(6, 77)
		Me._OptReason_3.Name = "_OptReason_3"
		Me._OptReason_3.Size = New System.Drawing.Size(63, 17)
		Me._OptReason_3.TabIndex = 3
		Me._OptReason_3.TabStop = True
		Me._OptReason_3.Text = "align fail"
		Me._OptReason_3.UseVisualStyleBackColor = False
		Me._OptReason_2.AutoSize = True
		Me._OptReason_2.BackColor = System.Drawing.SystemColors.Control
		Me._OptReason_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptReason_2.Location = New System.Drawing.Point(6, 58)
		Me._OptReason_2.Name = "_OptReason_2"
		Me._OptReason_2.Size = New System.Drawing.Size(82, 17)
		Me._OptReason_2.TabIndex = 2
		Me._OptReason_2.TabStop = True
		Me._OptReason_2.Text = "Id Read Fail"
		Me._OptReason_2.UseVisualStyleBackColor = False
		Me._OptReason_1.AutoSize = True
		Me._OptReason_1.BackColor = System.Drawing.SystemColors.Control
		Me._OptReason_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptReason_1.Location = New System.Drawing.Point(6, 39)
		Me._OptReason_1.Name = "_OptReason_1"
		Me._OptReason_1.Size = New System.Drawing.Size(82, 17)
		Me._OptReason_1.TabIndex = 1
		Me._OptReason_1.TabStop = True
		Me._OptReason_1.Text = "Prealign Fail"
		Me._OptReason_1.UseVisualStyleBackColor = False
		Me._OptReason_0.AutoSize = True
		Me._OptReason_0.BackColor = System.Drawing.SystemColors.Control
		Me._OptReason_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptReason_0.Location = New System.Drawing.Point(6, 20)
		Me._OptReason_0.Name = "_OptReason_0"
		Me._OptReason_0.Size = New System.Drawing.Size(59, 17)
		Me._OptReason_0.TabIndex = 0
		Me._OptReason_0.TabStop = True
		Me._OptReason_0.Text = "Probed"
		Me._OptReason_0.UseVisualStyleBackColor = False
		Me.CmdMoveWafer.BackColor = System.Drawing.SystemColors.Control
		Me.CmdMoveWafer.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdMoveWafer.Location = New System.Drawing.Point(18, 175)
		Me.CmdMoveWafer.Name = "CmdMoveWafer"
		Me.CmdMoveWafer.Size = New System.Drawing.Size(91, 23)
		Me.CmdMoveWafer.TabIndex = 3
		Me.CmdMoveWafer.Text = "Move Wafer"
		Me.CmdMoveWafer.UseVisualStyleBackColor = True
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me._OptDestination_4)
		Me.Frame3.Controls.Add(Me._OptDestination_3)
		Me.Frame3.Controls.Add(Me._OptDestination_2)
		Me.Frame3.Controls.Add(Me._OptDestination_1)
		Me.Frame3.Controls.Add(Me._OptDestination_0)
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(172, 20)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.Size = New System.Drawing.Size(154, 137)
		Me.Frame3.TabIndex = 1
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Destination"
		Me._OptDestination_4.AutoSize = True
		Me._OptDestination_4.BackColor = System.Drawing.SystemColors.Control
		Me._OptDestination_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptDestination_4.Location = New System.Drawing.Point(12, 104)
		Me._OptDestination_4.Name = "_OptDestination_4"
		Me._OptDestination_4.Size = New System.Drawing.Size(85, 17)
		Me._OptDestination_4.TabIndex = 4
		Me._OptDestination_4.TabStop = True
		Me._OptDestination_4.Text = "Transfer Arm"
		Me._OptDestination_4.UseVisualStyleBackColor = False
		Me._OptDestination_3.AutoSize = True
		Me._OptDestination_3.BackColor = System.Drawing.SystemColors.Control
		Me._OptDestination_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptDestination_3.Location = New System.Drawing.Point(12, 83)
		Me._OptDestination_3.Name = "_OptDestination_3"
		Me._OptDestination_3.Size = New System.Drawing.Size(78, 17)
		Me._OptDestination_3.TabIndex = 3
		Me._OptDestination_3.TabStop = True
		Me._OptDestination_3.Text = "Chuck Top"
		Me._OptDestination_3.UseVisualStyleBackColor = False
		Me._OptDestination_2.AutoSize = True
		Me._OptDestination_2.BackColor = System.Drawing.SystemColors.Control
		Me._OptDestination_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptDestination_2.Location = New System.Drawing.Point(12, 62)
		Me._OptDestination_2.Name = "_OptDestination_2"
		Me._OptDestination_2.Size = New System.Drawing.Size(89, 17)
		Me._OptDestination_2.TabIndex = 2
		Me._OptDestination_2.TabStop = True
		Me._OptDestination_2.Text = "Quick Loader"
		Me._OptDestination_2.UseVisualStyleBackColor = False
		Me._OptDestination_1.AutoSize = True
		Me._OptDestination_1.BackColor = System.Drawing.SystemColors.Control
		Me._OptDestination_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptDestination_1.Location = New System.Drawing.Point(12, 41)
		Me._OptDestination_1.Name = "_OptDestination_1"
		Me._OptDestination_1.Size = New System.Drawing.Size(111, 17)
		Me._OptDestination_1.TabIndex = 1
		Me._OptDestination_1.TabStop = True
		Me._OptDestination_1.Text = "Manual Load Tray"
		Me._OptDestination_1.UseVisualStyleBackColor = False
		Me._OptDestination_0.AutoSize = True
		Me._OptDestination_0.BackColor = System.Drawing.SystemColors.Control
		Me._OptDestination_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptDestination_0.Location = New System.Drawing.Point(12, 20)
		Me._OptDestination_0.Name = "_OptDestination_0"
		Me._OptDestination_0.Size = New System.Drawing.Size(99, 17)
		Me._OptDestination_0.TabIndex = 0
		Me._OptDestination_0.TabStop = True
		Me._OptDestination_0.Text = "Prealign Station"
		Me._OptDestination_0.UseVisualStyleBackColor = False
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me._OptSource_4)
		Me.Frame2.Controls.Add(Me._OptSource_3)
		Me.Frame2.Controls.Add(Me._OptSource_2)
		Me.Frame2.Controls.Add(Me._OptSource_1)
		Me.Frame2.Controls.Add(Me._OptSource_0)
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(12, 20)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.Size = New System.Drawing.Size(154, 137)
		Me.Frame2.TabIndex = 0
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Source"
		Me._OptSource_4.AutoSize = True
		Me._OptSource_4.BackColor = System.Drawing.SystemColors.Control
		Me._OptSource_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptSource_4.Location = New System.Drawing.Point(12, 99)
		Me._OptSource_4.Name = "_OptSource_4"
		Me._OptSource_4.Size = New System.Drawing.Size(85, 17)
		Me._OptSource_4.TabIndex = 4
		Me._OptSource_4.TabStop = True
		Me._OptSource_4.Text = "Transfer Arm"
		Me._OptSource_4.UseVisualStyleBackColor = False
		Me._OptSource_3.AutoSize = True
		Me._OptSource_3.BackColor = System.Drawing.SystemColors.Control
		Me._OptSource_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptSource_3.Location = New System.Drawing.Point(12, 79)
		Me._OptSource_3.Name = "_OptSource_3"
		Me._OptSource_3.Size = New System.Drawing.Size(78, 17)
		Me._OptSource_3.TabIndex = 3
		Me._OptSource_3.TabStop = True
		Me._OptSource_3.Text = "Chuck Top"
		Me._OptSource_3.UseVisualStyleBackColor = False
		Me._OptSource_2.AutoSize = True
		Me._OptSource_2.BackColor = System.Drawing.SystemColors.Control
		Me._OptSource_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptSource_2.Location = New System.Drawing.Point(12, 59)
		Me._OptSource_2.Name = "_OptSource_2"
		Me._OptSource_2.Size = New System.Drawing.Size(89, 17)
		Me._OptSource_2.TabIndex = 2
		Me._OptSource_2.TabStop = True
		Me._OptSource_2.Text = "Quick Loader"
		Me._OptSource_2.UseVisualStyleBackColor = False
		Me._OptSource_1.AutoSize = True
		Me._OptSource_1.BackColor = System.Drawing.SystemColors.Control
		Me._OptSource_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptSource_1.Location = New System.Drawing.Point(12, 39)
		Me._OptSource_1.Name = "_OptSource_1"
		Me._OptSource_1.Size = New System.Drawing.Size(111, 17)
		Me._OptSource_1.TabIndex = 1
		Me._OptSource_1.TabStop = True
		Me._OptSource_1.Text = "Manual Load Tray"
		Me._OptSource_1.UseVisualStyleBackColor = False
		Me._OptSource_0.AutoSize = True
		Me._OptSource_0.BackColor = System.Drawing.SystemColors.Control
		Me._OptSource_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._OptSource_0.Location = New System.Drawing.Point(12, 19)
		Me._OptSource_0.Name = "_OptSource_0"
		Me._OptSource_0.Size = New System.Drawing.Size(99, 17)
		Me._OptSource_0.TabIndex = 0
		Me._OptSource_0.TabStop = True
		Me._OptSource_0.Text = "Prealign Station"
		Me._OptSource_0.UseVisualStyleBackColor = False
		Me.TxtCleanTipNWafers.AcceptsReturn = True
		Me.TxtCleanTipNWafers.BackColor = System.Drawing.SystemColors.Window
		Me.TxtCleanTipNWafers.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtCleanTipNWafers.Location = New System.Drawing.Point(192, 71)
		Me.TxtCleanTipNWafers.MaxLength = 0
		Me.TxtCleanTipNWafers.Name = "TxtCleanTipNWafers"
		Me.TxtCleanTipNWafers.Size = New System.Drawing.Size(65, 20)
		Me.TxtCleanTipNWafers.TabIndex = 4
		Me.TxtCleanTipNWafers.Text = "0"
		Me.TxtCleanTipNWafers.Visible = False
		Me.fmeAutoLogFileChange.BackColor = System.Drawing.SystemColors.Control
		Me.fmeAutoLogFileChange.Controls.Add(Me._chkAutoLogChange_0)
		Me.fmeAutoLogFileChange.Controls.Add(Me._chkAutoLogChange_1)
		Me.fmeAutoLogFileChange.Controls.Add(Me._chkAutoLogChange_2)
		Me.fmeAutoLogFileChange.Controls.Add(Me._chkAutoLogChange_3)
		Me.fmeAutoLogFileChange.Controls.Add(Me._chkAutoLogChange_4)
		Me.fmeAutoLogFileChange.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fmeAutoLogFileChange.Location = New System.Drawing.Point(10, 254)
		Me.fmeAutoLogFileChange.Name = "fmeAutoLogFileChange"
		Me.fmeAutoLogFileChange.Padding = New System.Windows.Forms.Padding(0)
		Me.fmeAutoLogFileChange.Size = New System.Drawing.Size(165, 102)
		Me.fmeAutoLogFileChange.TabIndex = 7
		Me.fmeAutoLogFileChange.TabStop = False
		Me.fmeAutoLogFileChange.Text = "Auto Log File Change"
		Me.fmeAutoLogFileChange.Visible = False
		Me._chkAutoLogChange_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkAutoLogChange_0.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me._chkAutoLogChange_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkAutoLogChange_0.Location = New System.Drawing.Point(8, 17)
		Me._chkAutoLogChange_0.Name = "_chkAutoLogChange_0"
		Me._chkAutoLogChange_0.Size = New System.Drawing.Size(143, 16)
		Me._chkAutoLogChange_0.TabIndex = 0
		Me._chkAutoLogChange_0.Text = "Every Wafer"
		Me._chkAutoLogChange_0.UseVisualStyleBackColor = False
		Me._chkAutoLogChange_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkAutoLogChange_1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me._chkAutoLogChange_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkAutoLogChange_1.Location = New System.Drawing.Point(8, 33)
		Me._chkAutoLogChange_1.Name = "_chkAutoLogChange_1"
		Me._chkAutoLogChange_1.Size = New System.Drawing.Size(143, 16)
		Me._chkAutoLogChange_1.TabIndex = 1
		Me._chkAutoLogChange_1.Text = "Every Block Type"
		Me._chkAutoLogChange_1.UseVisualStyleBackColor = False
		Me._chkAutoLogChange_2.BackColor = System.Drawing.SystemColors.Control
		Me._chkAutoLogChange_2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me._chkAutoLogChange_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkAutoLogChange_2.Location = New System.Drawing.Point(8, 49)
		Me._chkAutoLogChange_2.Name = "_chkAutoLogChange_2"
		Me._chkAutoLogChange_2.Size = New System.Drawing.Size(143, 16)
		Me._chkAutoLogChange_2.TabIndex = 2
		Me._chkAutoLogChange_2.Text = "Every Block"
		Me._chkAutoLogChange_2.UseVisualStyleBackColor = False
		Me._chkAutoLogChange_3.BackColor = System.Drawing.SystemColors.Control
		Me._chkAutoLogChange_3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me._chkAutoLogChange_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkAutoLogChange_3.Location = New System.Drawing.Point(8, 65)
		Me._chkAutoLogChange_3.Name = "_chkAutoLogChange_3"
		Me._chkAutoLogChange_3.Size = New System.Drawing.Size(143, 16)
		Me._chkAutoLogChange_3.TabIndex = 3
		Me._chkAutoLogChange_3.Text = "Every Row"
		Me._chkAutoLogChange_3.UseVisualStyleBackColor = False
		Me._chkAutoLogChange_4.BackColor = System.Drawing.SystemColors.Control
		Me._chkAutoLogChange_4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me._chkAutoLogChange_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkAutoLogChange_4.Location = New System.Drawing.Point(8, 81)
		Me._chkAutoLogChange_4.Name = "_chkAutoLogChange_4"
		Me._chkAutoLogChange_4.Size = New System.Drawing.Size(143, 16)
		Me._chkAutoLogChange_4.TabIndex = 4
		Me._chkAutoLogChange_4.Text = "Every Column"
		Me._chkAutoLogChange_4.UseVisualStyleBackColor = False
		Me.CmdCleanTipTest.BackColor = System.Drawing.SystemColors.Control
		Me.CmdCleanTipTest.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdCleanTipTest.Location = New System.Drawing.Point(10, 137)
		Me.CmdCleanTipTest.Name = "CmdCleanTipTest"
		Me.CmdCleanTipTest.Size = New System.Drawing.Size(109, 34)
		Me.CmdCleanTipTest.TabIndex = 6
		Me.CmdCleanTipTest.Text = "Clean Test"
		Me.CmdCleanTipTest.UseVisualStyleBackColor = True
		Me.ChkUnloadWafersForClean.AutoSize = True
		Me.ChkUnloadWafersForClean.BackColor = System.Drawing.SystemColors.Control
		Me.ChkUnloadWafersForClean.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkUnloadWafersForClean.Location = New System.Drawing.Point(10, 102)
		Me.ChkUnloadWafersForClean.Name = "ChkUnloadWafersForClean"
		Me.ChkUnloadWafersForClean.Size = New System.Drawing.Size(192, 17)
		Me.ChkUnloadWafersForClean.TabIndex = 5
		Me.ChkUnloadWafersForClean.Text = "Unload Wafer To Clean Probe Tips"
		Me.ChkUnloadWafersForClean.UseVisualStyleBackColor = False
		Me.ChkEnableProbeTipClean.AutoSize = True
		Me.ChkEnableProbeTipClean.BackColor = System.Drawing.SystemColors.Control
		Me.ChkEnableProbeTipClean.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkEnableProbeTipClean.Location = New System.Drawing.Point(10, 9)
		Me.ChkEnableProbeTipClean.Name = "ChkEnableProbeTipClean"
		Me.ChkEnableProbeTipClean.Size = New System.Drawing.Size(152, 17)
		Me.ChkEnableProbeTipClean.TabIndex = 0
		Me.ChkEnableProbeTipClean.Text = "Enable Probe Tip Cleaning"
		Me.ChkEnableProbeTipClean.UseVisualStyleBackColor = False
		Me.TxtCleanTipTouchdowns.AcceptsReturn = True
		Me.TxtCleanTipTouchdowns.BackColor = System.Drawing.SystemColors.Window
		Me.TxtCleanTipTouchdowns.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtCleanTipTouchdowns.Location = New System.Drawing.Point(192, 37)
		Me.TxtCleanTipTouchdowns.MaxLength = 0
		Me.TxtCleanTipTouchdowns.Name = "TxtCleanTipTouchdowns"
		Me.TxtCleanTipTouchdowns.Size = New System.Drawing.Size(65, 20)
		Me.TxtCleanTipTouchdowns.TabIndex = 2
		Me.TxtCleanTipTouchdowns.Text = "0"
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(743, 386)
		Me.Controls.Add(Me.ChkCleanEveryWafer)
		Me.Controls.Add(Me.ChkCleanTouchdowns)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.TxtCleanTipNWafers)
		Me.Controls.Add(Me.fmeAutoLogFileChange)
		Me.Controls.Add(Me.CmdCleanTipTest)
		Me.Controls.Add(Me.ChkUnloadWafersForClean)
		Me.Controls.Add(Me.ChkEnableProbeTipClean)
		Me.Controls.Add(Me.TxtCleanTipTouchdowns)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
		Me.Location = New System.Drawing.Point(4, 26)
		Me.MaximizeBox = False
		Me.Name = "frmProbeTipClean"
		Me.Text = "Probe Tip Clean Setup"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.Frame4.ResumeLayout(False)
		Me.Frame4.PerformLayout()
		Me.Frame3.ResumeLayout(False)
		Me.Frame3.PerformLayout()
		Me.Frame2.ResumeLayout(False)
		Me.Frame2.PerformLayout()
		Me.fmeAutoLogFileChange.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
