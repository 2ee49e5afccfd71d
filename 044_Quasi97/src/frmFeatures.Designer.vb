<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFeatures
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
	Public WithEvents chkRandomTestResults As System.Windows.Forms.CheckBox
    Public WithEvents chkBypassTestNotAvail As System.Windows.Forms.CheckBox
    Public WithEvents chkClose As System.Windows.Forms.Button
    Public WithEvents chkDisTesterConfigLimit As System.Windows.Forms.CheckBox
    Public WithEvents chkDisableMagnetOverheat As System.Windows.Forms.CheckBox
    Public WithEvents chkHighField As System.Windows.Forms.CheckBox
    Public WithEvents chkDisableVRegVerify As System.Windows.Forms.CheckBox
    Public WithEvents chkAirActuator As System.Windows.Forms.CheckBox
    Public WithEvents chkStaticTests As System.Windows.Forms.CheckBox
    Public WithEvents chkFastTransferCurve As System.Windows.Forms.CheckBox
    Public WithEvents chkTempControl As System.Windows.Forms.CheckBox
    Public WithEvents chkInnerSensor As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFeatures))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkRandomTestResults = New System.Windows.Forms.CheckBox()
        Me.chkBypassTestNotAvail = New System.Windows.Forms.CheckBox()
        Me.chkClose = New System.Windows.Forms.Button()
        Me.chkDisTesterConfigLimit = New System.Windows.Forms.CheckBox()
        Me.chkDisableMagnetOverheat = New System.Windows.Forms.CheckBox()
        Me.chkHighField = New System.Windows.Forms.CheckBox()
        Me.chkDisableVRegVerify = New System.Windows.Forms.CheckBox()
        Me.chkAirActuator = New System.Windows.Forms.CheckBox()
        Me.chkStaticTests = New System.Windows.Forms.CheckBox()
        Me.chkFastTransferCurve = New System.Windows.Forms.CheckBox()
        Me.chkTempControl = New System.Windows.Forms.CheckBox()
        Me.chkInnerSensor = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'chkRandomTestResults
        '
        Me.chkRandomTestResults.BackColor = System.Drawing.SystemColors.Control
        Me.chkRandomTestResults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRandomTestResults.Location = New System.Drawing.Point(357, 103)
        Me.chkRandomTestResults.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkRandomTestResults.Name = "chkRandomTestResults"
        Me.chkRandomTestResults.Size = New System.Drawing.Size(199, 20)
        Me.chkRandomTestResults.TabIndex = 11
        Me.chkRandomTestResults.Text = "Random Test Results"
        Me.chkRandomTestResults.UseVisualStyleBackColor = False
        '
        'chkBypassTestNotAvail
        '
        Me.chkBypassTestNotAvail.BackColor = System.Drawing.SystemColors.Control
        Me.chkBypassTestNotAvail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBypassTestNotAvail.Location = New System.Drawing.Point(357, 5)
        Me.chkBypassTestNotAvail.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkBypassTestNotAvail.Name = "chkBypassTestNotAvail"
        Me.chkBypassTestNotAvail.Size = New System.Drawing.Size(199, 20)
        Me.chkBypassTestNotAvail.TabIndex = 8
        Me.chkBypassTestNotAvail.Text = "Bypass Test_NA flag"
        Me.chkBypassTestNotAvail.UseVisualStyleBackColor = False
        '
        'chkClose
        '
        Me.chkClose.BackColor = System.Drawing.SystemColors.Control
        Me.chkClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClose.Location = New System.Drawing.Point(447, 165)
        Me.chkClose.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkClose.Name = "chkClose"
        Me.chkClose.Size = New System.Drawing.Size(81, 28)
        Me.chkClose.TabIndex = 6
        Me.chkClose.Text = "Close"
        Me.chkClose.UseVisualStyleBackColor = True
        '
        'chkDisTesterConfigLimit
        '
        Me.chkDisTesterConfigLimit.Location = New System.Drawing.Point(357, 30)
        Me.chkDisTesterConfigLimit.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkDisTesterConfigLimit.Name = "chkDisTesterConfigLimit"
        Me.chkDisTesterConfigLimit.Size = New System.Drawing.Size(199, 22)
        Me.chkDisTesterConfigLimit.TabIndex = 10
        Me.chkDisTesterConfigLimit.Text = "Disable Tester Config Limit"
        '
        'chkDisableMagnetOverheat
        '
        Me.chkDisableMagnetOverheat.Location = New System.Drawing.Point(4, 169)
        Me.chkDisableMagnetOverheat.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkDisableMagnetOverheat.Name = "chkDisableMagnetOverheat"
        Me.chkDisableMagnetOverheat.Size = New System.Drawing.Size(287, 22)
        Me.chkDisableMagnetOverheat.TabIndex = 9
        Me.chkDisableMagnetOverheat.Text = "Disable Magnet Overheat Error"
        '
        'chkHighField
        '
        Me.chkHighField.Location = New System.Drawing.Point(4, 144)
        Me.chkHighField.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkHighField.Name = "chkHighField"
        Me.chkHighField.Size = New System.Drawing.Size(249, 22)
        Me.chkHighField.TabIndex = 7
        Me.chkHighField.Text = "High Field Magnet"
        '
        'chkDisableVRegVerify
        '
        Me.chkDisableVRegVerify.Location = New System.Drawing.Point(4, 121)
        Me.chkDisableVRegVerify.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkDisableVRegVerify.Name = "chkDisableVRegVerify"
        Me.chkDisableVRegVerify.Size = New System.Drawing.Size(249, 22)
        Me.chkDisableVRegVerify.TabIndex = 5
        Me.chkDisableVRegVerify.Text = "Disable Voltage Regulator Verify"
        '
        'chkAirActuator
        '
        Me.chkAirActuator.Location = New System.Drawing.Point(4, 96)
        Me.chkAirActuator.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkAirActuator.Name = "chkAirActuator"
        Me.chkAirActuator.Size = New System.Drawing.Size(249, 22)
        Me.chkAirActuator.TabIndex = 4
        Me.chkAirActuator.Text = "Air Actuator"
        '
        'chkStaticTests
        '
        Me.chkStaticTests.Location = New System.Drawing.Point(4, 71)
        Me.chkStaticTests.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkStaticTests.Name = "chkStaticTests"
        Me.chkStaticTests.Size = New System.Drawing.Size(249, 22)
        Me.chkStaticTests.TabIndex = 3
        Me.chkStaticTests.Text = "Static Tests"
        '
        'chkFastTransferCurve
        '
        Me.chkFastTransferCurve.Location = New System.Drawing.Point(4, 48)
        Me.chkFastTransferCurve.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkFastTransferCurve.Name = "chkFastTransferCurve"
        Me.chkFastTransferCurve.Size = New System.Drawing.Size(249, 22)
        Me.chkFastTransferCurve.TabIndex = 2
        Me.chkFastTransferCurve.Text = "Fast Transfer Curve"
        '
        'chkTempControl
        '
        Me.chkTempControl.Location = New System.Drawing.Point(4, 25)
        Me.chkTempControl.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkTempControl.Name = "chkTempControl"
        Me.chkTempControl.Size = New System.Drawing.Size(249, 22)
        Me.chkTempControl.TabIndex = 1
        Me.chkTempControl.Text = "Temperature Controller"
        '
        'chkInnerSensor
        '
        Me.chkInnerSensor.Location = New System.Drawing.Point(4, 2)
        Me.chkInnerSensor.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkInnerSensor.Name = "chkInnerSensor"
        Me.chkInnerSensor.Size = New System.Drawing.Size(124, 22)
        Me.chkInnerSensor.TabIndex = 0
        Me.chkInnerSensor.Text = "Inner Sensor"
        '
        'frmFeatures
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(533, 198)
        Me.Controls.Add(Me.chkRandomTestResults)
        Me.Controls.Add(Me.chkBypassTestNotAvail)
        Me.Controls.Add(Me.chkClose)
        Me.Controls.Add(Me.chkDisTesterConfigLimit)
        Me.Controls.Add(Me.chkDisableMagnetOverheat)
        Me.Controls.Add(Me.chkHighField)
        Me.Controls.Add(Me.chkDisableVRegVerify)
        Me.Controls.Add(Me.chkAirActuator)
        Me.Controls.Add(Me.chkStaticTests)
        Me.Controls.Add(Me.chkFastTransferCurve)
        Me.Controls.Add(Me.chkTempControl)
        Me.Controls.Add(Me.chkInnerSensor)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(126, 126)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmFeatures"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Features"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
