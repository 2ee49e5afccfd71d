<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDataLogging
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
        Me.pnlSettings = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblLogFileType = New System.Windows.Forms.Label()
        Me.cmbLogFileType = New System.Windows.Forms.ComboBox()
        Me.lblLogFileExtension = New System.Windows.Forms.Label()
        Me.txtLogFileExtension = New System.Windows.Forms.TextBox()
        Me.tabFormats = New System.Windows.Forms.TabControl()
        Me.pnlSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSettings
        '
        Me.pnlSettings.AutoSize = True
        Me.pnlSettings.Controls.Add(Me.lblLogFileType)
        Me.pnlSettings.Controls.Add(Me.cmbLogFileType)
        Me.pnlSettings.Controls.Add(Me.lblLogFileExtension)
        Me.pnlSettings.Controls.Add(Me.txtLogFileExtension)
        Me.pnlSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSettings.Name = "pnlSettings"
        Me.pnlSettings.TabIndex = 0
        '
        'lblLogFileType
        '
        Me.lblLogFileType.AutoSize = True
        Me.lblLogFileType.Name = "lblLogFileType"
        Me.lblLogFileType.Text = "Log File Type"
        '
        'cmbLogFileType
        '
        Me.cmbLogFileType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLogFileType.Name = "cmbLogFileType"
        Me.cmbLogFileType.Size = New System.Drawing.Size(90, 21)
        Me.cmbLogFileType.TabIndex = 0
        '
        'lblLogFileExtension
        '
        Me.lblLogFileExtension.AutoSize = True
        Me.lblLogFileExtension.Name = "lblLogFileExtension"
        Me.lblLogFileExtension.Text = "Extension"
        '
        'txtLogFileExtension
        '
        Me.txtLogFileExtension.Name = "txtLogFileExtension"
        Me.txtLogFileExtension.Size = New System.Drawing.Size(60, 20)
        Me.txtLogFileExtension.TabIndex = 1
        '
        'tabFormats
        '
        Me.tabFormats.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabFormats.Name = "tabFormats"
        Me.tabFormats.TabIndex = 1
        '
        'frmDataLogging
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 500)
        Me.Controls.Add(Me.tabFormats)
        Me.Controls.Add(Me.pnlSettings)
        Me.Name = "frmDataLogging"
        Me.Text = "Data Logging"
        Me.pnlSettings.ResumeLayout(False)
        Me.pnlSettings.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlSettings As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblLogFileType As System.Windows.Forms.Label
    Public WithEvents cmbLogFileType As System.Windows.Forms.ComboBox
    Friend WithEvents lblLogFileExtension As System.Windows.Forms.Label
    Public WithEvents txtLogFileExtension As System.Windows.Forms.TextBox
    Public WithEvents tabFormats As System.Windows.Forms.TabControl
End Class
