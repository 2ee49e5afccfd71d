<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class ucSRSweep
    Inherits Quasi97.ucGenericNoGraph

    'UserControl overrides dispose to clean up the component list.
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
    Public WithEvents cmbSweepParameter As System.Windows.Forms.ComboBox
    Public WithEvents _optSweep_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optSweep_0 As System.Windows.Forms.RadioButton
    Public WithEvents txtDiscrete As System.Windows.Forms.TextBox
    Public WithEvents txtInc As System.Windows.Forms.TextBox
    Public WithEvents txtTo As System.Windows.Forms.TextBox
    Public WithEvents txtFrom As System.Windows.Forms.TextBox
    Public WithEvents cmdRemoveMissing As System.Windows.Forms.Button
    Public WithEvents chkIndividualRes As System.Windows.Forms.CheckBox
    Public WithEvents cmdRegisterResults As System.Windows.Forms.Button
    Public WithEvents tdbTests As System.Windows.Forms.DataGridView
    Public WithEvents grdResultSelect As System.Windows.Forms.DataGridView
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblFrom As System.Windows.Forms.Label
    Public WithEvents lblCapSweepParam As System.Windows.Forms.Label
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlParams = New System.Windows.Forms.Panel()
        Me.btnStress = New System.Windows.Forms.Button()
        Me.cmbSweepParameter = New System.Windows.Forms.ComboBox()
        Me._optSweep_1 = New System.Windows.Forms.RadioButton()
        Me._optSweep_0 = New System.Windows.Forms.RadioButton()
        Me.txtDiscrete = New System.Windows.Forms.TextBox()
        Me.txtInc = New System.Windows.Forms.TextBox()
        Me.txtTo = New System.Windows.Forms.TextBox()
        Me.txtFrom = New System.Windows.Forms.TextBox()
        Me.cmdRemoveMissing = New System.Windows.Forms.Button()
        Me.chkIndividualRes = New System.Windows.Forms.CheckBox()
        Me.cmdRegisterResults = New System.Windows.Forms.Button()
        Me.tdbTests = New System.Windows.Forms.DataGridView()
        Me.ColTest = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.EnabDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.PrefixDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TestItemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.grdResultSelect = New System.Windows.Forms.DataGridView()
        Me.RsltNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AvgEnDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.MAxEnDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.MinEnDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.RngEnDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.STDEnDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COVEnDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CODEnDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ResultItemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.lblCapSweepParam = New System.Windows.Forms.Label()
        CType(Me.pnlParamResultSplit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResultSplit.Panel2.SuspendLayout()
        Me.pnlParamResultSplit.SuspendLayout()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlParams.SuspendLayout()
        CType(Me.tdbTests, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TestItemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdResultSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResultItemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlParamResultSplit
        '
        Me.pnlParamResultSplit.Size = New System.Drawing.Size(520, 265)
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(192, 263)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(520, 456)
        Me.pnlMain.SplitterDistance = 187
        '
        'pnlParams
        '
        Me.pnlParams.AutoScroll = True
        Me.pnlParams.AutoScrollMinSize = New System.Drawing.Size(369, 453)
        Me.pnlParams.Controls.Add(Me.btnStress)
        Me.pnlParams.Controls.Add(Me.cmbSweepParameter)
        Me.pnlParams.Controls.Add(Me._optSweep_1)
        Me.pnlParams.Controls.Add(Me._optSweep_0)
        Me.pnlParams.Controls.Add(Me.txtDiscrete)
        Me.pnlParams.Controls.Add(Me.txtInc)
        Me.pnlParams.Controls.Add(Me.txtTo)
        Me.pnlParams.Controls.Add(Me.txtFrom)
        Me.pnlParams.Controls.Add(Me.cmdRemoveMissing)
        Me.pnlParams.Controls.Add(Me.chkIndividualRes)
        Me.pnlParams.Controls.Add(Me.cmdRegisterResults)
        Me.pnlParams.Controls.Add(Me.tdbTests)
        Me.pnlParams.Controls.Add(Me.grdResultSelect)
        Me.pnlParams.Controls.Add(Me.Label3)
        Me.pnlParams.Controls.Add(Me.Label2)
        Me.pnlParams.Controls.Add(Me.lblFrom)
        Me.pnlParams.Controls.Add(Me.lblCapSweepParam)
        Me.pnlParams.Location = New System.Drawing.Point(521, 3)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(369, 453)
        Me.pnlParams.TabIndex = 0
        '
        'btnStress
        '
        Me.btnStress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStress.BackColor = System.Drawing.SystemColors.Control
        Me.btnStress.Image = Global.SweepApp.My.Resources.Resources.unchecked
        Me.btnStress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStress.Location = New System.Drawing.Point(259, 89)
        Me.btnStress.Name = "btnStress"
        Me.btnStress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnStress.Size = New System.Drawing.Size(96, 25)
        Me.btnStress.TabIndex = 13
        Me.btnStress.Text = "Stress"
        Me.btnStress.UseVisualStyleBackColor = True
        '
        'cmbSweepParameter
        '
        Me.cmbSweepParameter.BackColor = System.Drawing.SystemColors.Window
        Me.cmbSweepParameter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSweepParameter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbSweepParameter.Location = New System.Drawing.Point(103, 7)
        Me.cmbSweepParameter.Name = "cmbSweepParameter"
        Me.cmbSweepParameter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbSweepParameter.Size = New System.Drawing.Size(138, 21)
        Me.cmbSweepParameter.TabIndex = 1
        '
        '_optSweep_1
        '
        Me._optSweep_1.BackColor = System.Drawing.SystemColors.Control
        Me._optSweep_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optSweep_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optSweep_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optSweep_1.Location = New System.Drawing.Point(5, 69)
        Me._optSweep_1.Name = "_optSweep_1"
        Me._optSweep_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optSweep_1.Size = New System.Drawing.Size(72, 17)
        Me._optSweep_1.TabIndex = 9
        Me._optSweep_1.TabStop = True
        Me._optSweep_1.Text = "Discrete"
        Me._optSweep_1.UseVisualStyleBackColor = False
        '
        '_optSweep_0
        '
        Me._optSweep_0.BackColor = System.Drawing.SystemColors.Control
        Me._optSweep_0.Checked = True
        Me._optSweep_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optSweep_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optSweep_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optSweep_0.Location = New System.Drawing.Point(4, 48)
        Me._optSweep_0.Name = "_optSweep_0"
        Me._optSweep_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optSweep_0.Size = New System.Drawing.Size(61, 20)
        Me._optSweep_0.TabIndex = 5
        Me._optSweep_0.TabStop = True
        Me._optSweep_0.Text = "Sweep"
        Me._optSweep_0.UseVisualStyleBackColor = False
        '
        'txtDiscrete
        '
        Me.txtDiscrete.AcceptsReturn = True
        Me.txtDiscrete.BackColor = System.Drawing.SystemColors.Window
        Me.txtDiscrete.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDiscrete.Enabled = False
        Me.txtDiscrete.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDiscrete.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDiscrete.Location = New System.Drawing.Point(78, 69)
        Me.txtDiscrete.MaxLength = 0
        Me.txtDiscrete.Name = "txtDiscrete"
        Me.txtDiscrete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDiscrete.Size = New System.Drawing.Size(163, 20)
        Me.txtDiscrete.TabIndex = 10
        Me.txtDiscrete.Text = "100;200;300;"
        '
        'txtInc
        '
        Me.txtInc.AcceptsReturn = True
        Me.txtInc.BackColor = System.Drawing.SystemColors.Window
        Me.txtInc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInc.Location = New System.Drawing.Point(190, 48)
        Me.txtInc.MaxLength = 0
        Me.txtInc.Name = "txtInc"
        Me.txtInc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInc.Size = New System.Drawing.Size(51, 20)
        Me.txtInc.TabIndex = 8
        Me.txtInc.Text = "1"
        '
        'txtTo
        '
        Me.txtTo.AcceptsReturn = True
        Me.txtTo.BackColor = System.Drawing.SystemColors.Window
        Me.txtTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTo.Location = New System.Drawing.Point(132, 48)
        Me.txtTo.MaxLength = 0
        Me.txtTo.Name = "txtTo"
        Me.txtTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTo.Size = New System.Drawing.Size(51, 20)
        Me.txtTo.TabIndex = 7
        Me.txtTo.Text = "3"
        '
        'txtFrom
        '
        Me.txtFrom.AcceptsReturn = True
        Me.txtFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtFrom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFrom.Location = New System.Drawing.Point(78, 48)
        Me.txtFrom.MaxLength = 0
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFrom.Size = New System.Drawing.Size(51, 20)
        Me.txtFrom.TabIndex = 6
        Me.txtFrom.Text = "0"
        '
        'cmdRemoveMissing
        '
        Me.cmdRemoveMissing.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemoveMissing.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveMissing.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemoveMissing.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemoveMissing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemoveMissing.Location = New System.Drawing.Point(259, 180)
        Me.cmdRemoveMissing.Name = "cmdRemoveMissing"
        Me.cmdRemoveMissing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemoveMissing.Size = New System.Drawing.Size(96, 42)
        Me.cmdRemoveMissing.TabIndex = 15
        Me.cmdRemoveMissing.Text = "Remove Missing Results"
        Me.cmdRemoveMissing.UseVisualStyleBackColor = True
        '
        'chkIndividualRes
        '
        Me.chkIndividualRes.BackColor = System.Drawing.SystemColors.Control
        Me.chkIndividualRes.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIndividualRes.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIndividualRes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIndividualRes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIndividualRes.Location = New System.Drawing.Point(247, 0)
        Me.chkIndividualRes.Name = "chkIndividualRes"
        Me.chkIndividualRes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIndividualRes.Size = New System.Drawing.Size(108, 50)
        Me.chkIndividualRes.TabIndex = 12
        Me.chkIndividualRes.Text = "Individual Result per Setting"
        Me.chkIndividualRes.UseVisualStyleBackColor = False
        '
        'cmdRegisterResults
        '
        Me.cmdRegisterResults.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRegisterResults.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRegisterResults.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRegisterResults.Enabled = False
        Me.cmdRegisterResults.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRegisterResults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRegisterResults.Location = New System.Drawing.Point(259, 129)
        Me.cmdRegisterResults.Name = "cmdRegisterResults"
        Me.cmdRegisterResults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRegisterResults.Size = New System.Drawing.Size(96, 45)
        Me.cmdRegisterResults.TabIndex = 14
        Me.cmdRegisterResults.Text = "Register Results"
        Me.cmdRegisterResults.UseVisualStyleBackColor = True
        '
        'tdbTests
        '
        Me.tdbTests.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tdbTests.AutoGenerateColumns = False
        Me.tdbTests.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColTest, Me.EnabDataGridViewCheckBoxColumn, Me.PrefixDataGridViewTextBoxColumn})
        Me.tdbTests.DataSource = Me.TestItemBindingSource
        Me.tdbTests.Location = New System.Drawing.Point(4, 89)
        Me.tdbTests.Name = "tdbTests"
        Me.tdbTests.RowHeadersWidth = 25
        Me.tdbTests.Size = New System.Drawing.Size(237, 133)
        Me.tdbTests.TabIndex = 11
        '
        'ColTest
        '
        Me.ColTest.DataPropertyName = "TestKey"
        Me.ColTest.DisplayStyleForCurrentCellOnly = True
        Me.ColTest.HeaderText = "Test"
        Me.ColTest.Name = "ColTest"
        Me.ColTest.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'EnabDataGridViewCheckBoxColumn
        '
        Me.EnabDataGridViewCheckBoxColumn.DataPropertyName = "Enab"
        Me.EnabDataGridViewCheckBoxColumn.HeaderText = "Enab"
        Me.EnabDataGridViewCheckBoxColumn.Name = "EnabDataGridViewCheckBoxColumn"
        Me.EnabDataGridViewCheckBoxColumn.Width = 30
        '
        'PrefixDataGridViewTextBoxColumn
        '
        Me.PrefixDataGridViewTextBoxColumn.DataPropertyName = "Prefix"
        Me.PrefixDataGridViewTextBoxColumn.HeaderText = "Prefix"
        Me.PrefixDataGridViewTextBoxColumn.Name = "PrefixDataGridViewTextBoxColumn"
        Me.PrefixDataGridViewTextBoxColumn.Width = 50
        '
        'TestItemBindingSource
        '
        Me.TestItemBindingSource.DataSource = GetType(SweepApp.clsSRSweep.TestItem)
        '
        'grdResultSelect
        '
        Me.grdResultSelect.AllowUserToAddRows = False
        Me.grdResultSelect.AllowUserToDeleteRows = False
        Me.grdResultSelect.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdResultSelect.AutoGenerateColumns = False
        Me.grdResultSelect.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.RsltNameDataGridViewTextBoxColumn, Me.AvgEnDataGridViewCheckBoxColumn, Me.MAxEnDataGridViewCheckBoxColumn, Me.MinEnDataGridViewCheckBoxColumn, Me.RngEnDataGridViewCheckBoxColumn, Me.STDEnDataGridViewCheckBoxColumn, Me.COVEnDataGridViewCheckBoxColumn, Me.CODEnDataGridViewCheckBoxColumn})
        Me.grdResultSelect.DataSource = Me.ResultItemBindingSource
        Me.grdResultSelect.Location = New System.Drawing.Point(4, 228)
        Me.grdResultSelect.Name = "grdResultSelect"
        Me.grdResultSelect.RowHeadersWidth = 25
        Me.grdResultSelect.Size = New System.Drawing.Size(365, 220)
        Me.grdResultSelect.TabIndex = 16
        '
        'RsltNameDataGridViewTextBoxColumn
        '
        Me.RsltNameDataGridViewTextBoxColumn.DataPropertyName = "RsltName"
        Me.RsltNameDataGridViewTextBoxColumn.HeaderText = "Result"
        Me.RsltNameDataGridViewTextBoxColumn.Name = "RsltNameDataGridViewTextBoxColumn"
        Me.RsltNameDataGridViewTextBoxColumn.ReadOnly = True
        Me.RsltNameDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.RsltNameDataGridViewTextBoxColumn.Width = 125
        '
        'AvgEnDataGridViewCheckBoxColumn
        '
        Me.AvgEnDataGridViewCheckBoxColumn.DataPropertyName = "AvgEn"
        Me.AvgEnDataGridViewCheckBoxColumn.HeaderText = "AVG"
        Me.AvgEnDataGridViewCheckBoxColumn.Name = "AvgEnDataGridViewCheckBoxColumn"
        Me.AvgEnDataGridViewCheckBoxColumn.Width = 30
        '
        'MAxEnDataGridViewCheckBoxColumn
        '
        Me.MAxEnDataGridViewCheckBoxColumn.DataPropertyName = "MAxEn"
        Me.MAxEnDataGridViewCheckBoxColumn.HeaderText = "MAX"
        Me.MAxEnDataGridViewCheckBoxColumn.Name = "MAxEnDataGridViewCheckBoxColumn"
        Me.MAxEnDataGridViewCheckBoxColumn.Width = 30
        '
        'MinEnDataGridViewCheckBoxColumn
        '
        Me.MinEnDataGridViewCheckBoxColumn.DataPropertyName = "MinEn"
        Me.MinEnDataGridViewCheckBoxColumn.HeaderText = "MIN"
        Me.MinEnDataGridViewCheckBoxColumn.Name = "MinEnDataGridViewCheckBoxColumn"
        Me.MinEnDataGridViewCheckBoxColumn.Width = 30
        '
        'RngEnDataGridViewCheckBoxColumn
        '
        Me.RngEnDataGridViewCheckBoxColumn.DataPropertyName = "RngEn"
        Me.RngEnDataGridViewCheckBoxColumn.HeaderText = "RNG"
        Me.RngEnDataGridViewCheckBoxColumn.Name = "RngEnDataGridViewCheckBoxColumn"
        Me.RngEnDataGridViewCheckBoxColumn.Width = 30
        '
        'STDEnDataGridViewCheckBoxColumn
        '
        Me.STDEnDataGridViewCheckBoxColumn.DataPropertyName = "STDEn"
        Me.STDEnDataGridViewCheckBoxColumn.HeaderText = "STD"
        Me.STDEnDataGridViewCheckBoxColumn.Name = "STDEnDataGridViewCheckBoxColumn"
        Me.STDEnDataGridViewCheckBoxColumn.Width = 30
        '
        'COVEnDataGridViewCheckBoxColumn
        '
        Me.COVEnDataGridViewCheckBoxColumn.DataPropertyName = "COVEn"
        Me.COVEnDataGridViewCheckBoxColumn.HeaderText = "COV"
        Me.COVEnDataGridViewCheckBoxColumn.Name = "COVEnDataGridViewCheckBoxColumn"
        Me.COVEnDataGridViewCheckBoxColumn.Width = 30
        '
        'CODEnDataGridViewCheckBoxColumn
        '
        Me.CODEnDataGridViewCheckBoxColumn.DataPropertyName = "CODEn"
        Me.CODEnDataGridViewCheckBoxColumn.HeaderText = "COD"
        Me.CODEnDataGridViewCheckBoxColumn.Name = "CODEnDataGridViewCheckBoxColumn"
        Me.CODEnDataGridViewCheckBoxColumn.Width = 30
        '
        'ResultItemBindingSource
        '
        Me.ResultItemBindingSource.DataSource = GetType(SweepApp.clsSRSweep.ResultItem)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(198, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(21, 14)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Inc"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(146, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(18, 14)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "To"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFrom.Location = New System.Drawing.Point(84, 33)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFrom.Size = New System.Drawing.Size(31, 14)
        Me.lblFrom.TabIndex = 2
        Me.lblFrom.Text = "From"
        '
        'lblCapSweepParam
        '
        Me.lblCapSweepParam.AutoSize = True
        Me.lblCapSweepParam.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapSweepParam.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCapSweepParam.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCapSweepParam.Location = New System.Drawing.Point(3, 10)
        Me.lblCapSweepParam.Name = "lblCapSweepParam"
        Me.lblCapSweepParam.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCapSweepParam.Size = New System.Drawing.Size(91, 13)
        Me.lblCapSweepParam.TabIndex = 0
        Me.lblCapSweepParam.Text = "Sweep Parameter"
        '
        'ucSRSweep
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParams)
        Me.Location = New System.Drawing.Point(26, 145)
        Me.Name = "ucSRSweep"
        Me.Size = New System.Drawing.Size(971, 544)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlParams, 0)
        Me.pnlParamResultSplit.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResultSplit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResultSplit.ResumeLayout(False)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        CType(Me.tdbTests, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TestItemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdResultSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResultItemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TestItemBindingSource As BindingSource
    Friend WithEvents ResultItemBindingSource As BindingSource
    Friend WithEvents ColTest As DataGridViewComboBoxColumn
    Friend WithEvents EnabDataGridViewCheckBoxColumn As DataGridViewCheckBoxColumn
    Friend WithEvents PrefixDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents RsltNameDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents AvgEnDataGridViewCheckBoxColumn As DataGridViewCheckBoxColumn
    Friend WithEvents MAxEnDataGridViewCheckBoxColumn As DataGridViewCheckBoxColumn
    Friend WithEvents MinEnDataGridViewCheckBoxColumn As DataGridViewCheckBoxColumn
    Friend WithEvents RngEnDataGridViewCheckBoxColumn As DataGridViewCheckBoxColumn
    Friend WithEvents STDEnDataGridViewCheckBoxColumn As DataGridViewCheckBoxColumn
    Friend WithEvents COVEnDataGridViewCheckBoxColumn As DataGridViewCheckBoxColumn
    Friend WithEvents CODEnDataGridViewCheckBoxColumn As DataGridViewCheckBoxColumn
    Public WithEvents btnStress As System.Windows.Forms.Button
End Class
