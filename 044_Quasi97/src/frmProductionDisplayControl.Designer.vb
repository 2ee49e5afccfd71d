<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProductionDisplayControl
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
	Public WithEvents cmdReset As System.Windows.Forms.Button
	Public WithEvents btnClose As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProductionDisplayControl))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdReset = New System.Windows.Forms.Button
		Me.btnClose = New System.Windows.Forms.Button
		Me.grdProductionDisplay = New System.Windows.Forms.DataGridView
		Me.ProdDisplayCTRLBindingSource = New System.Windows.Forms.BindingSource(Me.components)
		Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.ClsDGVSuggestColumn1 = New Quasi97.clsDGVSuggestColumn
		Me.DisplayNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
		Me.colDispValue = New System.Windows.Forms.DataGridViewComboBoxColumn
		CType(Me.grdProductionDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ProdDisplayCTRLBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdReset
		'
		Me.cmdReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReset.Location = New System.Drawing.Point(399, 2)
		Me.cmdReset.Name = "cmdReset"
		Me.cmdReset.Size = New System.Drawing.Size(115, 34)
		Me.cmdReset.TabIndex = 4
		Me.cmdReset.Text = "RESET"
		Me.cmdReset.UseVisualStyleBackColor = True
		'
		'btnClose
		'
		Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnClose.Location = New System.Drawing.Point(399, 161)
		Me.btnClose.Name = "btnClose"
		Me.btnClose.Size = New System.Drawing.Size(115, 34)
		Me.btnClose.TabIndex = 3
		Me.btnClose.Text = "Close"
		'
		'grdProductionDisplay
		'
		Me.grdProductionDisplay.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.grdProductionDisplay.AutoGenerateColumns = False
		Me.grdProductionDisplay.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.grdProductionDisplay.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DisplayNameDataGridViewTextBoxColumn, Me.colDispValue})
		Me.grdProductionDisplay.DataSource = Me.ProdDisplayCTRLBindingSource
		Me.grdProductionDisplay.Location = New System.Drawing.Point(1, 2)
		Me.grdProductionDisplay.Name = "grdProductionDisplay"
		Me.grdProductionDisplay.RowHeadersWidth = 25
		Me.grdProductionDisplay.RowTemplate.Height = 20
		Me.grdProductionDisplay.Size = New System.Drawing.Size(392, 193)
		Me.grdProductionDisplay.TabIndex = 6
		'
		'ProdDisplayCTRLBindingSource
		'
		Me.ProdDisplayCTRLBindingSource.DataSource = GetType(Quasi97.clsTestSeqNET.ProdDisplayCTRL)
		'
		'DataGridViewTextBoxColumn1
		'
		Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.DataGridViewTextBoxColumn1.DataPropertyName = "DisplayName"
		Me.DataGridViewTextBoxColumn1.HeaderText = "Display Name"
		Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
		'
		'ClsDGVSuggestColumn1
		'
		Me.ClsDGVSuggestColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.ClsDGVSuggestColumn1.DataPropertyName = "CallName"
		Me.ClsDGVSuggestColumn1.HeaderText = "Display Value"
		Me.ClsDGVSuggestColumn1.Name = "ClsDGVSuggestColumn1"
		Me.ClsDGVSuggestColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.ClsDGVSuggestColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
		'
		'DisplayNameDataGridViewTextBoxColumn
		'
		Me.DisplayNameDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.DisplayNameDataGridViewTextBoxColumn.DataPropertyName = "DisplayName"
		Me.DisplayNameDataGridViewTextBoxColumn.HeaderText = "Display Name"
		Me.DisplayNameDataGridViewTextBoxColumn.Name = "DisplayNameDataGridViewTextBoxColumn"
		'
		'colDispValue
		'
		Me.colDispValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.colDispValue.DataPropertyName = "CallName"
		Me.colDispValue.DisplayStyleForCurrentCellOnly = True
		Me.colDispValue.HeaderText = "Display Value"
		Me.colDispValue.Name = "colDispValue"
		Me.colDispValue.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.colDispValue.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
		'
		'frmProductionDisplayControl
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(519, 200)
		Me.Controls.Add(Me.grdProductionDisplay)
		Me.Controls.Add(Me.cmdReset)
		Me.Controls.Add(Me.btnClose)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(228, 170)
		Me.Name = "frmProductionDisplayControl"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Production Display Control"
		CType(Me.grdProductionDisplay, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ProdDisplayCTRLBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region
	Friend WithEvents grdProductionDisplay As System.Windows.Forms.DataGridView
	Friend WithEvents ProdDisplayCTRLBindingSource As System.Windows.Forms.BindingSource
	Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents ClsDGVSuggestColumn1 As Quasi97.clsDGVSuggestColumn
	Friend WithEvents DisplayNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
	Friend WithEvents colDispValue As System.Windows.Forms.DataGridViewComboBoxColumn
End Class
