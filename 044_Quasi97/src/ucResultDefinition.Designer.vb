<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucResultDefinition
    Inherits System.Windows.Forms.UserControl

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
        Me.components = New System.ComponentModel.Container()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tabNatUsr = New System.Windows.Forms.TabControl()
        Me.tbPageNative = New System.Windows.Forms.TabPage()
        Me.grdNativeResults = New System.Windows.Forms.DataGridView()
        Me.NativeResultBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.tbPageUser = New System.Windows.Forms.TabPage()
        Me.grdUserResults = New System.Windows.Forms.DataGridView()
        Me.UserResultBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblResultDescription = New System.Windows.Forms.Label()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClsDGVSuggestColumn1 = New Quasi97.clsDGVSuggestColumn()
        Me.RsEnableDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.RsNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RsOptionalDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.RsNameDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RsEnableDataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.RsTypeDataGridViewTextBoxColumn = New Quasi97.clsDGVSuggestColumn()
        Me.RsParameterDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tabNatUsr.SuspendLayout()
        Me.tbPageNative.SuspendLayout()
        Me.tbPageUser.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.tabNatUsr)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(586, 439)
        Me.SplitContainer1.SplitterDistance = 358
        Me.SplitContainer1.TabIndex = 19
        '
        'tabNatUsr
        '
        Me.tabNatUsr.Controls.Add(Me.tbPageNative)
        Me.tabNatUsr.Controls.Add(Me.tbPageUser)
        Me.tabNatUsr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabNatUsr.Location = New System.Drawing.Point(0, 0)
        Me.tabNatUsr.Name = "tabNatUsr"
        Me.tabNatUsr.SelectedIndex = 0
        Me.tabNatUsr.Size = New System.Drawing.Size(584, 356)
        Me.tabNatUsr.TabIndex = 14
        '
        'tbPageNative
        '
        Me.tbPageNative.Controls.Add(Me.grdNativeResults)
        Me.tbPageNative.Location = New System.Drawing.Point(4, 22)
        Me.tbPageNative.Name = "tbPageNative"
        Me.tbPageNative.Padding = New System.Windows.Forms.Padding(3)
        Me.tbPageNative.Size = New System.Drawing.Size(576, 330)
        Me.tbPageNative.TabIndex = 0
        Me.tbPageNative.Text = "Native Results"
        Me.tbPageNative.UseVisualStyleBackColor = True
        '
        'grdNativeResults
        '
        Me.grdNativeResults.AllowUserToAddRows = False
        Me.grdNativeResults.AllowUserToDeleteRows = False
        Me.grdNativeResults.AutoGenerateColumns = False
        Me.grdNativeResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdNativeResults.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.RsEnableDataGridViewCheckBoxColumn, Me.RsNameDataGridViewTextBoxColumn, Me.RsOptionalDataGridViewCheckBoxColumn})
        Me.grdNativeResults.DataSource = Me.NativeResultBindingSource
        Me.grdNativeResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdNativeResults.Location = New System.Drawing.Point(3, 3)
        Me.grdNativeResults.Name = "grdNativeResults"
        Me.grdNativeResults.RowHeadersVisible = False
        Me.grdNativeResults.RowTemplate.Height = 18
        Me.grdNativeResults.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdNativeResults.Size = New System.Drawing.Size(570, 324)
        Me.grdNativeResults.TabIndex = 12
        '
        'NativeResultBindingSource
        '
        Me.NativeResultBindingSource.AllowNew = False
        Me.NativeResultBindingSource.DataSource = GetType(Quasi97.clsResultsDefinition.NativeResult)
        '
        'tbPageUser
        '
        Me.tbPageUser.Controls.Add(Me.grdUserResults)
        Me.tbPageUser.Location = New System.Drawing.Point(4, 22)
        Me.tbPageUser.Name = "tbPageUser"
        Me.tbPageUser.Padding = New System.Windows.Forms.Padding(3)
        Me.tbPageUser.Size = New System.Drawing.Size(576, 330)
        Me.tbPageUser.TabIndex = 1
        Me.tbPageUser.Text = "User Results"
        Me.tbPageUser.UseVisualStyleBackColor = True
        '
        'grdUserResults
        '
        Me.grdUserResults.AllowUserToResizeRows = False
        Me.grdUserResults.AutoGenerateColumns = False
        Me.grdUserResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdUserResults.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.RsNameDataGridViewTextBoxColumn1, Me.RsEnableDataGridViewCheckBoxColumn1, Me.RsTypeDataGridViewTextBoxColumn, Me.RsParameterDataGridViewTextBoxColumn})
        Me.grdUserResults.DataSource = Me.UserResultBindingSource
        Me.grdUserResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdUserResults.Location = New System.Drawing.Point(3, 3)
        Me.grdUserResults.Name = "grdUserResults"
        Me.grdUserResults.RowHeadersWidth = 25
        Me.grdUserResults.RowTemplate.Height = 18
        Me.grdUserResults.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdUserResults.Size = New System.Drawing.Size(570, 324)
        Me.grdUserResults.TabIndex = 14
        '
        'UserResultBindingSource
        '
        Me.UserResultBindingSource.DataSource = GetType(Quasi97.clsResultsDefinition.UserResult)
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.btnClose, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblResultDescription, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdReset, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(584, 75)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.AutoSize = True
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnClose.Location = New System.Drawing.Point(508, 1)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(1)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 73)
        Me.btnClose.TabIndex = 24
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblResultDescription
        '
        Me.lblResultDescription.BackColor = System.Drawing.SystemColors.Window
        Me.lblResultDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblResultDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblResultDescription.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblResultDescription.Location = New System.Drawing.Point(3, 0)
        Me.lblResultDescription.Name = "lblResultDescription"
        Me.lblResultDescription.Size = New System.Drawing.Size(424, 75)
        Me.lblResultDescription.TabIndex = 20
        Me.lblResultDescription.Text = "All items are reset at the end of the test."
        '
        'cmdReset
        '
        Me.cmdReset.AutoSize = True
        Me.cmdReset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdReset.Location = New System.Drawing.Point(431, 1)
        Me.cmdReset.Margin = New System.Windows.Forms.Padding(1)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(75, 73)
        Me.cmdReset.TabIndex = 19
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "rsName"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Name"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "rsName"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Prefix"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'ClsDGVSuggestColumn1
        '
        Me.ClsDGVSuggestColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ClsDGVSuggestColumn1.DataPropertyName = "rsParameter"
        Me.ClsDGVSuggestColumn1.FillWeight = 280.1324!
        Me.ClsDGVSuggestColumn1.HeaderText = "Parameters"
        Me.ClsDGVSuggestColumn1.Name = "ClsDGVSuggestColumn1"
        Me.ClsDGVSuggestColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ClsDGVSuggestColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'RsEnableDataGridViewCheckBoxColumn
        '
        Me.RsEnableDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.RsEnableDataGridViewCheckBoxColumn.DataPropertyName = "rsEnable"
        Me.RsEnableDataGridViewCheckBoxColumn.HeaderText = "Add"
        Me.RsEnableDataGridViewCheckBoxColumn.Name = "RsEnableDataGridViewCheckBoxColumn"
        Me.RsEnableDataGridViewCheckBoxColumn.Width = 32
        '
        'RsNameDataGridViewTextBoxColumn
        '
        Me.RsNameDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.RsNameDataGridViewTextBoxColumn.DataPropertyName = "rsName"
        Me.RsNameDataGridViewTextBoxColumn.HeaderText = "Name"
        Me.RsNameDataGridViewTextBoxColumn.Name = "RsNameDataGridViewTextBoxColumn"
        '
        'RsOptionalDataGridViewCheckBoxColumn
        '
        Me.RsOptionalDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.RsOptionalDataGridViewCheckBoxColumn.DataPropertyName = "rsOptional"
        Me.RsOptionalDataGridViewCheckBoxColumn.HeaderText = "Optional"
        Me.RsOptionalDataGridViewCheckBoxColumn.Name = "RsOptionalDataGridViewCheckBoxColumn"
        Me.RsOptionalDataGridViewCheckBoxColumn.ReadOnly = True
        Me.RsOptionalDataGridViewCheckBoxColumn.Width = 52
        '
        'RsNameDataGridViewTextBoxColumn1
        '
        Me.RsNameDataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.RsNameDataGridViewTextBoxColumn1.DataPropertyName = "rsName"
        Me.RsNameDataGridViewTextBoxColumn1.HeaderText = "Prefix"
        Me.RsNameDataGridViewTextBoxColumn1.Name = "RsNameDataGridViewTextBoxColumn1"
        '
        'RsEnableDataGridViewCheckBoxColumn1
        '
        Me.RsEnableDataGridViewCheckBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.RsEnableDataGridViewCheckBoxColumn1.DataPropertyName = "rsEnable"
        Me.RsEnableDataGridViewCheckBoxColumn1.HeaderText = "Enable"
        Me.RsEnableDataGridViewCheckBoxColumn1.Name = "RsEnableDataGridViewCheckBoxColumn1"
        Me.RsEnableDataGridViewCheckBoxColumn1.Width = 46
        '
        'RsTypeDataGridViewTextBoxColumn
        '
        Me.RsTypeDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.RsTypeDataGridViewTextBoxColumn.DataPropertyName = "rsType"
        Me.RsTypeDataGridViewTextBoxColumn.HeaderText = "Type"
        Me.RsTypeDataGridViewTextBoxColumn.Name = "RsTypeDataGridViewTextBoxColumn"
        Me.RsTypeDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.RsTypeDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'RsParameterDataGridViewTextBoxColumn
        '
        Me.RsParameterDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.RsParameterDataGridViewTextBoxColumn.DataPropertyName = "rsParameter"
        Me.RsParameterDataGridViewTextBoxColumn.FillWeight = 280.1324!
        Me.RsParameterDataGridViewTextBoxColumn.HeaderText = "Parameters"
        Me.RsParameterDataGridViewTextBoxColumn.Name = "RsParameterDataGridViewTextBoxColumn"
        Me.RsParameterDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'ucResultDefinition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "ucResultDefinition"
        Me.Size = New System.Drawing.Size(586, 439)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.tabNatUsr.ResumeLayout(False)
        Me.tbPageNative.ResumeLayout(False)
        Me.tbPageUser.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tabNatUsr As System.Windows.Forms.TabControl
    Friend WithEvents tbPageNative As System.Windows.Forms.TabPage
    Friend WithEvents grdNativeResults As System.Windows.Forms.DataGridView
    Friend WithEvents NativeResultBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents tbPageUser As System.Windows.Forms.TabPage
    Friend WithEvents grdUserResults As System.Windows.Forms.DataGridView
    Friend WithEvents UserResultBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Public WithEvents btnClose As System.Windows.Forms.Button
    Public WithEvents lblResultDescription As System.Windows.Forms.Label
    Public WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ClsDGVSuggestColumn1 As Quasi97.clsDGVSuggestColumn
    Friend WithEvents RsEnableDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents RsNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RsOptionalDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents RsNameDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RsEnableDataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents RsTypeDataGridViewTextBoxColumn As Quasi97.clsDGVSuggestColumn
    Friend WithEvents RsParameterDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
