<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ucElectro
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents btnClearResultsPlot As System.Windows.Forms.Button
    Public WithEvents btnResetPlot As System.Windows.Forms.Button
    Public WithEvents btnShowAllCurves As System.Windows.Forms.Button
    Public WithEvents txtAvg As System.Windows.Forms.TextBox
    Public WithEvents txtTestDuration As System.Windows.Forms.TextBox
    Public WithEvents txtBias As System.Windows.Forms.TextBox
    Public WithEvents txtMaxResChange As System.Windows.Forms.TextBox
    Public WithEvents txtDeltaRes As System.Windows.Forms.TextBox
    Public WithEvents txtMinRes As System.Windows.Forms.TextBox
    Public WithEvents txtMaxRes As System.Windows.Forms.TextBox
    Public WithEvents txtDeltaResInt As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucElectro))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.btnClearResultsPlot = New System.Windows.Forms.Button
        Me.btnResetPlot = New System.Windows.Forms.Button
        Me.btnShowAllCurves = New System.Windows.Forms.Button
        Me.pnlParams = New System.Windows.Forms.Panel
        Me.txtAvg = New System.Windows.Forms.TextBox
        Me.txtTestDuration = New System.Windows.Forms.TextBox
        Me.txtBias = New System.Windows.Forms.TextBox
        Me.txtMaxResChange = New System.Windows.Forms.TextBox
        Me.txtDeltaRes = New System.Windows.Forms.TextBox
        Me.txtMinRes = New System.Windows.Forms.TextBox
        Me.txtMaxRes = New System.Windows.Forms.TextBox
        Me.txtDeltaResInt = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.pnlParams.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClearResultsPlot
        '
        Me.btnClearResultsPlot.BackColor = System.Drawing.SystemColors.Control
        Me.btnClearResultsPlot.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnClearResultsPlot.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearResultsPlot.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClearResultsPlot.Location = New System.Drawing.Point(24, 532)
        Me.btnClearResultsPlot.Name = "btnClearResultsPlot"
        Me.btnClearResultsPlot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnClearResultsPlot.Size = New System.Drawing.Size(120, 32)
        Me.btnClearResultsPlot.TabIndex = 6
        Me.btnClearResultsPlot.Text = "Clear Results/Plot"
        Me.btnClearResultsPlot.UseVisualStyleBackColor = False
        '
        'btnResetPlot
        '
        Me.btnResetPlot.BackColor = System.Drawing.SystemColors.Control
        Me.btnResetPlot.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnResetPlot.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResetPlot.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnResetPlot.Location = New System.Drawing.Point(183, 532)
        Me.btnResetPlot.Name = "btnResetPlot"
        Me.btnResetPlot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnResetPlot.Size = New System.Drawing.Size(120, 32)
        Me.btnResetPlot.TabIndex = 5
        Me.btnResetPlot.Text = "Reset Plot Scales"
        Me.btnResetPlot.UseVisualStyleBackColor = False
        '
        'btnShowAllCurves
        '
        Me.btnShowAllCurves.BackColor = System.Drawing.SystemColors.Control
        Me.btnShowAllCurves.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnShowAllCurves.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowAllCurves.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnShowAllCurves.Location = New System.Drawing.Point(332, 532)
        Me.btnShowAllCurves.Name = "btnShowAllCurves"
        Me.btnShowAllCurves.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnShowAllCurves.Size = New System.Drawing.Size(120, 32)
        Me.btnShowAllCurves.TabIndex = 4
        Me.btnShowAllCurves.Text = "Show All Curves"
        Me.btnShowAllCurves.UseVisualStyleBackColor = False
        '
        'pnlParams
        '
        Me.pnlParams.AutoScroll = True
        Me.pnlParams.AutoScrollMinSize = New System.Drawing.Size(342, 162)
        Me.pnlParams.Controls.Add(Me.txtAvg)
        Me.pnlParams.Controls.Add(Me.txtTestDuration)
        Me.pnlParams.Controls.Add(Me.txtBias)
        Me.pnlParams.Controls.Add(Me.txtMaxResChange)
        Me.pnlParams.Controls.Add(Me.txtDeltaRes)
        Me.pnlParams.Controls.Add(Me.txtMinRes)
        Me.pnlParams.Controls.Add(Me.txtMaxRes)
        Me.pnlParams.Controls.Add(Me.txtDeltaResInt)
        Me.pnlParams.Controls.Add(Me.Label5)
        Me.pnlParams.Controls.Add(Me.Label2)
        Me.pnlParams.Controls.Add(Me.Label4)
        Me.pnlParams.Controls.Add(Me.Label3)
        Me.pnlParams.Controls.Add(Me.Label1)
        Me.pnlParams.Controls.Add(Me.Label8)
        Me.pnlParams.Controls.Add(Me.Label7)
        Me.pnlParams.Controls.Add(Me.Label6)
        Me.pnlParams.Location = New System.Drawing.Point(475, 2)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(342, 162)
        Me.pnlParams.TabIndex = 13
        '
        'txtAvg
        '
        Me.txtAvg.AcceptsReturn = True
        Me.txtAvg.BackColor = System.Drawing.SystemColors.Window
        Me.txtAvg.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAvg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAvg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAvg.Location = New System.Drawing.Point(186, 6)
        Me.txtAvg.MaxLength = 0
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAvg.Size = New System.Drawing.Size(49, 18)
        Me.txtAvg.TabIndex = 21
        Me.txtAvg.Tag = "Averages"
        '
        'txtTestDuration
        '
        Me.txtTestDuration.AcceptsReturn = True
        Me.txtTestDuration.BackColor = System.Drawing.SystemColors.Window
        Me.txtTestDuration.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTestDuration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTestDuration.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestDuration.Location = New System.Drawing.Point(186, 42)
        Me.txtTestDuration.MaxLength = 0
        Me.txtTestDuration.Name = "txtTestDuration"
        Me.txtTestDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTestDuration.Size = New System.Drawing.Size(49, 18)
        Me.txtTestDuration.TabIndex = 20
        Me.txtTestDuration.Tag = "MaxTime"
        '
        'txtBias
        '
        Me.txtBias.AcceptsReturn = True
        Me.txtBias.BackColor = System.Drawing.SystemColors.Window
        Me.txtBias.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBias.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBias.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBias.Location = New System.Drawing.Point(186, 24)
        Me.txtBias.MaxLength = 0
        Me.txtBias.Name = "txtBias"
        Me.txtBias.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBias.Size = New System.Drawing.Size(49, 18)
        Me.txtBias.TabIndex = 19
        Me.txtBias.Tag = "Bias"
        '
        'txtMaxResChange
        '
        Me.txtMaxResChange.AcceptsReturn = True
        Me.txtMaxResChange.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxResChange.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxResChange.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxResChange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxResChange.Location = New System.Drawing.Point(186, 132)
        Me.txtMaxResChange.MaxLength = 0
        Me.txtMaxResChange.Name = "txtMaxResChange"
        Me.txtMaxResChange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxResChange.Size = New System.Drawing.Size(49, 18)
        Me.txtMaxResChange.TabIndex = 18
        Me.txtMaxResChange.Tag = "MaxDelta"
        '
        'txtDeltaRes
        '
        Me.txtDeltaRes.AcceptsReturn = True
        Me.txtDeltaRes.BackColor = System.Drawing.SystemColors.Window
        Me.txtDeltaRes.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDeltaRes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDeltaRes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDeltaRes.Location = New System.Drawing.Point(186, 96)
        Me.txtDeltaRes.MaxLength = 0
        Me.txtDeltaRes.Name = "txtDeltaRes"
        Me.txtDeltaRes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDeltaRes.Size = New System.Drawing.Size(49, 18)
        Me.txtDeltaRes.TabIndex = 17
        Me.txtDeltaRes.Tag = "DeltaRes"
        '
        'txtMinRes
        '
        Me.txtMinRes.AcceptsReturn = True
        Me.txtMinRes.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinRes.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinRes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinRes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinRes.Location = New System.Drawing.Point(186, 78)
        Me.txtMinRes.MaxLength = 0
        Me.txtMinRes.Name = "txtMinRes"
        Me.txtMinRes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinRes.Size = New System.Drawing.Size(49, 18)
        Me.txtMinRes.TabIndex = 16
        Me.txtMinRes.Tag = "MinRes"
        '
        'txtMaxRes
        '
        Me.txtMaxRes.AcceptsReturn = True
        Me.txtMaxRes.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxRes.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxRes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxRes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxRes.Location = New System.Drawing.Point(186, 60)
        Me.txtMaxRes.MaxLength = 0
        Me.txtMaxRes.Name = "txtMaxRes"
        Me.txtMaxRes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxRes.Size = New System.Drawing.Size(49, 18)
        Me.txtMaxRes.TabIndex = 15
        Me.txtMaxRes.Tag = "MaxRes"
        '
        'txtDeltaResInt
        '
        Me.txtDeltaResInt.AcceptsReturn = True
        Me.txtDeltaResInt.BackColor = System.Drawing.SystemColors.Window
        Me.txtDeltaResInt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDeltaResInt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDeltaResInt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDeltaResInt.Location = New System.Drawing.Point(186, 114)
        Me.txtDeltaResInt.MaxLength = 0
        Me.txtDeltaResInt.Name = "txtDeltaResInt"
        Me.txtDeltaResInt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDeltaResInt.Size = New System.Drawing.Size(49, 18)
        Me.txtDeltaResInt.TabIndex = 14
        Me.txtDeltaResInt.Tag = "DeltaRes"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(133, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 13)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "Average"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(84, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 13)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Test Duration (Hrs)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(92, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 13)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Bias Current (mA)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(57, 135)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(123, 13)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Max Res. Change (Ohm)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(95, 99)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Delta Res (Ohm)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(100, 81)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 13)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "Min Res. (Ohm)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(97, 63)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(83, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Max Res. (Ohm)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(74, 117)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(106, 13)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Delta Res Interval (s)"
        '
        'ucElectro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(819, 594)
        Me.Controls.Add(Me.pnlParams)
        Me.Location = New System.Drawing.Point(129, 191)
        Me.Name = "ucElectro"
        Me.Text = "Electromigration Test"
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        Me.ResumeLayout(False)

End Sub
#End Region 
End Class
