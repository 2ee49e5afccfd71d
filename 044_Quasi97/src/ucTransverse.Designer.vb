<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucTransverse
    Inherits Quasi97.ucGenericTestForm

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlParams = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblSlopeRange = New System.Windows.Forms.Label
        Me.lblMaxSlopeFieldRange = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblCapUnits = New System.Windows.Forms.Label
        Me.lblDefaultMaxSlopeStep = New System.Windows.Forms.Label
        Me.txtFrom = New System.Windows.Forms.TextBox
        Me.txtTo = New System.Windows.Forms.TextBox
        Me.txtInc = New System.Windows.Forms.TextBox
        Me.txtSlopeFieldRange = New System.Windows.Forms.TextBox
        Me.txtMaxSlopeFieldRange = New System.Windows.Forms.TextBox
        Me.txtMaxSlopeStep = New System.Windows.Forms.TextBox
        Me.txtMaxSlopeVariationFieldRange = New System.Windows.Forms.TextBox
        Me.txtAvg = New System.Windows.Forms.TextBox
        Me.txtCycles = New System.Windows.Forms.TextBox
        Me.txtMeasAt = New System.Windows.Forms.TextBox
        Me.ChkMaxSlopeEnable = New System.Windows.Forms.CheckBox
        Me.chkUseDefaultMaxSlopeStep = New System.Windows.Forms.CheckBox
        Me.chkStressEveryCycle = New System.Windows.Forms.CheckBox
        Me.chkSymmetrical = New System.Windows.Forms.CheckBox
        Me.chkCurvePerCycle = New System.Windows.Forms.CheckBox
        Me.cmbAmpUnits = New System.Windows.Forms.ComboBox
        Me.btnStress = New System.Windows.Forms.Button
        Me.pnlParams.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlParams
        '
        Me.pnlParams.Controls.Add(Me.Label1)
        Me.pnlParams.Controls.Add(Me.Label2)
        Me.pnlParams.Controls.Add(Me.Label3)
        Me.pnlParams.Controls.Add(Me.lblSlopeRange)
        Me.pnlParams.Controls.Add(Me.lblMaxSlopeFieldRange)
        Me.pnlParams.Controls.Add(Me.Label7)
        Me.pnlParams.Controls.Add(Me.Label8)
        Me.pnlParams.Controls.Add(Me.Label4)
        Me.pnlParams.Controls.Add(Me.Label5)
        Me.pnlParams.Controls.Add(Me.Label6)
        Me.pnlParams.Controls.Add(Me.lblCapUnits)
        Me.pnlParams.Controls.Add(Me.lblDefaultMaxSlopeStep)
        Me.pnlParams.Controls.Add(Me.txtFrom)
        Me.pnlParams.Controls.Add(Me.txtTo)
        Me.pnlParams.Controls.Add(Me.txtInc)
        Me.pnlParams.Controls.Add(Me.txtSlopeFieldRange)
        Me.pnlParams.Controls.Add(Me.txtMaxSlopeFieldRange)
        Me.pnlParams.Controls.Add(Me.txtMaxSlopeStep)
        Me.pnlParams.Controls.Add(Me.txtMaxSlopeVariationFieldRange)
        Me.pnlParams.Controls.Add(Me.txtAvg)
        Me.pnlParams.Controls.Add(Me.txtCycles)
        Me.pnlParams.Controls.Add(Me.txtMeasAt)
        Me.pnlParams.Controls.Add(Me.ChkMaxSlopeEnable)
        Me.pnlParams.Controls.Add(Me.chkUseDefaultMaxSlopeStep)
        Me.pnlParams.Controls.Add(Me.chkStressEveryCycle)
        Me.pnlParams.Controls.Add(Me.chkSymmetrical)
        Me.pnlParams.Controls.Add(Me.chkCurvePerCycle)
        Me.pnlParams.Controls.Add(Me.cmbAmpUnits)
        Me.pnlParams.Controls.Add(Me.btnStress)
        Me.pnlParams.Location = New System.Drawing.Point(0, 0)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(379, 190)
        Me.pnlParams.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Text = "Sweep From (Oe)"
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 31)
        Me.Label2.Text = "Sweep To (Oe)"
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 53)
        Me.Label3.Text = "Sweep Inc (Oe)"
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 2
        '
        'lblSlopeRange
        '
        Me.lblSlopeRange.AutoSize = True
        Me.lblSlopeRange.Location = New System.Drawing.Point(3, 75)
        Me.lblSlopeRange.Text = "Slope Field Range (Oe)"
        Me.lblSlopeRange.Name = "lblSlopeRange"
        Me.lblSlopeRange.TabIndex = 3
        '
        'lblMaxSlopeFieldRange
        '
        Me.lblMaxSlopeFieldRange.AutoSize = True
        Me.lblMaxSlopeFieldRange.Location = New System.Drawing.Point(3, 97)
        Me.lblMaxSlopeFieldRange.Text = "Max Slope Field Range (Oe)"
        Me.lblMaxSlopeFieldRange.Name = "lblMaxSlopeFieldRange"
        Me.lblMaxSlopeFieldRange.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 119)
        Me.Label7.Text = "Max Slope Step (Oe)"
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 141)
        Me.Label8.Text = "Slope Variation Range (Oe)"
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(205, 9)
        Me.Label4.Text = "Averages"
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(205, 31)
        Me.Label5.Text = "Cycles"
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(205, 53)
        Me.Label6.Text = "Measure At (Oe)"
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 9
        '
        'lblCapUnits
        '
        Me.lblCapUnits.AutoSize = True
        Me.lblCapUnits.Location = New System.Drawing.Point(205, 75)
        Me.lblCapUnits.Text = "Amp Units"
        Me.lblCapUnits.Name = "lblCapUnits"
        Me.lblCapUnits.TabIndex = 10
        '
        'lblDefaultMaxSlopeStep
        '
        Me.lblDefaultMaxSlopeStep.AutoSize = True
        Me.lblDefaultMaxSlopeStep.Location = New System.Drawing.Point(222, 119)
        Me.lblDefaultMaxSlopeStep.Text = "Default Step"
        Me.lblDefaultMaxSlopeStep.Name = "lblDefaultMaxSlopeStep"
        Me.lblDefaultMaxSlopeStep.TabIndex = 11
        '
        'txtFrom
        '
        Me.txtFrom.Location = New System.Drawing.Point(148, 6)
        Me.txtFrom.Size = New System.Drawing.Size(49, 20)
        Me.txtFrom.Tag = "SweepFrom"
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.TabIndex = 12
        '
        'txtTo
        '
        Me.txtTo.Location = New System.Drawing.Point(148, 28)
        Me.txtTo.Size = New System.Drawing.Size(49, 20)
        Me.txtTo.Tag = "SweepTo"
        Me.txtTo.Name = "txtTo"
        Me.txtTo.TabIndex = 13
        '
        'txtInc
        '
        Me.txtInc.Location = New System.Drawing.Point(148, 50)
        Me.txtInc.Size = New System.Drawing.Size(49, 20)
        Me.txtInc.Tag = "SweepInc"
        Me.txtInc.Name = "txtInc"
        Me.txtInc.TabIndex = 14
        '
        'txtSlopeFieldRange
        '
        Me.txtSlopeFieldRange.Location = New System.Drawing.Point(148, 72)
        Me.txtSlopeFieldRange.Size = New System.Drawing.Size(49, 20)
        Me.txtSlopeFieldRange.Tag = "SlopeFieldRange"
        Me.txtSlopeFieldRange.Name = "txtSlopeFieldRange"
        Me.txtSlopeFieldRange.TabIndex = 15
        '
        'txtMaxSlopeFieldRange
        '
        Me.txtMaxSlopeFieldRange.Location = New System.Drawing.Point(148, 94)
        Me.txtMaxSlopeFieldRange.Size = New System.Drawing.Size(49, 20)
        Me.txtMaxSlopeFieldRange.Tag = "MaxSlopeFieldRange"
        Me.txtMaxSlopeFieldRange.Name = "txtMaxSlopeFieldRange"
        Me.txtMaxSlopeFieldRange.TabIndex = 16
        '
        'txtMaxSlopeStep
        '
        Me.txtMaxSlopeStep.Location = New System.Drawing.Point(148, 116)
        Me.txtMaxSlopeStep.Size = New System.Drawing.Size(49, 20)
        Me.txtMaxSlopeStep.Tag = "MaxSlopeStep"
        Me.txtMaxSlopeStep.Name = "txtMaxSlopeStep"
        Me.txtMaxSlopeStep.TabIndex = 17
        '
        'txtMaxSlopeVariationFieldRange
        '
        Me.txtMaxSlopeVariationFieldRange.Location = New System.Drawing.Point(148, 138)
        Me.txtMaxSlopeVariationFieldRange.Size = New System.Drawing.Size(49, 20)
        Me.txtMaxSlopeVariationFieldRange.Tag = "MaxSlopeVariationFieldRange"
        Me.txtMaxSlopeVariationFieldRange.Name = "txtMaxSlopeVariationFieldRange"
        Me.txtMaxSlopeVariationFieldRange.TabIndex = 18
        '
        'txtAvg
        '
        Me.txtAvg.Location = New System.Drawing.Point(325, 6)
        Me.txtAvg.Size = New System.Drawing.Size(49, 20)
        Me.txtAvg.Tag = "Average"
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.TabIndex = 19
        '
        'txtCycles
        '
        Me.txtCycles.Location = New System.Drawing.Point(325, 28)
        Me.txtCycles.Size = New System.Drawing.Size(49, 20)
        Me.txtCycles.Tag = "Cycles"
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.TabIndex = 20
        '
        'txtMeasAt
        '
        Me.txtMeasAt.Location = New System.Drawing.Point(325, 50)
        Me.txtMeasAt.Size = New System.Drawing.Size(49, 20)
        Me.txtMeasAt.Tag = "MeasureAt"
        Me.txtMeasAt.Name = "txtMeasAt"
        Me.txtMeasAt.TabIndex = 21
        '
        'ChkMaxSlopeEnable
        '
        Me.ChkMaxSlopeEnable.AutoSize = True
        Me.ChkMaxSlopeEnable.Location = New System.Drawing.Point(205, 96)
        Me.ChkMaxSlopeEnable.Text = "Max Slope Enable"
        Me.ChkMaxSlopeEnable.Tag = "MaxSlopeEnable"
        Me.ChkMaxSlopeEnable.UseVisualStyleBackColor = True
        Me.ChkMaxSlopeEnable.Name = "ChkMaxSlopeEnable"
        Me.ChkMaxSlopeEnable.TabIndex = 22
        '
        'chkUseDefaultMaxSlopeStep
        '
        Me.chkUseDefaultMaxSlopeStep.AutoSize = True
        Me.chkUseDefaultMaxSlopeStep.Location = New System.Drawing.Point(205, 118)
        Me.chkUseDefaultMaxSlopeStep.Tag = "UseDefaultMaxSlopeStep"
        Me.chkUseDefaultMaxSlopeStep.UseVisualStyleBackColor = True
        Me.chkUseDefaultMaxSlopeStep.Name = "chkUseDefaultMaxSlopeStep"
        Me.chkUseDefaultMaxSlopeStep.TabIndex = 23
        '
        'chkStressEveryCycle
        '
        Me.chkStressEveryCycle.AutoSize = True
        Me.chkStressEveryCycle.Location = New System.Drawing.Point(205, 140)
        Me.chkStressEveryCycle.Text = "Stress Every Cycle"
        Me.chkStressEveryCycle.Tag = "StressEachCycle"
        Me.chkStressEveryCycle.UseVisualStyleBackColor = True
        Me.chkStressEveryCycle.Name = "chkStressEveryCycle"
        Me.chkStressEveryCycle.TabIndex = 24
        '
        'chkSymmetrical
        '
        Me.chkSymmetrical.AutoSize = True
        Me.chkSymmetrical.Location = New System.Drawing.Point(8, 164)
        Me.chkSymmetrical.Text = "Symmetrical"
        Me.chkSymmetrical.Tag = "Symmetrical"
        Me.chkSymmetrical.UseVisualStyleBackColor = True
        Me.chkSymmetrical.Name = "chkSymmetrical"
        Me.chkSymmetrical.TabIndex = 25
        '
        'chkCurvePerCycle
        '
        Me.chkCurvePerCycle.AutoSize = True
        Me.chkCurvePerCycle.Location = New System.Drawing.Point(110, 164)
        Me.chkCurvePerCycle.Text = "Curve Per Cycle"
        Me.chkCurvePerCycle.Tag = "CurvePerCycle"
        Me.chkCurvePerCycle.UseVisualStyleBackColor = True
        Me.chkCurvePerCycle.Name = "chkCurvePerCycle"
        Me.chkCurvePerCycle.TabIndex = 26
        '
        'cmbAmpUnits
        '
        Me.cmbAmpUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAmpUnits.Items.AddRange(New Object() {"uV", "Ohm", "mV"})
        Me.cmbAmpUnits.Location = New System.Drawing.Point(325, 71)
        Me.cmbAmpUnits.Size = New System.Drawing.Size(49, 21)
        Me.cmbAmpUnits.Tag = "AmpUnits"
        Me.cmbAmpUnits.Name = "cmbAmpUnits"
        Me.cmbAmpUnits.TabIndex = 27
        '
        'btnStress
        '
        Me.btnStress.Location = New System.Drawing.Point(290, 160)
        Me.btnStress.Size = New System.Drawing.Size(84, 25)
        Me.btnStress.Text = "Stress..."
        Me.btnStress.UseVisualStyleBackColor = True
        Me.btnStress.Name = "btnStress"
        Me.btnStress.TabIndex = 28
        '
        'ucTransverse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParams)
        Me.Name = "ucTransverse"
        Me.Size = New System.Drawing.Size(786, 560)
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents pnlParams As System.Windows.Forms.Panel
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents lblSlopeRange As System.Windows.Forms.Label
    Public WithEvents lblMaxSlopeFieldRange As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents lblCapUnits As System.Windows.Forms.Label
    Public WithEvents lblDefaultMaxSlopeStep As System.Windows.Forms.Label
    Public WithEvents txtFrom As System.Windows.Forms.TextBox
    Public WithEvents txtTo As System.Windows.Forms.TextBox
    Public WithEvents txtInc As System.Windows.Forms.TextBox
    Public WithEvents txtSlopeFieldRange As System.Windows.Forms.TextBox
    Public WithEvents txtMaxSlopeFieldRange As System.Windows.Forms.TextBox
    Public WithEvents txtMaxSlopeStep As System.Windows.Forms.TextBox
    Public WithEvents txtMaxSlopeVariationFieldRange As System.Windows.Forms.TextBox
    Public WithEvents txtAvg As System.Windows.Forms.TextBox
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents txtMeasAt As System.Windows.Forms.TextBox
    Public WithEvents ChkMaxSlopeEnable As System.Windows.Forms.CheckBox
    Public WithEvents chkUseDefaultMaxSlopeStep As System.Windows.Forms.CheckBox
    Public WithEvents chkStressEveryCycle As System.Windows.Forms.CheckBox
    Public WithEvents chkSymmetrical As System.Windows.Forms.CheckBox
    Public WithEvents chkCurvePerCycle As System.Windows.Forms.CheckBox
    Public WithEvents cmbAmpUnits As System.Windows.Forms.ComboBox
    Public WithEvents btnStress As System.Windows.Forms.Button
End Class
