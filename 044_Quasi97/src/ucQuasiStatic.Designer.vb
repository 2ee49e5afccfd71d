<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucQuasiStatic
    Inherits Quasi97.ucGenericNoGraph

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
        Me.pnlParams = New System.Windows.Forms.Panel()
        Me.lblAverage = New System.Windows.Forms.Label()
        Me.txtAverage = New System.Windows.Forms.TextBox()
        Me.grdTests = New System.Windows.Forms.DataGridView()
        Me.colTestName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTestType = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colField = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBias = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVorI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colIterations = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEnable = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colPrecond = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.QuasiStaticTestsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.pnlParams.SuspendLayout()
        CType(Me.grdTests, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.QuasiStaticTestsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlParams
        '
        Me.pnlParams.Controls.Add(Me.lblAverage)
        Me.pnlParams.Controls.Add(Me.txtAverage)
        Me.pnlParams.Controls.Add(Me.grdTests)
        Me.pnlParams.Location = New System.Drawing.Point(0, 0)
        Me.pnlParams.MinimumSize = New System.Drawing.Size(420, 200)
        Me.pnlParams.Name = "pnlParams"
        Me.pnlParams.Size = New System.Drawing.Size(420, 300)
        Me.pnlParams.TabIndex = 1
        '
        'lblAverage
        '
        Me.lblAverage.AutoSize = True
        Me.lblAverage.Location = New System.Drawing.Point(4, 9)
        Me.lblAverage.Name = "lblAverage"
        Me.lblAverage.Text = "Averages"
        '
        'txtAverage
        '
        Me.txtAverage.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.QuasiStaticTestsBindingSource, "Average", True))
        Me.txtAverage.Location = New System.Drawing.Point(70, 6)
        Me.txtAverage.Name = "txtAverage"
        Me.txtAverage.Size = New System.Drawing.Size(50, 20)
        Me.txtAverage.TabIndex = 0
        '
        'grdTests
        '
        Me.grdTests.AllowUserToAddRows = False
        Me.grdTests.AllowUserToDeleteRows = False
        Me.grdTests.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdTests.AutoGenerateColumns = False
        Me.grdTests.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colTestName, Me.colTestType, Me.colField, Me.colBias, Me.colVorI, Me.colIterations, Me.colEnable, Me.colPrecond})
        Me.grdTests.Location = New System.Drawing.Point(4, 32)
        Me.grdTests.Name = "grdTests"
        Me.grdTests.RowHeadersWidth = 25
        Me.grdTests.Size = New System.Drawing.Size(412, 264)
        Me.grdTests.TabIndex = 1
        '
        'colTestName
        '
        Me.colTestName.DataPropertyName = "TestName"
        Me.colTestName.HeaderText = "Test"
        Me.colTestName.Name = "colTestName"
        '
        'colTestType
        '
        Me.colTestType.DataPropertyName = "testType"
        Me.colTestType.HeaderText = "Type"
        Me.colTestType.Name = "colTestType"
        '
        'colField
        '
        Me.colField.DataPropertyName = "Field"
        Me.colField.HeaderText = "Field (Oe)"
        Me.colField.Name = "colField"
        Me.colField.Width = 60
        '
        'colBias
        '
        Me.colBias.DataPropertyName = "Bias"
        Me.colBias.HeaderText = "Bias"
        Me.colBias.Name = "colBias"
        Me.colBias.Width = 50
        '
        'colVorI
        '
        Me.colVorI.DataPropertyName = "VorI"
        Me.colVorI.HeaderText = ""
        Me.colVorI.Name = "colVorI"
        Me.colVorI.ReadOnly = True
        Me.colVorI.Width = 30
        '
        'colIterations
        '
        Me.colIterations.DataPropertyName = "Iterations"
        Me.colIterations.HeaderText = "Iterations"
        Me.colIterations.Name = "colIterations"
        Me.colIterations.Width = 55
        '
        'colEnable
        '
        Me.colEnable.DataPropertyName = "Enable"
        Me.colEnable.HeaderText = "Enable"
        Me.colEnable.Name = "colEnable"
        Me.colEnable.Width = 45
        '
        'colPrecond
        '
        Me.colPrecond.HeaderText = "Precond"
        Me.colPrecond.Name = "colPrecond"
        Me.colPrecond.Text = "..."
        Me.colPrecond.UseColumnTextForButtonValue = True
        Me.colPrecond.Width = 50
        '
        'QuasiStaticTestsBindingSource
        '
        Me.QuasiStaticTestsBindingSource.DataSource = GetType(Quasi97.QuasiStaticTests)
        '
        'ucQuasiStatic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParams)
        Me.Name = "ucQuasiStatic"
        Me.Size = New System.Drawing.Size(786, 560)
        Me.Controls.SetChildIndex(Me.pnlParams, 0)
        Me.pnlParams.ResumeLayout(False)
        Me.pnlParams.PerformLayout()
        CType(Me.grdTests, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.QuasiStaticTestsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    Friend WithEvents lblAverage As System.Windows.Forms.Label
    Public WithEvents txtAverage As System.Windows.Forms.TextBox
    Public WithEvents grdTests As System.Windows.Forms.DataGridView
    Friend WithEvents colTestName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTestType As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colField As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBias As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVorI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIterations As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEnable As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colPrecond As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents QuasiStaticTestsBindingSource As System.Windows.Forms.BindingSource

End Class
