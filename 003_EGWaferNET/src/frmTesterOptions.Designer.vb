<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTesterOptions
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
	Public WithEvents _chkCH1_0 As System.Windows.Forms.CheckBox
	Public WithEvents _chkCH1_1 As System.Windows.Forms.CheckBox
	Public WithEvents CmbStep As System.Windows.Forms.ComboBox
	Public WithEvents ChkEnableStepN As System.Windows.Forms.CheckBox
	Public WithEvents LblStep As System.Windows.Forms.Label
	Public WithEvents FrmQSTTesting As System.Windows.Forms.GroupBox
	Public WithEvents _chkAutoLogChange_4 As System.Windows.Forms.CheckBox
	Public WithEvents _chkAutoLogChange_3 As System.Windows.Forms.CheckBox
	Public WithEvents _chkAutoLogChange_2 As System.Windows.Forms.CheckBox
	Public WithEvents _chkAutoLogChange_1 As System.Windows.Forms.CheckBox
	Public WithEvents _chkAutoLogChange_0 As System.Windows.Forms.CheckBox
	Public WithEvents fmeAutoLogFileChange As System.Windows.Forms.GroupBox
	Public WithEvents cmdConnect As System.Windows.Forms.Button
	Public WithEvents txtGPIBAddress As System.Windows.Forms.TextBox
	Public WithEvents cmdCloseForm As System.Windows.Forms.Button
	Public WithEvents txtDelaymS As System.Windows.Forms.TextBox
	Public WithEvents txtPreprobeXOffset As System.Windows.Forms.TextBox
	Public WithEvents txtPreprobeYOffset As System.Windows.Forms.TextBox
	Public WithEvents chkPreProbe As System.Windows.Forms.CheckBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label25 As System.Windows.Forms.Label
	Public WithEvents lblcapPreprobeOffset As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents txtWaferMapFile As System.Windows.Forms.TextBox
	Public WithEvents txtWaferSetupFile As System.Windows.Forms.TextBox
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.FrmQSTTesting = New System.Windows.Forms.GroupBox
		Me._chkCH1_0 = New System.Windows.Forms.CheckBox
		Me._chkCH1_1 = New System.Windows.Forms.CheckBox
		Me.CmbStep = New System.Windows.Forms.ComboBox
		Me.ChkEnableStepN = New System.Windows.Forms.CheckBox
		Me.LblStep = New System.Windows.Forms.Label
		Me.fmeAutoLogFileChange = New System.Windows.Forms.GroupBox
		Me._chkAutoLogChange_4 = New System.Windows.Forms.CheckBox
		Me._chkAutoLogChange_3 = New System.Windows.Forms.CheckBox
		Me._chkAutoLogChange_2 = New System.Windows.Forms.CheckBox
		Me._chkAutoLogChange_1 = New System.Windows.Forms.CheckBox
		Me._chkAutoLogChange_0 = New System.Windows.Forms.CheckBox
		Me.cmdConnect = New System.Windows.Forms.Button
		Me.txtGPIBAddress = New System.Windows.Forms.TextBox
		Me.cmdCloseForm = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.chkPreProbe = New System.Windows.Forms.CheckBox
		Me.txtPreDelaymS = New System.Windows.Forms.TextBox
		Me.Label5 = New System.Windows.Forms.Label
		Me.TxtProbeTimes = New System.Windows.Forms.TextBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.txtDelaymS = New System.Windows.Forms.TextBox
		Me.txtPreprobeXOffset = New System.Windows.Forms.TextBox
		Me.txtPreprobeYOffset = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label25 = New System.Windows.Forms.Label
		Me.lblcapPreprobeOffset = New System.Windows.Forms.Label
		Me.txtWaferMapFile = New System.Windows.Forms.TextBox
		Me.txtWaferSetupFile = New System.Windows.Forms.TextBox
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me._grpDynamic = New System.Windows.Forms.GroupBox
		Me._chkBlockNameList = New System.Windows.Forms.CheckBox
		Me._chkSuppressPerm = New System.Windows.Forms.CheckBox
		Me._chkSuppressTemp = New System.Windows.Forms.CheckBox
		Me._btnBrowse = New System.Windows.Forms.Button
		Me._txtWaferList = New System.Windows.Forms.TextBox
		Me._lblWaferList = New System.Windows.Forms.Label
		Me._chkEnableDynamic = New System.Windows.Forms.CheckBox
		Me.cmbGPIBTimeout = New System.Windows.Forms.ComboBox
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.cmbAngComp = New System.Windows.Forms.ComboBox
		Me.FrmQSTTesting.SuspendLayout()
		Me.fmeAutoLogFileChange.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me._grpDynamic.SuspendLayout()
		Me.SuspendLayout()
		'
		'FrmQSTTesting
		'
		Me.FrmQSTTesting.BackColor = System.Drawing.SystemColors.Control
		Me.FrmQSTTesting.Controls.Add(Me._chkCH1_0)
		Me.FrmQSTTesting.Controls.Add(Me._chkCH1_1)
		Me.FrmQSTTesting.Controls.Add(Me.CmbStep)
		Me.FrmQSTTesting.Controls.Add(Me.ChkEnableStepN)
		Me.FrmQSTTesting.Controls.Add(Me.LblStep)
		Me.FrmQSTTesting.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrmQSTTesting.Location = New System.Drawing.Point(336, 89)
		Me.FrmQSTTesting.Name = "FrmQSTTesting"
		Me.FrmQSTTesting.Padding = New System.Windows.Forms.Padding(0)
		Me.FrmQSTTesting.Size = New System.Drawing.Size(141, 92)
		Me.FrmQSTTesting.TabIndex = 12
		Me.FrmQSTTesting.TabStop = False
		Me.FrmQSTTesting.Text = "QST Testing"
		'
		'_chkCH1_0
		'
		Me._chkCH1_0.AutoSize = True
		Me._chkCH1_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkCH1_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkCH1_0.Location = New System.Drawing.Point(8, 48)
		Me._chkCH1_0.Name = "_chkCH1_0"
		Me._chkCH1_0.Size = New System.Drawing.Size(72, 17)
		Me._chkCH1_0.TabIndex = 2
		Me._chkCH1_0.Text = "Use CH 0"
		Me._chkCH1_0.UseVisualStyleBackColor = False
		'
		'_chkCH1_1
		'
		Me._chkCH1_1.AutoSize = True
		Me._chkCH1_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkCH1_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkCH1_1.Location = New System.Drawing.Point(8, 71)
		Me._chkCH1_1.Name = "_chkCH1_1"
		Me._chkCH1_1.Size = New System.Drawing.Size(72, 17)
		Me._chkCH1_1.TabIndex = 3
		Me._chkCH1_1.Text = "Use CH 1"
		Me._chkCH1_1.UseVisualStyleBackColor = False
		'
		'CmbStep
		'
		Me.CmbStep.BackColor = System.Drawing.SystemColors.Window
		Me.CmbStep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CmbStep.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbStep.Items.AddRange(New Object() {"1", "2"})
		Me.CmbStep.Location = New System.Drawing.Point(56, 20)
		Me.CmbStep.Name = "CmbStep"
		Me.CmbStep.Size = New System.Drawing.Size(55, 21)
		Me.CmbStep.TabIndex = 1
		'
		'ChkEnableStepN
		'
		Me.ChkEnableStepN.AutoSize = True
		Me.ChkEnableStepN.BackColor = System.Drawing.SystemColors.Control
		Me.ChkEnableStepN.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkEnableStepN.Location = New System.Drawing.Point(84, 47)
		Me.ChkEnableStepN.Name = "ChkEnableStepN"
		Me.ChkEnableStepN.Size = New System.Drawing.Size(51, 17)
		Me.ChkEnableStepN.TabIndex = 4
		Me.ChkEnableStepN.Text = "Step:"
		Me.ChkEnableStepN.UseVisualStyleBackColor = False
		Me.ChkEnableStepN.Visible = False
		'
		'LblStep
		'
		Me.LblStep.BackColor = System.Drawing.SystemColors.Control
		Me.LblStep.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblStep.Location = New System.Drawing.Point(8, 22)
		Me.LblStep.Name = "LblStep"
		Me.LblStep.Size = New System.Drawing.Size(29, 18)
		Me.LblStep.TabIndex = 0
		Me.LblStep.Text = "Step:"
		'
		'fmeAutoLogFileChange
		'
		Me.fmeAutoLogFileChange.BackColor = System.Drawing.SystemColors.Control
		Me.fmeAutoLogFileChange.Controls.Add(Me._chkAutoLogChange_4)
		Me.fmeAutoLogFileChange.Controls.Add(Me._chkAutoLogChange_3)
		Me.fmeAutoLogFileChange.Controls.Add(Me._chkAutoLogChange_2)
		Me.fmeAutoLogFileChange.Controls.Add(Me._chkAutoLogChange_1)
		Me.fmeAutoLogFileChange.Controls.Add(Me._chkAutoLogChange_0)
		Me.fmeAutoLogFileChange.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fmeAutoLogFileChange.Location = New System.Drawing.Point(168, 84)
		Me.fmeAutoLogFileChange.Name = "fmeAutoLogFileChange"
		Me.fmeAutoLogFileChange.Padding = New System.Windows.Forms.Padding(0)
		Me.fmeAutoLogFileChange.Size = New System.Drawing.Size(165, 96)
		Me.fmeAutoLogFileChange.TabIndex = 11
		Me.fmeAutoLogFileChange.TabStop = False
		Me.fmeAutoLogFileChange.Text = "Auto Log File Change"
		'
		'_chkAutoLogChange_4
		'
		Me._chkAutoLogChange_4.BackColor = System.Drawing.SystemColors.Control
		Me._chkAutoLogChange_4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me._chkAutoLogChange_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkAutoLogChange_4.Location = New System.Drawing.Point(8, 76)
		Me._chkAutoLogChange_4.Name = "_chkAutoLogChange_4"
		Me._chkAutoLogChange_4.Size = New System.Drawing.Size(143, 16)
		Me._chkAutoLogChange_4.TabIndex = 4
		Me._chkAutoLogChange_4.Text = "Every Column"
		Me._chkAutoLogChange_4.UseVisualStyleBackColor = False
		'
		'_chkAutoLogChange_3
		'
		Me._chkAutoLogChange_3.BackColor = System.Drawing.SystemColors.Control
		Me._chkAutoLogChange_3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me._chkAutoLogChange_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkAutoLogChange_3.Location = New System.Drawing.Point(8, 61)
		Me._chkAutoLogChange_3.Name = "_chkAutoLogChange_3"
		Me._chkAutoLogChange_3.Size = New System.Drawing.Size(143, 16)
		Me._chkAutoLogChange_3.TabIndex = 3
		Me._chkAutoLogChange_3.Text = "Every Row"
		Me._chkAutoLogChange_3.UseVisualStyleBackColor = False
		'
		'_chkAutoLogChange_2
		'
		Me._chkAutoLogChange_2.BackColor = System.Drawing.SystemColors.Control
		Me._chkAutoLogChange_2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me._chkAutoLogChange_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkAutoLogChange_2.Location = New System.Drawing.Point(8, 46)
		Me._chkAutoLogChange_2.Name = "_chkAutoLogChange_2"
		Me._chkAutoLogChange_2.Size = New System.Drawing.Size(143, 16)
		Me._chkAutoLogChange_2.TabIndex = 2
		Me._chkAutoLogChange_2.Text = "Every Block"
		Me._chkAutoLogChange_2.UseVisualStyleBackColor = False
		'
		'_chkAutoLogChange_1
		'
		Me._chkAutoLogChange_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkAutoLogChange_1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me._chkAutoLogChange_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkAutoLogChange_1.Location = New System.Drawing.Point(8, 32)
		Me._chkAutoLogChange_1.Name = "_chkAutoLogChange_1"
		Me._chkAutoLogChange_1.Size = New System.Drawing.Size(143, 16)
		Me._chkAutoLogChange_1.TabIndex = 1
		Me._chkAutoLogChange_1.Text = "Every Block Type"
		Me._chkAutoLogChange_1.UseVisualStyleBackColor = False
		'
		'_chkAutoLogChange_0
		'
		Me._chkAutoLogChange_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkAutoLogChange_0.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
		Me._chkAutoLogChange_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkAutoLogChange_0.Location = New System.Drawing.Point(8, 17)
		Me._chkAutoLogChange_0.Name = "_chkAutoLogChange_0"
		Me._chkAutoLogChange_0.Size = New System.Drawing.Size(143, 16)
		Me._chkAutoLogChange_0.TabIndex = 0
		Me._chkAutoLogChange_0.Text = "Every Wafer"
		Me._chkAutoLogChange_0.UseVisualStyleBackColor = False
		'
		'cmdConnect
		'
		Me.cmdConnect.BackColor = System.Drawing.SystemColors.Control
		Me.cmdConnect.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdConnect.Location = New System.Drawing.Point(300, 9)
		Me.cmdConnect.Name = "cmdConnect"
		Me.cmdConnect.Size = New System.Drawing.Size(145, 21)
		Me.cmdConnect.TabIndex = 4
		Me.cmdConnect.Text = "Connect"
		Me.cmdConnect.UseVisualStyleBackColor = True
		'
		'txtGPIBAddress
		'
		Me.txtGPIBAddress.AcceptsReturn = True
		Me.txtGPIBAddress.BackColor = System.Drawing.SystemColors.Window
		Me.txtGPIBAddress.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtGPIBAddress.Location = New System.Drawing.Point(99, 10)
		Me.txtGPIBAddress.MaxLength = 0
		Me.txtGPIBAddress.Name = "txtGPIBAddress"
		Me.txtGPIBAddress.Size = New System.Drawing.Size(60, 20)
		Me.txtGPIBAddress.TabIndex = 1
		Me.txtGPIBAddress.Text = "2"
		'
		'cmdCloseForm
		'
		Me.cmdCloseForm.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCloseForm.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCloseForm.Location = New System.Drawing.Point(372, 343)
		Me.cmdCloseForm.Name = "cmdCloseForm"
		Me.cmdCloseForm.Size = New System.Drawing.Size(105, 23)
		Me.cmdCloseForm.TabIndex = 16
		Me.cmdCloseForm.Text = "Close"
		Me.cmdCloseForm.UseVisualStyleBackColor = True
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.chkPreProbe)
		Me.Frame1.Controls.Add(Me.txtPreDelaymS)
		Me.Frame1.Controls.Add(Me.Label5)
		Me.Frame1.Controls.Add(Me.TxtProbeTimes)
		Me.Frame1.Controls.Add(Me.Label1)
		Me.Frame1.Controls.Add(Me.txtDelaymS)
		Me.Frame1.Controls.Add(Me.txtPreprobeXOffset)
		Me.Frame1.Controls.Add(Me.txtPreprobeYOffset)
		Me.Frame1.Controls.Add(Me.Label4)
		Me.Frame1.Controls.Add(Me.Label25)
		Me.Frame1.Controls.Add(Me.lblcapPreprobeOffset)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(14, 84)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.Size = New System.Drawing.Size(149, 139)
		Me.Frame1.TabIndex = 10
		Me.Frame1.TabStop = False
		'
		'chkPreProbe
		'
		Me.chkPreProbe.AutoSize = True
		Me.chkPreProbe.BackColor = System.Drawing.SystemColors.Control
		Me.chkPreProbe.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPreProbe.Location = New System.Drawing.Point(3, 0)
		Me.chkPreProbe.Name = "chkPreProbe"
		Me.chkPreProbe.Size = New System.Drawing.Size(70, 17)
		Me.chkPreProbe.TabIndex = 9
		Me.chkPreProbe.Text = "PreProbe"
		Me.chkPreProbe.UseVisualStyleBackColor = False
		'
		'txtPreDelaymS
		'
		Me.txtPreDelaymS.Location = New System.Drawing.Point(90, 64)
		Me.txtPreDelaymS.Name = "txtPreDelaymS"
		Me.txtPreDelaymS.Size = New System.Drawing.Size(55, 20)
		Me.txtPreDelaymS.TabIndex = 6
		Me.txtPreDelaymS.Text = "100"
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.Location = New System.Drawing.Point(4, 67)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(80, 13)
		Me.Label5.TabIndex = 5
		Me.Label5.Text = "Pre-Delay (mS):"
		'
		'TxtProbeTimes
		'
		Me.TxtProbeTimes.Location = New System.Drawing.Point(90, 108)
		Me.TxtProbeTimes.Name = "TxtProbeTimes"
		Me.TxtProbeTimes.Size = New System.Drawing.Size(55, 20)
		Me.TxtProbeTimes.TabIndex = 10
		Me.TxtProbeTimes.Text = "1"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(25, 111)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(59, 13)
		Me.Label1.TabIndex = 9
		Me.Label1.Text = "# Of Times"
		'
		'txtDelaymS
		'
		Me.txtDelaymS.AcceptsReturn = True
		Me.txtDelaymS.BackColor = System.Drawing.SystemColors.Window
		Me.txtDelaymS.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDelaymS.Location = New System.Drawing.Point(90, 86)
		Me.txtDelaymS.MaxLength = 0
		Me.txtDelaymS.Name = "txtDelaymS"
		Me.txtDelaymS.Size = New System.Drawing.Size(55, 20)
		Me.txtDelaymS.TabIndex = 8
		Me.txtDelaymS.Text = "100"

		'
		'txtPreprobeXOffset
		'
		Me.txtPreprobeXOffset.AcceptsReturn = True
		Me.txtPreprobeXOffset.BackColor = System.Drawing.SystemColors.Window
		Me.txtPreprobeXOffset.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPreprobeXOffset.Location = New System.Drawing.Point(90, 20)
		Me.txtPreprobeXOffset.MaxLength = 0
		Me.txtPreprobeXOffset.Name = "txtPreprobeXOffset"
		Me.txtPreprobeXOffset.Size = New System.Drawing.Size(55, 20)
		Me.txtPreprobeXOffset.TabIndex = 2
		Me.txtPreprobeXOffset.Text = "0"
		'
		'txtPreprobeYOffset
		'
		Me.txtPreprobeYOffset.AcceptsReturn = True
		Me.txtPreprobeYOffset.BackColor = System.Drawing.SystemColors.Window
		Me.txtPreprobeYOffset.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPreprobeYOffset.Location = New System.Drawing.Point(90, 42)
		Me.txtPreprobeYOffset.MaxLength = 0
		Me.txtPreprobeYOffset.Name = "txtPreprobeYOffset"
		Me.txtPreprobeYOffset.Size = New System.Drawing.Size(55, 20)
		Me.txtPreprobeYOffset.TabIndex = 4
		Me.txtPreprobeYOffset.Text = "0"
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(36, 27)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(55, 16)
		Me.Label4.TabIndex = 1
		Me.Label4.Text = "X Offset:"
		'
		'Label25
		'
		Me.Label25.AutoSize = True
		Me.Label25.BackColor = System.Drawing.SystemColors.Control
		Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label25.Location = New System.Drawing.Point(4, 89)
		Me.Label25.Name = "Label25"
		Me.Label25.Size = New System.Drawing.Size(82, 13)
		Me.Label25.TabIndex = 7
		Me.Label25.Text = "Post-Delay (mS)"
		'
		'lblcapPreprobeOffset
		'
		Me.lblcapPreprobeOffset.AutoSize = True
		Me.lblcapPreprobeOffset.BackColor = System.Drawing.SystemColors.Control
		Me.lblcapPreprobeOffset.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblcapPreprobeOffset.Location = New System.Drawing.Point(37, 45)
		Me.lblcapPreprobeOffset.Name = "lblcapPreprobeOffset"
		Me.lblcapPreprobeOffset.Size = New System.Drawing.Size(48, 13)
		Me.lblcapPreprobeOffset.TabIndex = 3
		Me.lblcapPreprobeOffset.Text = "Y Offset:"
		'
		'txtWaferMapFile
		'
		Me.txtWaferMapFile.AcceptsReturn = True
		Me.txtWaferMapFile.BackColor = System.Drawing.SystemColors.Window
		Me.txtWaferMapFile.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtWaferMapFile.Location = New System.Drawing.Point(156, 56)
		Me.txtWaferMapFile.MaxLength = 0
		Me.txtWaferMapFile.Name = "txtWaferMapFile"
		Me.txtWaferMapFile.Size = New System.Drawing.Size(289, 20)
		Me.txtWaferMapFile.TabIndex = 8
		'
		'txtWaferSetupFile
		'
		Me.txtWaferSetupFile.AcceptsReturn = True
		Me.txtWaferSetupFile.BackColor = System.Drawing.SystemColors.Window
		Me.txtWaferSetupFile.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtWaferSetupFile.Location = New System.Drawing.Point(156, 34)
		Me.txtWaferSetupFile.MaxLength = 0
		Me.txtWaferSetupFile.Name = "txtWaferSetupFile"
		Me.txtWaferSetupFile.Size = New System.Drawing.Size(289, 20)
		Me.txtWaferSetupFile.TabIndex = 6
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(23, 13)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(73, 13)
		Me.Label6.TabIndex = 0
		Me.Label6.Text = "GPIB Address"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(23, 37)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(126, 13)
		Me.Label2.TabIndex = 5
		Me.Label2.Text = "Default Wafer Setup File:"
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(23, 59)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(119, 13)
		Me.Label3.TabIndex = 7
		Me.Label3.Text = "Default Wafer Map File:"
		'
		'_grpDynamic
		'
		Me._grpDynamic.Controls.Add(Me._chkBlockNameList)
		Me._grpDynamic.Controls.Add(Me._chkSuppressPerm)
		Me._grpDynamic.Controls.Add(Me._chkSuppressTemp)
		Me._grpDynamic.Controls.Add(Me._btnBrowse)
		Me._grpDynamic.Controls.Add(Me._txtWaferList)
		Me._grpDynamic.Controls.Add(Me._lblWaferList)
		Me._grpDynamic.Controls.Add(Me._chkEnableDynamic)
		Me._grpDynamic.Location = New System.Drawing.Point(14, 229)
		Me._grpDynamic.Name = "_grpDynamic"
		Me._grpDynamic.Size = New System.Drawing.Size(463, 108)
		Me._grpDynamic.TabIndex = 15
		Me._grpDynamic.TabStop = False
		Me._grpDynamic.Text = "Dynamic Device Selection"
		'
		'_chkBlockNameList
		'
		Me._chkBlockNameList.AutoSize = True
		Me._chkBlockNameList.Location = New System.Drawing.Point(6, 85)
		Me._chkBlockNameList.Name = "_chkBlockNameList"
		Me._chkBlockNameList.Size = New System.Drawing.Size(200, 17)
		Me._chkBlockNameList.TabIndex = 5
		Me._chkBlockNameList.Text = "Generate Block List With Wafer Map"
		Me._chkBlockNameList.UseVisualStyleBackColor = True
		'
		'_chkSuppressPerm
		'
		Me._chkSuppressPerm.AutoSize = True
		Me._chkSuppressPerm.Location = New System.Drawing.Point(200, 62)
		Me._chkSuppressPerm.Name = "_chkSuppressPerm"
		Me._chkSuppressPerm.Size = New System.Drawing.Size(180, 17)
		Me._chkSuppressPerm.TabIndex = 6
		Me._chkSuppressPerm.Text = "Suppress Warning (Permanently)"
		Me._chkSuppressPerm.UseVisualStyleBackColor = True
		'
		'_chkSuppressTemp
		'
		Me._chkSuppressTemp.AutoSize = True
		Me._chkSuppressTemp.Location = New System.Drawing.Point(6, 62)
		Me._chkSuppressTemp.Name = "_chkSuppressTemp"
		Me._chkSuppressTemp.Size = New System.Drawing.Size(176, 17)
		Me._chkSuppressTemp.TabIndex = 4
		Me._chkSuppressTemp.Text = "Suppress Warning (Temporarily)"
		Me._chkSuppressTemp.UseVisualStyleBackColor = True
		'
		'_btnBrowse
		'
		Me._btnBrowse.Location = New System.Drawing.Point(382, 34)
		Me._btnBrowse.Name = "_btnBrowse"
		Me._btnBrowse.Size = New System.Drawing.Size(75, 23)
		Me._btnBrowse.TabIndex = 3
		Me._btnBrowse.Text = "Browse"
		Me._btnBrowse.UseVisualStyleBackColor = True
		'
		'_txtWaferList
		'
		Me._txtWaferList.Location = New System.Drawing.Point(89, 36)
		Me._txtWaferList.Name = "_txtWaferList"
		Me._txtWaferList.ReadOnly = True
		Me._txtWaferList.Size = New System.Drawing.Size(287, 20)
		Me._txtWaferList.TabIndex = 2
		'
		'_lblWaferList
		'
		Me._lblWaferList.AutoSize = True
		Me._lblWaferList.Location = New System.Drawing.Point(6, 39)
		Me._lblWaferList.Name = "_lblWaferList"
		Me._lblWaferList.Size = New System.Drawing.Size(77, 13)
		Me._lblWaferList.TabIndex = 1
		Me._lblWaferList.Text = "Wafer List File:"
		'
		'_chkEnableDynamic
		'
		Me._chkEnableDynamic.AutoSize = True
		Me._chkEnableDynamic.Location = New System.Drawing.Point(6, 19)
		Me._chkEnableDynamic.Name = "_chkEnableDynamic"
		Me._chkEnableDynamic.Size = New System.Drawing.Size(187, 17)
		Me._chkEnableDynamic.TabIndex = 0
		Me._chkEnableDynamic.Text = "Enable Dynamic Device Selection"
		Me._chkEnableDynamic.UseVisualStyleBackColor = True
		'
		'cmbGPIBTimeout
		'
		Me.cmbGPIBTimeout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbGPIBTimeout.FormattingEnabled = True
		Me.cmbGPIBTimeout.Items.AddRange(New Object() {"None", "10 uSec", "30 uSec", "100 uSec", "300 uSec", "1 mSec", "3 mSec", "10 mSec", "30 mSec", "100 mSec", "300 mSec", "1 Sec", "3 Sec", "10 Sec", "30 Sec", "100 Sec", "300 Sec", "1000 Sec"})
		Me.cmbGPIBTimeout.Location = New System.Drawing.Point(225, 10)
		Me.cmbGPIBTimeout.Name = "cmbGPIBTimeout"
		Me.cmbGPIBTimeout.Size = New System.Drawing.Size(69, 21)
		Me.cmbGPIBTimeout.TabIndex = 3
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.Location = New System.Drawing.Point(173, 13)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(45, 13)
		Me.Label7.TabIndex = 2
		Me.Label7.Text = "Timeout"
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.Location = New System.Drawing.Point(173, 195)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(104, 13)
		Me.Label8.TabIndex = 13
		Me.Label8.Text = "Angle Compensation"
		'
		'cmbAngComp
		'
		Me.cmbAngComp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbAngComp.FormattingEnabled = True
		Me.cmbAngComp.Items.AddRange(New Object() {"0 - Enabled", "1 - Disabled"})
		Me.cmbAngComp.Location = New System.Drawing.Point(300, 191)
		Me.cmbAngComp.Name = "cmbAngComp"
		Me.cmbAngComp.Size = New System.Drawing.Size(121, 21)
		Me.cmbAngComp.TabIndex = 14
		'
		'frmTesterOptions
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(486, 373)
		Me.Controls.Add(Me.cmbAngComp)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.cmbGPIBTimeout)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me._grpDynamic)
		Me.Controls.Add(Me.FrmQSTTesting)
		Me.Controls.Add(Me.fmeAutoLogFileChange)
		Me.Controls.Add(Me.cmdConnect)
		Me.Controls.Add(Me.txtGPIBAddress)
		Me.Controls.Add(Me.cmdCloseForm)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.txtWaferMapFile)
		Me.Controls.Add(Me.txtWaferSetupFile)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label3)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
		Me.Location = New System.Drawing.Point(4, 30)
		Me.MaximizeBox = False
		Me.Name = "frmTesterOptions"
		Me.Text = "Tester Options"
		Me.FrmQSTTesting.ResumeLayout(False)
		Me.FrmQSTTesting.PerformLayout()
		Me.fmeAutoLogFileChange.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me._grpDynamic.ResumeLayout(False)
		Me._grpDynamic.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents TxtProbeTimes As System.Windows.Forms.TextBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents txtPreDelaymS As System.Windows.Forms.TextBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents _grpDynamic As System.Windows.Forms.GroupBox
	Friend WithEvents _chkBlockNameList As System.Windows.Forms.CheckBox
	Friend WithEvents _chkSuppressPerm As System.Windows.Forms.CheckBox
	Friend WithEvents _chkSuppressTemp As System.Windows.Forms.CheckBox
	Friend WithEvents _btnBrowse As System.Windows.Forms.Button
	Friend WithEvents _txtWaferList As System.Windows.Forms.TextBox
	Friend WithEvents _lblWaferList As System.Windows.Forms.Label
	Friend WithEvents _chkEnableDynamic As System.Windows.Forms.CheckBox
	Friend WithEvents cmbGPIBTimeout As System.Windows.Forms.ComboBox
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents cmbAngComp As System.Windows.Forms.ComboBox
#End Region 
End Class
