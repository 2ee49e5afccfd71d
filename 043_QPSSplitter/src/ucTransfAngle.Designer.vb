<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucTransfAngle
    Inherits Quasi97.ucGenericTestForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents cmdChartControl As System.Windows.Forms.Button
    Public WithEvents txtMeasureTo As System.Windows.Forms.TextBox
    Public WithEvents txtMeasureFrom As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents fmeMeasAt As System.Windows.Forms.GroupBox
    Public WithEvents btnPrecon As System.Windows.Forms.Button
    Public WithEvents btnStress As System.Windows.Forms.Button
    Public WithEvents fmeStress As System.Windows.Forms.GroupBox
    Public WithEvents cmbShowOption As System.Windows.Forms.ComboBox
    Public WithEvents chkCurvePerCycle As System.Windows.Forms.CheckBox
    Public WithEvents txtAvg As System.Windows.Forms.TextBox
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents txtInc As System.Windows.Forms.TextBox
    Public WithEvents txtTo As System.Windows.Forms.TextBox
    Public WithEvents txtFrom As System.Windows.Forms.TextBox
    Public WithEvents txtField As System.Windows.Forms.TextBox
    Public WithEvents lblCapAmpUnits As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents fmeSweep As System.Windows.Forms.GroupBox
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdChartControl = New System.Windows.Forms.Button()
        Me.pnlParams = New System.Windows.Forms.Panel()
        Me.fmeMeasAt = New System.Windows.Forms.GroupBox()
        Me.txtMeasureTo = New System.Windows.Forms.TextBox()
        Me.txtMeasureFrom = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.fmeStress = New System.Windows.Forms.GroupBox()
        Me.btnPrecon = New System.Windows.Forms.Button()
        Me.btnStress = New System.Windows.Forms.Button()
        Me.fmeSweep = New System.Windows.Forms.GroupBox()
        Me.cmbShowOption = New System.Windows.Forms.ComboBox()
        Me.chkCurvePerCycle = New System.Windows.Forms.CheckBox()
        Me.txtAvg = New System.Windows.Forms.TextBox()
        Me.txtCycles = New System.Windows.Forms.TextBox()
        Me.txtInc = New System.Windows.Forms.TextBox()
        Me.txtTo = New System.Windows.Forms.TextBox()
        Me.txtFrom = New System.Windows.Forms.TextBox()
        Me.txtField = New System.Windows.Forms.TextBox()
        Me.lblCapAmpUnits = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel1.SuspendLayout()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResult.Panel2.SuspendLayout()
        Me.pnlParamResult.SuspendLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfoPlot.Panel2.SuspendLayout()
        Me.pnlInfoPlot.SuspendLayout()
        Me.pnlParams.SuspendLayout()
        Me.fmeMeasAt.SuspendLayout()
        Me.fmeStress.SuspendLayout()
        Me.fmeSweep.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(321, 230)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(439, 382)
        Me.pnlMain.SplitterDistance = 112
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(323, 382)
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(110, 271)
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.Size = New System.Drawing.Size(112, 382)
        '
        'cmdChartControl
        '
        Me.cmdChartControl.Image = My.Resources.Resources.unchecked
        Me.cmdChartControl.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdChartControl.Location = New System.Drawing.Point(285, 13)
        Me.cmdChartControl.Name = "cmdChartControl"
        Me.cmdChartControl.Size = New System.Drawing.Size(98, 30)
        Me.cmdChartControl.TabIndex = 12
        Me.cmdChartControl.Text = "Chart Scale"
        Me.cmdChartControl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlParams
        '
        Me.pnlParams.AutoScroll = True
        Me.pnlParams.AutoScrollMinSize = New System.Drawing.Size(409, 185)
        Me.pnlParams.Controls.Add(Me.fmeMeasAt)
        Me.pnlParams.Controls.Add(Me.fmeStress)
        Me.pnlParams.Controls.Add(Me.fmeSweep)
        Me.pnlParams.Location = New System.Drawing.Point(441, 2)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(409, 185)
        Me.pnlParams.TabIndex = 13
        '
        'fmeMeasAt
        '
        Me.fmeMeasAt.Controls.Add(Me.txtMeasureTo)
        Me.fmeMeasAt.Controls.Add(Me.cmdChartControl)
        Me.fmeMeasAt.Controls.Add(Me.txtMeasureFrom)
        Me.fmeMeasAt.Controls.Add(Me.Label3)
        Me.fmeMeasAt.Controls.Add(Me.Label1)
        Me.fmeMeasAt.Location = New System.Drawing.Point(4, 128)
        Me.fmeMeasAt.Name = "fmeMeasAt"
        Me.fmeMeasAt.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeMeasAt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fmeMeasAt.Size = New System.Drawing.Size(395, 47)
        Me.fmeMeasAt.TabIndex = 35
        Me.fmeMeasAt.TabStop = False
        Me.fmeMeasAt.Text = "Measure Interval"
        '
        'txtMeasureTo
        '
        Me.txtMeasureTo.AcceptsReturn = True
        Me.txtMeasureTo.BackColor = System.Drawing.SystemColors.Window
        Me.txtMeasureTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMeasureTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMeasureTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMeasureTo.Location = New System.Drawing.Point(188, 16)
        Me.txtMeasureTo.MaxLength = 0
        Me.txtMeasureTo.Name = "txtMeasureTo"
        Me.txtMeasureTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMeasureTo.Size = New System.Drawing.Size(49, 20)
        Me.txtMeasureTo.TabIndex = 37
        Me.txtMeasureTo.Tag = "ToField"
        '
        'txtMeasureFrom
        '
        Me.txtMeasureFrom.AcceptsReturn = True
        Me.txtMeasureFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtMeasureFrom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMeasureFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMeasureFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMeasureFrom.Location = New System.Drawing.Point(68, 19)
        Me.txtMeasureFrom.MaxLength = 0
        Me.txtMeasureFrom.Name = "txtMeasureFrom"
        Me.txtMeasureFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMeasureFrom.Size = New System.Drawing.Size(49, 20)
        Me.txtMeasureFrom.TabIndex = 36
        Me.txtMeasureFrom.Tag = "FromField"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(3, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(60, 14)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = "From (deg)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(135, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(47, 14)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "To (deg)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fmeStress
        '
        Me.fmeStress.BackColor = System.Drawing.SystemColors.Control
        Me.fmeStress.Controls.Add(Me.btnPrecon)
        Me.fmeStress.Controls.Add(Me.btnStress)
        Me.fmeStress.Location = New System.Drawing.Point(4, 2)
        Me.fmeStress.Name = "fmeStress"
        Me.fmeStress.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeStress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fmeStress.Size = New System.Drawing.Size(395, 47)
        Me.fmeStress.TabIndex = 32
        Me.fmeStress.TabStop = False
        Me.fmeStress.Text = "Preconditioning"
        '
        'btnPrecon
        '
        Me.btnPrecon.Image = My.Resources.Resources.unchecked
        Me.btnPrecon.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPrecon.Location = New System.Drawing.Point(10, 13)
        Me.btnPrecon.Name = "btnPrecon"
        Me.btnPrecon.Size = New System.Drawing.Size(163, 29)
        Me.btnPrecon.TabIndex = 34
        Me.btnPrecon.Text = "PreConditioning"
        '
        'btnStress
        '
        Me.btnStress.Image = My.Resources.Resources.unchecked
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(220, 13)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = New System.Drawing.Size(163, 29)
        Me.btnStress.TabIndex = 33
        Me.btnStress.Text = "Stress"
        '
        'fmeSweep
        '
        Me.fmeSweep.Controls.Add(Me.cmbShowOption)
        Me.fmeSweep.Controls.Add(Me.chkCurvePerCycle)
        Me.fmeSweep.Controls.Add(Me.txtAvg)
        Me.fmeSweep.Controls.Add(Me.txtCycles)
        Me.fmeSweep.Controls.Add(Me.txtInc)
        Me.fmeSweep.Controls.Add(Me.txtTo)
        Me.fmeSweep.Controls.Add(Me.txtFrom)
        Me.fmeSweep.Controls.Add(Me.txtField)
        Me.fmeSweep.Controls.Add(Me.lblCapAmpUnits)
        Me.fmeSweep.Controls.Add(Me.Label6)
        Me.fmeSweep.Controls.Add(Me.Label7)
        Me.fmeSweep.Controls.Add(Me.Label2)
        Me.fmeSweep.Controls.Add(Me.Label8)
        Me.fmeSweep.Controls.Add(Me.Label5)
        Me.fmeSweep.Controls.Add(Me.Label9)
        Me.fmeSweep.Location = New System.Drawing.Point(4, 50)
        Me.fmeSweep.Name = "fmeSweep"
        Me.fmeSweep.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeSweep.Size = New System.Drawing.Size(395, 77)
        Me.fmeSweep.TabIndex = 14
        Me.fmeSweep.TabStop = False
        Me.fmeSweep.Text = "Sweep"
        '
        'cmbShowOption
        '
        Me.cmbShowOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbShowOption.Items.AddRange(New Object() {"uV", "R (ohm)", "dR/R (%)"})
        Me.cmbShowOption.Location = New System.Drawing.Point(304, 30)
        Me.cmbShowOption.Name = "cmbShowOption"
        Me.cmbShowOption.Size = New System.Drawing.Size(79, 21)
        Me.cmbShowOption.TabIndex = 23
        '
        'chkCurvePerCycle
        '
        Me.chkCurvePerCycle.AutoSize = True
        Me.chkCurvePerCycle.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCurvePerCycle.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCurvePerCycle.Location = New System.Drawing.Point(285, 13)
        Me.chkCurvePerCycle.Name = "chkCurvePerCycle"
        Me.chkCurvePerCycle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCurvePerCycle.Size = New System.Drawing.Size(98, 17)
        Me.chkCurvePerCycle.TabIndex = 22
        Me.chkCurvePerCycle.Text = "Multiple Curves"
        Me.chkCurvePerCycle.UseVisualStyleBackColor = False
        '
        'txtAvg
        '
        Me.txtAvg.AcceptsReturn = True
        Me.txtAvg.BackColor = System.Drawing.SystemColors.Window
        Me.txtAvg.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAvg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAvg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAvg.Location = New System.Drawing.Point(67, 30)
        Me.txtAvg.MaxLength = 0
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAvg.Size = New System.Drawing.Size(49, 20)
        Me.txtAvg.TabIndex = 21
        Me.txtAvg.Tag = "Averages"
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.BackColor = System.Drawing.SystemColors.Window
        Me.txtCycles.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCycles.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCycles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCycles.Location = New System.Drawing.Point(67, 11)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCycles.Size = New System.Drawing.Size(49, 20)
        Me.txtCycles.TabIndex = 20
        Me.txtCycles.Tag = "Averages"
        '
        'txtInc
        '
        Me.txtInc.AcceptsReturn = True
        Me.txtInc.BackColor = System.Drawing.SystemColors.Window
        Me.txtInc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInc.Location = New System.Drawing.Point(188, 49)
        Me.txtInc.MaxLength = 0
        Me.txtInc.Name = "txtInc"
        Me.txtInc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInc.Size = New System.Drawing.Size(49, 20)
        Me.txtInc.TabIndex = 19
        Me.txtInc.Tag = "IncField"
        '
        'txtTo
        '
        Me.txtTo.AcceptsReturn = True
        Me.txtTo.BackColor = System.Drawing.SystemColors.Window
        Me.txtTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTo.Location = New System.Drawing.Point(188, 30)
        Me.txtTo.MaxLength = 0
        Me.txtTo.Name = "txtTo"
        Me.txtTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTo.Size = New System.Drawing.Size(49, 20)
        Me.txtTo.TabIndex = 18
        Me.txtTo.Tag = "ToField"
        '
        'txtFrom
        '
        Me.txtFrom.AcceptsReturn = True
        Me.txtFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtFrom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFrom.Location = New System.Drawing.Point(188, 11)
        Me.txtFrom.MaxLength = 0
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFrom.Size = New System.Drawing.Size(49, 20)
        Me.txtFrom.TabIndex = 17
        Me.txtFrom.Tag = "FromField"
        '
        'txtField
        '
        Me.txtField.AcceptsReturn = True
        Me.txtField.BackColor = System.Drawing.SystemColors.Window
        Me.txtField.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtField.Location = New System.Drawing.Point(67, 49)
        Me.txtField.MaxLength = 0
        Me.txtField.Name = "txtField"
        Me.txtField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtField.Size = New System.Drawing.Size(49, 20)
        Me.txtField.TabIndex = 16
        Me.txtField.Tag = "Averages"
        '
        'lblCapAmpUnits
        '
        Me.lblCapAmpUnits.AutoSize = True
        Me.lblCapAmpUnits.BackColor = System.Drawing.Color.Transparent
        Me.lblCapAmpUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCapAmpUnits.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCapAmpUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapAmpUnits.Location = New System.Drawing.Point(245, 33)
        Me.lblCapAmpUnits.Name = "lblCapAmpUnits"
        Me.lblCapAmpUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCapAmpUnits.Size = New System.Drawing.Size(56, 14)
        Me.lblCapAmpUnits.TabIndex = 31
        Me.lblCapAmpUnits.Text = "Amp Units"
        Me.lblCapAmpUnits.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(122, 14)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(60, 14)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "From (deg)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(135, 33)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(47, 14)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "To (deg)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(21, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(40, 14)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Cycles"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(132, 52)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(50, 14)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Inc (deg)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(6, 33)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(55, 14)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Averages"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(7, 52)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(54, 14)
        Me.Label9.TabIndex = 25
        Me.Label9.Text = "Field (Oe)"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ucTransfAngle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParams)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "ucTransfAngle"
        Me.Size = New System.Drawing.Size(852, 642)
        Me.Controls.SetChildIndex(Me.pnlParams, 0)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.pnlMain.Panel1.ResumeLayout(False)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlParamResult.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResult.ResumeLayout(False)
        Me.pnlInfoPlot.Panel2.ResumeLayout(False)
        Me.pnlInfoPlot.Panel2.PerformLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInfoPlot.ResumeLayout(False)
        Me.pnlParams.ResumeLayout(False)
        Me.fmeMeasAt.ResumeLayout(False)
        Me.fmeMeasAt.PerformLayout()
        Me.fmeStress.ResumeLayout(False)
        Me.fmeSweep.ResumeLayout(False)
        Me.fmeSweep.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
