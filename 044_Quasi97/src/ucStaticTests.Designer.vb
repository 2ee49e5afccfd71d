Imports PreampBaseNET

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucStaticTests
    Inherits ucGenericNoGraph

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
        Me.txtFrequency = New System.Windows.Forms.TextBox()
        Me.StaticTestsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.pnlParams = New System.Windows.Forms.Panel()
        Me.chkExtendedRange = New System.Windows.Forms.CheckBox()
        Me.grdTests = New System.Windows.Forms.DataGridView()
        Me.colTest = New Quasi97.clsDGVSuggestColumn()
        Me.colEnable = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.txtCycles = New System.Windows.Forms.TextBox()
        Me.txtAvg = New System.Windows.Forms.TextBox()
        Me.chkSmallDriveVoiceCoil = New System.Windows.Forms.CheckBox()
        Me.cmdPreCond = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        CType(Me.pnlParamResultSplit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResultSplit.Panel2.SuspendLayout()
        Me.pnlParamResultSplit.SuspendLayout()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.StaticTestsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParams.SuspendLayout()
        CType(Me.grdTests, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlParamResultSplit
        '
        Me.pnlParamResultSplit.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlParamResultSplit.Size = New System.Drawing.Size(808, 435)
        Me.pnlParamResultSplit.SplitterWidth = 5
        '
        'tbResults
        '
        Me.tbResults.Margin = New System.Windows.Forms.Padding(4)
        Me.tbResults.Size = New System.Drawing.Size(479, 433)
        '
        'pnlMain
        '
        Me.pnlMain.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlMain.Size = New System.Drawing.Size(808, 533)
        Me.pnlMain.SplitterWidth = 5
        '
        'txtFrequency
        '
        Me.txtFrequency.AcceptsReturn = True
        Me.txtFrequency.BackColor = System.Drawing.SystemColors.Window
        Me.txtFrequency.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFrequency.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.StaticTestsBindingSource, "Frequency", True, System.Windows.Forms.DataSourceUpdateMode.OnValidation, "-", "N1"))
        Me.txtFrequency.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFrequency.Location = New System.Drawing.Point(122, 46)
        Me.txtFrequency.MaxLength = 0
        Me.txtFrequency.Name = "txtFrequency"
        Me.txtFrequency.Size = New System.Drawing.Size(49, 20)
        Me.txtFrequency.TabIndex = 18
        Me.txtFrequency.Tag = "Averages"
        '
        'StaticTestsBindingSource
        '
        Me.StaticTestsBindingSource.DataSource = GetType(Quasi97.StaticTests)
        '
        'pnlParams
        '
        Me.pnlParams.Controls.Add(Me.chkExtendedRange)
        Me.pnlParams.Controls.Add(Me.grdTests)
        Me.pnlParams.Controls.Add(Me.txtFrequency)
        Me.pnlParams.Controls.Add(Me.txtCycles)
        Me.pnlParams.Controls.Add(Me.txtAvg)
        Me.pnlParams.Controls.Add(Me.chkSmallDriveVoiceCoil)
        Me.pnlParams.Controls.Add(Me.cmdPreCond)
        Me.pnlParams.Controls.Add(Me.Label2)
        Me.pnlParams.Controls.Add(Me.Label1)
        Me.pnlParams.Controls.Add(Me.Label5)
        Me.pnlParams.Location = New System.Drawing.Point(384, 252)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(319, 251)
        Me.pnlParams.TabIndex = 15
        '
        'chkExtendedRange
        '
        Me.chkExtendedRange.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.StaticTestsBindingSource, "ExtRangeCapacitanceMeasure", True))
        Me.chkExtendedRange.Location = New System.Drawing.Point(122, 70)
        Me.chkExtendedRange.Name = "chkExtendedRange"
        Me.chkExtendedRange.Size = New System.Drawing.Size(180, 19)
        Me.chkExtendedRange.TabIndex = 24
        Me.chkExtendedRange.Text = "Extend Cap Range (HSA/HDA)"
        Me.chkExtendedRange.UseVisualStyleBackColor = False
        '
        'grdTests
        '
        Me.grdTests.AllowUserToResizeRows = False
        Me.grdTests.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdTests.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdTests.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colTest, Me.colEnable})
        Me.grdTests.Location = New System.Drawing.Point(7, 95)
        Me.grdTests.Name = "grdTests"
        Me.grdTests.RowHeadersWidth = 25
        Me.grdTests.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.SystemColors.Window
        Me.grdTests.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdTests.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.SystemColors.Highlight
        Me.grdTests.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdTests.Size = New System.Drawing.Size(297, 156)
        Me.grdTests.TabIndex = 23
        '
        'colTest
        '
        Me.colTest.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colTest.DataPropertyName = "Test"
        Me.colTest.HeaderText = "Test"
        Me.colTest.Name = "colTest"
        '
        'colEnable
        '
        Me.colEnable.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.colEnable.DataPropertyName = "Enable"
        Me.colEnable.HeaderText = "Enable"
        Me.colEnable.Name = "colEnable"
        Me.colEnable.Width = 46
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.BackColor = System.Drawing.SystemColors.Window
        Me.txtCycles.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCycles.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.StaticTestsBindingSource, "Cycles", True))
        Me.txtCycles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCycles.Location = New System.Drawing.Point(122, 6)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.Size = New System.Drawing.Size(49, 20)
        Me.txtCycles.TabIndex = 17
        Me.txtCycles.Tag = "Averages"
        '
        'txtAvg
        '
        Me.txtAvg.AcceptsReturn = True
        Me.txtAvg.BackColor = System.Drawing.SystemColors.Window
        Me.txtAvg.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAvg.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.StaticTestsBindingSource, "Averages", True))
        Me.txtAvg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAvg.Location = New System.Drawing.Point(122, 26)
        Me.txtAvg.MaxLength = 0
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.Size = New System.Drawing.Size(49, 20)
        Me.txtAvg.TabIndex = 16
        Me.txtAvg.Tag = "Averages"
        '
        'chkSmallDriveVoiceCoil
        '
        Me.chkSmallDriveVoiceCoil.BackColor = System.Drawing.SystemColors.Control
        Me.chkSmallDriveVoiceCoil.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.StaticTestsBindingSource, "SmallDriveVoiceCoil", True))
        Me.chkSmallDriveVoiceCoil.Location = New System.Drawing.Point(177, 47)
        Me.chkSmallDriveVoiceCoil.Name = "chkSmallDriveVoiceCoil"
        Me.chkSmallDriveVoiceCoil.Size = New System.Drawing.Size(127, 19)
        Me.chkSmallDriveVoiceCoil.TabIndex = 15
        Me.chkSmallDriveVoiceCoil.Text = "Small Drive Voice Coil"
        Me.chkSmallDriveVoiceCoil.UseVisualStyleBackColor = False
        '
        'cmdPreCond
        '
        Me.cmdPreCond.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPreCond.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPreCond.Image = My.Resources.Resources.unchecked
        Me.cmdPreCond.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdPreCond.Location = New System.Drawing.Point(177, 6)
        Me.cmdPreCond.Name = "cmdPreCond"
        Me.cmdPreCond.Size = New System.Drawing.Size(127, 37)
        Me.cmdPreCond.TabIndex = 22
        Me.cmdPreCond.Text = "Preconditioning"
        Me.cmdPreCond.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(4, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Write Frequency (MHz)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(82, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Cycles"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(68, 29)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "Averages"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ucStaticTests
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParams)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "ucStaticTests"
        Me.Size = New System.Drawing.Size(808, 533)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlParams, 0)
        Me.pnlParamResultSplit.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResultSplit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResultSplit.ResumeLayout(False)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        CType(Me.StaticTestsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        CType(Me.grdTests, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents txtFrequency As System.Windows.Forms.TextBox
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents txtAvg As System.Windows.Forms.TextBox
    Public WithEvents chkSmallDriveVoiceCoil As System.Windows.Forms.CheckBox
    Public WithEvents cmdPreCond As System.Windows.Forms.Button
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents StaticTestsBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents colTest As clsDGVSuggestColumn
    Friend WithEvents colEnable As System.Windows.Forms.DataGridViewCheckBoxColumn
    Private WithEvents grdTests As System.Windows.Forms.DataGridView
    Public WithEvents chkExtendedRange As System.Windows.Forms.CheckBox

End Class
