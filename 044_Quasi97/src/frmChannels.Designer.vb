<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChannels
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChannels))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.grdChannels = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colBaseChans = New Quasi97.clsDGVSuggestColumn()
        Me.colUndefined = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.cmdAddMissing = New System.Windows.Forms.Button()
        Me.cmdRemoveUnknowns = New System.Windows.Forms.Button()
        Me.chkHighLight = New System.Windows.Forms.CheckBox()
        Me.chkExpert = New System.Windows.Forms.CheckBox()
        Me.grdProps = New System.Windows.Forms.DataGridView()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New Quasi97.clsDGVSuggestColumn()
        Me.colReset = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.colUnknownField = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstInterfaces = New System.Windows.Forms.ListBox()
        Me.fp1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ClsDGVSuggestColumn1 = New Quasi97.clsDGVSuggestColumn()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.grdChannels, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.grdProps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.fp1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.grdChannels)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(981, 512)
        Me.SplitContainer1.SplitterDistance = 368
        Me.SplitContainer1.TabIndex = 0
        '
        'grdChannels
        '
        Me.grdChannels.AllowUserToResizeRows = False
        Me.grdChannels.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdChannels.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.colBaseChans, Me.colUndefined})
        Me.grdChannels.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdChannels.Location = New System.Drawing.Point(0, 0)
        Me.grdChannels.Name = "grdChannels"
        Me.grdChannels.Size = New System.Drawing.Size(368, 512)
        Me.grdChannels.TabIndex = 0
        '
        'Column1
        '
        Me.Column1.DataPropertyName = "UserName"
        Me.Column1.HeaderText = "User Name"
        Me.Column1.Name = "Column1"
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column2
        '
        Me.Column2.DataPropertyName = "Enable"
        Me.Column2.HeaderText = "Enable"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 50
        '
        'colBaseChans
        '
        Me.colBaseChans.DataPropertyName = "BaseChanStr"
        Me.colBaseChans.HeaderText = "Base Channel"
        Me.colBaseChans.Name = "colBaseChans"
        Me.colBaseChans.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'colUndefined
        '
        Me.colUndefined.DataPropertyName = "BaseUnknown"
        Me.colUndefined.HeaderText = "Base Unknown"
        Me.colUndefined.Name = "colUndefined"
        Me.colUndefined.ReadOnly = True
        Me.colUndefined.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colUndefined.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colUndefined.Width = 60
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.cmdAddMissing)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cmdRemoveUnknowns)
        Me.SplitContainer2.Panel1.Controls.Add(Me.chkHighLight)
        Me.SplitContainer2.Panel1.Controls.Add(Me.chkExpert)
        Me.SplitContainer2.Panel1.Controls.Add(Me.grdProps)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Size = New System.Drawing.Size(609, 512)
        Me.SplitContainer2.SplitterDistance = 375
        Me.SplitContainer2.TabIndex = 0
        '
        'cmdAddMissing
        '
        Me.cmdAddMissing.Location = New System.Drawing.Point(305, 6)
        Me.cmdAddMissing.Name = "cmdAddMissing"
        Me.cmdAddMissing.Size = New System.Drawing.Size(131, 22)
        Me.cmdAddMissing.TabIndex = 4
        Me.cmdAddMissing.Text = "Add Missing Channels"
        Me.cmdAddMissing.UseVisualStyleBackColor = True
        '
        'cmdRemoveUnknowns
        '
        Me.cmdRemoveUnknowns.Location = New System.Drawing.Point(442, 6)
        Me.cmdRemoveUnknowns.Name = "cmdRemoveUnknowns"
        Me.cmdRemoveUnknowns.Size = New System.Drawing.Size(149, 22)
        Me.cmdRemoveUnknowns.TabIndex = 3
        Me.cmdRemoveUnknowns.Text = "Remove Unknown Fields"
        Me.cmdRemoveUnknowns.UseVisualStyleBackColor = True
        '
        'chkHighLight
        '
        Me.chkHighLight.AutoSize = True
        Me.chkHighLight.Checked = True
        Me.chkHighLight.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHighLight.Location = New System.Drawing.Point(6, 10)
        Me.chkHighLight.Name = "chkHighLight"
        Me.chkHighLight.Size = New System.Drawing.Size(130, 17)
        Me.chkHighLight.TabIndex = 2
        Me.chkHighLight.Text = "Highlight non-Defaults"
        Me.chkHighLight.UseVisualStyleBackColor = True
        '
        'chkExpert
        '
        Me.chkExpert.AutoSize = True
        Me.chkExpert.Location = New System.Drawing.Point(155, 10)
        Me.chkExpert.Name = "chkExpert"
        Me.chkExpert.Size = New System.Drawing.Size(131, 17)
        Me.chkExpert.TabIndex = 1
        Me.chkExpert.Text = "Unlock Expert Setings"
        Me.chkExpert.UseVisualStyleBackColor = True
        '
        'grdProps
        '
        Me.grdProps.AllowUserToAddRows = False
        Me.grdProps.AllowUserToDeleteRows = False
        Me.grdProps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdProps.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdProps.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column3, Me.Column4, Me.colReset, Me.colUnknownField})
        Me.grdProps.Location = New System.Drawing.Point(4, 29)
        Me.grdProps.Name = "grdProps"
        Me.grdProps.Size = New System.Drawing.Size(595, 343)
        Me.grdProps.TabIndex = 0
        '
        'Column3
        '
        Me.Column3.DataPropertyName = "UserFriendlyName"
        Me.Column3.HeaderText = "Property"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Width = 200
        '
        'Column4
        '
        Me.Column4.DataPropertyName = "PropValue"
        Me.Column4.HeaderText = "Value"
        Me.Column4.Name = "Column4"
        Me.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colReset
        '
        Me.colReset.DataPropertyName = "DefaultValue"
        Me.colReset.HeaderText = "Reset to Default"
        Me.colReset.Name = "colReset"
        Me.colReset.Text = ""
        '
        'colUnknownField
        '
        Me.colUnknownField.DataPropertyName = "unknownfield"
        Me.colUnknownField.HeaderText = "Unknown"
        Me.colUnknownField.Name = "colUnknownField"
        Me.colUnknownField.ReadOnly = True
        Me.colUnknownField.Width = 60
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer3.Panel1.Controls.Add(Me.lstInterfaces)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.fp1)
        Me.SplitContainer3.Size = New System.Drawing.Size(609, 133)
        Me.SplitContainer3.SplitterDistance = 310
        Me.SplitContainer3.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Supported Interfaces"
        '
        'lstInterfaces
        '
        Me.lstInterfaces.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstInterfaces.FormattingEnabled = True
        Me.lstInterfaces.Items.AddRange(New Object() {"DC Channel", "AC Channel", "Isolation"})
        Me.lstInterfaces.Location = New System.Drawing.Point(6, 22)
        Me.lstInterfaces.Name = "lstInterfaces"
        Me.lstInterfaces.Size = New System.Drawing.Size(301, 108)
        Me.lstInterfaces.TabIndex = 0
        '
        'fp1
        '
        Me.fp1.Controls.Add(Me.Label2)
        Me.fp1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fp1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.fp1.Location = New System.Drawing.Point(0, 0)
        Me.fp1.Name = "fp1"
        Me.fp1.Size = New System.Drawing.Size(295, 133)
        Me.fp1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Window
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.ForeColor = System.Drawing.Color.DarkRed
        Me.Label2.Location = New System.Drawing.Point(3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(287, 41)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "The feature is still in experimental stage. The use of any channels other than Re" & _
    "ader and RD-B for production is not recommended."
        Me.Label2.Visible = False
        '
        'ClsDGVSuggestColumn1
        '
        Me.ClsDGVSuggestColumn1.DataPropertyName = "PropValue"
        Me.ClsDGVSuggestColumn1.HeaderText = "Value"
        Me.ClsDGVSuggestColumn1.Name = "ClsDGVSuggestColumn1"
        Me.ClsDGVSuggestColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ClsDGVSuggestColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'frmChannels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(981, 512)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmChannels"
        Me.Text = "Channel Definition"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.grdChannels, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.grdProps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.fp1.ResumeLayout(False)
        Me.fp1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents grdChannels As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents grdProps As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstInterfaces As System.Windows.Forms.ListBox
    Friend WithEvents fp1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents chkExpert As System.Windows.Forms.CheckBox
    Friend WithEvents ClsDGVSuggestColumn1 As Quasi97.clsDGVSuggestColumn
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents chkHighLight As System.Windows.Forms.CheckBox
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As clsDGVSuggestColumn
    Friend WithEvents colReset As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents colUnknownField As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents cmdRemoveUnknowns As System.Windows.Forms.Button
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colBaseChans As clsDGVSuggestColumn
    Friend WithEvents colUndefined As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents cmdAddMissing As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
