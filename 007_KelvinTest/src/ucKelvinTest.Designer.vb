<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucKelvinTest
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
    Public WithEvents chkADC16Bit As System.Windows.Forms.CheckBox
    Public WithEvents chkAsymChannels As System.Windows.Forms.CheckBox
    Public WithEvents txtWriteCur As System.Windows.Forms.TextBox
    Public WithEvents txtReadBias2 As System.Windows.Forms.TextBox
    Public WithEvents txtReadBias As System.Windows.Forms.TextBox
    Public WithEvents cmbAuxBiasMode As System.Windows.Forms.ComboBox
    Public WithEvents txtAuxBias As System.Windows.Forms.TextBox
    Public WithEvents cmbELGBiasMode As System.Windows.Forms.ComboBox
    Public WithEvents cmbELGOut As System.Windows.Forms.ComboBox
    Public WithEvents txtELGBias2 As System.Windows.Forms.TextBox
    Public WithEvents txtELGBias As System.Windows.Forms.TextBox
    Public WithEvents cmbAuxOut As System.Windows.Forms.ComboBox
    Public WithEvents txtAuxBias2 As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblCapReader As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents txtSettleTime As System.Windows.Forms.TextBox
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents grdmeassetup As System.Windows.Forms.DataGridView
    Public WithEvents grdPinGrounds As System.Windows.Forms.DataGridView
    Public WithEvents lblCapSettle As System.Windows.Forms.Label
    Public WithEvents lblCapCycles As System.Windows.Forms.Label
    Public WithEvents btnStress As System.Windows.Forms.Button
    Public WithEvents pnlParameters As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlParameters = New System.Windows.Forms.Panel()
        Me.chkADC16Bit = New System.Windows.Forms.CheckBox()
        Me.chkAsymChannels = New System.Windows.Forms.CheckBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.txtWriteCur = New System.Windows.Forms.TextBox()
        Me.txtReadBias2 = New System.Windows.Forms.TextBox()
        Me.txtReadBias = New System.Windows.Forms.TextBox()
        Me.cmbAuxBiasMode = New System.Windows.Forms.ComboBox()
        Me.txtAuxBias = New System.Windows.Forms.TextBox()
        Me.cmbELGBiasMode = New System.Windows.Forms.ComboBox()
        Me.cmbELGOut = New System.Windows.Forms.ComboBox()
        Me.txtELGBias2 = New System.Windows.Forms.TextBox()
        Me.txtELGBias = New System.Windows.Forms.TextBox()
        Me.cmbAuxOut = New System.Windows.Forms.ComboBox()
        Me.txtAuxBias2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblCapReader = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSettleTime = New System.Windows.Forms.TextBox()
        Me.txtCycles = New System.Windows.Forms.TextBox()
        Me.grdmeassetup = New System.Windows.Forms.DataGridView()
        Me.ResultNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EnabDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.POSTermDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.NegTermDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.RangeDataGridViewTextBoxColumn = New Quasi97.clsDGVSuggestColumn()
        Me.FormulaDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VarNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OneMeasurementBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.grdPinGrounds = New System.Windows.Forms.DataGridView()
        Me.PointNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GNDDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GNDPointBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblCapSettle = New System.Windows.Forms.Label()
        Me.lblCapCycles = New System.Windows.Forms.Label()
        Me.btnStress = New System.Windows.Forms.Button()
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
        Me.pnlParameters.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.grdmeassetup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OneMeasurementBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdPinGrounds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GNDPointBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(254, 105)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(401, 303)
        Me.pnlMain.SplitterDistance = 141
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(256, 303)
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(139, 192)
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.Size = New System.Drawing.Size(141, 303)
        '
        'pnlParameters
        '
        Me.pnlParameters.Controls.Add(Me.chkADC16Bit)
        Me.pnlParameters.Controls.Add(Me.chkAsymChannels)
        Me.pnlParameters.Controls.Add(Me.Frame1)
        Me.pnlParameters.Controls.Add(Me.txtSettleTime)
        Me.pnlParameters.Controls.Add(Me.txtCycles)
        Me.pnlParameters.Controls.Add(Me.grdmeassetup)
        Me.pnlParameters.Controls.Add(Me.grdPinGrounds)
        Me.pnlParameters.Controls.Add(Me.lblCapSettle)
        Me.pnlParameters.Controls.Add(Me.lblCapCycles)
        Me.pnlParameters.Controls.Add(Me.btnStress)
        Me.pnlParameters.Location = New System.Drawing.Point(407, 3)
        Me.pnlParameters.MinimumSize = New System.Drawing.Size(425, 300)
        Me.pnlParameters.Name = "pnlParameters"
        Me.pnlParameters.Size = New System.Drawing.Size(426, 300)
        Me.pnlParameters.TabIndex = 13
        '
        'chkADC16Bit
        '
        Me.chkADC16Bit.AutoSize = True
        Me.chkADC16Bit.Location = New System.Drawing.Point(128, 24)
        Me.chkADC16Bit.Name = "chkADC16Bit"
        Me.chkADC16Bit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkADC16Bit.Size = New System.Drawing.Size(96, 17)
        Me.chkADC16Bit.TabIndex = 45
        Me.chkADC16Bit.Text = "Use 16bit ADC"
        '
        'chkAsymChannels
        '
        Me.chkAsymChannels.AutoSize = True
        Me.chkAsymChannels.Location = New System.Drawing.Point(128, 7)
        Me.chkAsymChannels.Name = "chkAsymChannels"
        Me.chkAsymChannels.Size = New System.Drawing.Size(98, 17)
        Me.chkAsymChannels.TabIndex = 44
        Me.chkAsymChannels.Text = "Asym Channels"
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.txtWriteCur)
        Me.Frame1.Controls.Add(Me.txtReadBias2)
        Me.Frame1.Controls.Add(Me.txtReadBias)
        Me.Frame1.Controls.Add(Me.cmbAuxBiasMode)
        Me.Frame1.Controls.Add(Me.txtAuxBias)
        Me.Frame1.Controls.Add(Me.cmbELGBiasMode)
        Me.Frame1.Controls.Add(Me.cmbELGOut)
        Me.Frame1.Controls.Add(Me.txtELGBias2)
        Me.Frame1.Controls.Add(Me.txtELGBias)
        Me.Frame1.Controls.Add(Me.cmbAuxOut)
        Me.Frame1.Controls.Add(Me.txtAuxBias2)
        Me.Frame1.Controls.Add(Me.Label7)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.lblCapReader)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Location = New System.Drawing.Point(6, 41)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(305, 107)
        Me.Frame1.TabIndex = 24
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Bias Sources"
        '
        'txtWriteCur
        '
        Me.txtWriteCur.AcceptsReturn = True
        Me.txtWriteCur.Location = New System.Drawing.Point(124, 83)
        Me.txtWriteCur.MaxLength = 0
        Me.txtWriteCur.Name = "txtWriteCur"
        Me.txtWriteCur.Size = New System.Drawing.Size(39, 20)
        Me.txtWriteCur.TabIndex = 39
        Me.txtWriteCur.Text = "0"
        '
        'txtReadBias2
        '
        Me.txtReadBias2.AcceptsReturn = True
        Me.txtReadBias2.Location = New System.Drawing.Point(168, 63)
        Me.txtReadBias2.MaxLength = 0
        Me.txtReadBias2.Name = "txtReadBias2"
        Me.txtReadBias2.Size = New System.Drawing.Size(39, 20)
        Me.txtReadBias2.TabIndex = 37
        Me.txtReadBias2.Text = "0"
        '
        'txtReadBias
        '
        Me.txtReadBias.AcceptsReturn = True
        Me.txtReadBias.Location = New System.Drawing.Point(124, 63)
        Me.txtReadBias.MaxLength = 0
        Me.txtReadBias.Name = "txtReadBias"
        Me.txtReadBias.Size = New System.Drawing.Size(39, 20)
        Me.txtReadBias.TabIndex = 36
        '
        'cmbAuxBiasMode
        '
        Me.cmbAuxBiasMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAuxBiasMode.Items.AddRange(New Object() {"20mA", "5000mV", "50mA", "5mA", "2mA"})
        Me.cmbAuxBiasMode.Location = New System.Drawing.Point(50, 24)
        Me.cmbAuxBiasMode.Name = "cmbAuxBiasMode"
        Me.cmbAuxBiasMode.Size = New System.Drawing.Size(69, 21)
        Me.cmbAuxBiasMode.TabIndex = 34
        '
        'txtAuxBias
        '
        Me.txtAuxBias.AcceptsReturn = True
        Me.txtAuxBias.Location = New System.Drawing.Point(124, 24)
        Me.txtAuxBias.MaxLength = 0
        Me.txtAuxBias.Name = "txtAuxBias"
        Me.txtAuxBias.Size = New System.Drawing.Size(39, 20)
        Me.txtAuxBias.TabIndex = 33
        Me.txtAuxBias.Text = "0"
        '
        'cmbELGBiasMode
        '
        Me.cmbELGBiasMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbELGBiasMode.Items.AddRange(New Object() {"20mA", "5000mV", "50mA", "5mA", "2mA"})
        Me.cmbELGBiasMode.Location = New System.Drawing.Point(50, 44)
        Me.cmbELGBiasMode.Name = "cmbELGBiasMode"
        Me.cmbELGBiasMode.Size = New System.Drawing.Size(69, 21)
        Me.cmbELGBiasMode.TabIndex = 32
        '
        'cmbELGOut
        '
        Me.cmbELGOut.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbELGOut.Location = New System.Drawing.Point(214, 44)
        Me.cmbELGOut.Name = "cmbELGOut"
        Me.cmbELGOut.Size = New System.Drawing.Size(69, 21)
        Me.cmbELGOut.TabIndex = 31
        '
        'txtELGBias2
        '
        Me.txtELGBias2.AcceptsReturn = True
        Me.txtELGBias2.Location = New System.Drawing.Point(168, 44)
        Me.txtELGBias2.MaxLength = 0
        Me.txtELGBias2.Name = "txtELGBias2"
        Me.txtELGBias2.Size = New System.Drawing.Size(39, 20)
        Me.txtELGBias2.TabIndex = 30
        Me.txtELGBias2.Text = "0"
        '
        'txtELGBias
        '
        Me.txtELGBias.AcceptsReturn = True
        Me.txtELGBias.Location = New System.Drawing.Point(124, 44)
        Me.txtELGBias.MaxLength = 0
        Me.txtELGBias.Name = "txtELGBias"
        Me.txtELGBias.Size = New System.Drawing.Size(39, 20)
        Me.txtELGBias.TabIndex = 29
        Me.txtELGBias.Text = "0"
        '
        'cmbAuxOut
        '
        Me.cmbAuxOut.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAuxOut.Location = New System.Drawing.Point(214, 24)
        Me.cmbAuxOut.Name = "cmbAuxOut"
        Me.cmbAuxOut.Size = New System.Drawing.Size(69, 21)
        Me.cmbAuxOut.TabIndex = 27
        '
        'txtAuxBias2
        '
        Me.txtAuxBias2.AcceptsReturn = True
        Me.txtAuxBias2.Location = New System.Drawing.Point(168, 24)
        Me.txtAuxBias2.MaxLength = 0
        Me.txtAuxBias2.Name = "txtAuxBias2"
        Me.txtAuxBias2.Size = New System.Drawing.Size(39, 20)
        Me.txtAuxBias2.TabIndex = 26
        Me.txtAuxBias2.Text = "0"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(54, 11)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(57, 14)
        Me.Label7.TabIndex = 43
        Me.Label7.Text = "Bias Mode"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(224, 11)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(39, 14)
        Me.Label6.TabIndex = 42
        Me.Label6.Text = "Output"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(172, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(34, 14)
        Me.Label5.TabIndex = 41
        Me.Label5.Text = "Bias2"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(130, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(28, 14)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Bias"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "Writer"
        '
        'lblCapReader
        '
        Me.lblCapReader.AutoSize = True
        Me.lblCapReader.Location = New System.Drawing.Point(10, 67)
        Me.lblCapReader.Name = "lblCapReader"
        Me.lblCapReader.Size = New System.Drawing.Size(42, 13)
        Me.lblCapReader.TabIndex = 35
        Me.lblCapReader.Text = "Reader"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(28, 13)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "ELG"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 13)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Aux"
        '
        'txtSettleTime
        '
        Me.txtSettleTime.AcceptsReturn = True
        Me.txtSettleTime.Location = New System.Drawing.Point(64, 22)
        Me.txtSettleTime.MaxLength = 0
        Me.txtSettleTime.Name = "txtSettleTime"
        Me.txtSettleTime.Size = New System.Drawing.Size(61, 20)
        Me.txtSettleTime.TabIndex = 23
        Me.txtSettleTime.Text = "0"
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.Location = New System.Drawing.Point(64, 4)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.Size = New System.Drawing.Size(61, 20)
        Me.txtCycles.TabIndex = 21
        Me.txtCycles.Text = "10"
        '
        'grdmeassetup
        '
        Me.grdmeassetup.AllowUserToResizeRows = False
        Me.grdmeassetup.AutoGenerateColumns = False
        Me.grdmeassetup.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.grdmeassetup.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ResultNameDataGridViewTextBoxColumn, Me.EnabDataGridViewCheckBoxColumn, Me.POSTermDataGridViewTextBoxColumn, Me.NegTermDataGridViewTextBoxColumn, Me.RangeDataGridViewTextBoxColumn, Me.FormulaDataGridViewTextBoxColumn, Me.VarNameDataGridViewTextBoxColumn})
        Me.grdmeassetup.DataSource = Me.OneMeasurementBindingSource
        Me.grdmeassetup.Location = New System.Drawing.Point(6, 153)
        Me.grdmeassetup.Name = "grdmeassetup"
        Me.grdmeassetup.RowHeadersWidth = 24
        Me.grdmeassetup.RowTemplate.Height = 18
        Me.grdmeassetup.Size = New System.Drawing.Size(305, 143)
        Me.grdmeassetup.TabIndex = 15
        '
        'ResultNameDataGridViewTextBoxColumn
        '
        Me.ResultNameDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.ResultNameDataGridViewTextBoxColumn.DataPropertyName = "ResultName"
        Me.ResultNameDataGridViewTextBoxColumn.Frozen = True
        Me.ResultNameDataGridViewTextBoxColumn.HeaderText = "Result"
        Me.ResultNameDataGridViewTextBoxColumn.MinimumWidth = 60
        Me.ResultNameDataGridViewTextBoxColumn.Name = "ResultNameDataGridViewTextBoxColumn"
        Me.ResultNameDataGridViewTextBoxColumn.Width = 60
        '
        'EnabDataGridViewCheckBoxColumn
        '
        Me.EnabDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EnabDataGridViewCheckBoxColumn.DataPropertyName = "Enab"
        Me.EnabDataGridViewCheckBoxColumn.HeaderText = "ON"
        Me.EnabDataGridViewCheckBoxColumn.Name = "EnabDataGridViewCheckBoxColumn"
        Me.EnabDataGridViewCheckBoxColumn.Width = 29
        '
        'POSTermDataGridViewTextBoxColumn
        '
        Me.POSTermDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.POSTermDataGridViewTextBoxColumn.DataPropertyName = "POSTerm"
        Me.POSTermDataGridViewTextBoxColumn.FillWeight = 95.93024!
        Me.POSTermDataGridViewTextBoxColumn.HeaderText = "Pos"
        Me.POSTermDataGridViewTextBoxColumn.MinimumWidth = 75
        Me.POSTermDataGridViewTextBoxColumn.Name = "POSTermDataGridViewTextBoxColumn"
        Me.POSTermDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.POSTermDataGridViewTextBoxColumn.Width = 75
        '
        'NegTermDataGridViewTextBoxColumn
        '
        Me.NegTermDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.NegTermDataGridViewTextBoxColumn.DataPropertyName = "negTerm"
        Me.NegTermDataGridViewTextBoxColumn.FillWeight = 275.0!
        Me.NegTermDataGridViewTextBoxColumn.HeaderText = "Neg"
        Me.NegTermDataGridViewTextBoxColumn.MinimumWidth = 75
        Me.NegTermDataGridViewTextBoxColumn.Name = "NegTermDataGridViewTextBoxColumn"
        Me.NegTermDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.NegTermDataGridViewTextBoxColumn.Width = 75
        '
        'RangeDataGridViewTextBoxColumn
        '
        Me.RangeDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.RangeDataGridViewTextBoxColumn.DataPropertyName = "Range"
        Me.RangeDataGridViewTextBoxColumn.FillWeight = 14.53489!
        Me.RangeDataGridViewTextBoxColumn.HeaderText = "Max (mV)"
        Me.RangeDataGridViewTextBoxColumn.Name = "RangeDataGridViewTextBoxColumn"
        Me.RangeDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.RangeDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.RangeDataGridViewTextBoxColumn.Width = 76
        '
        'FormulaDataGridViewTextBoxColumn
        '
        Me.FormulaDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.FormulaDataGridViewTextBoxColumn.DataPropertyName = "formula"
        Me.FormulaDataGridViewTextBoxColumn.FillWeight = 14.53489!
        Me.FormulaDataGridViewTextBoxColumn.HeaderText = "Formula"
        Me.FormulaDataGridViewTextBoxColumn.MinimumWidth = 70
        Me.FormulaDataGridViewTextBoxColumn.Name = "FormulaDataGridViewTextBoxColumn"
        Me.FormulaDataGridViewTextBoxColumn.Width = 70
        '
        'VarNameDataGridViewTextBoxColumn
        '
        Me.VarNameDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.VarNameDataGridViewTextBoxColumn.DataPropertyName = "VarName"
        Me.VarNameDataGridViewTextBoxColumn.HeaderText = "Var"
        Me.VarNameDataGridViewTextBoxColumn.Name = "VarNameDataGridViewTextBoxColumn"
        Me.VarNameDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.VarNameDataGridViewTextBoxColumn.Width = 60
        '
        'OneMeasurementBindingSource
        '
        Me.OneMeasurementBindingSource.DataSource = GetType(KelvinTest.clsKelvinTest.OneMeasurement)
        '
        'grdPinGrounds
        '
        Me.grdPinGrounds.AllowUserToAddRows = False
        Me.grdPinGrounds.AllowUserToDeleteRows = False
        Me.grdPinGrounds.AllowUserToResizeRows = False
        Me.grdPinGrounds.AutoGenerateColumns = False
        Me.grdPinGrounds.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.grdPinGrounds.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PointNameDataGridViewTextBoxColumn, Me.GNDDataGridViewCheckBoxColumn})
        Me.grdPinGrounds.DataSource = Me.GNDPointBindingSource
        Me.grdPinGrounds.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdPinGrounds.Location = New System.Drawing.Point(314, 4)
        Me.grdPinGrounds.Name = "grdPinGrounds"
        Me.grdPinGrounds.RowHeadersVisible = False
        Me.grdPinGrounds.RowTemplate.Height = 18
        Me.grdPinGrounds.Size = New System.Drawing.Size(109, 292)
        Me.grdPinGrounds.TabIndex = 16
        '
        'PointNameDataGridViewTextBoxColumn
        '
        Me.PointNameDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.PointNameDataGridViewTextBoxColumn.DataPropertyName = "PointName"
        Me.PointNameDataGridViewTextBoxColumn.HeaderText = "Pin"
        Me.PointNameDataGridViewTextBoxColumn.Name = "PointNameDataGridViewTextBoxColumn"
        Me.PointNameDataGridViewTextBoxColumn.ReadOnly = True
        '
        'GNDDataGridViewCheckBoxColumn
        '
        Me.GNDDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.GNDDataGridViewCheckBoxColumn.DataPropertyName = "GND"
        Me.GNDDataGridViewCheckBoxColumn.HeaderText = "GND"
        Me.GNDDataGridViewCheckBoxColumn.Name = "GNDDataGridViewCheckBoxColumn"
        Me.GNDDataGridViewCheckBoxColumn.Width = 37
        '
        'GNDPointBindingSource
        '
        Me.GNDPointBindingSource.DataSource = GetType(KelvinTest.clsKelvinTest.GNDPoint)
        '
        'lblCapSettle
        '
        Me.lblCapSettle.AutoSize = True
        Me.lblCapSettle.Location = New System.Drawing.Point(10, 26)
        Me.lblCapSettle.Name = "lblCapSettle"
        Me.lblCapSettle.Size = New System.Drawing.Size(56, 13)
        Me.lblCapSettle.TabIndex = 22
        Me.lblCapSettle.Text = "Settle (ms)"
        '
        'lblCapCycles
        '
        Me.lblCapCycles.AutoSize = True
        Me.lblCapCycles.Location = New System.Drawing.Point(10, 7)
        Me.lblCapCycles.Name = "lblCapCycles"
        Me.lblCapCycles.Size = New System.Drawing.Size(38, 13)
        Me.lblCapCycles.TabIndex = 20
        Me.lblCapCycles.Text = "Cycles"
        '
        'btnStress
        '
        Me.btnStress.Image = Global.KelvinTest.My.Resources.Resources.unchecked
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(230, 7)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.Size = New System.Drawing.Size(77, 31)
        Me.btnStress.TabIndex = 14
        Me.btnStress.Text = "Stress"
        Me.btnStress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ucKelvinTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParameters)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "ucKelvinTest"
        Me.Size = New System.Drawing.Size(836, 422)
        Me.Controls.SetChildIndex(Me.pnlParameters, 0)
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
        Me.pnlParameters.ResumeLayout(False)
        Me.pnlParameters.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.grdmeassetup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OneMeasurementBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdPinGrounds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GNDPointBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PointNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GNDDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents GNDPointBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents OneMeasurementBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ResultNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EnabDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents POSTermDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents NegTermDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents RangeDataGridViewTextBoxColumn As Quasi97.clsDGVSuggestColumn
    Friend WithEvents FormulaDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents VarNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
