<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucMultiTab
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
        Me.components = New System.ComponentModel.Container
        Me.c1Dock = New C1.Win.C1Command.C1DockingTab
        Me.tmrResizeForm = New System.Windows.Forms.Timer(Me.components)
        Me.imlIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.lblMaintCap = New System.Windows.Forms.Label
        Me.lblMaintBy = New System.Windows.Forms.Label
        CType(Me.c1Dock, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'c1Dock
        '
        Me.c1Dock.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.c1Dock.CanCloseTabs = True
        Me.c1Dock.CanMoveTabs = True
        Me.c1Dock.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c1Dock.KeepClosedPages = False
        Me.c1Dock.Location = New System.Drawing.Point(0, 0)
        Me.c1Dock.Name = "c1Dock"
        Me.c1Dock.SelectedTabBold = True
        Me.c1Dock.ShowTabList = True
        Me.c1Dock.Size = New System.Drawing.Size(424, 326)
        Me.c1Dock.TabIndex = 2
        Me.c1Dock.TabLook = CType(3, C1.Win.C1Command.ButtonLookFlags)
        Me.c1Dock.TabStyle = CType(1, C1.Win.C1Command.TabStyleEnum)
        Me.c1Dock.Tag = ""
        Me.c1Dock.VisualStyle = CType(13, C1.Win.C1Command.VisualStyle)
        Me.c1Dock.VisualStyleBase = CType(13, C1.Win.C1Command.VisualStyle)
        '
        'tmrResizeForm
        '
        '
        'imlIcons
        '
        Me.imlIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imlIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.imlIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'lblMaintCap
        '
        Me.lblMaintCap.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblMaintCap.AutoSize = True
        Me.lblMaintCap.BackColor = System.Drawing.Color.White
        Me.lblMaintCap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMaintCap.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaintCap.ForeColor = System.Drawing.Color.Green
        Me.lblMaintCap.Location = New System.Drawing.Point(35, 119)
        Me.lblMaintCap.Name = "lblMaintCap"
        Me.lblMaintCap.Size = New System.Drawing.Size(351, 22)
        Me.lblMaintCap.TabIndex = 3
        Me.lblMaintCap.Text = "Quasi97 v7 maintenance upgrades valid through"
        '
        'lblMaintBy
        '
        Me.lblMaintBy.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblMaintBy.AutoSize = True
        Me.lblMaintBy.BackColor = System.Drawing.Color.White
        Me.lblMaintBy.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMaintBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaintBy.ForeColor = System.Drawing.Color.Green
        Me.lblMaintBy.Location = New System.Drawing.Point(196, 155)
        Me.lblMaintBy.Name = "lblMaintBy"
        Me.lblMaintBy.Size = New System.Drawing.Size(17, 22)
        Me.lblMaintBy.TabIndex = 4
        Me.lblMaintBy.Text = "-"
        '
        'ucMultiTab
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.Controls.Add(Me.c1Dock)
        Me.Controls.Add(Me.lblMaintCap)
        Me.Controls.Add(Me.lblMaintBy)
        Me.Name = "ucMultiTab"
        Me.Size = New System.Drawing.Size(424, 326)
        CType(Me.c1Dock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c1Dock As C1.Win.C1Command.C1DockingTab
    Public WithEvents tmrResizeForm As System.Windows.Forms.Timer
    Friend WithEvents imlIcons As System.Windows.Forms.ImageList
    Friend WithEvents lblMaintCap As System.Windows.Forms.Label
    Friend WithEvents lblMaintBy As System.Windows.Forms.Label
End Class
