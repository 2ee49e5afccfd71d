<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConfirmRemoveTest
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        grdTests.AutoGenerateColumns = False
        DoubleBufferedDGV(grdTests, True)
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents cmdApplyAll As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblTestName As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmConfirmRemoveTest))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdApplyAll = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblTestName = New System.Windows.Forms.Label()
        Me.grdTests = New System.Windows.Forms.DataGridView()
        Me.colmod = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDest = New System.Windows.Forms.DataGridViewComboBoxColumn()
        CType(Me.grdTests, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdApplyAll
        '
        Me.cmdApplyAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApplyAll.Location = New System.Drawing.Point(305, 83)
        Me.cmdApplyAll.Name = "cmdApplyAll"
        Me.cmdApplyAll.Size = New System.Drawing.Size(93, 33)
        Me.cmdApplyAll.TabIndex = 3
        Me.cmdApplyAll.Text = "Apply To All"
        Me.cmdApplyAll.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(305, 171)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(93, 33)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(305, 207)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(93, 33)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(295, 27)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "is used in the following modules. Choose to delete the setting or reassign to a d" & _
    "ifferent test."
        '
        'lblTestName
        '
        Me.lblTestName.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTestName.Location = New System.Drawing.Point(8, 8)
        Me.lblTestName.Name = "lblTestName"
        Me.lblTestName.Size = New System.Drawing.Size(299, 25)
        Me.lblTestName.TabIndex = 4
        Me.lblTestName.Text = "Transverse.Setup 1"
        '
        'grdTests
        '
        Me.grdTests.AllowUserToAddRows = False
        Me.grdTests.AllowUserToDeleteRows = False
        Me.grdTests.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdTests.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdTests.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colmod, Me.colDest})
        Me.grdTests.Location = New System.Drawing.Point(5, 64)
        Me.grdTests.Name = "grdTests"
        Me.grdTests.RowHeadersVisible = False
        Me.grdTests.RowTemplate.Height = 20
        Me.grdTests.Size = New System.Drawing.Size(293, 176)
        Me.grdTests.TabIndex = 6
        '
        'colmod
        '
        Me.colmod.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colmod.DataPropertyName = "Module"
        Me.colmod.HeaderText = "Module"
        Me.colmod.Name = "colmod"
        Me.colmod.ReadOnly = True
        Me.colmod.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'colDest
        '
        Me.colDest.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colDest.DataPropertyName = "Destination"
        Me.colDest.DisplayStyleForCurrentCellOnly = True
        Me.colDest.HeaderText = "Destination"
        Me.colDest.Name = "colDest"
        Me.colDest.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colDest.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'FrmConfirmRemoveTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(402, 249)
        Me.Controls.Add(Me.grdTests)
        Me.Controls.Add(Me.cmdApplyAll)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTestName)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "FrmConfirmRemoveTest"
        Me.Text = "Test Extraction from Database"
        CType(Me.grdTests, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdTests As System.Windows.Forms.DataGridView
    Friend WithEvents colmod As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDest As System.Windows.Forms.DataGridViewComboBoxColumn
#End Region 
End Class
