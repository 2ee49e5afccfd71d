<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPGen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPGen))
        Me.grpCurVals = New System.Windows.Forms.GroupBox()
        Me.chkPG3 = New System.Windows.Forms.CheckBox()
        Me.chkPG2 = New System.Windows.Forms.CheckBox()
        Me.chkPG1 = New System.Windows.Forms.CheckBox()
        Me.lblValueColumn = New System.Windows.Forms.Label()
        Me.txtVal3 = New System.Windows.Forms.TextBox()
        Me.txtVal2 = New System.Windows.Forms.TextBox()
        Me.txtVal1 = New System.Windows.Forms.TextBox()
        Me.txtPGRdCount = New System.Windows.Forms.TextBox()
        Me.txtCurSynth = New System.Windows.Forms.TextBox()
        Me.txtCurPG3 = New System.Windows.Forms.TextBox()
        Me.lblRdCount = New System.Windows.Forms.Label()
        Me.lblSynth = New System.Windows.Forms.Label()
        Me.txtCurPG2 = New System.Windows.Forms.TextBox()
        Me.lblValColumn = New System.Windows.Forms.Label()
        Me.txtCurPG1 = New System.Windows.Forms.TextBox()
        Me.lblUpdateLED = New System.Windows.Forms.Label()
        Me.chkAutoSeq = New System.Windows.Forms.CheckBox()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.grpReadCTRL = New System.Windows.Forms.GroupBox()
        Me.chkPGControl = New System.Windows.Forms.CheckBox()
        Me.btnPGStart = New System.Windows.Forms.Button()
        Me.txtPGStart = New System.Windows.Forms.TextBox()
        Me.btnSynthStart = New System.Windows.Forms.Button()
        Me.txtSynthStart = New System.Windows.Forms.TextBox()
        Me.tmrAutoUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.chkAutoADC = New System.Windows.Forms.CheckBox()
        Me.btnRefreshADC = New System.Windows.Forms.Button()
        Me.grdVAdc = New System.Windows.Forms.DataGridView()
        Me.DescriptionDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AddressDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HexValDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CalcValDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ADCRowBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.grpADC = New System.Windows.Forms.GroupBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.cmdQPSStatus = New System.Windows.Forms.Button()
        Me._lblQPSStatus_0 = New System.Windows.Forms.Label()
        Me._lblQPSStatus_1 = New System.Windows.Forms.Label()
        Me._lblQPSStatus_2 = New System.Windows.Forms.Label()
        Me.chkSTART = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblNumSteps = New System.Windows.Forms.Label()
        Me.lblStepDelayHex = New System.Windows.Forms.Label()
        Me.lblStrobeHex = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtAverages = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtStepDelay = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtNumSteps = New System.Windows.Forms.TextBox()
        Me.btnConfigSEQ = New System.Windows.Forms.Button()
        Me.lblStartStat = New System.Windows.Forms.Label()
        Me.chkStoreLastFieldProfile = New System.Windows.Forms.CheckBox()
        Me.objStatMEm = New Global.EvteRen.ucStaticMem()
        Me.hp = New System.Windows.Forms.HelpProvider()
        Me.grpCurVals.SuspendLayout()
        Me.grpReadCTRL.SuspendLayout()
        CType(Me.grdVAdc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ADCRowBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpADC.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCurVals
        '
        Me.grpCurVals.Controls.Add(Me.chkPG3)
        Me.grpCurVals.Controls.Add(Me.chkPG2)
        Me.grpCurVals.Controls.Add(Me.chkPG1)
        Me.grpCurVals.Controls.Add(Me.lblValueColumn)
        Me.grpCurVals.Controls.Add(Me.txtVal3)
        Me.grpCurVals.Controls.Add(Me.txtVal2)
        Me.grpCurVals.Controls.Add(Me.txtVal1)
        Me.grpCurVals.Controls.Add(Me.txtPGRdCount)
        Me.grpCurVals.Controls.Add(Me.txtCurSynth)
        Me.grpCurVals.Controls.Add(Me.txtCurPG3)
        Me.grpCurVals.Controls.Add(Me.lblRdCount)
        Me.grpCurVals.Controls.Add(Me.lblSynth)
        Me.grpCurVals.Controls.Add(Me.txtCurPG2)
        Me.grpCurVals.Controls.Add(Me.lblValColumn)
        Me.grpCurVals.Controls.Add(Me.txtCurPG1)
        Me.grpCurVals.Controls.Add(Me.lblUpdateLED)
        Me.grpCurVals.Controls.Add(Me.chkAutoSeq)
        Me.grpCurVals.Controls.Add(Me.btnRefresh)
        Me.grpCurVals.Location = New System.Drawing.Point(341, 2)
        Me.grpCurVals.Name = "grpCurVals"
        Me.grpCurVals.Size = New System.Drawing.Size(277, 191)
        Me.grpCurVals.TabIndex = 1
        Me.grpCurVals.TabStop = False
        Me.grpCurVals.Text = "Current Values"
        '
        'chkPG3
        '
        Me.chkPG3.AutoSize = True
        Me.chkPG3.Location = New System.Drawing.Point(6, 113)
        Me.chkPG3.Name = "chkPG3"
        Me.chkPG3.Size = New System.Drawing.Size(47, 17)
        Me.chkPG3.TabIndex = 6
        Me.chkPG3.Text = "PG3"
        Me.chkPG3.UseVisualStyleBackColor = True
        '
        'chkPG2
        '
        Me.chkPG2.AutoSize = True
        Me.chkPG2.Location = New System.Drawing.Point(6, 87)
        Me.chkPG2.Name = "chkPG2"
        Me.chkPG2.Size = New System.Drawing.Size(47, 17)
        Me.chkPG2.TabIndex = 6
        Me.chkPG2.Text = "PG2"
        Me.chkPG2.UseVisualStyleBackColor = True
        '
        'chkPG1
        '
        Me.chkPG1.AutoSize = True
        Me.chkPG1.Location = New System.Drawing.Point(6, 62)
        Me.chkPG1.Name = "chkPG1"
        Me.chkPG1.Size = New System.Drawing.Size(47, 17)
        Me.chkPG1.TabIndex = 6
        Me.chkPG1.Text = "PG1"
        Me.chkPG1.UseVisualStyleBackColor = True
        '
        'lblValueColumn
        '
        Me.lblValueColumn.AutoSize = True
        Me.lblValueColumn.Location = New System.Drawing.Point(125, 38)
        Me.lblValueColumn.Name = "lblValueColumn"
        Me.lblValueColumn.Size = New System.Drawing.Size(34, 13)
        Me.lblValueColumn.TabIndex = 5
        Me.lblValueColumn.Text = "Value"
        '
        'txtVal3
        '
        Me.txtVal3.Location = New System.Drawing.Point(114, 111)
        Me.txtVal3.Name = "txtVal3"
        Me.txtVal3.ReadOnly = True
        Me.txtVal3.Size = New System.Drawing.Size(59, 20)
        Me.txtVal3.TabIndex = 4
        Me.txtVal3.Text = "0"
        Me.txtVal3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtVal2
        '
        Me.txtVal2.Location = New System.Drawing.Point(114, 85)
        Me.txtVal2.Name = "txtVal2"
        Me.txtVal2.ReadOnly = True
        Me.txtVal2.Size = New System.Drawing.Size(59, 20)
        Me.txtVal2.TabIndex = 4
        Me.txtVal2.Text = "0"
        Me.txtVal2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtVal1
        '
        Me.txtVal1.Location = New System.Drawing.Point(114, 59)
        Me.txtVal1.Name = "txtVal1"
        Me.txtVal1.ReadOnly = True
        Me.txtVal1.Size = New System.Drawing.Size(59, 20)
        Me.txtVal1.TabIndex = 4
        Me.txtVal1.Text = "0"
        Me.txtVal1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtPGRdCount
        '
        Me.txtPGRdCount.Location = New System.Drawing.Point(113, 163)
        Me.txtPGRdCount.Name = "txtPGRdCount"
        Me.txtPGRdCount.ReadOnly = True
        Me.txtPGRdCount.Size = New System.Drawing.Size(93, 20)
        Me.txtPGRdCount.TabIndex = 4
        Me.txtPGRdCount.Text = "0000"
        Me.txtPGRdCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCurSynth
        '
        Me.txtCurSynth.Location = New System.Drawing.Point(62, 137)
        Me.txtCurSynth.Name = "txtCurSynth"
        Me.txtCurSynth.ReadOnly = True
        Me.txtCurSynth.Size = New System.Drawing.Size(45, 20)
        Me.txtCurSynth.TabIndex = 4
        Me.txtCurSynth.Text = "0000"
        Me.txtCurSynth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCurPG3
        '
        Me.txtCurPG3.Location = New System.Drawing.Point(62, 111)
        Me.txtCurPG3.Name = "txtCurPG3"
        Me.txtCurPG3.ReadOnly = True
        Me.txtCurPG3.Size = New System.Drawing.Size(45, 20)
        Me.txtCurPG3.TabIndex = 4
        Me.txtCurPG3.Text = "0000"
        Me.txtCurPG3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblRdCount
        '
        Me.lblRdCount.AutoSize = True
        Me.lblRdCount.Location = New System.Drawing.Point(37, 166)
        Me.lblRdCount.Name = "lblRdCount"
        Me.lblRdCount.Size = New System.Drawing.Size(70, 13)
        Me.lblRdCount.TabIndex = 3
        Me.lblRdCount.Text = "PG Rd Count"
        '
        'lblSynth
        '
        Me.lblSynth.AutoSize = True
        Me.lblSynth.Location = New System.Drawing.Point(20, 140)
        Me.lblSynth.Name = "lblSynth"
        Me.lblSynth.Size = New System.Drawing.Size(34, 13)
        Me.lblSynth.TabIndex = 3
        Me.lblSynth.Text = "Synth"
        '
        'txtCurPG2
        '
        Me.txtCurPG2.Location = New System.Drawing.Point(62, 85)
        Me.txtCurPG2.Name = "txtCurPG2"
        Me.txtCurPG2.ReadOnly = True
        Me.txtCurPG2.Size = New System.Drawing.Size(45, 20)
        Me.txtCurPG2.TabIndex = 4
        Me.txtCurPG2.Text = "0000"
        Me.txtCurPG2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblValColumn
        '
        Me.lblValColumn.AutoSize = True
        Me.lblValColumn.Location = New System.Drawing.Point(74, 38)
        Me.lblValColumn.Name = "lblValColumn"
        Me.lblValColumn.Size = New System.Drawing.Size(18, 13)
        Me.lblValColumn.TabIndex = 5
        Me.lblValColumn.Text = "0x"
        '
        'txtCurPG1
        '
        Me.txtCurPG1.Location = New System.Drawing.Point(62, 59)
        Me.txtCurPG1.Name = "txtCurPG1"
        Me.txtCurPG1.ReadOnly = True
        Me.txtCurPG1.Size = New System.Drawing.Size(45, 20)
        Me.txtCurPG1.TabIndex = 4
        Me.txtCurPG1.Text = "0000"
        Me.txtCurPG1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblUpdateLED
        '
        Me.lblUpdateLED.AutoSize = True
        Me.lblUpdateLED.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblUpdateLED.Font = New System.Drawing.Font("Wingdings", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lblUpdateLED.ForeColor = System.Drawing.Color.Gray
        Me.lblUpdateLED.Location = New System.Drawing.Point(6, 35)
        Me.lblUpdateLED.Name = "lblUpdateLED"
        Me.lblUpdateLED.Size = New System.Drawing.Size(22, 19)
        Me.lblUpdateLED.TabIndex = 1
        Me.lblUpdateLED.Text = "l"
        '
        'chkAutoSeq
        '
        Me.chkAutoSeq.AutoSize = True
        Me.chkAutoSeq.Location = New System.Drawing.Point(6, 15)
        Me.chkAutoSeq.Name = "chkAutoSeq"
        Me.chkAutoSeq.Size = New System.Drawing.Size(86, 17)
        Me.chkAutoSeq.TabIndex = 0
        Me.chkAutoSeq.Text = "Auto Update"
        Me.chkAutoSeq.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        Me.btnRefresh.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRefresh.Location = New System.Drawing.Point(94, 9)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(155, 27)
        Me.btnRefresh.TabIndex = 2
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'grpReadCTRL
        '
        Me.grpReadCTRL.Controls.Add(Me.chkPGControl)
        Me.grpReadCTRL.Controls.Add(Me.btnPGStart)
        Me.grpReadCTRL.Controls.Add(Me.txtPGStart)
        Me.grpReadCTRL.Controls.Add(Me.btnSynthStart)
        Me.grpReadCTRL.Controls.Add(Me.txtSynthStart)
        Me.grpReadCTRL.Location = New System.Drawing.Point(4, 199)
        Me.grpReadCTRL.Name = "grpReadCTRL"
        Me.grpReadCTRL.Size = New System.Drawing.Size(331, 84)
        Me.grpReadCTRL.TabIndex = 2
        Me.grpReadCTRL.TabStop = False
        Me.grpReadCTRL.Text = "PG/Synth CTRL"
        '
        'chkPGControl
        '
        Me.chkPGControl.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkPGControl.Location = New System.Drawing.Point(203, 19)
        Me.chkPGControl.Name = "chkPGControl"
        Me.chkPGControl.Size = New System.Drawing.Size(122, 54)
        Me.chkPGControl.TabIndex = 2
        Me.chkPGControl.Text = "Feed ADDR from PG"
        Me.chkPGControl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkPGControl.UseVisualStyleBackColor = True
        '
        'btnPGStart
        '
        Me.btnPGStart.Location = New System.Drawing.Point(6, 49)
        Me.btnPGStart.Name = "btnPGStart"
        Me.btnPGStart.Size = New System.Drawing.Size(126, 27)
        Me.btnPGStart.TabIndex = 0
        Me.btnPGStart.Text = "PG Start Addr ==> 0x"
        Me.btnPGStart.UseVisualStyleBackColor = True
        '
        'txtPGStart
        '
        Me.txtPGStart.Location = New System.Drawing.Point(138, 53)
        Me.txtPGStart.Name = "txtPGStart"
        Me.txtPGStart.Size = New System.Drawing.Size(45, 20)
        Me.txtPGStart.TabIndex = 1
        Me.txtPGStart.Text = "00000"
        Me.txtPGStart.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSynthStart
        '
        Me.btnSynthStart.Location = New System.Drawing.Point(6, 19)
        Me.btnSynthStart.Name = "btnSynthStart"
        Me.btnSynthStart.Size = New System.Drawing.Size(126, 27)
        Me.btnSynthStart.TabIndex = 0
        Me.btnSynthStart.Text = "Syn Start Addr ==> 0x"
        Me.btnSynthStart.UseVisualStyleBackColor = True
        '
        'txtSynthStart
        '
        Me.txtSynthStart.Location = New System.Drawing.Point(138, 23)
        Me.txtSynthStart.Name = "txtSynthStart"
        Me.txtSynthStart.Size = New System.Drawing.Size(45, 20)
        Me.txtSynthStart.TabIndex = 1
        Me.txtSynthStart.Text = "00000"
        Me.txtSynthStart.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tmrAutoUpdate
        '
        Me.tmrAutoUpdate.Interval = 1000
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'chkAutoADC
        '
        Me.chkAutoADC.AutoSize = True
        Me.chkAutoADC.Location = New System.Drawing.Point(228, 19)
        Me.chkAutoADC.Name = "chkAutoADC"
        Me.chkAutoADC.Size = New System.Drawing.Size(88, 17)
        Me.chkAutoADC.TabIndex = 5
        Me.chkAutoADC.Text = "Auto Refresh"
        Me.chkAutoADC.UseVisualStyleBackColor = True
        '
        'btnRefreshADC
        '
        Me.btnRefreshADC.Location = New System.Drawing.Point(322, 14)
        Me.btnRefreshADC.Name = "btnRefreshADC"
        Me.btnRefreshADC.Size = New System.Drawing.Size(99, 24)
        Me.btnRefreshADC.TabIndex = 4
        Me.btnRefreshADC.Text = "Refresh"
        Me.btnRefreshADC.UseVisualStyleBackColor = True
        '
        'grdVAdc
        '
        Me.grdVAdc.AllowUserToAddRows = False
        Me.grdVAdc.AllowUserToDeleteRows = False
        Me.grdVAdc.AllowUserToResizeRows = False
        Me.grdVAdc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdVAdc.AutoGenerateColumns = False
        Me.grdVAdc.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdVAdc.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdVAdc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdVAdc.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DescriptionDataGridViewTextBoxColumn, Me.AddressDataGridViewTextBoxColumn, Me.HexValDataGridViewTextBoxColumn, Me.CalcValDataGridViewTextBoxColumn})
        Me.grdVAdc.DataSource = Me.ADCRowBindingSource
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdVAdc.DefaultCellStyle = DataGridViewCellStyle2
        Me.grdVAdc.Location = New System.Drawing.Point(6, 42)
        Me.grdVAdc.Name = "grdVAdc"
        Me.grdVAdc.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdVAdc.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.grdVAdc.RowHeadersVisible = False
        Me.grdVAdc.Size = New System.Drawing.Size(415, 147)
        Me.grdVAdc.TabIndex = 3
        '
        'DescriptionDataGridViewTextBoxColumn
        '
        Me.DescriptionDataGridViewTextBoxColumn.DataPropertyName = "Description"
        Me.DescriptionDataGridViewTextBoxColumn.HeaderText = "Description"
        Me.DescriptionDataGridViewTextBoxColumn.Name = "DescriptionDataGridViewTextBoxColumn"
        Me.DescriptionDataGridViewTextBoxColumn.ReadOnly = True
        Me.DescriptionDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'AddressDataGridViewTextBoxColumn
        '
        Me.AddressDataGridViewTextBoxColumn.DataPropertyName = "Address"
        Me.AddressDataGridViewTextBoxColumn.HeaderText = "Address"
        Me.AddressDataGridViewTextBoxColumn.Name = "AddressDataGridViewTextBoxColumn"
        Me.AddressDataGridViewTextBoxColumn.ReadOnly = True
        Me.AddressDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'HexValDataGridViewTextBoxColumn
        '
        Me.HexValDataGridViewTextBoxColumn.DataPropertyName = "HexVal"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.HexValDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle4
        Me.HexValDataGridViewTextBoxColumn.HeaderText = "HexVal"
        Me.HexValDataGridViewTextBoxColumn.Name = "HexValDataGridViewTextBoxColumn"
        Me.HexValDataGridViewTextBoxColumn.ReadOnly = True
        Me.HexValDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CalcValDataGridViewTextBoxColumn
        '
        Me.CalcValDataGridViewTextBoxColumn.DataPropertyName = "CalcVal"
        DataGridViewCellStyle5.Format = "N3"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.CalcValDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle5
        Me.CalcValDataGridViewTextBoxColumn.HeaderText = "CalcVal"
        Me.CalcValDataGridViewTextBoxColumn.Name = "CalcValDataGridViewTextBoxColumn"
        Me.CalcValDataGridViewTextBoxColumn.ReadOnly = True
        Me.CalcValDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ADCRowBindingSource
        '
        Me.ADCRowBindingSource.DataSource = GetType(EvteRen.clsBackPlane.ADCRow)
        '
        'grpADC
        '
        Me.grpADC.Controls.Add(Me.grdVAdc)
        Me.grpADC.Controls.Add(Me.btnRefreshADC)
        Me.grpADC.Controls.Add(Me.chkAutoADC)
        Me.grpADC.Location = New System.Drawing.Point(5, 289)
        Me.grpADC.Name = "grpADC"
        Me.grpADC.Size = New System.Drawing.Size(428, 195)
        Me.grpADC.TabIndex = 6
        Me.grpADC.TabStop = False
        Me.grpADC.Text = "ADC"
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.cmdQPSStatus)
        Me.Frame4.Controls.Add(Me._lblQPSStatus_0)
        Me.Frame4.Controls.Add(Me._lblQPSStatus_1)
        Me.Frame4.Controls.Add(Me._lblQPSStatus_2)
        Me.Frame4.Location = New System.Drawing.Point(341, 199)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.Size = New System.Drawing.Size(188, 86)
        Me.Frame4.TabIndex = 43
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "QPS Status"
        '
        'cmdQPSStatus
        '
        Me.cmdQPSStatus.Location = New System.Drawing.Point(15, 17)
        Me.cmdQPSStatus.Name = "cmdQPSStatus"
        Me.cmdQPSStatus.Size = New System.Drawing.Size(61, 54)
        Me.cmdQPSStatus.TabIndex = 42
        Me.cmdQPSStatus.Text = "Get Status"
        Me.cmdQPSStatus.UseVisualStyleBackColor = True
        '
        '_lblQPSStatus_0
        '
        Me._lblQPSStatus_0.BackColor = System.Drawing.SystemColors.Window
        Me._lblQPSStatus_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblQPSStatus_0.Location = New System.Drawing.Point(87, 17)
        Me._lblQPSStatus_0.Name = "_lblQPSStatus_0"
        Me._lblQPSStatus_0.Size = New System.Drawing.Size(89, 19)
        Me._lblQPSStatus_0.TabIndex = 45
        Me._lblQPSStatus_0.Text = "Ch0"
        '
        '_lblQPSStatus_1
        '
        Me._lblQPSStatus_1.BackColor = System.Drawing.SystemColors.Window
        Me._lblQPSStatus_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblQPSStatus_1.Location = New System.Drawing.Point(87, 36)
        Me._lblQPSStatus_1.Name = "_lblQPSStatus_1"
        Me._lblQPSStatus_1.Size = New System.Drawing.Size(89, 19)
        Me._lblQPSStatus_1.TabIndex = 44
        Me._lblQPSStatus_1.Text = "Ch1"
        '
        '_lblQPSStatus_2
        '
        Me._lblQPSStatus_2.BackColor = System.Drawing.SystemColors.Window
        Me._lblQPSStatus_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblQPSStatus_2.Location = New System.Drawing.Point(87, 55)
        Me._lblQPSStatus_2.Name = "_lblQPSStatus_2"
        Me._lblQPSStatus_2.Size = New System.Drawing.Size(89, 19)
        Me._lblQPSStatus_2.TabIndex = 43
        Me._lblQPSStatus_2.Text = "Ch2"
        '
        'chkSTART
        '
        Me.chkSTART.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSTART.Location = New System.Drawing.Point(6, 120)
        Me.chkSTART.Name = "chkSTART"
        Me.chkSTART.Size = New System.Drawing.Size(113, 34)
        Me.chkSTART.TabIndex = 45
        Me.chkSTART.Text = "START SEQ"
        Me.chkSTART.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSTART.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblNumSteps)
        Me.GroupBox1.Controls.Add(Me.lblStepDelayHex)
        Me.GroupBox1.Controls.Add(Me.lblStrobeHex)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtAverages)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtStepDelay)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtNumSteps)
        Me.GroupBox1.Controls.Add(Me.btnConfigSEQ)
        Me.GroupBox1.Controls.Add(Me.lblStartStat)
        Me.GroupBox1.Controls.Add(Me.chkSTART)
        Me.GroupBox1.Location = New System.Drawing.Point(441, 289)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(177, 168)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Start Test"
        '
        'lblNumSteps
        '
        Me.lblNumSteps.BackColor = System.Drawing.SystemColors.Window
        Me.lblNumSteps.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNumSteps.Location = New System.Drawing.Point(122, 21)
        Me.lblNumSteps.Name = "lblNumSteps"
        Me.lblNumSteps.Size = New System.Drawing.Size(49, 19)
        Me.lblNumSteps.TabIndex = 56
        '
        'lblStepDelayHex
        '
        Me.lblStepDelayHex.BackColor = System.Drawing.SystemColors.Window
        Me.lblStepDelayHex.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStepDelayHex.Location = New System.Drawing.Point(122, 41)
        Me.lblStepDelayHex.Name = "lblStepDelayHex"
        Me.lblStepDelayHex.Size = New System.Drawing.Size(49, 19)
        Me.lblStepDelayHex.TabIndex = 55
        '
        'lblStrobeHex
        '
        Me.lblStrobeHex.BackColor = System.Drawing.SystemColors.Window
        Me.lblStrobeHex.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStrobeHex.Location = New System.Drawing.Point(122, 61)
        Me.lblStrobeHex.Name = "lblStrobeHex"
        Me.lblStrobeHex.Size = New System.Drawing.Size(49, 19)
        Me.lblStrobeHex.TabIndex = 54
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(36, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(26, 13)
        Me.Label3.TabIndex = 53
        Me.Label3.Text = "Avg"
        '
        'txtAverages
        '
        Me.txtAverages.Location = New System.Drawing.Point(70, 59)
        Me.txtAverages.Name = "txtAverages"
        Me.txtAverages.Size = New System.Drawing.Size(49, 20)
        Me.txtAverages.TabIndex = 52
        Me.txtAverages.Text = "0"
        Me.txtAverages.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 51
        Me.Label2.Text = "Delay (ms)"
        '
        'txtStepDelay
        '
        Me.txtStepDelay.Location = New System.Drawing.Point(70, 39)
        Me.txtStepDelay.Name = "txtStepDelay"
        Me.txtStepDelay.Size = New System.Drawing.Size(49, 20)
        Me.txtStepDelay.TabIndex = 50
        Me.txtStepDelay.Text = "0"
        Me.txtStepDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "# Steps"
        '
        'txtNumSteps
        '
        Me.txtNumSteps.Location = New System.Drawing.Point(70, 19)
        Me.txtNumSteps.Name = "txtNumSteps"
        Me.txtNumSteps.Size = New System.Drawing.Size(49, 20)
        Me.txtNumSteps.TabIndex = 48
        Me.txtNumSteps.Text = "0"
        Me.txtNumSteps.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnConfigSEQ
        '
        Me.btnConfigSEQ.Location = New System.Drawing.Point(6, 93)
        Me.btnConfigSEQ.Name = "btnConfigSEQ"
        Me.btnConfigSEQ.Size = New System.Drawing.Size(149, 24)
        Me.btnConfigSEQ.TabIndex = 47
        Me.btnConfigSEQ.Text = "Configure SEQ"
        Me.btnConfigSEQ.UseVisualStyleBackColor = True
        '
        'lblStartStat
        '
        Me.lblStartStat.AutoSize = True
        Me.lblStartStat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStartStat.Font = New System.Drawing.Font("Wingdings", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lblStartStat.ForeColor = System.Drawing.Color.Gray
        Me.lblStartStat.Location = New System.Drawing.Point(133, 128)
        Me.lblStartStat.Name = "lblStartStat"
        Me.lblStartStat.Size = New System.Drawing.Size(22, 19)
        Me.lblStartStat.TabIndex = 46
        Me.lblStartStat.Text = "l"
        '
        'chkStoreLastFieldProfile
        '
        Me.chkStoreLastFieldProfile.AutoSize = True
        Me.chkStoreLastFieldProfile.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkStoreLastFieldProfile.Location = New System.Drawing.Point(26, 170)
        Me.chkStoreLastFieldProfile.Name = "chkStoreLastFieldProfile"
        Me.chkStoreLastFieldProfile.Size = New System.Drawing.Size(131, 17)
        Me.chkStoreLastFieldProfile.TabIndex = 7
        Me.chkStoreLastFieldProfile.Text = "Store Last Field Profile"
        Me.chkStoreLastFieldProfile.UseVisualStyleBackColor = True
        '
        'objStatMEm
        '
        Me.objStatMEm.Location = New System.Drawing.Point(5, 2)
        Me.objStatMEm.Name = "objStatMEm"
        Me.objStatMEm.Size = New System.Drawing.Size(329, 191)
        Me.objStatMEm.TabIndex = 44
        '
        'frmPGen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(668, 506)
        Me.Controls.Add(Me.chkStoreLastFieldProfile)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.objStatMEm)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.grpADC)
        Me.Controls.Add(Me.grpReadCTRL)
        Me.Controls.Add(Me.grpCurVals)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPGen"
        Me.Text = "Sequencer"
        Me.grpCurVals.ResumeLayout(False)
        Me.grpCurVals.PerformLayout()
        Me.grpReadCTRL.ResumeLayout(False)
        Me.grpReadCTRL.PerformLayout()
        CType(Me.grdVAdc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ADCRowBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpADC.ResumeLayout(False)
        Me.grpADC.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpCurVals As System.Windows.Forms.GroupBox
    Friend WithEvents lblUpdateLED As System.Windows.Forms.Label
    Friend WithEvents chkAutoSeq As System.Windows.Forms.CheckBox
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents lblValueColumn As System.Windows.Forms.Label
    Friend WithEvents txtVal3 As System.Windows.Forms.TextBox
    Friend WithEvents txtVal2 As System.Windows.Forms.TextBox
    Friend WithEvents txtVal1 As System.Windows.Forms.TextBox
    Friend WithEvents txtCurSynth As System.Windows.Forms.TextBox
    Friend WithEvents txtCurPG3 As System.Windows.Forms.TextBox
    Friend WithEvents lblSynth As System.Windows.Forms.Label
    Friend WithEvents txtCurPG2 As System.Windows.Forms.TextBox
    Friend WithEvents lblValColumn As System.Windows.Forms.Label
    Friend WithEvents txtCurPG1 As System.Windows.Forms.TextBox
    Friend WithEvents txtPGRdCount As System.Windows.Forms.TextBox
    Friend WithEvents lblRdCount As System.Windows.Forms.Label
    Friend WithEvents grpReadCTRL As System.Windows.Forms.GroupBox
    Friend WithEvents btnPGStart As System.Windows.Forms.Button
    Friend WithEvents txtPGStart As System.Windows.Forms.TextBox
    Friend WithEvents btnSynthStart As System.Windows.Forms.Button
    Friend WithEvents txtSynthStart As System.Windows.Forms.TextBox
    Friend WithEvents tmrAutoUpdate As System.Windows.Forms.Timer
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents chkPGControl As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoADC As System.Windows.Forms.CheckBox
    Friend WithEvents ADCRowBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents btnRefreshADC As System.Windows.Forms.Button
    Friend WithEvents grdVAdc As System.Windows.Forms.DataGridView
    Friend WithEvents grpADC As System.Windows.Forms.GroupBox
    Friend WithEvents DescriptionDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AddressDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HexValDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CalcValDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents cmdQPSStatus As System.Windows.Forms.Button
    Public WithEvents _lblQPSStatus_0 As System.Windows.Forms.Label
    Public WithEvents _lblQPSStatus_1 As System.Windows.Forms.Label
    Public WithEvents _lblQPSStatus_2 As System.Windows.Forms.Label
    Friend WithEvents objStatMEm As EvteRen.ucStaticMem
    Friend WithEvents chkSTART As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblStartStat As System.Windows.Forms.Label
    Friend WithEvents txtNumSteps As System.Windows.Forms.TextBox
    Friend WithEvents btnConfigSEQ As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtStepDelay As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkPG3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPG2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPG1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtAverages As System.Windows.Forms.TextBox
    Friend WithEvents chkStoreLastFieldProfile As System.Windows.Forms.CheckBox
    Public WithEvents lblNumSteps As System.Windows.Forms.Label
    Public WithEvents lblStepDelayHex As System.Windows.Forms.Label
    Public WithEvents lblStrobeHex As System.Windows.Forms.Label
    Friend WithEvents hp As HelpProvider
End Class
