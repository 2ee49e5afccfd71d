<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLoginParams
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLoginParams))
        Me.fmeLoginFieldParams = New System.Windows.Forms.GroupBox()
        Me.grdLoginFields = New System.Windows.Forms.DataGridView()
        Me.LogInFieldDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RequiredDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.EnabledDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.LoginFieldBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.fmeAutoLogFileParams = New System.Windows.Forms.GroupBox()
        Me.cmbAutoLogFileName3 = New System.Windows.Forms.ComboBox()
        Me.cmbAutoLogFileName2 = New System.Windows.Forms.ComboBox()
        Me.cmbAutoLogFileName1 = New System.Windows.Forms.ComboBox()
        Me.cmbAutoLogFileName0 = New System.Windows.Forms.ComboBox()
        Me.chkAutoCreateLogFile = New System.Windows.Forms.CheckBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.pnlLogPath = New System.Windows.Forms.Label()
        Me.fmeLoginFieldParams.SuspendLayout()
        CType(Me.grdLoginFields, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LoginFieldBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fmeAutoLogFileParams.SuspendLayout()
        Me.SuspendLayout()
        '
        'fmeLoginFieldParams
        '
        Me.fmeLoginFieldParams.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fmeLoginFieldParams.Controls.Add(Me.grdLoginFields)
        Me.fmeLoginFieldParams.Location = New System.Drawing.Point(3, 2)
        Me.fmeLoginFieldParams.Name = "fmeLoginFieldParams"
        Me.fmeLoginFieldParams.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeLoginFieldParams.Size = New System.Drawing.Size(560, 218)
        Me.fmeLoginFieldParams.TabIndex = 35
        Me.fmeLoginFieldParams.TabStop = False
        Me.fmeLoginFieldParams.Text = "Login Field Parameters"
        '
        'grdLoginFields
        '
        Me.grdLoginFields.AllowUserToAddRows = False
        Me.grdLoginFields.AllowUserToDeleteRows = False
        Me.grdLoginFields.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdLoginFields.AutoGenerateColumns = False
        Me.grdLoginFields.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.grdLoginFields.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdLoginFields.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.LogInFieldDataGridViewTextBoxColumn, Me.RequiredDataGridViewCheckBoxColumn, Me.EnabledDataGridViewCheckBoxColumn})
        Me.grdLoginFields.DataSource = Me.LoginFieldBindingSource
        Me.grdLoginFields.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdLoginFields.Location = New System.Drawing.Point(4, 17)
        Me.grdLoginFields.Name = "grdLoginFields"
        Me.grdLoginFields.RowHeadersVisible = False
        Me.grdLoginFields.RowTemplate.Height = 20
        Me.grdLoginFields.Size = New System.Drawing.Size(552, 194)
        Me.grdLoginFields.TabIndex = 1
        '
        'LogInFieldDataGridViewTextBoxColumn
        '
        Me.LogInFieldDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.LogInFieldDataGridViewTextBoxColumn.DataPropertyName = "LogInField"
        Me.LogInFieldDataGridViewTextBoxColumn.HeaderText = "LogInField"
        Me.LogInFieldDataGridViewTextBoxColumn.Name = "LogInFieldDataGridViewTextBoxColumn"
        '
        'RequiredDataGridViewCheckBoxColumn
        '
        Me.RequiredDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.RequiredDataGridViewCheckBoxColumn.DataPropertyName = "Required"
        Me.RequiredDataGridViewCheckBoxColumn.HeaderText = "Required"
        Me.RequiredDataGridViewCheckBoxColumn.Name = "RequiredDataGridViewCheckBoxColumn"
        Me.RequiredDataGridViewCheckBoxColumn.Width = 56
        '
        'EnabledDataGridViewCheckBoxColumn
        '
        Me.EnabledDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.EnabledDataGridViewCheckBoxColumn.DataPropertyName = "Enabled"
        Me.EnabledDataGridViewCheckBoxColumn.HeaderText = "Enabled"
        Me.EnabledDataGridViewCheckBoxColumn.Name = "EnabledDataGridViewCheckBoxColumn"
        Me.EnabledDataGridViewCheckBoxColumn.Width = 52
        '
        'LoginFieldBindingSource
        '
        Me.LoginFieldBindingSource.DataSource = GetType(Options.LoginField)
        '
        'fmeAutoLogFileParams
        '
        Me.fmeAutoLogFileParams.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fmeAutoLogFileParams.Controls.Add(Me.cmbAutoLogFileName3)
        Me.fmeAutoLogFileParams.Controls.Add(Me.cmbAutoLogFileName2)
        Me.fmeAutoLogFileParams.Controls.Add(Me.cmbAutoLogFileName1)
        Me.fmeAutoLogFileParams.Controls.Add(Me.cmbAutoLogFileName0)
        Me.fmeAutoLogFileParams.Controls.Add(Me.chkAutoCreateLogFile)
        Me.fmeAutoLogFileParams.Controls.Add(Me.cmdBrowse)
        Me.fmeAutoLogFileParams.Controls.Add(Me.Label10)
        Me.fmeAutoLogFileParams.Controls.Add(Me.pnlLogPath)
        Me.fmeAutoLogFileParams.Location = New System.Drawing.Point(3, 225)
        Me.fmeAutoLogFileParams.Name = "fmeAutoLogFileParams"
        Me.fmeAutoLogFileParams.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeAutoLogFileParams.Size = New System.Drawing.Size(560, 155)
        Me.fmeAutoLogFileParams.TabIndex = 36
        Me.fmeAutoLogFileParams.TabStop = False
        Me.fmeAutoLogFileParams.Text = "Log File Parameters"
        '
        'cmbAutoLogFileName3
        '
        Me.cmbAutoLogFileName3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAutoLogFileName3.FormattingEnabled = True
        Me.cmbAutoLogFileName3.Location = New System.Drawing.Point(420, 39)
        Me.cmbAutoLogFileName3.Name = "cmbAutoLogFileName3"
        Me.cmbAutoLogFileName3.Size = New System.Drawing.Size(129, 21)
        Me.cmbAutoLogFileName3.TabIndex = 38
        '
        'cmbAutoLogFileName2
        '
        Me.cmbAutoLogFileName2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAutoLogFileName2.FormattingEnabled = True
        Me.cmbAutoLogFileName2.Location = New System.Drawing.Point(285, 39)
        Me.cmbAutoLogFileName2.Name = "cmbAutoLogFileName2"
        Me.cmbAutoLogFileName2.Size = New System.Drawing.Size(129, 21)
        Me.cmbAutoLogFileName2.TabIndex = 38
        '
        'cmbAutoLogFileName1
        '
        Me.cmbAutoLogFileName1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAutoLogFileName1.FormattingEnabled = True
        Me.cmbAutoLogFileName1.Location = New System.Drawing.Point(150, 39)
        Me.cmbAutoLogFileName1.Name = "cmbAutoLogFileName1"
        Me.cmbAutoLogFileName1.Size = New System.Drawing.Size(129, 21)
        Me.cmbAutoLogFileName1.TabIndex = 38
        '
        'cmbAutoLogFileName0
        '
        Me.cmbAutoLogFileName0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAutoLogFileName0.FormattingEnabled = True
        Me.cmbAutoLogFileName0.Location = New System.Drawing.Point(15, 39)
        Me.cmbAutoLogFileName0.Name = "cmbAutoLogFileName0"
        Me.cmbAutoLogFileName0.Size = New System.Drawing.Size(129, 21)
        Me.cmbAutoLogFileName0.TabIndex = 38
        '
        'chkAutoCreateLogFile
        '
        Me.chkAutoCreateLogFile.AutoSize = True
        Me.chkAutoCreateLogFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoCreateLogFile.Location = New System.Drawing.Point(15, 17)
        Me.chkAutoCreateLogFile.Name = "chkAutoCreateLogFile"
        Me.chkAutoCreateLogFile.Size = New System.Drawing.Size(187, 17)
        Me.chkAutoCreateLogFile.TabIndex = 24
        Me.chkAutoCreateLogFile.TabStop = False
        Me.chkAutoCreateLogFile.Text = "Create Log File On Entering Setup"
        Me.chkAutoCreateLogFile.UseVisualStyleBackColor = False
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.Location = New System.Drawing.Point(448, 124)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(106, 23)
        Me.cmdBrowse.TabIndex = 25
        Me.cmdBrowse.Text = "Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(20, 129)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(84, 13)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Path for Log File"
        '
        'pnlLogPath
        '
        Me.pnlLogPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlLogPath.BackColor = System.Drawing.SystemColors.Control
        Me.pnlLogPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlLogPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlLogPath.Location = New System.Drawing.Point(111, 128)
        Me.pnlLogPath.Name = "pnlLogPath"
        Me.pnlLogPath.Size = New System.Drawing.Size(331, 19)
        Me.pnlLogPath.TabIndex = 37
        '
        'frmLoginParams
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(632, 453)
        Me.Controls.Add(Me.fmeLoginFieldParams)
        Me.Controls.Add(Me.fmeAutoLogFileParams)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLoginParams"
        Me.Text = "Login Parameters"
        Me.fmeLoginFieldParams.ResumeLayout(False)
        CType(Me.grdLoginFields, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LoginFieldBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fmeAutoLogFileParams.ResumeLayout(False)
        Me.fmeAutoLogFileParams.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fmeLoginFieldParams As System.Windows.Forms.GroupBox
    Public WithEvents fmeAutoLogFileParams As System.Windows.Forms.GroupBox
    Friend WithEvents cmbAutoLogFileName3 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAutoLogFileName2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAutoLogFileName1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAutoLogFileName0 As System.Windows.Forms.ComboBox
    Public WithEvents chkAutoCreateLogFile As System.Windows.Forms.CheckBox
    Public WithEvents cmdBrowse As System.Windows.Forms.Button
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents pnlLogPath As System.Windows.Forms.Label
    Friend WithEvents grdLoginFields As System.Windows.Forms.DataGridView
    Friend WithEvents LogInFieldDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RequiredDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents EnabledDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents LoginFieldBindingSource As System.Windows.Forms.BindingSource
End Class
