<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBackplane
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBackplane))
        Me.grdVAdc = New System.Windows.Forms.DataGridView()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.chkAutoRefresh = New System.Windows.Forms.CheckBox()
        Me.tmrADCRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.tb1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txt48V = New System.Windows.Forms.TextBox()
        Me.txt48I = New System.Windows.Forms.TextBox()
        Me.txt48p = New System.Windows.Forms.TextBox()
        Me.txtplus5vd = New System.Windows.Forms.TextBox()
        Me.txtplus5vf = New System.Windows.Forms.TextBox()
        Me.txtminus5vf = New System.Windows.Forms.TextBox()
        Me.txtplus15vf = New System.Windows.Forms.TextBox()
        Me.txtminus15vf = New System.Windows.Forms.TextBox()
        Me.txtminus15va = New System.Windows.Forms.TextBox()
        Me.txtplus15va = New System.Windows.Forms.TextBox()
        Me.txtminus5va = New System.Windows.Forms.TextBox()
        Me.txtplus5va = New System.Windows.Forms.TextBox()
        Me.txt35vd = New System.Windows.Forms.TextBox()
        Me.txt35i = New System.Windows.Forms.TextBox()
        Me.txtplus5i = New System.Windows.Forms.TextBox()
        Me.txtminus5i = New System.Windows.Forms.TextBox()
        Me.txtplus15i = New System.Windows.Forms.TextBox()
        Me.txtminus15i = New System.Windows.Forms.TextBox()
        Me.txt35p = New System.Windows.Forms.TextBox()
        Me.txtplus5p = New System.Windows.Forms.TextBox()
        Me.txtminus5p = New System.Windows.Forms.TextBox()
        Me.txtplus15p = New System.Windows.Forms.TextBox()
        Me.txtminus15p = New System.Windows.Forms.TextBox()
        Me.DescriptionDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AddressDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HexValDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CalcValDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ADCRowBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.grdVAdc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tb1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.ADCRowBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdVAdc
        '
        Me.grdVAdc.AllowUserToAddRows = False
        Me.grdVAdc.AllowUserToDeleteRows = False
        Me.grdVAdc.AllowUserToResizeRows = False
        Me.grdVAdc.AutoGenerateColumns = False
        Me.grdVAdc.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.grdVAdc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdVAdc.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DescriptionDataGridViewTextBoxColumn, Me.AddressDataGridViewTextBoxColumn, Me.HexValDataGridViewTextBoxColumn, Me.CalcValDataGridViewTextBoxColumn})
        Me.grdVAdc.DataSource = Me.ADCRowBindingSource
        Me.grdVAdc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdVAdc.Location = New System.Drawing.Point(3, 3)
        Me.grdVAdc.Name = "grdVAdc"
        Me.grdVAdc.ReadOnly = True
        Me.grdVAdc.RowHeadersVisible = False
        Me.grdVAdc.Size = New System.Drawing.Size(734, 223)
        Me.grdVAdc.TabIndex = 0
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(114, 7)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(99, 24)
        Me.btnRefresh.TabIndex = 1
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'chkAutoRefresh
        '
        Me.chkAutoRefresh.AutoSize = True
        Me.chkAutoRefresh.Location = New System.Drawing.Point(2, 12)
        Me.chkAutoRefresh.Name = "chkAutoRefresh"
        Me.chkAutoRefresh.Size = New System.Drawing.Size(88, 17)
        Me.chkAutoRefresh.TabIndex = 2
        Me.chkAutoRefresh.Text = "Auto Refresh"
        Me.chkAutoRefresh.UseVisualStyleBackColor = True
        '
        'tmrADCRefresh
        '
        Me.tmrADCRefresh.Interval = 1000
        '
        'tb1
        '
        Me.tb1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tb1.Controls.Add(Me.TabPage2)
        Me.tb1.Controls.Add(Me.TabPage1)
        Me.tb1.Location = New System.Drawing.Point(2, 37)
        Me.tb1.Name = "tb1"
        Me.tb1.SelectedIndex = 0
        Me.tb1.Size = New System.Drawing.Size(748, 255)
        Me.tb1.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grdVAdc)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(740, 229)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Table"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(740, 229)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Graph"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txt48p)
        Me.GroupBox1.Controls.Add(Me.txt48I)
        Me.GroupBox1.Controls.Add(Me.txt48V)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(120, 217)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Power Supply Input"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.txtminus15vf)
        Me.GroupBox2.Controls.Add(Me.txtplus15vf)
        Me.GroupBox2.Controls.Add(Me.txtminus5vf)
        Me.GroupBox2.Controls.Add(Me.txtplus5vf)
        Me.GroupBox2.Controls.Add(Me.txtplus5vd)
        Me.GroupBox2.Location = New System.Drawing.Point(132, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(125, 217)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Power Supply Output"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.txtminus15p)
        Me.GroupBox3.Controls.Add(Me.txtminus15i)
        Me.GroupBox3.Controls.Add(Me.txtminus15va)
        Me.GroupBox3.Controls.Add(Me.txtplus15p)
        Me.GroupBox3.Controls.Add(Me.txtplus15i)
        Me.GroupBox3.Controls.Add(Me.txtplus15va)
        Me.GroupBox3.Controls.Add(Me.txtminus5p)
        Me.GroupBox3.Controls.Add(Me.txtminus5i)
        Me.GroupBox3.Controls.Add(Me.txtminus5va)
        Me.GroupBox3.Controls.Add(Me.txtplus5p)
        Me.GroupBox3.Controls.Add(Me.txtplus5i)
        Me.GroupBox3.Controls.Add(Me.txtplus5va)
        Me.GroupBox3.Controls.Add(Me.txt35p)
        Me.GroupBox3.Controls.Add(Me.txt35i)
        Me.GroupBox3.Controls.Add(Me.txt35vd)
        Me.GroupBox3.Location = New System.Drawing.Point(263, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(470, 217)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Backplane Supply Output"
        '
        'txt48V
        '
        Me.txt48V.AcceptsReturn = True
        Me.txt48V.BackColor = System.Drawing.Color.LightCyan
        Me.txt48V.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt48V.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt48V.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt48V.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt48V.Location = New System.Drawing.Point(6, 33)
        Me.txt48V.MaxLength = 0
        Me.txt48V.Name = "txt48V"
        Me.txt48V.ReadOnly = True
        Me.txt48V.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt48V.Size = New System.Drawing.Size(72, 20)
        Me.txt48V.TabIndex = 67
        '
        'txt48I
        '
        Me.txt48I.AcceptsReturn = True
        Me.txt48I.BackColor = System.Drawing.Color.PaleGreen
        Me.txt48I.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt48I.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt48I.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt48I.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt48I.Location = New System.Drawing.Point(6, 59)
        Me.txt48I.MaxLength = 0
        Me.txt48I.Name = "txt48I"
        Me.txt48I.ReadOnly = True
        Me.txt48I.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt48I.Size = New System.Drawing.Size(72, 20)
        Me.txt48I.TabIndex = 67
        '
        'txt48p
        '
        Me.txt48p.AcceptsReturn = True
        Me.txt48p.BackColor = System.Drawing.Color.LavenderBlush
        Me.txt48p.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt48p.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt48p.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt48p.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt48p.Location = New System.Drawing.Point(6, 85)
        Me.txt48p.MaxLength = 0
        Me.txt48p.Name = "txt48p"
        Me.txt48p.ReadOnly = True
        Me.txt48p.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt48p.Size = New System.Drawing.Size(72, 20)
        Me.txt48p.TabIndex = 67
        '
        'txtplus5vd
        '
        Me.txtplus5vd.AcceptsReturn = True
        Me.txtplus5vd.BackColor = System.Drawing.Color.LightCyan
        Me.txtplus5vd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtplus5vd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtplus5vd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtplus5vd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtplus5vd.Location = New System.Drawing.Point(15, 33)
        Me.txtplus5vd.MaxLength = 0
        Me.txtplus5vd.Name = "txtplus5vd"
        Me.txtplus5vd.ReadOnly = True
        Me.txtplus5vd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtplus5vd.Size = New System.Drawing.Size(60, 20)
        Me.txtplus5vd.TabIndex = 67
        '
        'txtplus5vf
        '
        Me.txtplus5vf.AcceptsReturn = True
        Me.txtplus5vf.BackColor = System.Drawing.Color.LightCyan
        Me.txtplus5vf.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtplus5vf.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtplus5vf.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtplus5vf.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtplus5vf.Location = New System.Drawing.Point(15, 59)
        Me.txtplus5vf.MaxLength = 0
        Me.txtplus5vf.Name = "txtplus5vf"
        Me.txtplus5vf.ReadOnly = True
        Me.txtplus5vf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtplus5vf.Size = New System.Drawing.Size(60, 20)
        Me.txtplus5vf.TabIndex = 67
        '
        'txtminus5vf
        '
        Me.txtminus5vf.AcceptsReturn = True
        Me.txtminus5vf.BackColor = System.Drawing.Color.LightCyan
        Me.txtminus5vf.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtminus5vf.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtminus5vf.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtminus5vf.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtminus5vf.Location = New System.Drawing.Point(15, 85)
        Me.txtminus5vf.MaxLength = 0
        Me.txtminus5vf.Name = "txtminus5vf"
        Me.txtminus5vf.ReadOnly = True
        Me.txtminus5vf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtminus5vf.Size = New System.Drawing.Size(60, 20)
        Me.txtminus5vf.TabIndex = 67
        '
        'txtplus15vf
        '
        Me.txtplus15vf.AcceptsReturn = True
        Me.txtplus15vf.BackColor = System.Drawing.Color.LightCyan
        Me.txtplus15vf.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtplus15vf.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtplus15vf.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtplus15vf.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtplus15vf.Location = New System.Drawing.Point(15, 111)
        Me.txtplus15vf.MaxLength = 0
        Me.txtplus15vf.Name = "txtplus15vf"
        Me.txtplus15vf.ReadOnly = True
        Me.txtplus15vf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtplus15vf.Size = New System.Drawing.Size(60, 20)
        Me.txtplus15vf.TabIndex = 67
        '
        'txtminus15vf
        '
        Me.txtminus15vf.AcceptsReturn = True
        Me.txtminus15vf.BackColor = System.Drawing.Color.LightCyan
        Me.txtminus15vf.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtminus15vf.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtminus15vf.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtminus15vf.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtminus15vf.Location = New System.Drawing.Point(15, 137)
        Me.txtminus15vf.MaxLength = 0
        Me.txtminus15vf.Name = "txtminus15vf"
        Me.txtminus15vf.ReadOnly = True
        Me.txtminus15vf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtminus15vf.Size = New System.Drawing.Size(60, 20)
        Me.txtminus15vf.TabIndex = 67
        '
        'txtminus15va
        '
        Me.txtminus15va.AcceptsReturn = True
        Me.txtminus15va.BackColor = System.Drawing.Color.LightCyan
        Me.txtminus15va.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtminus15va.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtminus15va.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtminus15va.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtminus15va.Location = New System.Drawing.Point(20, 137)
        Me.txtminus15va.MaxLength = 0
        Me.txtminus15va.Name = "txtminus15va"
        Me.txtminus15va.ReadOnly = True
        Me.txtminus15va.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtminus15va.Size = New System.Drawing.Size(67, 20)
        Me.txtminus15va.TabIndex = 71
        '
        'txtplus15va
        '
        Me.txtplus15va.AcceptsReturn = True
        Me.txtplus15va.BackColor = System.Drawing.Color.LightCyan
        Me.txtplus15va.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtplus15va.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtplus15va.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtplus15va.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtplus15va.Location = New System.Drawing.Point(20, 111)
        Me.txtplus15va.MaxLength = 0
        Me.txtplus15va.Name = "txtplus15va"
        Me.txtplus15va.ReadOnly = True
        Me.txtplus15va.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtplus15va.Size = New System.Drawing.Size(67, 20)
        Me.txtplus15va.TabIndex = 72
        '
        'txtminus5va
        '
        Me.txtminus5va.AcceptsReturn = True
        Me.txtminus5va.BackColor = System.Drawing.Color.LightCyan
        Me.txtminus5va.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtminus5va.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtminus5va.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtminus5va.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtminus5va.Location = New System.Drawing.Point(20, 85)
        Me.txtminus5va.MaxLength = 0
        Me.txtminus5va.Name = "txtminus5va"
        Me.txtminus5va.ReadOnly = True
        Me.txtminus5va.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtminus5va.Size = New System.Drawing.Size(67, 20)
        Me.txtminus5va.TabIndex = 70
        '
        'txtplus5va
        '
        Me.txtplus5va.AcceptsReturn = True
        Me.txtplus5va.BackColor = System.Drawing.Color.LightCyan
        Me.txtplus5va.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtplus5va.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtplus5va.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtplus5va.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtplus5va.Location = New System.Drawing.Point(20, 59)
        Me.txtplus5va.MaxLength = 0
        Me.txtplus5va.Name = "txtplus5va"
        Me.txtplus5va.ReadOnly = True
        Me.txtplus5va.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtplus5va.Size = New System.Drawing.Size(67, 20)
        Me.txtplus5va.TabIndex = 68
        '
        'txt35vd
        '
        Me.txt35vd.AcceptsReturn = True
        Me.txt35vd.BackColor = System.Drawing.Color.LightCyan
        Me.txt35vd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt35vd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt35vd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt35vd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt35vd.Location = New System.Drawing.Point(20, 33)
        Me.txt35vd.MaxLength = 0
        Me.txt35vd.Name = "txt35vd"
        Me.txt35vd.ReadOnly = True
        Me.txt35vd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt35vd.Size = New System.Drawing.Size(67, 20)
        Me.txt35vd.TabIndex = 69
        '
        'txt35i
        '
        Me.txt35i.AcceptsReturn = True
        Me.txt35i.BackColor = System.Drawing.Color.PaleGreen
        Me.txt35i.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt35i.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt35i.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt35i.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt35i.Location = New System.Drawing.Point(93, 33)
        Me.txt35i.MaxLength = 0
        Me.txt35i.Name = "txt35i"
        Me.txt35i.ReadOnly = True
        Me.txt35i.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt35i.Size = New System.Drawing.Size(67, 20)
        Me.txt35i.TabIndex = 69
        '
        'txtplus5i
        '
        Me.txtplus5i.AcceptsReturn = True
        Me.txtplus5i.BackColor = System.Drawing.Color.PaleGreen
        Me.txtplus5i.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtplus5i.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtplus5i.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtplus5i.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtplus5i.Location = New System.Drawing.Point(93, 59)
        Me.txtplus5i.MaxLength = 0
        Me.txtplus5i.Name = "txtplus5i"
        Me.txtplus5i.ReadOnly = True
        Me.txtplus5i.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtplus5i.Size = New System.Drawing.Size(67, 20)
        Me.txtplus5i.TabIndex = 68
        '
        'txtminus5i
        '
        Me.txtminus5i.AcceptsReturn = True
        Me.txtminus5i.BackColor = System.Drawing.Color.PaleGreen
        Me.txtminus5i.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtminus5i.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtminus5i.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtminus5i.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtminus5i.Location = New System.Drawing.Point(93, 85)
        Me.txtminus5i.MaxLength = 0
        Me.txtminus5i.Name = "txtminus5i"
        Me.txtminus5i.ReadOnly = True
        Me.txtminus5i.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtminus5i.Size = New System.Drawing.Size(67, 20)
        Me.txtminus5i.TabIndex = 70
        '
        'txtplus15i
        '
        Me.txtplus15i.AcceptsReturn = True
        Me.txtplus15i.BackColor = System.Drawing.Color.PaleGreen
        Me.txtplus15i.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtplus15i.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtplus15i.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtplus15i.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtplus15i.Location = New System.Drawing.Point(93, 111)
        Me.txtplus15i.MaxLength = 0
        Me.txtplus15i.Name = "txtplus15i"
        Me.txtplus15i.ReadOnly = True
        Me.txtplus15i.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtplus15i.Size = New System.Drawing.Size(67, 20)
        Me.txtplus15i.TabIndex = 72
        '
        'txtminus15i
        '
        Me.txtminus15i.AcceptsReturn = True
        Me.txtminus15i.BackColor = System.Drawing.Color.PaleGreen
        Me.txtminus15i.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtminus15i.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtminus15i.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtminus15i.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtminus15i.Location = New System.Drawing.Point(93, 137)
        Me.txtminus15i.MaxLength = 0
        Me.txtminus15i.Name = "txtminus15i"
        Me.txtminus15i.ReadOnly = True
        Me.txtminus15i.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtminus15i.Size = New System.Drawing.Size(67, 20)
        Me.txtminus15i.TabIndex = 71
        '
        'txt35p
        '
        Me.txt35p.AcceptsReturn = True
        Me.txt35p.BackColor = System.Drawing.Color.LavenderBlush
        Me.txt35p.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt35p.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt35p.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt35p.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt35p.Location = New System.Drawing.Point(166, 33)
        Me.txt35p.MaxLength = 0
        Me.txt35p.Name = "txt35p"
        Me.txt35p.ReadOnly = True
        Me.txt35p.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt35p.Size = New System.Drawing.Size(67, 20)
        Me.txt35p.TabIndex = 69
        '
        'txtplus5p
        '
        Me.txtplus5p.AcceptsReturn = True
        Me.txtplus5p.BackColor = System.Drawing.Color.LavenderBlush
        Me.txtplus5p.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtplus5p.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtplus5p.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtplus5p.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtplus5p.Location = New System.Drawing.Point(166, 59)
        Me.txtplus5p.MaxLength = 0
        Me.txtplus5p.Name = "txtplus5p"
        Me.txtplus5p.ReadOnly = True
        Me.txtplus5p.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtplus5p.Size = New System.Drawing.Size(67, 20)
        Me.txtplus5p.TabIndex = 68
        '
        'txtminus5p
        '
        Me.txtminus5p.AcceptsReturn = True
        Me.txtminus5p.BackColor = System.Drawing.Color.LavenderBlush
        Me.txtminus5p.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtminus5p.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtminus5p.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtminus5p.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtminus5p.Location = New System.Drawing.Point(166, 85)
        Me.txtminus5p.MaxLength = 0
        Me.txtminus5p.Name = "txtminus5p"
        Me.txtminus5p.ReadOnly = True
        Me.txtminus5p.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtminus5p.Size = New System.Drawing.Size(67, 20)
        Me.txtminus5p.TabIndex = 70
        '
        'txtplus15p
        '
        Me.txtplus15p.AcceptsReturn = True
        Me.txtplus15p.BackColor = System.Drawing.Color.LavenderBlush
        Me.txtplus15p.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtplus15p.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtplus15p.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtplus15p.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtplus15p.Location = New System.Drawing.Point(166, 111)
        Me.txtplus15p.MaxLength = 0
        Me.txtplus15p.Name = "txtplus15p"
        Me.txtplus15p.ReadOnly = True
        Me.txtplus15p.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtplus15p.Size = New System.Drawing.Size(67, 20)
        Me.txtplus15p.TabIndex = 72
        '
        'txtminus15p
        '
        Me.txtminus15p.AcceptsReturn = True
        Me.txtminus15p.BackColor = System.Drawing.Color.LavenderBlush
        Me.txtminus15p.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtminus15p.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtminus15p.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtminus15p.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtminus15p.Location = New System.Drawing.Point(166, 137)
        Me.txtminus15p.MaxLength = 0
        Me.txtminus15p.Name = "txtminus15p"
        Me.txtminus15p.ReadOnly = True
        Me.txtminus15p.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtminus15p.Size = New System.Drawing.Size(67, 20)
        Me.txtminus15p.TabIndex = 71
        '
        'DescriptionDataGridViewTextBoxColumn
        '
        Me.DescriptionDataGridViewTextBoxColumn.DataPropertyName = "Description"
        Me.DescriptionDataGridViewTextBoxColumn.HeaderText = "Description"
        Me.DescriptionDataGridViewTextBoxColumn.Name = "DescriptionDataGridViewTextBoxColumn"
        Me.DescriptionDataGridViewTextBoxColumn.ReadOnly = True
        Me.DescriptionDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'AddressDataGridViewTextBoxColumn
        '
        Me.AddressDataGridViewTextBoxColumn.DataPropertyName = "Address"
        Me.AddressDataGridViewTextBoxColumn.HeaderText = "Address"
        Me.AddressDataGridViewTextBoxColumn.Name = "AddressDataGridViewTextBoxColumn"
        Me.AddressDataGridViewTextBoxColumn.ReadOnly = True
        Me.AddressDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'HexValDataGridViewTextBoxColumn
        '
        Me.HexValDataGridViewTextBoxColumn.DataPropertyName = "HexVal"
        DataGridViewCellStyle2.NullValue = Nothing
        Me.HexValDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle2
        Me.HexValDataGridViewTextBoxColumn.HeaderText = "HexVal"
        Me.HexValDataGridViewTextBoxColumn.Name = "HexValDataGridViewTextBoxColumn"
        Me.HexValDataGridViewTextBoxColumn.ReadOnly = True
        Me.HexValDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CalcValDataGridViewTextBoxColumn
        '
        Me.CalcValDataGridViewTextBoxColumn.DataPropertyName = "CalcVal"
        DataGridViewCellStyle3.Format = "N2"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.CalcValDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle3
        Me.CalcValDataGridViewTextBoxColumn.HeaderText = "CalcVal"
        Me.CalcValDataGridViewTextBoxColumn.Name = "CalcValDataGridViewTextBoxColumn"
        Me.CalcValDataGridViewTextBoxColumn.ReadOnly = True
        Me.CalcValDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ADCRowBindingSource
        '
        Me.ADCRowBindingSource.DataSource = GetType(EvteRen.clsBackPlane.ADCRow)
        '
        'frmBackplane
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(751, 294)
        Me.Controls.Add(Me.tb1)
        Me.Controls.Add(Me.chkAutoRefresh)
        Me.Controls.Add(Me.btnRefresh)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmBackplane"
        Me.Text = "frmBackplane"
        CType(Me.grdVAdc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tb1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.ADCRowBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdVAdc As System.Windows.Forms.DataGridView
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents chkAutoRefresh As System.Windows.Forms.CheckBox
    Friend WithEvents tmrADCRefresh As System.Windows.Forms.Timer
    Friend WithEvents ADCRowBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DescriptionDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AddressDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HexValDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CalcValDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tb1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents txtminus15p As System.Windows.Forms.TextBox
    Public WithEvents txtminus15i As System.Windows.Forms.TextBox
    Public WithEvents txtminus15va As System.Windows.Forms.TextBox
    Public WithEvents txtplus15p As System.Windows.Forms.TextBox
    Public WithEvents txtplus15i As System.Windows.Forms.TextBox
    Public WithEvents txtplus15va As System.Windows.Forms.TextBox
    Public WithEvents txtminus5p As System.Windows.Forms.TextBox
    Public WithEvents txtminus5i As System.Windows.Forms.TextBox
    Public WithEvents txtminus5va As System.Windows.Forms.TextBox
    Public WithEvents txtplus5p As System.Windows.Forms.TextBox
    Public WithEvents txtplus5i As System.Windows.Forms.TextBox
    Public WithEvents txtplus5va As System.Windows.Forms.TextBox
    Public WithEvents txt35p As System.Windows.Forms.TextBox
    Public WithEvents txt35i As System.Windows.Forms.TextBox
    Public WithEvents txt35vd As System.Windows.Forms.TextBox
    Public WithEvents txtminus15vf As System.Windows.Forms.TextBox
    Public WithEvents txtplus15vf As System.Windows.Forms.TextBox
    Public WithEvents txtminus5vf As System.Windows.Forms.TextBox
    Public WithEvents txtplus5vf As System.Windows.Forms.TextBox
    Public WithEvents txtplus5vd As System.Windows.Forms.TextBox
    Public WithEvents txt48p As System.Windows.Forms.TextBox
    Public WithEvents txt48I As System.Windows.Forms.TextBox
    Public WithEvents txt48V As System.Windows.Forms.TextBox
End Class
