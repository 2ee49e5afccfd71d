<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucx12MultiBias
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
        Me.tbl = New System.Windows.Forms.TableLayoutPanel()
        Me.ucBiasC1 = New ucx12Bias()
        Me.ucBiasC0 = New ucx12Bias()
        Me.ucBiasB1 = New ucx12Bias()
        Me.ucBiasB0 = New ucx12Bias()
        Me.ucBiasA1 = New ucx12Bias()
        Me.ucBiasA0 = New ucx12Bias()
        Me.tbl.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbl
        '
        Me.tbl.ColumnCount = 2
        Me.tbl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tbl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tbl.Controls.Add(Me.ucBiasC1, 1, 2)
        Me.tbl.Controls.Add(Me.ucBiasC0, 0, 2)
        Me.tbl.Controls.Add(Me.ucBiasB1, 1, 1)
        Me.tbl.Controls.Add(Me.ucBiasB0, 0, 1)
        Me.tbl.Controls.Add(Me.ucBiasA1, 1, 0)
        Me.tbl.Controls.Add(Me.ucBiasA0, 0, 0)
        Me.tbl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbl.Location = New System.Drawing.Point(0, 0)
        Me.tbl.Name = "tbl"
        Me.tbl.RowCount = 3
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tbl.Size = New System.Drawing.Size(625, 556)
        Me.tbl.TabIndex = 0
        '
        'ucBiasC1
        '
        Me.ucBiasC1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucBiasC1.Location = New System.Drawing.Point(315, 373)
        Me.ucBiasC1.Name = "ucBiasC1"
        Me.ucBiasC1.Size = New System.Drawing.Size(307, 180)
        Me.ucBiasC1.TabIndex = 5
        '
        'ucBiasC0
        '
        Me.ucBiasC0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucBiasC0.Location = New System.Drawing.Point(3, 373)
        Me.ucBiasC0.Name = "ucBiasC0"
        Me.ucBiasC0.Size = New System.Drawing.Size(306, 180)
        Me.ucBiasC0.TabIndex = 4
        '
        'ucBiasB1
        '
        Me.ucBiasB1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucBiasB1.Location = New System.Drawing.Point(315, 188)
        Me.ucBiasB1.Name = "ucBiasB1"
        Me.ucBiasB1.Size = New System.Drawing.Size(307, 179)
        Me.ucBiasB1.TabIndex = 3
        '
        'ucBiasB0
        '
        Me.ucBiasB0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucBiasB0.Location = New System.Drawing.Point(3, 188)
        Me.ucBiasB0.Name = "ucBiasB0"
        Me.ucBiasB0.Size = New System.Drawing.Size(306, 179)
        Me.ucBiasB0.TabIndex = 2
        '
        'ucBiasA1
        '
        Me.ucBiasA1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucBiasA1.Location = New System.Drawing.Point(315, 3)
        Me.ucBiasA1.Name = "ucBiasA1"
        Me.ucBiasA1.Size = New System.Drawing.Size(307, 179)
        Me.ucBiasA1.TabIndex = 1
        '
        'ucBiasA0
        '
        Me.ucBiasA0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucBiasA0.Location = New System.Drawing.Point(3, 3)
        Me.ucBiasA0.Name = "ucBiasA0"
        Me.ucBiasA0.Size = New System.Drawing.Size(306, 179)
        Me.ucBiasA0.TabIndex = 0
        '
        'ucx12MultiBias
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbl)
        Me.Name = "ucx12MultiBias"
        Me.Size = New System.Drawing.Size(625, 556)
        Me.tbl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tbl As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ucBiasC1 As ucx12Bias
    Friend WithEvents ucBiasC0 As ucx12Bias
    Friend WithEvents ucBiasB1 As ucx12Bias
    Friend WithEvents ucBiasB0 As ucx12Bias
    Friend WithEvents ucBiasA1 As ucx12Bias
    Friend WithEvents ucBiasA0 As ucx12Bias

End Class
