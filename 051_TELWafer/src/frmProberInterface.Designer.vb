<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmProberInterface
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
	Public WithEvents LblWafID As System.Windows.Forms.Label
	Public WithEvents LblCstStat As System.Windows.Forms.Label
	Public WithEvents LblProbStat As System.Windows.Forms.Label
	Public WithEvents LblProbMsg As System.Windows.Forms.Label
	Public WithEvents FrmProberStatus As System.Windows.Forms.GroupBox
	Public WithEvents CmdUpdateStatus As System.Windows.Forms.Button
	Public WithEvents LblZpos As System.Windows.Forms.Label
	Public WithEvents LblITrayStatus As System.Windows.Forms.Label
	Public WithEvents LblTrayStatus As System.Windows.Forms.Label
	Public WithEvents LblCassetteStatus As System.Windows.Forms.Label
	Public WithEvents LblTotal As System.Windows.Forms.Label
	Public WithEvents LblRemaining As System.Windows.Forms.Label
	Public WithEvents LblFinished As System.Windows.Forms.Label
	Public WithEvents LblLot As System.Windows.Forms.Label
	Public WithEvents LblGross As System.Windows.Forms.Label
	Public WithEvents LblYield As System.Windows.Forms.Label
	Public WithEvents FrmTestStatus As System.Windows.Forms.GroupBox
	Public WithEvents LblChuckTemp As System.Windows.Forms.Label
	Public WithEvents LblFlatDirection As System.Windows.Forms.Label
	Public WithEvents LblWafSize As System.Windows.Forms.Label
	Public WithEvents LblDevicename As System.Windows.Forms.Label
	Public WithEvents FrmDeviceParams As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.FrmProberStatus = New System.Windows.Forms.GroupBox
		Me.LblWafID = New System.Windows.Forms.Label
		Me.LblCstStat = New System.Windows.Forms.Label
		Me.LblProbStat = New System.Windows.Forms.Label
		Me.LblProbMsg = New System.Windows.Forms.Label
		Me.CmdUpdateStatus = New System.Windows.Forms.Button
		Me.FrmTestStatus = New System.Windows.Forms.GroupBox
		Me.LblZpos = New System.Windows.Forms.Label
		Me.LblITrayStatus = New System.Windows.Forms.Label
		Me.LblTrayStatus = New System.Windows.Forms.Label
		Me.LblCassetteStatus = New System.Windows.Forms.Label
		Me.LblTotal = New System.Windows.Forms.Label
		Me.LblRemaining = New System.Windows.Forms.Label
		Me.LblFinished = New System.Windows.Forms.Label
		Me.LblLot = New System.Windows.Forms.Label
		Me.LblGross = New System.Windows.Forms.Label
		Me.LblYield = New System.Windows.Forms.Label
		Me.FrmDeviceParams = New System.Windows.Forms.GroupBox
		Me.LblChuckTemp = New System.Windows.Forms.Label
		Me.LblFlatDirection = New System.Windows.Forms.Label
		Me.LblWafSize = New System.Windows.Forms.Label
		Me.LblDevicename = New System.Windows.Forms.Label
		Me.FrmProberStatus.SuspendLayout()
		Me.FrmTestStatus.SuspendLayout()
		Me.FrmDeviceParams.SuspendLayout()
		Me.SuspendLayout()
		Me.FrmProberStatus.Controls.Add(LblWafID)
		Me.FrmProberStatus.Controls.Add(LblCstStat)
		Me.FrmProberStatus.Controls.Add(LblProbStat)
		Me.FrmProberStatus.Controls.Add(LblProbMsg)
		Me.FrmProberStatus.Location = New System.Drawing.Point(6, 8)
		Me.FrmProberStatus.Name = "FrmProberStatus"
		Me.FrmProberStatus.Padding = New System.Windows.Forms.Padding(0)
		Me.FrmProberStatus.Size = New System.Drawing.Size(371, 117)
		Me.FrmProberStatus.TabIndex = 0
		Me.FrmProberStatus.TabStop = False
		Me.FrmProberStatus.Text = "Prober State"
		LblWafID.Location = New System.Drawing.Point(8, 96)
		LblWafID.Name = "LblWafID"
		LblWafID.Size = New System.Drawing.Size(355, 17)
		LblWafID.TabIndex = 3
		LblWafID.Text = "Current Wafer ID:"
		LblCstStat.Location = New System.Drawing.Point(8, 72)
		LblCstStat.Name = "LblCstStat"
		LblCstStat.Size = New System.Drawing.Size(355, 17)
		LblCstStat.TabIndex = 2
		LblCstStat.Text = "Cassette Status:"
		LblProbStat.Location = New System.Drawing.Point(8, 48)
		LblProbStat.Name = "LblProbStat"
		LblProbStat.Size = New System.Drawing.Size(355, 17)
		LblProbStat.TabIndex = 1
		LblProbStat.Text = "Prober Status:"
		LblProbMsg.Location = New System.Drawing.Point(8, 24)
		LblProbMsg.Name = "LblProbMsg"
		LblProbMsg.Size = New System.Drawing.Size(355, 17)
		LblProbMsg.TabIndex = 0
		LblProbMsg.Text = "Prober Request:"
		CmdUpdateStatus.Location = New System.Drawing.Point(8, 440)
		CmdUpdateStatus.Name = "CmdUpdateStatus"
		CmdUpdateStatus.Size = New System.Drawing.Size(117, 41)
		CmdUpdateStatus.TabIndex = 3
		CmdUpdateStatus.Text = "Update Status"
		Me.FrmTestStatus.Controls.Add(LblZpos)
		Me.FrmTestStatus.Controls.Add(LblITrayStatus)
		Me.FrmTestStatus.Controls.Add(LblTrayStatus)
		Me.FrmTestStatus.Controls.Add(LblCassetteStatus)
		Me.FrmTestStatus.Controls.Add(LblTotal)
		Me.FrmTestStatus.Controls.Add(LblRemaining)
		Me.FrmTestStatus.Controls.Add(LblFinished)
		Me.FrmTestStatus.Controls.Add(LblLot)
		Me.FrmTestStatus.Controls.Add(LblGross)
		Me.FrmTestStatus.Controls.Add(LblYield)
		Me.FrmTestStatus.Location = New System.Drawing.Point(6, 264)
		Me.FrmTestStatus.Name = "FrmTestStatus"
		Me.FrmTestStatus.Padding = New System.Windows.Forms.Padding(0)
		Me.FrmTestStatus.Size = New System.Drawing.Size(371, 169)
		Me.FrmTestStatus.TabIndex = 2
		Me.FrmTestStatus.TabStop = False
		Me.FrmTestStatus.Text = "Test Status"
		LblZpos.Location = New System.Drawing.Point(16, 48)
		LblZpos.Name = "LblZpos"
		LblZpos.Size = New System.Drawing.Size(115, 21)
		LblZpos.TabIndex = 1
		LblZpos.Text = "Z Position:"
		LblITrayStatus.Location = New System.Drawing.Point(14, 96)
		LblITrayStatus.Name = "LblITrayStatus"
		LblITrayStatus.Size = New System.Drawing.Size(159, 21)
		LblITrayStatus.TabIndex = 3
		LblITrayStatus.Text = "Inspection Tray Status:"
		LblTrayStatus.Location = New System.Drawing.Point(14, 72)
		LblTrayStatus.Name = "LblTrayStatus"
		LblTrayStatus.Size = New System.Drawing.Size(139, 21)
		LblTrayStatus.TabIndex = 2
		LblTrayStatus.Text = "Tray Status:"
		LblCassetteStatus.Location = New System.Drawing.Point(16, 120)
		LblCassetteStatus.Name = "LblCassetteStatus"
		LblCassetteStatus.Size = New System.Drawing.Size(219, 45)
		LblCassetteStatus.TabIndex = 4
		LblCassetteStatus.Text = "Cassette Status:"
		LblTotal.Location = New System.Drawing.Point(248, 112)
		LblTotal.Name = "LblTotal"
		LblTotal.Size = New System.Drawing.Size(83, 21)
		LblTotal.TabIndex = 9
		LblTotal.Text = "Total:"
		LblRemaining.Location = New System.Drawing.Point(248, 88)
		LblRemaining.Name = "LblRemaining"
		LblRemaining.Size = New System.Drawing.Size(83, 21)
		LblRemaining.TabIndex = 8
		LblRemaining.Text = "Remaining:"
		LblFinished.Location = New System.Drawing.Point(248, 64)
		LblFinished.Name = "LblFinished"
		LblFinished.Size = New System.Drawing.Size(83, 21)
		LblFinished.TabIndex = 7
		LblFinished.Text = "Finished:"
		LblLot.Location = New System.Drawing.Point(16, 24)
		LblLot.Name = "LblLot"
		LblLot.Size = New System.Drawing.Size(83, 21)
		LblLot.TabIndex = 0
		LblLot.Text = "Lot #:"
		LblGross.Location = New System.Drawing.Point(248, 40)
		LblGross.Name = "LblGross"
		LblGross.Size = New System.Drawing.Size(83, 21)
		LblGross.TabIndex = 6
		LblGross.Text = "Gross:"
		LblYield.Location = New System.Drawing.Point(248, 16)
		LblYield.Name = "LblYield"
		LblYield.Size = New System.Drawing.Size(83, 21)
		LblYield.TabIndex = 5
		LblYield.Text = "Yield:"
		Me.FrmDeviceParams.Controls.Add(LblChuckTemp)
		Me.FrmDeviceParams.Controls.Add(LblFlatDirection)
		Me.FrmDeviceParams.Controls.Add(LblWafSize)
		Me.FrmDeviceParams.Controls.Add(LblDevicename)
		Me.FrmDeviceParams.Location = New System.Drawing.Point(8, 136)
		Me.FrmDeviceParams.Name = "FrmDeviceParams"
		Me.FrmDeviceParams.Padding = New System.Windows.Forms.Padding(0)
		Me.FrmDeviceParams.Size = New System.Drawing.Size(371, 119)
		Me.FrmDeviceParams.TabIndex = 1
		Me.FrmDeviceParams.TabStop = False
		Me.FrmDeviceParams.Text = "Device Parameters"
		LblChuckTemp.Location = New System.Drawing.Point(12, 80)
		LblChuckTemp.Name = "LblChuckTemp"
		LblChuckTemp.Size = New System.Drawing.Size(107, 21)
		LblChuckTemp.TabIndex = 2
		LblChuckTemp.Text = "Chuck Temp:"
		LblFlatDirection.Location = New System.Drawing.Point(216, 24)
		LblFlatDirection.Name = "LblFlatDirection"
		LblFlatDirection.Size = New System.Drawing.Size(145, 25)
		LblFlatDirection.TabIndex = 3
		LblFlatDirection.Text = "Flat Dir:"
		LblWafSize.Location = New System.Drawing.Point(12, 50)
		LblWafSize.Name = "LblWafSize"
		LblWafSize.Size = New System.Drawing.Size(107, 21)
		LblWafSize.TabIndex = 1
		LblWafSize.Text = "Wafer Size"
		LblDevicename.Location = New System.Drawing.Point(12, 24)
		LblDevicename.Name = "LblDevicename"
		LblDevicename.Size = New System.Drawing.Size(188, 17)
		LblDevicename.TabIndex = 0
		LblDevicename.Text = "Device Name:"
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(382, 487)
		Me.Controls.Add(FrmProberStatus)
		Me.Controls.Add(CmdUpdateStatus)
		Me.Controls.Add(FrmTestStatus)
		Me.Controls.Add(FrmDeviceParams)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
		Me.Location = New System.Drawing.Point(4, 23)
		Me.MaximizeBox = False
		Me.Name = "FrmProberInterface"
		Me.Text = "Prober Interface"
		Me.FrmProberStatus.ResumeLayout(False)
		Me.FrmTestStatus.ResumeLayout(False)
		Me.FrmDeviceParams.ResumeLayout(False)
		Me.ResumeLayout(False)
	End Sub
#End Region
End Class
