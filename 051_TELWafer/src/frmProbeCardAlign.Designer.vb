<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmProbeCardAlign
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
	Public WithEvents TxtYSlope As System.Windows.Forms.TextBox
	Public WithEvents TxtXSlope As System.Windows.Forms.TextBox
	Public WithEvents ChkMoveNoAngle As System.Windows.Forms.CheckBox
	Public WithEvents _CmdMoveY_1 As System.Windows.Forms.Button
	Public WithEvents txtYPos As System.Windows.Forms.TextBox
	Public WithEvents _CmdMoveY_0 As System.Windows.Forms.Button
	Public WithEvents txtYStep As System.Windows.Forms.TextBox
	Public WithEvents txtXPos As System.Windows.Forms.TextBox
	Public WithEvents _CmdMoveX_1 As System.Windows.Forms.Button
	Public WithEvents _CmdMoveX_0 As System.Windows.Forms.Button
	Public WithEvents txtXStep As System.Windows.Forms.TextBox
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents FrmMove As System.Windows.Forms.GroupBox
	Public WithEvents cmdProbe As System.Windows.Forms.Button
	Public WithEvents cmdUnprobe As System.Windows.Forms.Button
	Public WithEvents txtZStep As System.Windows.Forms.TextBox
	Public WithEvents txtZPos As System.Windows.Forms.TextBox
	Public WithEvents cmdSetZPos As System.Windows.Forms.Button
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents fmeProbeAlign As System.Windows.Forms.GroupBox
	Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Public WithEvents txtSoakTime As System.Windows.Forms.TextBox
	Public WithEvents cmdSoak As System.Windows.Forms.CheckBox
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdGetResistance As System.Windows.Forms.Button
	Public WithEvents cmbUPDown As System.Windows.Forms.ComboBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents _lblRes_0 As System.Windows.Forms.Label
	Public WithEvents _lblRes_1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdVideo As System.Windows.Forms.CheckBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FrmMove = New System.Windows.Forms.GroupBox()
        Me.TxtYSlope = New System.Windows.Forms.TextBox()
        Me.TxtXSlope = New System.Windows.Forms.TextBox()
        Me.ChkMoveNoAngle = New System.Windows.Forms.CheckBox()
        Me._CmdMoveY_1 = New System.Windows.Forms.Button()
        Me.txtYPos = New System.Windows.Forms.TextBox()
        Me._CmdMoveY_0 = New System.Windows.Forms.Button()
        Me.txtYStep = New System.Windows.Forms.TextBox()
        Me.txtXPos = New System.Windows.Forms.TextBox()
        Me._CmdMoveX_1 = New System.Windows.Forms.Button()
        Me._CmdMoveX_0 = New System.Windows.Forms.Button()
        Me.txtXStep = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.fmeProbeAlign = New System.Windows.Forms.GroupBox()
        Me.cmdProbe = New System.Windows.Forms.Button()
        Me.cmdUnprobe = New System.Windows.Forms.Button()
        Me.txtZStep = New System.Windows.Forms.TextBox()
        Me.txtZPos = New System.Windows.Forms.TextBox()
        Me.cmdSetZPos = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.txtSoakTime = New System.Windows.Forms.TextBox()
        Me.cmdSoak = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.cmdGetResistance = New System.Windows.Forms.Button()
        Me.cmbUPDown = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me._lblRes_0 = New System.Windows.Forms.Label()
        Me._lblRes_1 = New System.Windows.Forms.Label()
        Me.cmdVideo = New System.Windows.Forms.CheckBox()
        Me.FrmMove.SuspendLayout()
        Me.fmeProbeAlign.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FrmMove
        '
        Me.FrmMove.Controls.Add(Me.TxtYSlope)
        Me.FrmMove.Controls.Add(Me.TxtXSlope)
        Me.FrmMove.Controls.Add(Me.ChkMoveNoAngle)
        Me.FrmMove.Controls.Add(Me._CmdMoveY_1)
        Me.FrmMove.Controls.Add(Me.txtYPos)
        Me.FrmMove.Controls.Add(Me._CmdMoveY_0)
        Me.FrmMove.Controls.Add(Me.txtYStep)
        Me.FrmMove.Controls.Add(Me.txtXPos)
        Me.FrmMove.Controls.Add(Me._CmdMoveX_1)
        Me.FrmMove.Controls.Add(Me._CmdMoveX_0)
        Me.FrmMove.Controls.Add(Me.txtXStep)
        Me.FrmMove.Controls.Add(Me.Label11)
        Me.FrmMove.Controls.Add(Me.Label10)
        Me.FrmMove.Controls.Add(Me.Label9)
        Me.FrmMove.Controls.Add(Me.Label8)
        Me.FrmMove.Controls.Add(Me.Label7)
        Me.FrmMove.Controls.Add(Me.Label6)
        Me.FrmMove.Location = New System.Drawing.Point(8, 192)
        Me.FrmMove.Name = "FrmMove"
        Me.FrmMove.Padding = New System.Windows.Forms.Padding(0)
        Me.FrmMove.Size = New System.Drawing.Size(410, 141)
        Me.FrmMove.TabIndex = 2
        Me.FrmMove.TabStop = False
        Me.FrmMove.Text = "Move "
        '
        'TxtYSlope
        '
        Me.TxtYSlope.AcceptsReturn = True
        Me.TxtYSlope.Location = New System.Drawing.Point(302, 112)
        Me.TxtYSlope.MaxLength = 0
        Me.TxtYSlope.Name = "TxtYSlope"
        Me.TxtYSlope.Size = New System.Drawing.Size(100, 20)
        Me.TxtYSlope.TabIndex = 16
        Me.TxtYSlope.Text = "Text2"
        '
        'TxtXSlope
        '
        Me.TxtXSlope.AcceptsReturn = True
        Me.TxtXSlope.Enabled = False
        Me.TxtXSlope.Location = New System.Drawing.Point(193, 112)
        Me.TxtXSlope.MaxLength = 0
        Me.TxtXSlope.Name = "TxtXSlope"
        Me.TxtXSlope.Size = New System.Drawing.Size(100, 20)
        Me.TxtXSlope.TabIndex = 14
        Me.TxtXSlope.Text = "Text1"
        '
        'ChkMoveNoAngle
        '
        Me.ChkMoveNoAngle.AutoSize = True
        Me.ChkMoveNoAngle.Location = New System.Drawing.Point(4, 109)
        Me.ChkMoveNoAngle.Name = "ChkMoveNoAngle"
        Me.ChkMoveNoAngle.Size = New System.Drawing.Size(165, 17)
        Me.ChkMoveNoAngle.TabIndex = 12
        Me.ChkMoveNoAngle.Text = "Do Not Rotation Compensate"
        '
        '_CmdMoveY_1
        '
        Me._CmdMoveY_1.Image = Global.TELWafer.My.Resources.Resources.DArrow
        Me._CmdMoveY_1.Location = New System.Drawing.Point(357, 54)
        Me._CmdMoveY_1.Name = "_CmdMoveY_1"
        Me._CmdMoveY_1.Size = New System.Drawing.Size(40, 29)
        Me._CmdMoveY_1.TabIndex = 11
        '
        'txtYPos
        '
        Me.txtYPos.AcceptsReturn = True
        Me.txtYPos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtYPos.Location = New System.Drawing.Point(272, 54)
        Me.txtYPos.MaxLength = 0
        Me.txtYPos.Name = "txtYPos"
        Me.txtYPos.ReadOnly = True
        Me.txtYPos.Size = New System.Drawing.Size(79, 20)
        Me.txtYPos.TabIndex = 9
        '
        '_CmdMoveY_0
        '
        Me._CmdMoveY_0.Image = Global.TELWafer.My.Resources.Resources.UArrow
        Me._CmdMoveY_0.Location = New System.Drawing.Point(357, 16)
        Me._CmdMoveY_0.Name = "_CmdMoveY_0"
        Me._CmdMoveY_0.Size = New System.Drawing.Size(40, 29)
        Me._CmdMoveY_0.TabIndex = 10
        '
        'txtYStep
        '
        Me.txtYStep.AcceptsReturn = True
        Me.txtYStep.Location = New System.Drawing.Point(272, 24)
        Me.txtYStep.MaxLength = 0
        Me.txtYStep.Name = "txtYStep"
        Me.txtYStep.Size = New System.Drawing.Size(79, 20)
        Me.txtYStep.TabIndex = 7
        Me.txtYStep.Text = "10"
        '
        'txtXPos
        '
        Me.txtXPos.AcceptsReturn = True
        Me.txtXPos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtXPos.Location = New System.Drawing.Point(73, 54)
        Me.txtXPos.MaxLength = 0
        Me.txtXPos.Name = "txtXPos"
        Me.txtXPos.ReadOnly = True
        Me.txtXPos.Size = New System.Drawing.Size(79, 20)
        Me.txtXPos.TabIndex = 3
        '
        '_CmdMoveX_1
        '
        Me._CmdMoveX_1.Image = Global.TELWafer.My.Resources.Resources.RArrow
        Me._CmdMoveX_1.Location = New System.Drawing.Point(157, 54)
        Me._CmdMoveX_1.Name = "_CmdMoveX_1"
        Me._CmdMoveX_1.Size = New System.Drawing.Size(40, 29)
        Me._CmdMoveX_1.TabIndex = 5
        '
        '_CmdMoveX_0
        '
        Me._CmdMoveX_0.Image = Global.TELWafer.My.Resources.Resources.LArrow
        Me._CmdMoveX_0.Location = New System.Drawing.Point(157, 16)
        Me._CmdMoveX_0.Name = "_CmdMoveX_0"
        Me._CmdMoveX_0.Size = New System.Drawing.Size(40, 29)
        Me._CmdMoveX_0.TabIndex = 4
        '
        'txtXStep
        '
        Me.txtXStep.AcceptsReturn = True
        Me.txtXStep.Location = New System.Drawing.Point(72, 24)
        Me.txtXStep.MaxLength = 0
        Me.txtXStep.Name = "txtXStep"
        Me.txtXStep.Size = New System.Drawing.Size(79, 20)
        Me.txtXStep.TabIndex = 1
        Me.txtXStep.Text = "10"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(300, 93)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(47, 13)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "YAngle :"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(190, 93)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 13)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "XAngle :"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(232, 56)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Y Pos :"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(32, 56)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "X Pos :"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(206, 27)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(68, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Y-Step (um) :"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 27)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "X-Step (um) :"
        '
        'fmeProbeAlign
        '
        Me.fmeProbeAlign.Controls.Add(Me.cmdProbe)
        Me.fmeProbeAlign.Controls.Add(Me.cmdUnprobe)
        Me.fmeProbeAlign.Controls.Add(Me.txtZStep)
        Me.fmeProbeAlign.Controls.Add(Me.txtZPos)
        Me.fmeProbeAlign.Controls.Add(Me.cmdSetZPos)
        Me.fmeProbeAlign.Controls.Add(Me.Label3)
        Me.fmeProbeAlign.Controls.Add(Me.Label4)
        Me.fmeProbeAlign.Location = New System.Drawing.Point(8, 80)
        Me.fmeProbeAlign.Name = "fmeProbeAlign"
        Me.fmeProbeAlign.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeProbeAlign.Size = New System.Drawing.Size(410, 99)
        Me.fmeProbeAlign.TabIndex = 1
        Me.fmeProbeAlign.TabStop = False
        Me.fmeProbeAlign.Text = "Probe Card Alignment"
        '
        'cmdProbe
        '
        Me.cmdProbe.Image = Global.TELWafer.My.Resources.Resources.UArrow
        Me.cmdProbe.Location = New System.Drawing.Point(174, 16)
        Me.cmdProbe.Name = "cmdProbe"
        Me.cmdProbe.Size = New System.Drawing.Size(49, 37)
        Me.cmdProbe.TabIndex = 4
        '
        'cmdUnprobe
        '
        Me.cmdUnprobe.Image = Global.TELWafer.My.Resources.Resources.DArrow
        Me.cmdUnprobe.Location = New System.Drawing.Point(174, 56)
        Me.cmdUnprobe.Name = "cmdUnprobe"
        Me.cmdUnprobe.Size = New System.Drawing.Size(49, 35)
        Me.cmdUnprobe.TabIndex = 5
        '
        'txtZStep
        '
        Me.txtZStep.AcceptsReturn = True
        Me.txtZStep.Location = New System.Drawing.Point(76, 26)
        Me.txtZStep.MaxLength = 0
        Me.txtZStep.Name = "txtZStep"
        Me.txtZStep.Size = New System.Drawing.Size(79, 20)
        Me.txtZStep.TabIndex = 1
        Me.txtZStep.Text = "10"
        '
        'txtZPos
        '
        Me.txtZPos.AcceptsReturn = True
        Me.txtZPos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZPos.Location = New System.Drawing.Point(76, 54)
        Me.txtZPos.MaxLength = 0
        Me.txtZPos.Name = "txtZPos"
        Me.txtZPos.ReadOnly = True
        Me.txtZPos.Size = New System.Drawing.Size(79, 20)
        Me.txtZPos.TabIndex = 3
        '
        'cmdSetZPos
        '
        Me.cmdSetZPos.Location = New System.Drawing.Point(252, 36)
        Me.cmdSetZPos.Name = "cmdSetZPos"
        Me.cmdSetZPos.Size = New System.Drawing.Size(117, 29)
        Me.cmdSetZPos.TabIndex = 6
        Me.cmdSetZPos.Text = "Set Z Pos"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Step (um)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Z Pos"
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.ProgressBar1)
        Me.Frame2.Controls.Add(Me.txtSoakTime)
        Me.Frame2.Controls.Add(Me.cmdSoak)
        Me.Frame2.Controls.Add(Me.Label5)
        Me.Frame2.Location = New System.Drawing.Point(8, 348)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.Size = New System.Drawing.Size(410, 89)
        Me.Frame2.TabIndex = 3
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Soak"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 52)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(171, 27)
        Me.ProgressBar1.TabIndex = 2
        Me.ProgressBar1.Visible = False
        '
        'txtSoakTime
        '
        Me.txtSoakTime.AcceptsReturn = True
        Me.txtSoakTime.Location = New System.Drawing.Point(106, 20)
        Me.txtSoakTime.MaxLength = 0
        Me.txtSoakTime.Name = "txtSoakTime"
        Me.txtSoakTime.Size = New System.Drawing.Size(79, 20)
        Me.txtSoakTime.TabIndex = 1
        Me.txtSoakTime.Text = "10"
        '
        'cmdSoak
        '
        Me.cmdSoak.Appearance = System.Windows.Forms.Appearance.Button
        Me.cmdSoak.Location = New System.Drawing.Point(218, 18)
        Me.cmdSoak.Name = "cmdSoak"
        Me.cmdSoak.Size = New System.Drawing.Size(159, 29)
        Me.cmdSoak.TabIndex = 3
        Me.cmdSoak.Text = "Soak"
        Me.cmdSoak.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Soak Time (min)"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(313, 448)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(105, 31)
        Me.cmdClose.TabIndex = 5
        Me.cmdClose.Text = "Close"
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.cmdGetResistance)
        Me.Frame1.Controls.Add(Me.cmbUPDown)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me._lblRes_0)
        Me.Frame1.Controls.Add(Me._lblRes_1)
        Me.Frame1.Location = New System.Drawing.Point(8, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.Size = New System.Drawing.Size(410, 61)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Measure Resistance"
        '
        'cmdGetResistance
        '
        Me.cmdGetResistance.Location = New System.Drawing.Point(116, 16)
        Me.cmdGetResistance.Name = "cmdGetResistance"
        Me.cmdGetResistance.Size = New System.Drawing.Size(113, 35)
        Me.cmdGetResistance.TabIndex = 1
        Me.cmdGetResistance.Text = "Get Resistance"
        '
        'cmbUPDown
        '
        Me.cmbUPDown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUPDown.Items.AddRange(New Object() {"none", "UP", "DOWN", "2PT"})
        Me.cmbUPDown.Location = New System.Drawing.Point(8, 22)
        Me.cmbUPDown.Name = "cmbUPDown"
        Me.cmbUPDown.Size = New System.Drawing.Size(99, 21)
        Me.cmbUPDown.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(314, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 17)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "CH 1"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(244, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "CH 0"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblRes_0
        '
        Me._lblRes_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblRes_0.Location = New System.Drawing.Point(244, 34)
        Me._lblRes_0.Name = "_lblRes_0"
        Me._lblRes_0.Size = New System.Drawing.Size(65, 17)
        Me._lblRes_0.TabIndex = 3
        Me._lblRes_0.Text = "000.0"
        Me._lblRes_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblRes_1
        '
        Me._lblRes_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblRes_1.Location = New System.Drawing.Point(314, 34)
        Me._lblRes_1.Name = "_lblRes_1"
        Me._lblRes_1.Size = New System.Drawing.Size(65, 17)
        Me._lblRes_1.TabIndex = 5
        Me._lblRes_1.Text = "000.0"
        Me._lblRes_1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdVideo
        '
        Me.cmdVideo.Appearance = System.Windows.Forms.Appearance.Button
        Me.cmdVideo.Location = New System.Drawing.Point(16, 448)
        Me.cmdVideo.Name = "cmdVideo"
        Me.cmdVideo.Size = New System.Drawing.Size(105, 31)
        Me.cmdVideo.TabIndex = 4
        Me.cmdVideo.Text = "VIDEO"
        Me.cmdVideo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmProbeCardAlign
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(428, 488)
        Me.Controls.Add(Me.FrmMove)
        Me.Controls.Add(Me.fmeProbeAlign)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdVideo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.Name = "frmProbeCardAlign"
        Me.Text = "Probe Card Alignment"
        Me.FrmMove.ResumeLayout(False)
        Me.FrmMove.PerformLayout()
        Me.fmeProbeAlign.ResumeLayout(False)
        Me.fmeProbeAlign.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
