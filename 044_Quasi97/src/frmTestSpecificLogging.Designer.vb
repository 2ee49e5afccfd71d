<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmTestSpecificLogging
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.grdLogByTest = New System.Windows.Forms.DataGridView()
        Me.colTest = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLogRawData = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colLogPlots = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        CType(Me.grdLogByTest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdLogByTest
        '
        Me.grdLogByTest.AllowUserToAddRows = False
        Me.grdLogByTest.AllowUserToDeleteRows = False
        Me.grdLogByTest.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colTest, Me.colLogRawData, Me.colLogPlots})
        Me.grdLogByTest.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdLogByTest.Name = "grdLogByTest"
        Me.grdLogByTest.RowHeadersVisible = False
        Me.grdLogByTest.TabIndex = 0
        '
        'colTest
        '
        Me.colTest.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colTest.HeaderText = "Test"
        Me.colTest.Name = "colTest"
        Me.colTest.ReadOnly = True
        '
        'colLogRawData
        '
        Me.colLogRawData.HeaderText = "Log Raw Data"
        Me.colLogRawData.Name = "colLogRawData"
        '
        'colLogPlots
        '
        Me.colLogPlots.HeaderText = "Log Plots"
        Me.colLogPlots.Name = "colLogPlots"
        '
        'frmTestSpecificLogging
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 360)
        Me.Controls.Add(Me.grdLogByTest)
        Me.Name = "frmTestSpecificLogging"
        Me.Text = "Logging By Test"
        CType(Me.grdLogByTest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents grdLogByTest As System.Windows.Forms.DataGridView
    Friend WithEvents colTest As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLogRawData As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colLogPlots As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
