<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreampControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreampControl))
        Me.grdPreampActions = New System.Windows.Forms.DataGridView()
        Me.colPrActionRegs = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colPrActionBitNum = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ColPrActionBitVal = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.lstPreampEvents = New System.Windows.Forms.ListBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.cmbABHVOffsetCalcMode = New System.Windows.Forms.ComboBox()
        Me.txtABHVOffsetCalcMinBias = New System.Windows.Forms.TextBox()
        Me.txtABHVOffsetMaxResChange = New System.Windows.Forms.TextBox()
        Me.txtABHVOffsetRes1 = New System.Windows.Forms.TextBox()
        Me.txtABHVOffsetRes2 = New System.Windows.Forms.TextBox()
        Me.chkEnabCalcABHVOffset = New System.Windows.Forms.CheckBox()
        Me.ClsSystemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.txtCurrentABHVOffset = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cmdRecalculateABHVOffset = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.grdPreampActions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdPreampActions
        '
        Me.grdPreampActions.AllowUserToResizeRows = False
        Me.grdPreampActions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdPreampActions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdPreampActions.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPrActionRegs, Me.colPrActionBitNum, Me.ColPrActionBitVal})
        Me.grdPreampActions.Location = New System.Drawing.Point(3, 15)
        Me.grdPreampActions.Name = "grdPreampActions"
        Me.grdPreampActions.RowHeadersWidth = 25
        Me.grdPreampActions.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdPreampActions.Size = New System.Drawing.Size(752, 526)
        Me.grdPreampActions.TabIndex = 36
        '
        'colPrActionRegs
        '
        Me.colPrActionRegs.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colPrActionRegs.DataPropertyName = "Reg"
        Me.colPrActionRegs.DisplayStyleForCurrentCellOnly = True
        Me.colPrActionRegs.HeaderText = "Register (Hex)"
        Me.colPrActionRegs.Name = "colPrActionRegs"
        Me.colPrActionRegs.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'colPrActionBitNum
        '
        Me.colPrActionBitNum.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colPrActionBitNum.DataPropertyName = "BitNum"
        Me.colPrActionBitNum.DisplayStyleForCurrentCellOnly = True
        Me.colPrActionBitNum.HeaderText = "Bit"
        Me.colPrActionBitNum.Name = "colPrActionBitNum"
        Me.colPrActionBitNum.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'ColPrActionBitVal
        '
        Me.ColPrActionBitVal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.ColPrActionBitVal.DataPropertyName = "BitVal"
        Me.ColPrActionBitVal.DisplayStyleForCurrentCellOnly = True
        Me.ColPrActionBitVal.HeaderText = "Bit Value"
        Me.ColPrActionBitVal.Name = "ColPrActionBitVal"
        Me.ColPrActionBitVal.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColPrActionBitVal.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ColPrActionBitVal.Width = 74
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.grdPreampActions)
        Me.Frame2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Frame2.Location = New System.Drawing.Point(298, 69)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(761, 550)
        Me.Frame2.TabIndex = 38
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Items for Preamp Event"
        '
        'lstPreampEvents
        '
        Me.lstPreampEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPreampEvents.FormattingEnabled = True
        Me.lstPreampEvents.IntegralHeight = False
        Me.lstPreampEvents.Location = New System.Drawing.Point(3, 16)
        Me.lstPreampEvents.Name = "lstPreampEvents"
        Me.lstPreampEvents.Size = New System.Drawing.Size(283, 525)
        Me.lstPreampEvents.TabIndex = 35
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.lstPreampEvents)
        Me.Frame1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Frame1.Location = New System.Drawing.Point(3, 69)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(3, 3, 3, 9)
        Me.Frame1.Size = New System.Drawing.Size(289, 550)
        Me.Frame1.TabIndex = 36
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Preamp Events"
        '
        'cmbABHVOffsetCalcMode
        '
        Me.cmbABHVOffsetCalcMode.BackColor = System.Drawing.SystemColors.Window
        Me.cmbABHVOffsetCalcMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbABHVOffsetCalcMode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbABHVOffsetCalcMode.Items.AddRange(New Object() {"Linear", "Polynomial-2", "Polynomial-3 (n2)"})
        Me.cmbABHVOffsetCalcMode.Location = New System.Drawing.Point(367, 10)
        Me.cmbABHVOffsetCalcMode.Name = "cmbABHVOffsetCalcMode"
        Me.cmbABHVOffsetCalcMode.Size = New System.Drawing.Size(182, 21)
        Me.cmbABHVOffsetCalcMode.TabIndex = 32
        '
        'txtABHVOffsetCalcMinBias
        '
        Me.txtABHVOffsetCalcMinBias.AcceptsReturn = True
        Me.txtABHVOffsetCalcMinBias.BackColor = System.Drawing.SystemColors.Window
        Me.txtABHVOffsetCalcMinBias.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtABHVOffsetCalcMinBias.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtABHVOffsetCalcMinBias.Location = New System.Drawing.Point(325, 36)
        Me.txtABHVOffsetCalcMinBias.MaxLength = 0
        Me.txtABHVOffsetCalcMinBias.Name = "txtABHVOffsetCalcMinBias"
        Me.txtABHVOffsetCalcMinBias.Size = New System.Drawing.Size(40, 20)
        Me.txtABHVOffsetCalcMinBias.TabIndex = 33
        '
        'txtABHVOffsetMaxResChange
        '
        Me.txtABHVOffsetMaxResChange.AcceptsReturn = True
        Me.txtABHVOffsetMaxResChange.BackColor = System.Drawing.SystemColors.Window
        Me.txtABHVOffsetMaxResChange.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtABHVOffsetMaxResChange.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtABHVOffsetMaxResChange.Location = New System.Drawing.Point(509, 36)
        Me.txtABHVOffsetMaxResChange.MaxLength = 0
        Me.txtABHVOffsetMaxResChange.Name = "txtABHVOffsetMaxResChange"
        Me.txtABHVOffsetMaxResChange.Size = New System.Drawing.Size(40, 20)
        Me.txtABHVOffsetMaxResChange.TabIndex = 34
        '
        'txtABHVOffsetRes1
        '
        Me.txtABHVOffsetRes1.AcceptsReturn = True
        Me.txtABHVOffsetRes1.BackColor = System.Drawing.SystemColors.Window
        Me.txtABHVOffsetRes1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtABHVOffsetRes1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtABHVOffsetRes1.Location = New System.Drawing.Point(139, 36)
        Me.txtABHVOffsetRes1.MaxLength = 0
        Me.txtABHVOffsetRes1.Name = "txtABHVOffsetRes1"
        Me.txtABHVOffsetRes1.Size = New System.Drawing.Size(40, 20)
        Me.txtABHVOffsetRes1.TabIndex = 30
        '
        'txtABHVOffsetRes2
        '
        Me.txtABHVOffsetRes2.AcceptsReturn = True
        Me.txtABHVOffsetRes2.BackColor = System.Drawing.SystemColors.Window
        Me.txtABHVOffsetRes2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtABHVOffsetRes2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtABHVOffsetRes2.Location = New System.Drawing.Point(192, 36)
        Me.txtABHVOffsetRes2.MaxLength = 0
        Me.txtABHVOffsetRes2.Name = "txtABHVOffsetRes2"
        Me.txtABHVOffsetRes2.Size = New System.Drawing.Size(40, 20)
        Me.txtABHVOffsetRes2.TabIndex = 31
        '
        'chkEnabCalcABHVOffset
        '
        Me.chkEnabCalcABHVOffset.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.ClsSystemBindingSource, "EnabCalcABHVOffset", True))
        Me.chkEnabCalcABHVOffset.Location = New System.Drawing.Point(4, 13)
        Me.chkEnabCalcABHVOffset.Name = "chkEnabCalcABHVOffset"
        Me.chkEnabCalcABHVOffset.Size = New System.Drawing.Size(199, 18)
        Me.chkEnabCalcABHVOffset.TabIndex = 29
        Me.chkEnabCalcABHVOffset.Text = "Enable Preamp Offset Measurement"
        Me.chkEnabCalcABHVOffset.UseVisualStyleBackColor = False
        '
        'ClsSystemBindingSource
        '
        Me.ClsSystemBindingSource.AllowNew = False
        Me.ClsSystemBindingSource.DataSource = GetType(Quasi97.clsSystem)
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(253, 13)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(104, 13)
        Me.Label9.TabIndex = 52
        Me.Label9.Text = "Offset Approximation"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(253, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(70, 13)
        Me.Label10.TabIndex = 51
        Me.Label10.Text = "@ Min Bias ="
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(383, 40)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(120, 13)
        Me.Label11.TabIndex = 49
        Me.Label11.Text = "Max Res Change (Ohm)"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(7, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(126, 13)
        Me.Label12.TabIndex = 47
        Me.Label12.Text = "Resistance Range (Ohm)"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.Frame3, 2)
        Me.Frame3.Controls.Add(Me.txtCurrentABHVOffset)
        Me.Frame3.Controls.Add(Me.Label17)
        Me.Frame3.Controls.Add(Me.cmdRecalculateABHVOffset)
        Me.Frame3.Controls.Add(Me.Label16)
        Me.Frame3.Controls.Add(Me.cmbABHVOffsetCalcMode)
        Me.Frame3.Controls.Add(Me.txtABHVOffsetCalcMinBias)
        Me.Frame3.Controls.Add(Me.txtABHVOffsetMaxResChange)
        Me.Frame3.Controls.Add(Me.txtABHVOffsetRes1)
        Me.Frame3.Controls.Add(Me.txtABHVOffsetRes2)
        Me.Frame3.Controls.Add(Me.chkEnabCalcABHVOffset)
        Me.Frame3.Controls.Add(Me.Label9)
        Me.Frame3.Controls.Add(Me.Label10)
        Me.Frame3.Controls.Add(Me.Label11)
        Me.Frame3.Controls.Add(Me.Label12)
        Me.Frame3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Frame3.Location = New System.Drawing.Point(3, 3)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.Size = New System.Drawing.Size(1056, 60)
        Me.Frame3.TabIndex = 43
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Preamp ABHV Offset Measurement"
        '
        'txtCurrentABHVOffset
        '
        Me.txtCurrentABHVOffset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCurrentABHVOffset.Location = New System.Drawing.Point(1007, 12)
        Me.txtCurrentABHVOffset.MaxLength = 0
        Me.txtCurrentABHVOffset.Name = "txtCurrentABHVOffset"
        Me.txtCurrentABHVOffset.ReadOnly = True
        Me.txtCurrentABHVOffset.Size = New System.Drawing.Size(40, 20)
        Me.txtCurrentABHVOffset.TabIndex = 56
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(892, 15)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(96, 13)
        Me.Label17.TabIndex = 55
        Me.Label17.Text = "Current Offset (mV)"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdRecalculateABHVOffset
        '
        Me.cmdRecalculateABHVOffset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRecalculateABHVOffset.AutoSize = True
        Me.cmdRecalculateABHVOffset.Location = New System.Drawing.Point(895, 34)
        Me.cmdRecalculateABHVOffset.Name = "cmdRecalculateABHVOffset"
        Me.cmdRecalculateABHVOffset.Size = New System.Drawing.Size(152, 23)
        Me.cmdRecalculateABHVOffset.TabIndex = 54
        Me.cmdRecalculateABHVOffset.Text = "Recalculate"
        Me.cmdRecalculateABHVOffset.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(179, 40)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(13, 13)
        Me.Label16.TabIndex = 53
        Me.Label16.Text = ".."
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Frame2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Frame1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Frame3, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1020, 622)
        Me.TableLayoutPanel1.TabIndex = 108
        '
        'frmPreampControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 622)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPreampControl"
        Me.Text = "Preamp Control"
        CType(Me.grdPreampActions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents grdPreampActions As System.Windows.Forms.DataGridView
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents lstPreampEvents As System.Windows.Forms.ListBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbABHVOffsetCalcMode As System.Windows.Forms.ComboBox
    Friend WithEvents txtABHVOffsetCalcMinBias As System.Windows.Forms.TextBox
    Friend WithEvents txtABHVOffsetMaxResChange As System.Windows.Forms.TextBox
    Friend WithEvents txtABHVOffsetRes1 As System.Windows.Forms.TextBox
    Friend WithEvents txtABHVOffsetRes2 As System.Windows.Forms.TextBox
    Friend WithEvents chkEnabCalcABHVOffset As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents colPrActionRegs As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colPrActionBitNum As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ColPrActionBitVal As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtCurrentABHVOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmdRecalculateABHVOffset As System.Windows.Forms.Button
    Friend WithEvents ClsSystemBindingSource As System.Windows.Forms.BindingSource
End Class
