<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucIterator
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
        Me.grdMultiChan = New System.Windows.Forms.DataGridView()
        Me.ClsMuxStateBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.splMain = New System.Windows.Forms.SplitContainer()
        Me.btnDone = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.btnGetCurrent = New System.Windows.Forms.Button()
        Me.UserLabelDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EnableDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.VPosDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.VNegDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.RangeDataGridViewTextBoxColumn = New Quasi97.clsDGVSuggestColumn()
        Me.Enable = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GNDConfigDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewButtonColumn()
        CType(Me.grdMultiChan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClsMuxStateBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splMain.Panel1.SuspendLayout()
        Me.splMain.Panel2.SuspendLayout()
        Me.splMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdMultiChan
        '
        Me.grdMultiChan.AllowUserToResizeColumns = False
        Me.grdMultiChan.AllowUserToResizeRows = False
        Me.grdMultiChan.AutoGenerateColumns = False
        Me.grdMultiChan.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdMultiChan.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.UserLabelDataGridViewTextBoxColumn, Me.EnableDataGridViewCheckBoxColumn, Me.VPosDataGridViewTextBoxColumn, Me.VNegDataGridViewTextBoxColumn, Me.RangeDataGridViewTextBoxColumn, Me.Enable, Me.GNDConfigDataGridViewTextBoxColumn})
        Me.grdMultiChan.DataSource = Me.ClsMuxStateBindingSource
        Me.grdMultiChan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdMultiChan.Location = New System.Drawing.Point(0, 0)
        Me.grdMultiChan.Name = "grdMultiChan"
        Me.grdMultiChan.Size = New System.Drawing.Size(532, 147)
        Me.grdMultiChan.TabIndex = 0
        '
        'ClsMuxStateBindingSource
        '
        Me.ClsMuxStateBindingSource.DataSource = GetType(MagneticSensor.clsMuxState)
        '
        'splMain
        '
        Me.splMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splMain.Location = New System.Drawing.Point(0, 0)
        Me.splMain.Name = "splMain"
        Me.splMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splMain.Panel1
        '
        Me.splMain.Panel1.Controls.Add(Me.grdMultiChan)
        '
        'splMain.Panel2
        '
        Me.splMain.Panel2.Controls.Add(Me.btnDone)
        Me.splMain.Panel2.Controls.Add(Me.Button2)
        Me.splMain.Panel2.Controls.Add(Me.btnGetCurrent)
        Me.splMain.Size = New System.Drawing.Size(532, 201)
        Me.splMain.SplitterDistance = 147
        Me.splMain.TabIndex = 1
        '
        'btnDone
        '
        Me.btnDone.Location = New System.Drawing.Point(185, 3)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(103, 41)
        Me.btnDone.TabIndex = 1
        Me.btnDone.Text = "DONE"
        Me.btnDone.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(93, 3)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(86, 41)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "Create ResExtractors"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'btnGetCurrent
        '
        Me.btnGetCurrent.Location = New System.Drawing.Point(3, 3)
        Me.btnGetCurrent.Name = "btnGetCurrent"
        Me.btnGetCurrent.Size = New System.Drawing.Size(84, 41)
        Me.btnGetCurrent.TabIndex = 0
        Me.btnGetCurrent.Text = "Copy Current"
        Me.btnGetCurrent.UseVisualStyleBackColor = True
        '
        'UserLabelDataGridViewTextBoxColumn
        '
        Me.UserLabelDataGridViewTextBoxColumn.DataPropertyName = "userLabel"
        Me.UserLabelDataGridViewTextBoxColumn.HeaderText = "Label"
        Me.UserLabelDataGridViewTextBoxColumn.Name = "UserLabelDataGridViewTextBoxColumn"
        Me.UserLabelDataGridViewTextBoxColumn.Width = 75
        '
        'EnableDataGridViewCheckBoxColumn
        '
        Me.EnableDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EnableDataGridViewCheckBoxColumn.DataPropertyName = "Enable"
        Me.EnableDataGridViewCheckBoxColumn.HeaderText = "Enable"
        Me.EnableDataGridViewCheckBoxColumn.Name = "EnableDataGridViewCheckBoxColumn"
        Me.EnableDataGridViewCheckBoxColumn.Width = 46
        '
        'VPosDataGridViewTextBoxColumn
        '
        Me.VPosDataGridViewTextBoxColumn.DataPropertyName = "VPos"
        Me.VPosDataGridViewTextBoxColumn.HeaderText = "VPos"
        Me.VPosDataGridViewTextBoxColumn.Name = "VPosDataGridViewTextBoxColumn"
        Me.VPosDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.VPosDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'VNegDataGridViewTextBoxColumn
        '
        Me.VNegDataGridViewTextBoxColumn.DataPropertyName = "VNeg"
        Me.VNegDataGridViewTextBoxColumn.HeaderText = "VNeg"
        Me.VNegDataGridViewTextBoxColumn.Name = "VNegDataGridViewTextBoxColumn"
        Me.VNegDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.VNegDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'RangeDataGridViewTextBoxColumn
        '
        Me.RangeDataGridViewTextBoxColumn.DataPropertyName = "Range"
        Me.RangeDataGridViewTextBoxColumn.HeaderText = "Range (mV)"
        Me.RangeDataGridViewTextBoxColumn.Name = "RangeDataGridViewTextBoxColumn"
        Me.RangeDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.RangeDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.RangeDataGridViewTextBoxColumn.Width = 75
        '
        'Enable
        '
        Me.Enable.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Enable.DataPropertyName = "InvertADC"
        Me.Enable.HeaderText = "Invert"
        Me.Enable.Name = "Enable"
        Me.Enable.Width = 40
        '
        'GNDConfigDataGridViewTextBoxColumn
        '
        Me.GNDConfigDataGridViewTextBoxColumn.DataPropertyName = "GNDConfig"
        Me.GNDConfigDataGridViewTextBoxColumn.HeaderText = "GNDConfig"
        Me.GNDConfigDataGridViewTextBoxColumn.Name = "GNDConfigDataGridViewTextBoxColumn"
        Me.GNDConfigDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GNDConfigDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.GNDConfigDataGridViewTextBoxColumn.Visible = False
        '
        'ucIterator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.splMain)
        Me.Name = "ucIterator"
        Me.Size = New System.Drawing.Size(532, 201)
        CType(Me.grdMultiChan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClsMuxStateBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splMain.Panel1.ResumeLayout(False)
        Me.splMain.Panel2.ResumeLayout(False)
        CType(Me.splMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdMultiChan As System.Windows.Forms.DataGridView
    Friend WithEvents splMain As System.Windows.Forms.SplitContainer
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents btnGetCurrent As System.Windows.Forms.Button
    Friend WithEvents ClsMuxStateBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents UserLabelDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EnableDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents VPosDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents VNegDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents RangeDataGridViewTextBoxColumn As Quasi97.clsDGVSuggestColumn
    Friend WithEvents Enable As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents GNDConfigDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewButtonColumn
End Class
