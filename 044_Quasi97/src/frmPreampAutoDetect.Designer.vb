<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreampAutoDetect
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreampAutoDetect))
        Me.chkEnabPreampAutoDetect = New System.Windows.Forms.CheckBox
        Me.ClsSystemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.btnAppendPreampItem = New System.Windows.Forms.Button
        Me.btnInsertPreampItem = New System.Windows.Forms.Button
        Me.btnRemovePreampItem = New System.Windows.Forms.Button
        Me.cmdSelectPreamp = New System.Windows.Forms.Button
        Me.lstPreampAutoDetect = New System.Windows.Forms.ListBox
        Me.LogicItemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.grpPrAutoDetect = New System.Windows.Forms.GroupBox
        Me.grdAutoDetectLogic = New System.Windows.Forms.DataGridView
        Me.colAutoDetRegs = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.ColBitFrom = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colBitTo = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.Column1 = New clsDGVSuggestColumn
        Me.colautodetectlogic = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.cmbNextAutoDetectPreamp = New System.Windows.Forms.ComboBox
        Me.ClsDGVSuggestColumn1 = New clsDGVSuggestColumn
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogicItemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPrAutoDetect.SuspendLayout()
        CType(Me.grdAutoDetectLogic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkEnabPreampAutoDetect
        '
        Me.chkEnabPreampAutoDetect.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnabPreampAutoDetect.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.ClsSystemBindingSource, "EnabPreampAutoDetect", True))
        Me.chkEnabPreampAutoDetect.Location = New System.Drawing.Point(12, 12)
        Me.chkEnabPreampAutoDetect.Name = "chkEnabPreampAutoDetect"
        Me.chkEnabPreampAutoDetect.Size = New System.Drawing.Size(199, 18)
        Me.chkEnabPreampAutoDetect.TabIndex = 81
        Me.chkEnabPreampAutoDetect.Text = "Enable Preamp Auto-Detection"
        Me.chkEnabPreampAutoDetect.UseVisualStyleBackColor = True
        '
        'ClsSystemBindingSource
        '
        Me.ClsSystemBindingSource.AllowNew = False
        Me.ClsSystemBindingSource.DataSource = GetType(clsSystem)
        '
        'btnAppendPreampItem
        '
        Me.btnAppendPreampItem.ForeColor = System.Drawing.Color.Blue
        Me.btnAppendPreampItem.Location = New System.Drawing.Point(245, 84)
        Me.btnAppendPreampItem.Name = "btnAppendPreampItem"
        Me.btnAppendPreampItem.Size = New System.Drawing.Size(145, 26)
        Me.btnAppendPreampItem.TabIndex = 79
        Me.btnAppendPreampItem.Text = "Append Preamp"
        '
        'btnInsertPreampItem
        '
        Me.btnInsertPreampItem.ForeColor = System.Drawing.Color.Blue
        Me.btnInsertPreampItem.Location = New System.Drawing.Point(245, 58)
        Me.btnInsertPreampItem.Name = "btnInsertPreampItem"
        Me.btnInsertPreampItem.Size = New System.Drawing.Size(145, 26)
        Me.btnInsertPreampItem.TabIndex = 78
        Me.btnInsertPreampItem.Text = "Insert Preamp"
        '
        'btnRemovePreampItem
        '
        Me.btnRemovePreampItem.ForeColor = System.Drawing.Color.Red
        Me.btnRemovePreampItem.Location = New System.Drawing.Point(245, 116)
        Me.btnRemovePreampItem.Name = "btnRemovePreampItem"
        Me.btnRemovePreampItem.Size = New System.Drawing.Size(145, 26)
        Me.btnRemovePreampItem.TabIndex = 80
        Me.btnRemovePreampItem.Text = "Remove Preamp"
        '
        'cmdSelectPreamp
        '
        Me.cmdSelectPreamp.ForeColor = System.Drawing.Color.Blue
        Me.cmdSelectPreamp.Location = New System.Drawing.Point(7, 149)
        Me.cmdSelectPreamp.Name = "cmdSelectPreamp"
        Me.cmdSelectPreamp.Size = New System.Drawing.Size(233, 22)
        Me.cmdSelectPreamp.TabIndex = 123
        Me.cmdSelectPreamp.Text = "Enter This Preamp in the System Menu"
        '
        'lstPreampAutoDetect
        '
        Me.lstPreampAutoDetect.FormattingEnabled = True
        Me.lstPreampAutoDetect.Location = New System.Drawing.Point(7, 35)
        Me.lstPreampAutoDetect.Name = "lstPreampAutoDetect"
        Me.lstPreampAutoDetect.Size = New System.Drawing.Size(232, 108)
        Me.lstPreampAutoDetect.TabIndex = 165
        '
        'LogicItemBindingSource
        '
        Me.LogicItemBindingSource.DataSource = GetType(HSAPreampUtils.LogicItem)
        '
        'grpPrAutoDetect
        '
        Me.grpPrAutoDetect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grpPrAutoDetect.Controls.Add(Me.grdAutoDetectLogic)
        Me.grpPrAutoDetect.Location = New System.Drawing.Point(7, 176)
        Me.grpPrAutoDetect.Name = "grpPrAutoDetect"
        Me.grpPrAutoDetect.Size = New System.Drawing.Size(721, 403)
        Me.grpPrAutoDetect.TabIndex = 166
        Me.grpPrAutoDetect.TabStop = False
        Me.grpPrAutoDetect.Text = "-"
        '
        'grdAutoDetectLogic
        '
        Me.grdAutoDetectLogic.AllowUserToResizeRows = False
        Me.grdAutoDetectLogic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdAutoDetectLogic.AutoGenerateColumns = False
        Me.grdAutoDetectLogic.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdAutoDetectLogic.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colAutoDetRegs, Me.ColBitFrom, Me.colBitTo, Me.Column1, Me.colautodetectlogic})
        Me.grdAutoDetectLogic.DataSource = Me.LogicItemBindingSource
        Me.grdAutoDetectLogic.Location = New System.Drawing.Point(6, 14)
        Me.grdAutoDetectLogic.Name = "grdAutoDetectLogic"
        Me.grdAutoDetectLogic.RowHeadersWidth = 25
        Me.grdAutoDetectLogic.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdAutoDetectLogic.Size = New System.Drawing.Size(709, 383)
        Me.grdAutoDetectLogic.TabIndex = 169
        '
        'colAutoDetRegs
        '
        Me.colAutoDetRegs.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colAutoDetRegs.DataPropertyName = "Reg"
        Me.colAutoDetRegs.DisplayStyleForCurrentCellOnly = True
        Me.colAutoDetRegs.HeaderText = "Register (Hex)"
        Me.colAutoDetRegs.Name = "colAutoDetRegs"
        Me.colAutoDetRegs.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'ColBitFrom
        '
        Me.ColBitFrom.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColBitFrom.DataPropertyName = "BitFrom"
        Me.ColBitFrom.DisplayStyleForCurrentCellOnly = True
        Me.ColBitFrom.HeaderText = "Bit From"
        Me.ColBitFrom.Name = "ColBitFrom"
        Me.ColBitFrom.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'colBitTo
        '
        Me.colBitTo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colBitTo.DataPropertyName = "BitTo"
        Me.colBitTo.DisplayStyleForCurrentCellOnly = True
        Me.colBitTo.HeaderText = "BitTo"
        Me.colBitTo.Name = "colBitTo"
        Me.colBitTo.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colBitTo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column1.DataPropertyName = "BitVal"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle1
        Me.Column1.HeaderText = "Hex Value"
        Me.Column1.Name = "Column1"
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colautodetectlogic
        '
        Me.colautodetectlogic.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.colautodetectlogic.DataPropertyName = "Logic"
        Me.colautodetectlogic.DisplayStyleForCurrentCellOnly = True
        Me.colautodetectlogic.HeaderText = "Logic"
        Me.colautodetectlogic.Name = "colautodetectlogic"
        Me.colautodetectlogic.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colautodetectlogic.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colautodetectlogic.Width = 58
        '
        'cmbNextAutoDetectPreamp
        '
        Me.cmbNextAutoDetectPreamp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNextAutoDetectPreamp.FormattingEnabled = True
        Me.cmbNextAutoDetectPreamp.Location = New System.Drawing.Point(245, 35)
        Me.cmbNextAutoDetectPreamp.Name = "cmbNextAutoDetectPreamp"
        Me.cmbNextAutoDetectPreamp.Size = New System.Drawing.Size(145, 21)
        Me.cmbNextAutoDetectPreamp.TabIndex = 167
        '
        'ClsDGVSuggestColumn1
        '
        Me.ClsDGVSuggestColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ClsDGVSuggestColumn1.DataPropertyName = "BitVal"
        DataGridViewCellStyle2.NullValue = Nothing
        Me.ClsDGVSuggestColumn1.DefaultCellStyle = DataGridViewCellStyle2
        Me.ClsDGVSuggestColumn1.HeaderText = "Hex Value"
        Me.ClsDGVSuggestColumn1.Name = "ClsDGVSuggestColumn1"
        Me.ClsDGVSuggestColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ClsDGVSuggestColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'frmPreampAutoDetect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(740, 591)
        Me.Controls.Add(Me.cmbNextAutoDetectPreamp)
        Me.Controls.Add(Me.chkEnabPreampAutoDetect)
        Me.Controls.Add(Me.grpPrAutoDetect)
        Me.Controls.Add(Me.btnAppendPreampItem)
        Me.Controls.Add(Me.lstPreampAutoDetect)
        Me.Controls.Add(Me.btnInsertPreampItem)
        Me.Controls.Add(Me.btnRemovePreampItem)
        Me.Controls.Add(Me.cmdSelectPreamp)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPreampAutoDetect"
        Me.Text = "Preamp Auto-Detect"
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogicItemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPrAutoDetect.ResumeLayout(False)
        CType(Me.grdAutoDetectLogic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ClsSystemBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents LogicItemBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents chkEnabPreampAutoDetect As System.Windows.Forms.CheckBox
    Friend WithEvents btnAppendPreampItem As System.Windows.Forms.Button
    Friend WithEvents btnInsertPreampItem As System.Windows.Forms.Button
    Friend WithEvents btnRemovePreampItem As System.Windows.Forms.Button
    Friend WithEvents cmdSelectPreamp As System.Windows.Forms.Button
    Friend WithEvents lstPreampAutoDetect As System.Windows.Forms.ListBox
    Friend WithEvents grpPrAutoDetect As System.Windows.Forms.GroupBox
    Friend WithEvents cmbNextAutoDetectPreamp As System.Windows.Forms.ComboBox
    Public WithEvents grdAutoDetectLogic As System.Windows.Forms.DataGridView
    Friend WithEvents colAutoDetRegs As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ColBitFrom As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colBitTo As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column1 As Quasi97.clsDGVSuggestColumn
    Friend WithEvents colautodetectlogic As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ClsDGVSuggestColumn1 As Quasi97.clsDGVSuggestColumn
#End Region
End Class
