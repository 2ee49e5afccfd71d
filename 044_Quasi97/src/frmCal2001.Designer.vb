<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCal2001
    Inherits System.Windows.Forms.Form

    'Form overrides Dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    Public WithEvents lstFeedBack As System.Windows.Forms.ListBox
    Public WithEvents txtTemp As System.Windows.Forms.TextBox
    Public WithEvents txtAmbCalFctr As System.Windows.Forms.TextBox
    Public WithEvents txtADCOffsB As System.Windows.Forms.TextBox
    Public WithEvents txtADCOffsA As System.Windows.Forms.TextBox
    Public WithEvents txtFldCalFactor As System.Windows.Forms.TextBox
    Public WithEvents txtFldOffsetCalFactor As System.Windows.Forms.TextBox
    Public WithEvents btnClose As System.Windows.Forms.Button
    Public WithEvents vaTabPro1 As System.Windows.Forms.TabControl
    Public WithEvents TabBias As System.Windows.Forms.TabControl
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents btnWrtEEPROM As System.Windows.Forms.Button
    Public WithEvents cmd2xBarCalibration As System.Windows.Forms.Button
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents btnCalADCOffset As System.Windows.Forms.Button
    Public WithEvents btnCalibrateField As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblFldOffsetCalFactor As System.Windows.Forms.Label
    Public WithEvents btnCalTemp As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCal2001))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lstFeedBack = New System.Windows.Forms.ListBox()
        Me.txtTemp = New System.Windows.Forms.TextBox()
        Me.txtAmbCalFctr = New System.Windows.Forms.TextBox()
        Me.txtADCOffsB = New System.Windows.Forms.TextBox()
        Me.txtADCOffsA = New System.Windows.Forms.TextBox()
        Me.txtFldCalFactor = New System.Windows.Forms.TextBox()
        Me.txtFldOffsetCalFactor = New System.Windows.Forms.TextBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.vaTabPro1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.grdCalResBias = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnApplyCellToColumn = New System.Windows.Forms.Button()
        Me.btnCalReslAll = New System.Windows.Forms.Button()
        Me.btnCalResCurHd = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.lblVCResFctr = New System.Windows.Forms.Label()
        Me.lblVCRes = New System.Windows.Forms.Label()
        Me.btnCalVCRes = New System.Windows.Forms.Button()
        Me.txtVCRes = New System.Windows.Forms.TextBox()
        Me.txtVCResCalFctr = New System.Windows.Forms.TextBox()
        Me.TabBias = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.grdCalBias = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.chkAutoCalibration = New System.Windows.Forms.CheckBox()
        Me.cmdNewBiasCal = New System.Windows.Forms.Button()
        Me.cmdCalBiasSel = New System.Windows.Forms.Button()
        Me.cmdCalBiasAllCh = New System.Windows.Forms.Button()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.txtWRCurCalA = New System.Windows.Forms.TextBox()
        Me.txtWRCurCalB = New System.Windows.Forms.TextBox()
        Me.txtWRCurCalC = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdRefreshWriter = New System.Windows.Forms.Button()
        Me.lblWriteCalType = New System.Windows.Forms.Label()
        Me.lblWriteCalChan = New System.Windows.Forms.Label()
        Me.btnCalWrCur = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnWrtEEPROM = New System.Windows.Forms.Button()
        Me.cmd2xBarCalibration = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnCalADCOffset = New System.Windows.Forms.Button()
        Me.btnCalibrateField = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblFldOffsetCalFactor = New System.Windows.Forms.Label()
        Me.btnCalTemp = New System.Windows.Forms.Button()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmdCalibrateVCGND = New System.Windows.Forms.Button()
        Me.vaTabPro1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.grdCalResBias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.TabBias.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.grdCalBias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstFeedBack
        '
        Me.lstFeedBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstFeedBack.BackColor = System.Drawing.SystemColors.Window
        Me.lstFeedBack.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstFeedBack.Location = New System.Drawing.Point(202, 346)
        Me.lstFeedBack.Name = "lstFeedBack"
        Me.lstFeedBack.Size = New System.Drawing.Size(416, 82)
        Me.lstFeedBack.TabIndex = 65
        '
        'txtTemp
        '
        Me.txtTemp.AcceptsReturn = True
        Me.txtTemp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtTemp.BackColor = System.Drawing.SystemColors.Window
        Me.txtTemp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTemp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTemp.Location = New System.Drawing.Point(314, 252)
        Me.txtTemp.MaxLength = 0
        Me.txtTemp.Name = "txtTemp"
        Me.txtTemp.Size = New System.Drawing.Size(70, 20)
        Me.txtTemp.TabIndex = 35
        '
        'txtAmbCalFctr
        '
        Me.txtAmbCalFctr.AcceptsReturn = True
        Me.txtAmbCalFctr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtAmbCalFctr.BackColor = System.Drawing.SystemColors.Window
        Me.txtAmbCalFctr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAmbCalFctr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAmbCalFctr.Location = New System.Drawing.Point(452, 251)
        Me.txtAmbCalFctr.MaxLength = 0
        Me.txtAmbCalFctr.Name = "txtAmbCalFctr"
        Me.txtAmbCalFctr.Size = New System.Drawing.Size(70, 20)
        Me.txtAmbCalFctr.TabIndex = 34
        '
        'txtADCOffsB
        '
        Me.txtADCOffsB.AcceptsReturn = True
        Me.txtADCOffsB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtADCOffsB.BackColor = System.Drawing.SystemColors.Window
        Me.txtADCOffsB.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtADCOffsB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtADCOffsB.Location = New System.Drawing.Point(452, 311)
        Me.txtADCOffsB.MaxLength = 0
        Me.txtADCOffsB.Name = "txtADCOffsB"
        Me.txtADCOffsB.Size = New System.Drawing.Size(70, 20)
        Me.txtADCOffsB.TabIndex = 23
        '
        'txtADCOffsA
        '
        Me.txtADCOffsA.AcceptsReturn = True
        Me.txtADCOffsA.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtADCOffsA.BackColor = System.Drawing.SystemColors.Window
        Me.txtADCOffsA.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtADCOffsA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtADCOffsA.Location = New System.Drawing.Point(314, 311)
        Me.txtADCOffsA.MaxLength = 0
        Me.txtADCOffsA.Name = "txtADCOffsA"
        Me.txtADCOffsA.Size = New System.Drawing.Size(70, 20)
        Me.txtADCOffsA.TabIndex = 22
        '
        'txtFldCalFactor
        '
        Me.txtFldCalFactor.AcceptsReturn = True
        Me.txtFldCalFactor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtFldCalFactor.BackColor = System.Drawing.SystemColors.Window
        Me.txtFldCalFactor.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFldCalFactor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFldCalFactor.Location = New System.Drawing.Point(314, 282)
        Me.txtFldCalFactor.MaxLength = 0
        Me.txtFldCalFactor.Name = "txtFldCalFactor"
        Me.txtFldCalFactor.Size = New System.Drawing.Size(70, 20)
        Me.txtFldCalFactor.TabIndex = 5
        '
        'txtFldOffsetCalFactor
        '
        Me.txtFldOffsetCalFactor.AcceptsReturn = True
        Me.txtFldOffsetCalFactor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtFldOffsetCalFactor.BackColor = System.Drawing.SystemColors.Window
        Me.txtFldOffsetCalFactor.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFldOffsetCalFactor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFldOffsetCalFactor.Location = New System.Drawing.Point(452, 282)
        Me.txtFldOffsetCalFactor.MaxLength = 0
        Me.txtFldOffsetCalFactor.Name = "txtFldOffsetCalFactor"
        Me.txtFldOffsetCalFactor.Size = New System.Drawing.Size(70, 20)
        Me.txtFldOffsetCalFactor.TabIndex = 3
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.Location = New System.Drawing.Point(697, 449)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(79, 28)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'vaTabPro1
        '
        Me.vaTabPro1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vaTabPro1.Controls.Add(Me.TabPage1)
        Me.vaTabPro1.Controls.Add(Me.TabPage3)
        Me.vaTabPro1.Location = New System.Drawing.Point(4, 2)
        Me.vaTabPro1.Name = "vaTabPro1"
        Me.vaTabPro1.SelectedIndex = 0
        Me.vaTabPro1.Size = New System.Drawing.Size(496, 242)
        Me.vaTabPro1.TabIndex = 27
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grdCalResBias)
        Me.TabPage1.Controls.Add(Me.btnApplyCellToColumn)
        Me.TabPage1.Controls.Add(Me.btnCalReslAll)
        Me.TabPage1.Controls.Add(Me.btnCalResCurHd)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(488, 216)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Reader Resistance"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'grdCalResBias
        '
        Me.grdCalResBias.AllowUserToAddRows = False
        Me.grdCalResBias.AllowUserToDeleteRows = False
        Me.grdCalResBias.AllowUserToResizeColumns = False
        Me.grdCalResBias.AllowUserToResizeRows = False
        Me.grdCalResBias.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdCalResBias.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdCalResBias.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6})
        Me.grdCalResBias.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdCalResBias.Location = New System.Drawing.Point(0, 0)
        Me.grdCalResBias.Name = "grdCalResBias"
        Me.grdCalResBias.RowHeadersVisible = False
        Me.grdCalResBias.RowTemplate.Height = 20
        Me.grdCalResBias.Size = New System.Drawing.Size(358, 210)
        Me.grdCalResBias.TabIndex = 37
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column1.DataPropertyName = "Chan"
        Me.Column1.HeaderText = "Ch"
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 45
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column2.DataPropertyName = "TargetRes"
        Me.Column2.HeaderText = "Resistor (Ohm)"
        Me.Column2.Name = "Column2"
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column3.DataPropertyName = "ResOffs"
        Me.Column3.HeaderText = "R Offset (Ohm)"
        Me.Column3.Name = "Column3"
        '
        'Column4
        '
        Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column4.DataPropertyName = "VOffs"
        Me.Column4.HeaderText = "V Offset (mV)"
        Me.Column4.Name = "Column4"
        '
        'Column5
        '
        Me.Column5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column5.DataPropertyName = "Conf"
        Me.Column5.HeaderText = "Gain"
        Me.Column5.Name = "Column5"
        '
        'Column6
        '
        Me.Column6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column6.DataPropertyName = "Conf2"
        Me.Column6.HeaderText = "Configuration"
        Me.Column6.Name = "Column6"
        Me.Column6.Width = 94
        '
        'btnApplyCellToColumn
        '
        Me.btnApplyCellToColumn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApplyCellToColumn.BackColor = System.Drawing.SystemColors.Control
        Me.btnApplyCellToColumn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnApplyCellToColumn.Location = New System.Drawing.Point(362, 81)
        Me.btnApplyCellToColumn.Name = "btnApplyCellToColumn"
        Me.btnApplyCellToColumn.Size = New System.Drawing.Size(123, 34)
        Me.btnApplyCellToColumn.TabIndex = 34
        Me.btnApplyCellToColumn.Text = "Apply Cell to Column"
        Me.btnApplyCellToColumn.UseVisualStyleBackColor = True
        '
        'btnCalReslAll
        '
        Me.btnCalReslAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCalReslAll.ForeColor = System.Drawing.Color.Blue
        Me.btnCalReslAll.Location = New System.Drawing.Point(362, 34)
        Me.btnCalReslAll.Name = "btnCalReslAll"
        Me.btnCalReslAll.Size = New System.Drawing.Size(123, 29)
        Me.btnCalReslAll.TabIndex = 36
        Me.btnCalReslAll.Text = "Calibrate All"
        '
        'btnCalResCurHd
        '
        Me.btnCalResCurHd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCalResCurHd.ForeColor = System.Drawing.Color.Blue
        Me.btnCalResCurHd.Location = New System.Drawing.Point(362, 1)
        Me.btnCalResCurHd.Name = "btnCalResCurHd"
        Me.btnCalResCurHd.Size = New System.Drawing.Size(123, 27)
        Me.btnCalResCurHd.TabIndex = 35
        Me.btnCalResCurHd.Text = "Calibrate One"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.lblVCResFctr)
        Me.TabPage3.Controls.Add(Me.lblVCRes)
        Me.TabPage3.Controls.Add(Me.btnCalVCRes)
        Me.TabPage3.Controls.Add(Me.txtVCRes)
        Me.TabPage3.Controls.Add(Me.txtVCResCalFctr)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(488, 216)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Voice Coil"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'lblVCResFctr
        '
        Me.lblVCResFctr.AutoSize = True
        Me.lblVCResFctr.Location = New System.Drawing.Point(114, 66)
        Me.lblVCResFctr.Name = "lblVCResFctr"
        Me.lblVCResFctr.Size = New System.Drawing.Size(61, 13)
        Me.lblVCResFctr.TabIndex = 47
        Me.lblVCResFctr.Text = "Cal. Factor:"
        Me.lblVCResFctr.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblVCResFctr.Visible = False
        '
        'lblVCRes
        '
        Me.lblVCRes.AutoSize = True
        Me.lblVCRes.Location = New System.Drawing.Point(65, 42)
        Me.lblVCRes.Name = "lblVCRes"
        Me.lblVCRes.Size = New System.Drawing.Size(110, 13)
        Me.lblVCRes.TabIndex = 46
        Me.lblVCRes.Text = "Enter VC Res (Ohms):"
        Me.lblVCRes.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblVCRes.Visible = False
        '
        'btnCalVCRes
        '
        Me.btnCalVCRes.ForeColor = System.Drawing.Color.Blue
        Me.btnCalVCRes.Location = New System.Drawing.Point(56, 102)
        Me.btnCalVCRes.Name = "btnCalVCRes"
        Me.btnCalVCRes.Size = New System.Drawing.Size(197, 27)
        Me.btnCalVCRes.TabIndex = 45
        Me.btnCalVCRes.Text = "Calibrate VC Resistance"
        Me.btnCalVCRes.Visible = False
        '
        'txtVCRes
        '
        Me.txtVCRes.AcceptsReturn = True
        Me.txtVCRes.BackColor = System.Drawing.SystemColors.Window
        Me.txtVCRes.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVCRes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVCRes.Location = New System.Drawing.Point(181, 39)
        Me.txtVCRes.MaxLength = 0
        Me.txtVCRes.Name = "txtVCRes"
        Me.txtVCRes.Size = New System.Drawing.Size(45, 20)
        Me.txtVCRes.TabIndex = 43
        Me.txtVCRes.Visible = False
        '
        'txtVCResCalFctr
        '
        Me.txtVCResCalFctr.AcceptsReturn = True
        Me.txtVCResCalFctr.BackColor = System.Drawing.SystemColors.Window
        Me.txtVCResCalFctr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVCResCalFctr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVCResCalFctr.Location = New System.Drawing.Point(181, 63)
        Me.txtVCResCalFctr.MaxLength = 0
        Me.txtVCResCalFctr.Name = "txtVCResCalFctr"
        Me.txtVCResCalFctr.Size = New System.Drawing.Size(45, 20)
        Me.txtVCResCalFctr.TabIndex = 42
        Me.txtVCResCalFctr.Visible = False
        '
        'TabBias
        '
        Me.TabBias.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabBias.Controls.Add(Me.TabPage4)
        Me.TabBias.Controls.Add(Me.TabPage6)
        Me.TabBias.Location = New System.Drawing.Point(501, 2)
        Me.TabBias.Name = "TabBias"
        Me.TabBias.SelectedIndex = 0
        Me.TabBias.Size = New System.Drawing.Size(275, 242)
        Me.TabBias.TabIndex = 45
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grdCalBias)
        Me.TabPage4.Controls.Add(Me.chkAutoCalibration)
        Me.TabPage4.Controls.Add(Me.cmdNewBiasCal)
        Me.TabPage4.Controls.Add(Me.cmdCalBiasSel)
        Me.TabPage4.Controls.Add(Me.cmdCalBiasAllCh)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(267, 216)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Read Bias"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'grdCalBias
        '
        Me.grdCalBias.AllowUserToAddRows = False
        Me.grdCalBias.AllowUserToDeleteRows = False
        Me.grdCalBias.AllowUserToResizeColumns = False
        Me.grdCalBias.AllowUserToResizeRows = False
        Me.grdCalBias.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdCalBias.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdCalBias.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3})
        Me.grdCalBias.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdCalBias.Location = New System.Drawing.Point(0, 0)
        Me.grdCalBias.Name = "grdCalBias"
        Me.grdCalBias.RowHeadersVisible = False
        Me.grdCalBias.Size = New System.Drawing.Size(267, 125)
        Me.grdCalBias.TabIndex = 64
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Chan"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Ch"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 45
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "BGain"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Bias Slope"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "BOffs"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Bias Offset"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'chkAutoCalibration
        '
        Me.chkAutoCalibration.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.chkAutoCalibration.AutoSize = True
        Me.chkAutoCalibration.Location = New System.Drawing.Point(18, 185)
        Me.chkAutoCalibration.Name = "chkAutoCalibration"
        Me.chkAutoCalibration.Size = New System.Drawing.Size(100, 17)
        Me.chkAutoCalibration.TabIndex = 60
        Me.chkAutoCalibration.Text = "Automatic Input"
        Me.chkAutoCalibration.UseVisualStyleBackColor = True
        '
        'cmdNewBiasCal
        '
        Me.cmdNewBiasCal.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdNewBiasCal.ForeColor = System.Drawing.Color.Blue
        Me.cmdNewBiasCal.Location = New System.Drawing.Point(124, 183)
        Me.cmdNewBiasCal.Name = "cmdNewBiasCal"
        Me.cmdNewBiasCal.Size = New System.Drawing.Size(125, 27)
        Me.cmdNewBiasCal.TabIndex = 63
        Me.cmdNewBiasCal.Text = "Fine Tune Offset"
        '
        'cmdCalBiasSel
        '
        Me.cmdCalBiasSel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdCalBiasSel.ForeColor = System.Drawing.Color.Blue
        Me.cmdCalBiasSel.Location = New System.Drawing.Point(18, 153)
        Me.cmdCalBiasSel.Name = "cmdCalBiasSel"
        Me.cmdCalBiasSel.Size = New System.Drawing.Size(231, 27)
        Me.cmdCalBiasSel.TabIndex = 61
        Me.cmdCalBiasSel.Text = "Calibrate Selected Channel Bias"
        '
        'cmdCalBiasAllCh
        '
        Me.cmdCalBiasAllCh.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdCalBiasAllCh.ForeColor = System.Drawing.Color.Blue
        Me.cmdCalBiasAllCh.Location = New System.Drawing.Point(18, 127)
        Me.cmdCalBiasAllCh.Name = "cmdCalBiasAllCh"
        Me.cmdCalBiasAllCh.Size = New System.Drawing.Size(231, 27)
        Me.cmdCalBiasAllCh.TabIndex = 62
        Me.cmdCalBiasAllCh.Text = "Calibrate All Channels Bias"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.txtWRCurCalA)
        Me.TabPage6.Controls.Add(Me.txtWRCurCalB)
        Me.TabPage6.Controls.Add(Me.txtWRCurCalC)
        Me.TabPage6.Controls.Add(Me.Label6)
        Me.TabPage6.Controls.Add(Me.Label5)
        Me.TabPage6.Controls.Add(Me.Label2)
        Me.TabPage6.Controls.Add(Me.cmdRefreshWriter)
        Me.TabPage6.Controls.Add(Me.lblWriteCalType)
        Me.TabPage6.Controls.Add(Me.lblWriteCalChan)
        Me.TabPage6.Controls.Add(Me.btnCalWrCur)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(267, 216)
        Me.TabPage6.TabIndex = 2
        Me.TabPage6.Text = "Write Current"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'txtWRCurCalA
        '
        Me.txtWRCurCalA.AcceptsReturn = True
        Me.txtWRCurCalA.BackColor = System.Drawing.SystemColors.Window
        Me.txtWRCurCalA.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWRCurCalA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWRCurCalA.Location = New System.Drawing.Point(176, 7)
        Me.txtWRCurCalA.MaxLength = 0
        Me.txtWRCurCalA.Name = "txtWRCurCalA"
        Me.txtWRCurCalA.Size = New System.Drawing.Size(55, 20)
        Me.txtWRCurCalA.TabIndex = 68
        Me.txtWRCurCalA.Text = "12345678"
        '
        'txtWRCurCalB
        '
        Me.txtWRCurCalB.AcceptsReturn = True
        Me.txtWRCurCalB.BackColor = System.Drawing.SystemColors.Window
        Me.txtWRCurCalB.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWRCurCalB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWRCurCalB.Location = New System.Drawing.Point(176, 32)
        Me.txtWRCurCalB.MaxLength = 0
        Me.txtWRCurCalB.Name = "txtWRCurCalB"
        Me.txtWRCurCalB.Size = New System.Drawing.Size(55, 20)
        Me.txtWRCurCalB.TabIndex = 67
        Me.txtWRCurCalB.Text = "12345678"
        '
        'txtWRCurCalC
        '
        Me.txtWRCurCalC.AcceptsReturn = True
        Me.txtWRCurCalC.BackColor = System.Drawing.SystemColors.Window
        Me.txtWRCurCalC.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWRCurCalC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWRCurCalC.Location = New System.Drawing.Point(176, 56)
        Me.txtWRCurCalC.MaxLength = 0
        Me.txtWRCurCalC.Name = "txtWRCurCalC"
        Me.txtWRCurCalC.Size = New System.Drawing.Size(55, 20)
        Me.txtWRCurCalC.TabIndex = 66
        Me.txtWRCurCalC.Text = "12345678"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(99, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(70, 13)
        Me.Label6.TabIndex = 71
        Me.Label6.Text = "Cal. Factor 1:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(99, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 13)
        Me.Label5.TabIndex = 70
        Me.Label5.Text = "Cal. Factor 2:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(99, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 69
        Me.Label2.Text = "Cal. Factor 3:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdRefreshWriter
        '
        Me.cmdRefreshWriter.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefreshWriter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRefreshWriter.Location = New System.Drawing.Point(3, 6)
        Me.cmdRefreshWriter.Name = "cmdRefreshWriter"
        Me.cmdRefreshWriter.Size = New System.Drawing.Size(63, 21)
        Me.cmdRefreshWriter.TabIndex = 65
        Me.cmdRefreshWriter.Text = "Refresh"
        Me.cmdRefreshWriter.UseVisualStyleBackColor = True
        '
        'lblWriteCalType
        '
        Me.lblWriteCalType.BackColor = System.Drawing.SystemColors.Window
        Me.lblWriteCalType.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblWriteCalType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblWriteCalType.Location = New System.Drawing.Point(3, 48)
        Me.lblWriteCalType.Name = "lblWriteCalType"
        Me.lblWriteCalType.Size = New System.Drawing.Size(59, 16)
        Me.lblWriteCalType.TabIndex = 64
        Me.lblWriteCalType.Text = "UP"
        Me.lblWriteCalType.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblWriteCalChan
        '
        Me.lblWriteCalChan.BackColor = System.Drawing.SystemColors.Window
        Me.lblWriteCalChan.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblWriteCalChan.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblWriteCalChan.Location = New System.Drawing.Point(3, 31)
        Me.lblWriteCalChan.Name = "lblWriteCalChan"
        Me.lblWriteCalChan.Size = New System.Drawing.Size(59, 18)
        Me.lblWriteCalChan.TabIndex = 63
        Me.lblWriteCalChan.Text = "Channel 0"
        Me.lblWriteCalChan.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnCalWrCur
        '
        Me.btnCalWrCur.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCalWrCur.ForeColor = System.Drawing.Color.Blue
        Me.btnCalWrCur.Location = New System.Drawing.Point(26, 154)
        Me.btnCalWrCur.Name = "btnCalWrCur"
        Me.btnCalWrCur.Size = New System.Drawing.Size(223, 27)
        Me.btnCalWrCur.TabIndex = 54
        Me.btnCalWrCur.Text = "Calibrate Write Current"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(390, 254)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 13)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "Cal. Factor:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(199, 254)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(111, 13)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "Enter Amb. Temp. (C):"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnWrtEEPROM
        '
        Me.btnWrtEEPROM.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWrtEEPROM.ForeColor = System.Drawing.Color.Red
        Me.btnWrtEEPROM.Location = New System.Drawing.Point(544, 449)
        Me.btnWrtEEPROM.Name = "btnWrtEEPROM"
        Me.btnWrtEEPROM.Size = New System.Drawing.Size(147, 27)
        Me.btnWrtEEPROM.TabIndex = 0
        Me.btnWrtEEPROM.Text = "Save to EEPROM"
        '
        'cmd2xBarCalibration
        '
        Me.cmd2xBarCalibration.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmd2xBarCalibration.ForeColor = System.Drawing.Color.Blue
        Me.cmd2xBarCalibration.Location = New System.Drawing.Point(4, 341)
        Me.cmd2xBarCalibration.Name = "cmd2xBarCalibration"
        Me.cmd2xBarCalibration.Size = New System.Drawing.Size(189, 27)
        Me.cmd2xBarCalibration.TabIndex = 26
        Me.cmd2xBarCalibration.Text = "Calibrate 2xBar Gen3"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(400, 314)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(45, 13)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Offs B2:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(261, 315)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(45, 13)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Offs A1:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnCalADCOffset
        '
        Me.btnCalADCOffset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCalADCOffset.ForeColor = System.Drawing.Color.Blue
        Me.btnCalADCOffset.Location = New System.Drawing.Point(4, 308)
        Me.btnCalADCOffset.Name = "btnCalADCOffset"
        Me.btnCalADCOffset.Size = New System.Drawing.Size(189, 27)
        Me.btnCalADCOffset.TabIndex = 21
        Me.btnCalADCOffset.Text = "Calibrate ADC Offsets"
        '
        'btnCalibrateField
        '
        Me.btnCalibrateField.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCalibrateField.ForeColor = System.Drawing.Color.Blue
        Me.btnCalibrateField.Location = New System.Drawing.Point(4, 278)
        Me.btnCalibrateField.Name = "btnCalibrateField"
        Me.btnCalibrateField.Size = New System.Drawing.Size(189, 27)
        Me.btnCalibrateField.TabIndex = 7
        Me.btnCalibrateField.Text = "Calibrate Magnetic Field"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(281, 285)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Gain"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFldOffsetCalFactor
        '
        Me.lblFldOffsetCalFactor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFldOffsetCalFactor.AutoSize = True
        Me.lblFldOffsetCalFactor.BackColor = System.Drawing.SystemColors.Control
        Me.lblFldOffsetCalFactor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFldOffsetCalFactor.Location = New System.Drawing.Point(408, 285)
        Me.lblFldOffsetCalFactor.Name = "lblFldOffsetCalFactor"
        Me.lblFldOffsetCalFactor.Size = New System.Drawing.Size(35, 13)
        Me.lblFldOffsetCalFactor.TabIndex = 4
        Me.lblFldOffsetCalFactor.Text = "Offset"
        Me.lblFldOffsetCalFactor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnCalTemp
        '
        Me.btnCalTemp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCalTemp.ForeColor = System.Drawing.Color.Blue
        Me.btnCalTemp.Location = New System.Drawing.Point(4, 246)
        Me.btnCalTemp.Name = "btnCalTemp"
        Me.btnCalTemp.Size = New System.Drawing.Size(189, 27)
        Me.btnCalTemp.TabIndex = 2
        Me.btnCalTemp.Text = "Calibrate Amb. Temperature"
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "Chan"
        Me.DataGridViewTextBoxColumn4.HeaderText = "Ch"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "BGain"
        Me.DataGridViewTextBoxColumn5.HeaderText = "Bias Slope"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "BOffs"
        Me.DataGridViewTextBoxColumn6.HeaderText = "Bias Offset"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn7.DataPropertyName = "Chan"
        Me.DataGridViewTextBoxColumn7.HeaderText = "Ch"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn8.DataPropertyName = "TargetRes"
        Me.DataGridViewTextBoxColumn8.HeaderText = "Resistor (Ohm)"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn9.DataPropertyName = "ResOffs"
        Me.DataGridViewTextBoxColumn9.HeaderText = "R Offset (Ohm)"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn10.DataPropertyName = "VOffs"
        Me.DataGridViewTextBoxColumn10.HeaderText = "V Offset (mV)"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn11.DataPropertyName = "Conf"
        Me.DataGridViewTextBoxColumn11.HeaderText = "Gain"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn12.DataPropertyName = "Conf2"
        Me.DataGridViewTextBoxColumn12.HeaderText = "Configuration"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn13.DataPropertyName = "Chan"
        Me.DataGridViewTextBoxColumn13.HeaderText = "Ch"
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn14.DataPropertyName = "TargetRes"
        Me.DataGridViewTextBoxColumn14.HeaderText = "Reistor (Ohm)"
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn15.DataPropertyName = "ResOffs"
        Me.DataGridViewTextBoxColumn15.HeaderText = "R Offset (Ohm)"
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn16.DataPropertyName = "VOffs"
        Me.DataGridViewTextBoxColumn16.HeaderText = "V Offset (mV)"
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        '
        'cmdCalibrateVCGND
        '
        Me.cmdCalibrateVCGND.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCalibrateVCGND.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalibrateVCGND.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCalibrateVCGND.Location = New System.Drawing.Point(4, 386)
        Me.cmdCalibrateVCGND.Name = "cmdCalibrateVCGND"
        Me.cmdCalibrateVCGND.Size = New System.Drawing.Size(189, 42)
        Me.cmdCalibrateVCGND.TabIndex = 71
        Me.cmdCalibrateVCGND.Text = "Calibrate PtPt RMS Detector Offset"
        Me.cmdCalibrateVCGND.UseVisualStyleBackColor = True
        '
        'frmCal2001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(781, 484)
        Me.Controls.Add(Me.cmdCalibrateVCGND)
        Me.Controls.Add(Me.lstFeedBack)
        Me.Controls.Add(Me.txtTemp)
        Me.Controls.Add(Me.txtAmbCalFctr)
        Me.Controls.Add(Me.txtADCOffsB)
        Me.Controls.Add(Me.txtADCOffsA)
        Me.Controls.Add(Me.txtFldCalFactor)
        Me.Controls.Add(Me.txtFldOffsetCalFactor)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.vaTabPro1)
        Me.Controls.Add(Me.TabBias)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnWrtEEPROM)
        Me.Controls.Add(Me.cmd2xBarCalibration)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnCalADCOffset)
        Me.Controls.Add(Me.btnCalibrateField)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblFldOffsetCalFactor)
        Me.Controls.Add(Me.btnCalTemp)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(210, 170)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCal2001"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Calibration Menu"
        Me.vaTabPro1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.grdCalResBias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabBias.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.grdCalBias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents grdCalResBias As System.Windows.Forms.DataGridView
    Public WithEvents btnApplyCellToColumn As System.Windows.Forms.Button
    Public WithEvents btnCalReslAll As System.Windows.Forms.Button
    Public WithEvents btnCalResCurHd As System.Windows.Forms.Button
    Public WithEvents chkAutoCalibration As System.Windows.Forms.CheckBox
    Public WithEvents cmdNewBiasCal As System.Windows.Forms.Button
    Public WithEvents cmdCalBiasSel As System.Windows.Forms.Button
    Public WithEvents cmdCalBiasAllCh As System.Windows.Forms.Button
    Public WithEvents lblVCResFctr As System.Windows.Forms.Label
    Public WithEvents lblVCRes As System.Windows.Forms.Label
    Public WithEvents btnCalVCRes As System.Windows.Forms.Button
    Public WithEvents txtVCRes As System.Windows.Forms.TextBox
    Public WithEvents txtVCResCalFctr As System.Windows.Forms.TextBox
    Public WithEvents txtWRCurCalA As System.Windows.Forms.TextBox
    Public WithEvents txtWRCurCalB As System.Windows.Forms.TextBox
    Public WithEvents txtWRCurCalC As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents cmdRefreshWriter As System.Windows.Forms.Button
    Public WithEvents lblWriteCalType As System.Windows.Forms.Label
    Public WithEvents lblWriteCalChan As System.Windows.Forms.Label
    Public WithEvents btnCalWrCur As System.Windows.Forms.Button
    Friend WithEvents grdCalBias As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents cmdCalibrateVCGND As System.Windows.Forms.Button
End Class
