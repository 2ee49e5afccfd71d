<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProbeCardAlign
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents CmdMoveToXYPosition As System.Windows.Forms.Button
	Public WithEvents txtXStep As System.Windows.Forms.TextBox
	Public WithEvents _CmdMoveX_0 As System.Windows.Forms.Button
	Public WithEvents _CmdMoveX_1 As System.Windows.Forms.Button
    Public WithEvents txtXPos As System.Windows.Forms.TextBox
	Public WithEvents txtYStep As System.Windows.Forms.TextBox
	Public WithEvents _CmdMoveY_0 As System.Windows.Forms.Button
    Public WithEvents txtYPos As System.Windows.Forms.TextBox
	Public WithEvents _CmdMoveY_1 As System.Windows.Forms.Button
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents FrmMove As System.Windows.Forms.GroupBox
	Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Public WithEvents txtSoakTime As System.Windows.Forms.TextBox
	Public WithEvents cmdSoak As System.Windows.Forms.CheckBox
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents CmbMeasureType As System.Windows.Forms.ComboBox
	Public WithEvents cmdGetResistance As System.Windows.Forms.Button
	Public WithEvents cmbUPDown As System.Windows.Forms.ComboBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents _lblRes_0 As System.Windows.Forms.Label
	Public WithEvents _lblRes_1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdSetZPos As System.Windows.Forms.Button
	Public WithEvents txtZPos As System.Windows.Forms.TextBox
	Public WithEvents txtZStep As System.Windows.Forms.TextBox
	Public WithEvents cmdUnprobe As System.Windows.Forms.Button
	Public WithEvents cmdProbe As System.Windows.Forms.Button
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents fmeProbeAlign As System.Windows.Forms.GroupBox
	Public WithEvents cmdVideo As System.Windows.Forms.CheckBox
    Friend WithEvents BtnProbeCardChange As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnProbeCardChange = New System.Windows.Forms.Button()
        Me.FrmMove = New System.Windows.Forms.GroupBox()
        Me.CmdMoveToXYPosition = New System.Windows.Forms.Button()
        Me.txtXStep = New System.Windows.Forms.TextBox()
        Me._CmdMoveX_0 = New System.Windows.Forms.Button()
        Me._CmdMoveX_1 = New System.Windows.Forms.Button()
        Me.txtXPos = New System.Windows.Forms.TextBox()
        Me.txtYStep = New System.Windows.Forms.TextBox()
        Me._CmdMoveY_0 = New System.Windows.Forms.Button()
        Me.txtYPos = New System.Windows.Forms.TextBox()
        Me._CmdMoveY_1 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.txtSoakTime = New System.Windows.Forms.TextBox()
        Me.cmdSoak = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.CmbMeasureType = New System.Windows.Forms.ComboBox()
        Me.cmdGetResistance = New System.Windows.Forms.Button()
        Me.cmbUPDown = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me._lblRes_0 = New System.Windows.Forms.Label()
        Me._lblRes_1 = New System.Windows.Forms.Label()
        Me.fmeProbeAlign = New System.Windows.Forms.GroupBox()
        Me.cmdSetZPos = New System.Windows.Forms.Button()
        Me.txtZPos = New System.Windows.Forms.TextBox()
        Me.txtZStep = New System.Windows.Forms.TextBox()
        Me.cmdUnprobe = New System.Windows.Forms.Button()
        Me.cmdProbe = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdVideo = New System.Windows.Forms.CheckBox()
        Me.FrmMove.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.fmeProbeAlign.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnProbeCardChange
        '
        Me.BtnProbeCardChange.Location = New System.Drawing.Point(12, 385)
        Me.BtnProbeCardChange.Name = "BtnProbeCardChange"
        Me.BtnProbeCardChange.Size = New System.Drawing.Size(109, 31)
        Me.BtnProbeCardChange.TabIndex = 4
        Me.BtnProbeCardChange.Text = "Probe Card Change"
        Me.ToolTip1.SetToolTip(Me.BtnProbeCardChange, "If Probe Card Changed, Click to Adjust Probe Card Offset")
        Me.BtnProbeCardChange.UseVisualStyleBackColor = True
        '
        'FrmMove
        '
        Me.FrmMove.BackColor = System.Drawing.SystemColors.Control
        Me.FrmMove.Controls.Add(Me.CmdMoveToXYPosition)
        Me.FrmMove.Controls.Add(Me.txtXStep)
        Me.FrmMove.Controls.Add(Me._CmdMoveX_0)
        Me.FrmMove.Controls.Add(Me._CmdMoveX_1)
        Me.FrmMove.Controls.Add(Me.txtXPos)
        Me.FrmMove.Controls.Add(Me.txtYStep)
        Me.FrmMove.Controls.Add(Me._CmdMoveY_0)
        Me.FrmMove.Controls.Add(Me.txtYPos)
        Me.FrmMove.Controls.Add(Me._CmdMoveY_1)
        Me.FrmMove.Controls.Add(Me.Label6)
        Me.FrmMove.Controls.Add(Me.Label7)
        Me.FrmMove.Controls.Add(Me.Label8)
        Me.FrmMove.Controls.Add(Me.Label9)
        Me.FrmMove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmMove.Location = New System.Drawing.Point(12, 187)
        Me.FrmMove.Name = "FrmMove"
        Me.FrmMove.Padding = New System.Windows.Forms.Padding(0)
        Me.FrmMove.Size = New System.Drawing.Size(409, 103)
        Me.FrmMove.TabIndex = 2
        Me.FrmMove.TabStop = False
        Me.FrmMove.Text = "Move "
        '
        'CmdMoveToXYPosition
        '
        Me.CmdMoveToXYPosition.BackColor = System.Drawing.SystemColors.Control
        Me.CmdMoveToXYPosition.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdMoveToXYPosition.Location = New System.Drawing.Point(4, 71)
        Me.CmdMoveToXYPosition.Name = "CmdMoveToXYPosition"
        Me.CmdMoveToXYPosition.Size = New System.Drawing.Size(71, 29)
        Me.CmdMoveToXYPosition.TabIndex = 4
        Me.CmdMoveToXYPosition.Text = "MoveToXY"
        Me.CmdMoveToXYPosition.UseVisualStyleBackColor = True
        '
        'txtXStep
        '
        Me.txtXStep.AcceptsReturn = True
        Me.txtXStep.BackColor = System.Drawing.SystemColors.Window
        Me.txtXStep.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXStep.Location = New System.Drawing.Point(72, 22)
        Me.txtXStep.MaxLength = 0
        Me.txtXStep.Name = "txtXStep"
        Me.txtXStep.Size = New System.Drawing.Size(79, 20)
        Me.txtXStep.TabIndex = 1
        Me.txtXStep.Text = "10"
        '
        '_CmdMoveX_0
        '
        Me._CmdMoveX_0.BackColor = System.Drawing.SystemColors.Control
        Me._CmdMoveX_0.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._CmdMoveX_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdMoveX_0.Location = New System.Drawing.Point(157, 15)
        Me._CmdMoveX_0.Name = "_CmdMoveX_0"
        Me._CmdMoveX_0.Size = New System.Drawing.Size(40, 27)
        Me._CmdMoveX_0.TabIndex = 5
        Me._CmdMoveX_0.Text = "<"
        Me._CmdMoveX_0.UseVisualStyleBackColor = True
        '
        '_CmdMoveX_1
        '
        Me._CmdMoveX_1.BackColor = System.Drawing.SystemColors.Control
        Me._CmdMoveX_1.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._CmdMoveX_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdMoveX_1.Location = New System.Drawing.Point(157, 50)
        Me._CmdMoveX_1.Name = "_CmdMoveX_1"
        Me._CmdMoveX_1.Size = New System.Drawing.Size(40, 27)
        Me._CmdMoveX_1.TabIndex = 6
        Me._CmdMoveX_1.Text = ">"
        Me._CmdMoveX_1.UseVisualStyleBackColor = True
        '
        'txtXPos
        '
        Me.txtXPos.AcceptsReturn = True
        Me.txtXPos.BackColor = System.Drawing.SystemColors.Window
        Me.txtXPos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtXPos.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXPos.Location = New System.Drawing.Point(73, 50)
        Me.txtXPos.MaxLength = 0
        Me.txtXPos.Name = "txtXPos"
        Me.txtXPos.ReadOnly = True
        Me.txtXPos.Size = New System.Drawing.Size(79, 20)
        Me.txtXPos.TabIndex = 3
        '
        'txtYStep
        '
        Me.txtYStep.AcceptsReturn = True
        Me.txtYStep.BackColor = System.Drawing.SystemColors.Window
        Me.txtYStep.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtYStep.Location = New System.Drawing.Point(272, 22)
        Me.txtYStep.MaxLength = 0
        Me.txtYStep.Name = "txtYStep"
        Me.txtYStep.Size = New System.Drawing.Size(79, 20)
        Me.txtYStep.TabIndex = 8
        Me.txtYStep.Text = "10"
        '
        '_CmdMoveY_0
        '
        Me._CmdMoveY_0.BackColor = System.Drawing.SystemColors.Control
        Me._CmdMoveY_0.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._CmdMoveY_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdMoveY_0.Location = New System.Drawing.Point(357, 15)
        Me._CmdMoveY_0.Name = "_CmdMoveY_0"
        Me._CmdMoveY_0.Size = New System.Drawing.Size(40, 27)
        Me._CmdMoveY_0.TabIndex = 11
        Me._CmdMoveY_0.Text = "^"
        Me._CmdMoveY_0.UseVisualStyleBackColor = True
        '
        'txtYPos
        '
        Me.txtYPos.AcceptsReturn = True
        Me.txtYPos.BackColor = System.Drawing.SystemColors.Window
        Me.txtYPos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtYPos.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtYPos.Location = New System.Drawing.Point(272, 50)
        Me.txtYPos.MaxLength = 0
        Me.txtYPos.Name = "txtYPos"
        Me.txtYPos.ReadOnly = True
        Me.txtYPos.Size = New System.Drawing.Size(79, 20)
        Me.txtYPos.TabIndex = 10
        '
        '_CmdMoveY_1
        '
        Me._CmdMoveY_1.BackColor = System.Drawing.SystemColors.Control
        Me._CmdMoveY_1.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._CmdMoveY_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdMoveY_1.Location = New System.Drawing.Point(357, 50)
        Me._CmdMoveY_1.Name = "_CmdMoveY_1"
        Me._CmdMoveY_1.Size = New System.Drawing.Size(40, 29)
        Me._CmdMoveY_1.TabIndex = 12
        Me._CmdMoveY_1.Text = "v"
        Me._CmdMoveY_1.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(8, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 16)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "X-Step (um) :"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(208, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 16)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Y-Step (um) :"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(34, 52)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 16)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "X Pos :"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(234, 52)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 16)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "Y Pos :"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.ProgressBar1)
        Me.Frame2.Controls.Add(Me.txtSoakTime)
        Me.Frame2.Controls.Add(Me.cmdSoak)
        Me.Frame2.Controls.Add(Me.Label5)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(10, 296)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.Size = New System.Drawing.Size(407, 83)
        Me.Frame2.TabIndex = 3
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Soak"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 48)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(171, 25)
        Me.ProgressBar1.TabIndex = 2
        Me.ProgressBar1.Visible = False
        '
        'txtSoakTime
        '
        Me.txtSoakTime.AcceptsReturn = True
        Me.txtSoakTime.BackColor = System.Drawing.SystemColors.Window
        Me.txtSoakTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSoakTime.Location = New System.Drawing.Point(106, 19)
        Me.txtSoakTime.MaxLength = 0
        Me.txtSoakTime.Name = "txtSoakTime"
        Me.txtSoakTime.Size = New System.Drawing.Size(79, 20)
        Me.txtSoakTime.TabIndex = 1
        Me.txtSoakTime.Text = "10"
        '
        'cmdSoak
        '
        Me.cmdSoak.Location = New System.Drawing.Point(218, 17)
        Me.cmdSoak.Name = "cmdSoak"
        Me.cmdSoak.Size = New System.Drawing.Size(159, 27)
        Me.cmdSoak.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(12, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(91, 18)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Soak Time (min)"
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(312, 387)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(105, 29)
        Me.cmdClose.TabIndex = 6
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.CmbMeasureType)
        Me.Frame1.Controls.Add(Me.cmdGetResistance)
        Me.Frame1.Controls.Add(Me.cmbUPDown)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me._lblRes_0)
        Me.Frame1.Controls.Add(Me._lblRes_1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(12, 7)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.Size = New System.Drawing.Size(407, 76)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Measure Resistance"
        '
        'CmbMeasureType
        '
        Me.CmbMeasureType.BackColor = System.Drawing.SystemColors.Window
        Me.CmbMeasureType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMeasureType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbMeasureType.Location = New System.Drawing.Point(8, 45)
        Me.CmbMeasureType.Name = "CmbMeasureType"
        Me.CmbMeasureType.Size = New System.Drawing.Size(99, 21)
        Me.CmbMeasureType.TabIndex = 1
        Me.CmbMeasureType.Visible = False
        '
        'cmdGetResistance
        '
        Me.cmdGetResistance.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGetResistance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGetResistance.Location = New System.Drawing.Point(116, 20)
        Me.cmdGetResistance.Name = "cmdGetResistance"
        Me.cmdGetResistance.Size = New System.Drawing.Size(113, 21)
        Me.cmdGetResistance.TabIndex = 2
        Me.cmdGetResistance.Text = "Get Resistance"
        Me.cmdGetResistance.UseVisualStyleBackColor = True
        '
        'cmbUPDown
        '
        Me.cmbUPDown.BackColor = System.Drawing.SystemColors.Window
        Me.cmbUPDown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUPDown.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbUPDown.Items.AddRange(New Object() {"none", "UP", "DOWN", "2PT"})
        Me.cmbUPDown.Location = New System.Drawing.Point(8, 20)
        Me.cmbUPDown.Name = "cmbUPDown"
        Me.cmbUPDown.Size = New System.Drawing.Size(99, 21)
        Me.cmbUPDown.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(314, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "CH 1"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(244, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "CH 0"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblRes_0
        '
        Me._lblRes_0.BackColor = System.Drawing.SystemColors.Window
        Me._lblRes_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblRes_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblRes_0.Location = New System.Drawing.Point(244, 32)
        Me._lblRes_0.Name = "_lblRes_0"
        Me._lblRes_0.Size = New System.Drawing.Size(65, 16)
        Me._lblRes_0.TabIndex = 4
        Me._lblRes_0.Text = "000.0"
        Me._lblRes_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblRes_1
        '
        Me._lblRes_1.BackColor = System.Drawing.SystemColors.Window
        Me._lblRes_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblRes_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblRes_1.Location = New System.Drawing.Point(314, 32)
        Me._lblRes_1.Name = "_lblRes_1"
        Me._lblRes_1.Size = New System.Drawing.Size(65, 16)
        Me._lblRes_1.TabIndex = 6
        Me._lblRes_1.Text = "000.0"
        Me._lblRes_1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'fmeProbeAlign
        '
        Me.fmeProbeAlign.BackColor = System.Drawing.SystemColors.Control
        Me.fmeProbeAlign.Controls.Add(Me.cmdSetZPos)
        Me.fmeProbeAlign.Controls.Add(Me.txtZPos)
        Me.fmeProbeAlign.Controls.Add(Me.txtZStep)
        Me.fmeProbeAlign.Controls.Add(Me.cmdUnprobe)
        Me.fmeProbeAlign.Controls.Add(Me.cmdProbe)
        Me.fmeProbeAlign.Controls.Add(Me.Label4)
        Me.fmeProbeAlign.Controls.Add(Me.Label3)
        Me.fmeProbeAlign.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fmeProbeAlign.Location = New System.Drawing.Point(12, 89)
        Me.fmeProbeAlign.Name = "fmeProbeAlign"
        Me.fmeProbeAlign.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeProbeAlign.Size = New System.Drawing.Size(407, 92)
        Me.fmeProbeAlign.TabIndex = 1
        Me.fmeProbeAlign.TabStop = False
        Me.fmeProbeAlign.Text = "Probe Card Alignment"
        '
        'cmdSetZPos
        '
        Me.cmdSetZPos.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSetZPos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetZPos.Location = New System.Drawing.Point(252, 33)
        Me.cmdSetZPos.Name = "cmdSetZPos"
        Me.cmdSetZPos.Size = New System.Drawing.Size(117, 27)
        Me.cmdSetZPos.TabIndex = 6
        Me.cmdSetZPos.Text = "Set Z Pos"
        Me.cmdSetZPos.UseVisualStyleBackColor = True
        '
        'txtZPos
        '
        Me.txtZPos.AcceptsReturn = True
        Me.txtZPos.BackColor = System.Drawing.SystemColors.Window
        Me.txtZPos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZPos.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZPos.Location = New System.Drawing.Point(76, 50)
        Me.txtZPos.MaxLength = 0
        Me.txtZPos.Name = "txtZPos"
        Me.txtZPos.ReadOnly = True
        Me.txtZPos.Size = New System.Drawing.Size(79, 20)
        Me.txtZPos.TabIndex = 3
        '
        'txtZStep
        '
        Me.txtZStep.AcceptsReturn = True
        Me.txtZStep.BackColor = System.Drawing.SystemColors.Window
        Me.txtZStep.Enabled = False
        Me.txtZStep.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZStep.Location = New System.Drawing.Point(76, 24)
        Me.txtZStep.MaxLength = 0
        Me.txtZStep.Name = "txtZStep"
        Me.txtZStep.Size = New System.Drawing.Size(79, 20)
        Me.txtZStep.TabIndex = 1
        Me.txtZStep.Text = "10"
        '
        'cmdUnprobe
        '
        Me.cmdUnprobe.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUnprobe.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUnprobe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUnprobe.Location = New System.Drawing.Point(174, 52)
        Me.cmdUnprobe.Name = "cmdUnprobe"
        Me.cmdUnprobe.Size = New System.Drawing.Size(49, 32)
        Me.cmdUnprobe.TabIndex = 5
        Me.cmdUnprobe.Text = "v"
        Me.cmdUnprobe.UseVisualStyleBackColor = True
        '
        'cmdProbe
        '
        Me.cmdProbe.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProbe.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProbe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProbe.Location = New System.Drawing.Point(174, 15)
        Me.cmdProbe.Name = "cmdProbe"
        Me.cmdProbe.Size = New System.Drawing.Size(49, 34)
        Me.cmdProbe.TabIndex = 4
        Me.cmdProbe.Text = "^"
        Me.cmdProbe.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(10, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 16)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Z Pos"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(10, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Step (um)"
        '
        'cmdVideo
        '
        Me.cmdVideo.Location = New System.Drawing.Point(201, 387)
        Me.cmdVideo.Name = "cmdVideo"
        Me.cmdVideo.Size = New System.Drawing.Size(105, 29)
        Me.cmdVideo.TabIndex = 5
        '
        'frmProbeCardAlign
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(429, 426)
        Me.Controls.Add(Me.BtnProbeCardChange)
        Me.Controls.Add(Me.FrmMove)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.fmeProbeAlign)
        Me.Controls.Add(Me.cmdVideo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.Name = "frmProbeCardAlign"
        Me.Text = "Probe Card Alignment"
        Me.FrmMove.ResumeLayout(False)
        Me.FrmMove.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.fmeProbeAlign.ResumeLayout(False)
        Me.fmeProbeAlign.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
