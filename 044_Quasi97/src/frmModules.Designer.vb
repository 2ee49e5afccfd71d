<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModules
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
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
	Public WithEvents lblDescription As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmModules))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.lblDescription = New System.Windows.Forms.Label()
		Me.grdModules = New System.Windows.Forms.DataGridView()
		Me.colAddin = New Quasi97.clsDGVSuggestColumn()
		Me.EnabledDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
		Me.LAddInBindingSource = New System.Windows.Forms.BindingSource(Me.components)
		Me.ClsDGVSuggestColumn1 = New Quasi97.clsDGVSuggestColumn()
		CType(Me.grdModules, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.LAddInBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'lblDescription
		'
		Me.lblDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblDescription.BackColor = System.Drawing.SystemColors.Window
		Me.lblDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblDescription.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblDescription.Location = New System.Drawing.Point(12, 321)
		Me.lblDescription.MaximumSize = New System.Drawing.Size(350, 10000)
		Me.lblDescription.Name = "lblDescription"
		Me.lblDescription.Size = New System.Drawing.Size(350, 51)
		Me.lblDescription.TabIndex = 5
		'
		'grdModules
		'
		Me.grdModules.AllowUserToResizeColumns = False
		Me.grdModules.AllowUserToResizeRows = False
        Me.grdModules.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.grdModules.AutoGenerateColumns = False
		Me.grdModules.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
		Me.grdModules.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.grdModules.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colAddin, Me.EnabledDataGridViewCheckBoxColumn})
		Me.grdModules.DataSource = Me.LAddInBindingSource
		Me.grdModules.Location = New System.Drawing.Point(12, 5)
		Me.grdModules.MaximumSize = New System.Drawing.Size(350, 10000)
		Me.grdModules.Name = "grdModules"
		Me.grdModules.RowHeadersWidth = 30
		Me.grdModules.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
		Me.grdModules.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.SystemColors.Window
		Me.grdModules.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.SystemColors.WindowText
		Me.grdModules.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.SystemColors.Highlight
		Me.grdModules.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		Me.grdModules.RowTemplate.Height = 20
		Me.grdModules.Size = New System.Drawing.Size(350, 313)
		Me.grdModules.TabIndex = 6
		'
		'colAddin
		'
		Me.colAddin.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.colAddin.DataPropertyName = "ClassName"
		DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
		DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.colAddin.DefaultCellStyle = DataGridViewCellStyle1
		Me.colAddin.HeaderText = "Add-In"
		Me.colAddin.Name = "colAddin"
		Me.colAddin.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		'
		'EnabledDataGridViewCheckBoxColumn
		'
		Me.EnabledDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
		Me.EnabledDataGridViewCheckBoxColumn.DataPropertyName = "Enabled"
		Me.EnabledDataGridViewCheckBoxColumn.HeaderText = "Enabled"
		Me.EnabledDataGridViewCheckBoxColumn.Name = "EnabledDataGridViewCheckBoxColumn"
		Me.EnabledDataGridViewCheckBoxColumn.Width = 52
		'
		'LAddInBindingSource
		'
		Me.LAddInBindingSource.DataSource = GetType(clsModules.lAddIn)
		'
		'ClsDGVSuggestColumn1
		'
		Me.ClsDGVSuggestColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.ClsDGVSuggestColumn1.DataPropertyName = "ClassName"
		Me.ClsDGVSuggestColumn1.HeaderText = "Add-In"
		Me.ClsDGVSuggestColumn1.Name = "ClsDGVSuggestColumn1"
		Me.ClsDGVSuggestColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		'
		'frmModules
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
		Me.ClientSize = New System.Drawing.Size(376, 374)
		Me.Controls.Add(Me.grdModules)
		Me.Controls.Add(Me.lblDescription)
		Me.DoubleBuffered = True
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(160, 173)
		Me.Name = "frmModules"
		Me.Text = "Add-Ins"
		CType(Me.grdModules, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.LAddInBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents grdModules As System.Windows.Forms.DataGridView
	Friend WithEvents ClsDGVSuggestColumn1 As Quasi97.clsDGVSuggestColumn
	Friend WithEvents LAddInBindingSource As System.Windows.Forms.BindingSource
	Friend WithEvents colAddin As Quasi97.clsDGVSuggestColumn
	Friend WithEvents EnabledDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
#End Region
End Class
