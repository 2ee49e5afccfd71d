<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmErrors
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
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents lblFullText As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmErrors))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblFullText = New System.Windows.Forms.Label()
        Me.tvErrors = New System.Windows.Forms.TreeView()
        Me.splmain = New System.Windows.Forms.SplitContainer()
        CType(Me.splmain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splmain.Panel1.SuspendLayout()
        Me.splmain.Panel2.SuspendLayout()
        Me.splmain.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdClear
        '
        Me.cmdClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClear.Location = New System.Drawing.Point(388, 2)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(93, 27)
        Me.cmdClear.TabIndex = 2
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(388, 30)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(93, 27)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblFullText
        '
        Me.lblFullText.BackColor = System.Drawing.SystemColors.Window
        Me.lblFullText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFullText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFullText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFullText.Location = New System.Drawing.Point(0, 0)
        Me.lblFullText.Name = "lblFullText"
        Me.lblFullText.Size = New System.Drawing.Size(381, 82)
        Me.lblFullText.TabIndex = 3
        '
        'tvErrors
        '
        Me.tvErrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvErrors.Location = New System.Drawing.Point(0, 0)
        Me.tvErrors.Name = "tvErrors"
        Me.tvErrors.Size = New System.Drawing.Size(381, 78)
        Me.tvErrors.TabIndex = 4
        '
        'splmain
        '
        Me.splmain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.splmain.Location = New System.Drawing.Point(1, 2)
        Me.splmain.Name = "splmain"
        Me.splmain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splmain.Panel1
        '
        Me.splmain.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.splmain.Panel1.Controls.Add(Me.tvErrors)
        '
        'splmain.Panel2
        '
        Me.splmain.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.splmain.Panel2.Controls.Add(Me.lblFullText)
        Me.splmain.Size = New System.Drawing.Size(381, 164)
        Me.splmain.SplitterDistance = 78
        Me.splmain.TabIndex = 5
        '
        'frmErrors
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(487, 167)
        Me.Controls.Add(Me.splmain)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmErrors"
        Me.Text = "Error Messages"
        Me.splmain.Panel1.ResumeLayout(False)
        Me.splmain.Panel2.ResumeLayout(False)
        CType(Me.splmain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splmain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tvErrors As System.Windows.Forms.TreeView
    Friend WithEvents splmain As System.Windows.Forms.SplitContainer
End Class
