<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucEnvSettings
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
        Me.tblEnv = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbSection = New System.Windows.Forms.ComboBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.grdItems = New System.Windows.Forms.DataGridView()
        Me.tblEnv.SuspendLayout()
        CType(Me.grdItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tblEnv
        '
        Me.tblEnv.ColumnCount = 2
        Me.tblEnv.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblEnv.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblEnv.Controls.Add(Me.cmbSection, 0, 0)
        Me.tblEnv.Controls.Add(Me.btnSave, 1, 0)
        Me.tblEnv.Controls.Add(Me.grdItems, 0, 1)
        Me.tblEnv.SetColumnSpan(Me.grdItems, 2)
        Me.tblEnv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblEnv.Location = New System.Drawing.Point(0, 0)
        Me.tblEnv.Name = "tblEnv"
        Me.tblEnv.RowCount = 2
        Me.tblEnv.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblEnv.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblEnv.Size = New System.Drawing.Size(500, 400)
        Me.tblEnv.TabIndex = 0
        '
        'cmbSection
        '
        Me.cmbSection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSection.Name = "cmbSection"
        Me.cmbSection.TabIndex = 0
        '
        'btnSave
        '
        Me.btnSave.AutoSize = True
        Me.btnSave.Name = "btnSave"
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'grdItems
        '
        Me.grdItems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdItems.Name = "grdItems"
        Me.grdItems.TabIndex = 2
        '
        'ucEnvSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tblEnv)
        Me.Name = "ucEnvSettings"
        Me.Size = New System.Drawing.Size(500, 400)
        Me.tblEnv.ResumeLayout(False)
        Me.tblEnv.PerformLayout()
        CType(Me.grdItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tblEnv As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmbSection As System.Windows.Forms.ComboBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents grdItems As System.Windows.Forms.DataGridView
End Class
