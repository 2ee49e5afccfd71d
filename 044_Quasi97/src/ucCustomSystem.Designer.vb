<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucCustomSystem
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucCustomSystem))
        Me.flpanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.ep1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.flPanelButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkCustom = New System.Windows.Forms.CheckBox()
        Me.chkCollapse = New System.Windows.Forms.CheckBox()
        CType(Me.ep1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.flPanelButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'flpanel
        '
        Me.flpanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flpanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpanel.Location = New System.Drawing.Point(0, 29)
        Me.flpanel.Margin = New System.Windows.Forms.Padding(0)
        Me.flpanel.Name = "flpanel"
        Me.flpanel.Size = New System.Drawing.Size(385, 371)
        Me.flpanel.TabIndex = 0
        '
        'ep1
        '
        Me.ep1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ep1.ContainerControl = Me
        Me.ep1.Icon = CType(resources.GetObject("ep1.Icon"), System.Drawing.Icon)
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.flpanel, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.flPanelButtons, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(385, 400)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'flPanelButtons
        '
        Me.flPanelButtons.AutoSize = True
        Me.flPanelButtons.Controls.Add(Me.chkCollapse)
        Me.flPanelButtons.Controls.Add(Me.chkCustom)
        Me.flPanelButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flPanelButtons.Location = New System.Drawing.Point(0, 0)
        Me.flPanelButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.flPanelButtons.Name = "flPanelButtons"
        Me.flPanelButtons.Size = New System.Drawing.Size(385, 29)
        Me.flPanelButtons.TabIndex = 1
        Me.flPanelButtons.WrapContents = False
        '
        'chkCustom
        '
        Me.chkCustom.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkCustom.AutoSize = True
        Me.chkCustom.Location = New System.Drawing.Point(66, 3)
        Me.chkCustom.Name = "chkCustom"
        Me.chkCustom.Size = New System.Drawing.Size(104, 23)
        Me.chkCustom.TabIndex = 1
        Me.chkCustom.Text = "HighLight Defaults"
        Me.chkCustom.UseVisualStyleBackColor = True
        '
        'chkCollapse
        '
        Me.chkCollapse.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkCollapse.AutoSize = True
        Me.chkCollapse.Location = New System.Drawing.Point(3, 3)
        Me.chkCollapse.Name = "chkCollapse"
        Me.chkCollapse.Size = New System.Drawing.Size(57, 23)
        Me.chkCollapse.TabIndex = 2
        Me.chkCollapse.Text = "Collapse"
        Me.chkCollapse.UseVisualStyleBackColor = True
        '
        'ucCustomSystem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ucCustomSystem"
        Me.Size = New System.Drawing.Size(385, 400)
        CType(Me.ep1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.flPanelButtons.ResumeLayout(False)
        Me.flPanelButtons.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents flpanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ep1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents flPanelButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents chkCustom As System.Windows.Forms.CheckBox
    Friend WithEvents chkCollapse As System.Windows.Forms.CheckBox

End Class
