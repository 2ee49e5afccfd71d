<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm6xMux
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
    Public WithEvents chk5S_5 As System.Windows.Forms.CheckBox
    Public WithEvents chk5S_4 As System.Windows.Forms.CheckBox
    Public WithEvents chk5S_3 As System.Windows.Forms.CheckBox
    Public WithEvents chk5S_2 As System.Windows.Forms.CheckBox
    Public WithEvents chk5S_1 As System.Windows.Forms.CheckBox
    Public WithEvents chk5S_0 As System.Windows.Forms.CheckBox
    Public WithEvents cmb6xMux As System.Windows.Forms.ComboBox
    Public WithEvents lstFeedback As System.Windows.Forms.ListBox
    Public WithEvents cmdCalibrateAll As System.Windows.Forms.Button
    Public WithEvents cmdDetect6xMux As System.Windows.Forms.Button
    Public WithEvents cmdCheck As System.Windows.Forms.Button
    Public WithEvents cmdHide As System.Windows.Forms.Button
    Public WithEvents optInterface_6 As System.Windows.Forms.RadioButton
    Public WithEvents optInterface_5 As System.Windows.Forms.RadioButton
    Public WithEvents optInterface_4 As System.Windows.Forms.RadioButton
    Public WithEvents optInterface_3 As System.Windows.Forms.RadioButton
    Public WithEvents optInterface_2 As System.Windows.Forms.RadioButton
    Public WithEvents optInterface_1 As System.Windows.Forms.RadioButton
    Public WithEvents optInterface_0 As System.Windows.Forms.RadioButton
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents shpMagnet_1 As System.Windows.Forms.Label
    Public WithEvents shpMagnet_0 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents shpPower_5 As System.Windows.Forms.Label
    Public WithEvents shpON_5 As System.Windows.Forms.Label
    Public WithEvents shpPresent_5 As System.Windows.Forms.Label
    Public WithEvents shpPower_4 As System.Windows.Forms.Label
    Public WithEvents shpON_4 As System.Windows.Forms.Label
    Public WithEvents shpPresent_4 As System.Windows.Forms.Label
    Public WithEvents shpPower_3 As System.Windows.Forms.Label
    Public WithEvents shpON_3 As System.Windows.Forms.Label
    Public WithEvents shpPresent_3 As System.Windows.Forms.Label
    Public WithEvents shpPower_2 As System.Windows.Forms.Label
    Public WithEvents shpON_2 As System.Windows.Forms.Label
    Public WithEvents shpPresent_2 As System.Windows.Forms.Label
    Public WithEvents shpPower_1 As System.Windows.Forms.Label
    Public WithEvents shpON_1 As System.Windows.Forms.Label
    Public WithEvents shpPresent_1 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents shpPower_0 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents shpON_0 As System.Windows.Forms.Label
    Public WithEvents shpPresent_0 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm6xMux))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.shpMagnet_1 = New System.Windows.Forms.Label()
        Me.shpMagnet_0 = New System.Windows.Forms.Label()
        Me.shpPower_5 = New System.Windows.Forms.Label()
        Me.shpON_5 = New System.Windows.Forms.Label()
        Me.shpPresent_5 = New System.Windows.Forms.Label()
        Me.shpPower_4 = New System.Windows.Forms.Label()
        Me.shpON_4 = New System.Windows.Forms.Label()
        Me.shpPresent_4 = New System.Windows.Forms.Label()
        Me.shpPower_3 = New System.Windows.Forms.Label()
        Me.shpON_3 = New System.Windows.Forms.Label()
        Me.shpPresent_3 = New System.Windows.Forms.Label()
        Me.shpPower_2 = New System.Windows.Forms.Label()
        Me.shpON_2 = New System.Windows.Forms.Label()
        Me.shpPresent_2 = New System.Windows.Forms.Label()
        Me.shpPower_1 = New System.Windows.Forms.Label()
        Me.shpON_1 = New System.Windows.Forms.Label()
        Me.shpPresent_1 = New System.Windows.Forms.Label()
        Me.shpPower_0 = New System.Windows.Forms.Label()
        Me.shpON_0 = New System.Windows.Forms.Label()
        Me.shpPresent_0 = New System.Windows.Forms.Label()
        Me.chk5S_5 = New System.Windows.Forms.CheckBox()
        Me.chk5S_4 = New System.Windows.Forms.CheckBox()
        Me.chk5S_3 = New System.Windows.Forms.CheckBox()
        Me.chk5S_2 = New System.Windows.Forms.CheckBox()
        Me.chk5S_1 = New System.Windows.Forms.CheckBox()
        Me.chk5S_0 = New System.Windows.Forms.CheckBox()
        Me.cmb6xMux = New System.Windows.Forms.ComboBox()
        Me.lstFeedback = New System.Windows.Forms.ListBox()
        Me.cmdCalibrateAll = New System.Windows.Forms.Button()
        Me.cmdDetect6xMux = New System.Windows.Forms.Button()
        Me.cmdCheck = New System.Windows.Forms.Button()
        Me.cmdHide = New System.Windows.Forms.Button()
        Me.optInterface_6 = New System.Windows.Forms.RadioButton()
        Me.optInterface_5 = New System.Windows.Forms.RadioButton()
        Me.optInterface_4 = New System.Windows.Forms.RadioButton()
        Me.optInterface_3 = New System.Windows.Forms.RadioButton()
        Me.optInterface_2 = New System.Windows.Forms.RadioButton()
        Me.optInterface_1 = New System.Windows.Forms.RadioButton()
        Me.optInterface_0 = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'shpMagnet_1
        '
        Me.shpMagnet_1.ForeColor = System.Drawing.Color.Green
        Me.shpMagnet_1.Location = New System.Drawing.Point(78, 6)
        Me.shpMagnet_1.Name = "shpMagnet_1"
        Me.shpMagnet_1.Size = New System.Drawing.Size(15, 14)
        Me.shpMagnet_1.TabIndex = 28
        '
        'shpMagnet_0
        '
        Me.shpMagnet_0.AutoSize = True
        Me.shpMagnet_0.BackColor = System.Drawing.SystemColors.Control
        Me.shpMagnet_0.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpMagnet_0.ForeColor = System.Drawing.Color.Green
        Me.shpMagnet_0.Location = New System.Drawing.Point(59, 6)
        Me.shpMagnet_0.Name = "shpMagnet_0"
        Me.shpMagnet_0.Size = New System.Drawing.Size(24, 21)
        Me.shpMagnet_0.TabIndex = 27
        Me.shpMagnet_0.Text = "l"
        '
        'shpPower_5
        '
        Me.shpPower_5.AutoSize = True
        Me.shpPower_5.BackColor = System.Drawing.SystemColors.Control
        Me.shpPower_5.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpPower_5.ForeColor = System.Drawing.Color.Green
        Me.shpPower_5.Location = New System.Drawing.Point(177, 145)
        Me.shpPower_5.Name = "shpPower_5"
        Me.shpPower_5.Size = New System.Drawing.Size(24, 21)
        Me.shpPower_5.TabIndex = 40
        Me.shpPower_5.Text = "l"
        '
        'shpON_5
        '
        Me.shpON_5.AutoSize = True
        Me.shpON_5.BackColor = System.Drawing.SystemColors.Control
        Me.shpON_5.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpON_5.ForeColor = System.Drawing.Color.Blue
        Me.shpON_5.Location = New System.Drawing.Point(145, 145)
        Me.shpON_5.Name = "shpON_5"
        Me.shpON_5.Size = New System.Drawing.Size(24, 21)
        Me.shpON_5.TabIndex = 46
        Me.shpON_5.Text = "l"
        '
        'shpPresent_5
        '
        Me.shpPresent_5.AutoSize = True
        Me.shpPresent_5.BackColor = System.Drawing.SystemColors.Control
        Me.shpPresent_5.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpPresent_5.ForeColor = System.Drawing.Color.Green
        Me.shpPresent_5.Location = New System.Drawing.Point(111, 145)
        Me.shpPresent_5.Name = "shpPresent_5"
        Me.shpPresent_5.Size = New System.Drawing.Size(24, 21)
        Me.shpPresent_5.TabIndex = 34
        Me.shpPresent_5.Text = "l"
        '
        'shpPower_4
        '
        Me.shpPower_4.AutoSize = True
        Me.shpPower_4.BackColor = System.Drawing.SystemColors.Control
        Me.shpPower_4.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpPower_4.ForeColor = System.Drawing.Color.Green
        Me.shpPower_4.Location = New System.Drawing.Point(177, 124)
        Me.shpPower_4.Name = "shpPower_4"
        Me.shpPower_4.Size = New System.Drawing.Size(24, 21)
        Me.shpPower_4.TabIndex = 39
        Me.shpPower_4.Text = "l"
        '
        'shpON_4
        '
        Me.shpON_4.AutoSize = True
        Me.shpON_4.BackColor = System.Drawing.SystemColors.Control
        Me.shpON_4.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpON_4.ForeColor = System.Drawing.Color.Blue
        Me.shpON_4.Location = New System.Drawing.Point(145, 124)
        Me.shpON_4.Name = "shpON_4"
        Me.shpON_4.Size = New System.Drawing.Size(24, 21)
        Me.shpON_4.TabIndex = 45
        Me.shpON_4.Text = "l"
        '
        'shpPresent_4
        '
        Me.shpPresent_4.AutoSize = True
        Me.shpPresent_4.BackColor = System.Drawing.SystemColors.Control
        Me.shpPresent_4.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpPresent_4.ForeColor = System.Drawing.Color.Green
        Me.shpPresent_4.Location = New System.Drawing.Point(111, 124)
        Me.shpPresent_4.Name = "shpPresent_4"
        Me.shpPresent_4.Size = New System.Drawing.Size(24, 21)
        Me.shpPresent_4.TabIndex = 33
        Me.shpPresent_4.Text = "l"
        '
        'shpPower_3
        '
        Me.shpPower_3.AutoSize = True
        Me.shpPower_3.BackColor = System.Drawing.SystemColors.Control
        Me.shpPower_3.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpPower_3.ForeColor = System.Drawing.Color.Green
        Me.shpPower_3.Location = New System.Drawing.Point(177, 104)
        Me.shpPower_3.Name = "shpPower_3"
        Me.shpPower_3.Size = New System.Drawing.Size(24, 21)
        Me.shpPower_3.TabIndex = 38
        Me.shpPower_3.Text = "l"
        '
        'shpON_3
        '
        Me.shpON_3.AutoSize = True
        Me.shpON_3.BackColor = System.Drawing.SystemColors.Control
        Me.shpON_3.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpON_3.ForeColor = System.Drawing.Color.Blue
        Me.shpON_3.Location = New System.Drawing.Point(145, 104)
        Me.shpON_3.Name = "shpON_3"
        Me.shpON_3.Size = New System.Drawing.Size(24, 21)
        Me.shpON_3.TabIndex = 44
        Me.shpON_3.Text = "l"
        '
        'shpPresent_3
        '
        Me.shpPresent_3.AutoSize = True
        Me.shpPresent_3.BackColor = System.Drawing.SystemColors.Control
        Me.shpPresent_3.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpPresent_3.ForeColor = System.Drawing.Color.Green
        Me.shpPresent_3.Location = New System.Drawing.Point(111, 104)
        Me.shpPresent_3.Name = "shpPresent_3"
        Me.shpPresent_3.Size = New System.Drawing.Size(24, 21)
        Me.shpPresent_3.TabIndex = 32
        Me.shpPresent_3.Text = "l"
        '
        'shpPower_2
        '
        Me.shpPower_2.AutoSize = True
        Me.shpPower_2.BackColor = System.Drawing.SystemColors.Control
        Me.shpPower_2.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpPower_2.ForeColor = System.Drawing.Color.Green
        Me.shpPower_2.Location = New System.Drawing.Point(177, 84)
        Me.shpPower_2.Name = "shpPower_2"
        Me.shpPower_2.Size = New System.Drawing.Size(24, 21)
        Me.shpPower_2.TabIndex = 37
        Me.shpPower_2.Text = "l"
        '
        'shpON_2
        '
        Me.shpON_2.AutoSize = True
        Me.shpON_2.BackColor = System.Drawing.SystemColors.Control
        Me.shpON_2.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpON_2.ForeColor = System.Drawing.Color.Blue
        Me.shpON_2.Location = New System.Drawing.Point(145, 84)
        Me.shpON_2.Name = "shpON_2"
        Me.shpON_2.Size = New System.Drawing.Size(24, 21)
        Me.shpON_2.TabIndex = 43
        Me.shpON_2.Text = "l"
        '
        'shpPresent_2
        '
        Me.shpPresent_2.AutoSize = True
        Me.shpPresent_2.BackColor = System.Drawing.SystemColors.Control
        Me.shpPresent_2.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpPresent_2.ForeColor = System.Drawing.Color.Green
        Me.shpPresent_2.Location = New System.Drawing.Point(111, 84)
        Me.shpPresent_2.Name = "shpPresent_2"
        Me.shpPresent_2.Size = New System.Drawing.Size(24, 21)
        Me.shpPresent_2.TabIndex = 31
        Me.shpPresent_2.Text = "l"
        '
        'shpPower_1
        '
        Me.shpPower_1.AutoSize = True
        Me.shpPower_1.BackColor = System.Drawing.SystemColors.Control
        Me.shpPower_1.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpPower_1.ForeColor = System.Drawing.Color.Green
        Me.shpPower_1.Location = New System.Drawing.Point(177, 65)
        Me.shpPower_1.Name = "shpPower_1"
        Me.shpPower_1.Size = New System.Drawing.Size(24, 21)
        Me.shpPower_1.TabIndex = 36
        Me.shpPower_1.Text = "l"
        '
        'shpON_1
        '
        Me.shpON_1.AutoSize = True
        Me.shpON_1.BackColor = System.Drawing.SystemColors.Control
        Me.shpON_1.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpON_1.ForeColor = System.Drawing.Color.Blue
        Me.shpON_1.Location = New System.Drawing.Point(145, 65)
        Me.shpON_1.Name = "shpON_1"
        Me.shpON_1.Size = New System.Drawing.Size(24, 21)
        Me.shpON_1.TabIndex = 42
        Me.shpON_1.Text = "l"
        '
        'shpPresent_1
        '
        Me.shpPresent_1.AutoSize = True
        Me.shpPresent_1.BackColor = System.Drawing.SystemColors.Control
        Me.shpPresent_1.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpPresent_1.ForeColor = System.Drawing.Color.Green
        Me.shpPresent_1.Location = New System.Drawing.Point(111, 65)
        Me.shpPresent_1.Name = "shpPresent_1"
        Me.shpPresent_1.Size = New System.Drawing.Size(24, 21)
        Me.shpPresent_1.TabIndex = 30
        Me.shpPresent_1.Text = "l"
        '
        'shpPower_0
        '
        Me.shpPower_0.AutoSize = True
        Me.shpPower_0.BackColor = System.Drawing.SystemColors.Control
        Me.shpPower_0.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpPower_0.ForeColor = System.Drawing.Color.Green
        Me.shpPower_0.Location = New System.Drawing.Point(177, 46)
        Me.shpPower_0.Name = "shpPower_0"
        Me.shpPower_0.Size = New System.Drawing.Size(24, 21)
        Me.shpPower_0.TabIndex = 35
        Me.shpPower_0.Text = "l"
        '
        'shpON_0
        '
        Me.shpON_0.AutoSize = True
        Me.shpON_0.BackColor = System.Drawing.SystemColors.Control
        Me.shpON_0.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpON_0.ForeColor = System.Drawing.Color.Blue
        Me.shpON_0.Location = New System.Drawing.Point(145, 46)
        Me.shpON_0.Name = "shpON_0"
        Me.shpON_0.Size = New System.Drawing.Size(24, 21)
        Me.shpON_0.TabIndex = 41
        Me.shpON_0.Text = "l"
        '
        'shpPresent_0
        '
        Me.shpPresent_0.AutoSize = True
        Me.shpPresent_0.BackColor = System.Drawing.SystemColors.Control
        Me.shpPresent_0.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpPresent_0.ForeColor = System.Drawing.Color.Green
        Me.shpPresent_0.Location = New System.Drawing.Point(111, 46)
        Me.shpPresent_0.Name = "shpPresent_0"
        Me.shpPresent_0.Size = New System.Drawing.Size(24, 21)
        Me.shpPresent_0.TabIndex = 29
        Me.shpPresent_0.Text = "l"
        '
        'chk5S_5
        '
        Me.chk5S_5.AutoSize = True
        Me.chk5S_5.BackColor = System.Drawing.SystemColors.Control
        Me.chk5S_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk5S_5.Location = New System.Drawing.Point(209, 150)
        Me.chk5S_5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chk5S_5.Name = "chk5S_5"
        Me.chk5S_5.Size = New System.Drawing.Size(15, 14)
        Me.chk5S_5.TabIndex = 25
        Me.chk5S_5.Tag = "5"
        Me.chk5S_5.UseVisualStyleBackColor = False
        '
        'chk5S_4
        '
        Me.chk5S_4.AutoSize = True
        Me.chk5S_4.BackColor = System.Drawing.SystemColors.Control
        Me.chk5S_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk5S_4.Location = New System.Drawing.Point(209, 128)
        Me.chk5S_4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chk5S_4.Name = "chk5S_4"
        Me.chk5S_4.Size = New System.Drawing.Size(15, 14)
        Me.chk5S_4.TabIndex = 24
        Me.chk5S_4.Tag = "4"
        Me.chk5S_4.UseVisualStyleBackColor = False
        '
        'chk5S_3
        '
        Me.chk5S_3.AutoSize = True
        Me.chk5S_3.BackColor = System.Drawing.SystemColors.Control
        Me.chk5S_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk5S_3.Location = New System.Drawing.Point(209, 109)
        Me.chk5S_3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chk5S_3.Name = "chk5S_3"
        Me.chk5S_3.Size = New System.Drawing.Size(15, 14)
        Me.chk5S_3.TabIndex = 23
        Me.chk5S_3.Tag = "3"
        Me.chk5S_3.UseVisualStyleBackColor = False
        '
        'chk5S_2
        '
        Me.chk5S_2.AutoSize = True
        Me.chk5S_2.BackColor = System.Drawing.SystemColors.Control
        Me.chk5S_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk5S_2.Location = New System.Drawing.Point(209, 88)
        Me.chk5S_2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chk5S_2.Name = "chk5S_2"
        Me.chk5S_2.Size = New System.Drawing.Size(15, 14)
        Me.chk5S_2.TabIndex = 22
        Me.chk5S_2.Tag = "2"
        Me.chk5S_2.UseVisualStyleBackColor = False
        '
        'chk5S_1
        '
        Me.chk5S_1.AutoSize = True
        Me.chk5S_1.BackColor = System.Drawing.SystemColors.Control
        Me.chk5S_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk5S_1.Location = New System.Drawing.Point(209, 67)
        Me.chk5S_1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chk5S_1.Name = "chk5S_1"
        Me.chk5S_1.Size = New System.Drawing.Size(15, 14)
        Me.chk5S_1.TabIndex = 21
        Me.chk5S_1.Tag = "1"
        Me.chk5S_1.UseVisualStyleBackColor = False
        '
        'chk5S_0
        '
        Me.chk5S_0.AutoSize = True
        Me.chk5S_0.BackColor = System.Drawing.SystemColors.Control
        Me.chk5S_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk5S_0.Location = New System.Drawing.Point(209, 44)
        Me.chk5S_0.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chk5S_0.Name = "chk5S_0"
        Me.chk5S_0.Size = New System.Drawing.Size(15, 14)
        Me.chk5S_0.TabIndex = 20
        Me.chk5S_0.Tag = "0"
        Me.chk5S_0.UseVisualStyleBackColor = False
        '
        'cmb6xMux
        '
        Me.cmb6xMux.BackColor = System.Drawing.SystemColors.Window
        Me.cmb6xMux.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb6xMux.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmb6xMux.Items.AddRange(New Object() {"Intrf #1", "Intrf #2", "Intrf #3", "Intrf #4", "Intrf #5", "Intrf #6", "MUX (intrf #1)"})
        Me.cmb6xMux.Location = New System.Drawing.Point(415, 188)
        Me.cmb6xMux.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmb6xMux.Name = "cmb6xMux"
        Me.cmb6xMux.Size = New System.Drawing.Size(80, 21)
        Me.cmb6xMux.TabIndex = 18
        '
        'lstFeedback
        '
        Me.lstFeedback.BackColor = System.Drawing.SystemColors.Window
        Me.lstFeedback.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstFeedback.Location = New System.Drawing.Point(238, 62)
        Me.lstFeedback.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lstFeedback.Name = "lstFeedback"
        Me.lstFeedback.Size = New System.Drawing.Size(259, 108)
        Me.lstFeedback.TabIndex = 17
        '
        'cmdCalibrateAll
        '
        Me.cmdCalibrateAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCalibrateAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCalibrateAll.Location = New System.Drawing.Point(237, 24)
        Me.cmdCalibrateAll.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdCalibrateAll.Name = "cmdCalibrateAll"
        Me.cmdCalibrateAll.Size = New System.Drawing.Size(258, 30)
        Me.cmdCalibrateAll.TabIndex = 16
        Me.cmdCalibrateAll.Text = "Calibrate All"
        Me.cmdCalibrateAll.UseVisualStyleBackColor = True
        '
        'cmdDetect6xMux
        '
        Me.cmdDetect6xMux.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDetect6xMux.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDetect6xMux.Location = New System.Drawing.Point(10, 205)
        Me.cmdDetect6xMux.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdDetect6xMux.Name = "cmdDetect6xMux"
        Me.cmdDetect6xMux.Size = New System.Drawing.Size(193, 27)
        Me.cmdDetect6xMux.TabIndex = 15
        Me.cmdDetect6xMux.Text = "Detect"
        Me.cmdDetect6xMux.UseVisualStyleBackColor = True
        '
        'cmdCheck
        '
        Me.cmdCheck.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCheck.Location = New System.Drawing.Point(110, 164)
        Me.cmdCheck.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdCheck.Name = "cmdCheck"
        Me.cmdCheck.Size = New System.Drawing.Size(87, 25)
        Me.cmdCheck.TabIndex = 14
        Me.cmdCheck.Text = "Refresh"
        Me.cmdCheck.UseVisualStyleBackColor = True
        '
        'cmdHide
        '
        Me.cmdHide.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHide.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHide.Location = New System.Drawing.Point(417, 211)
        Me.cmdHide.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmdHide.Name = "cmdHide"
        Me.cmdHide.Size = New System.Drawing.Size(78, 33)
        Me.cmdHide.TabIndex = 13
        Me.cmdHide.Text = "Close"
        Me.cmdHide.UseVisualStyleBackColor = True
        '
        'optInterface_6
        '
        Me.optInterface_6.BackColor = System.Drawing.SystemColors.Control
        Me.optInterface_6.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optInterface_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInterface_6.Location = New System.Drawing.Point(3, 167)
        Me.optInterface_6.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.optInterface_6.Name = "optInterface_6"
        Me.optInterface_6.Size = New System.Drawing.Size(85, 19)
        Me.optInterface_6.TabIndex = 11
        Me.optInterface_6.TabStop = True
        Me.optInterface_6.Text = "MUX"
        Me.optInterface_6.UseVisualStyleBackColor = False
        '
        'optInterface_5
        '
        Me.optInterface_5.BackColor = System.Drawing.SystemColors.Control
        Me.optInterface_5.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optInterface_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInterface_5.Location = New System.Drawing.Point(3, 143)
        Me.optInterface_5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.optInterface_5.Name = "optInterface_5"
        Me.optInterface_5.Size = New System.Drawing.Size(85, 19)
        Me.optInterface_5.TabIndex = 10
        Me.optInterface_5.TabStop = True
        Me.optInterface_5.Text = "Interface #6"
        Me.optInterface_5.UseVisualStyleBackColor = False
        '
        'optInterface_4
        '
        Me.optInterface_4.BackColor = System.Drawing.SystemColors.Control
        Me.optInterface_4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optInterface_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInterface_4.Location = New System.Drawing.Point(3, 122)
        Me.optInterface_4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.optInterface_4.Name = "optInterface_4"
        Me.optInterface_4.Size = New System.Drawing.Size(85, 19)
        Me.optInterface_4.TabIndex = 9
        Me.optInterface_4.TabStop = True
        Me.optInterface_4.Text = "Interface #5"
        Me.optInterface_4.UseVisualStyleBackColor = False
        '
        'optInterface_3
        '
        Me.optInterface_3.BackColor = System.Drawing.SystemColors.Control
        Me.optInterface_3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optInterface_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInterface_3.Location = New System.Drawing.Point(3, 102)
        Me.optInterface_3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.optInterface_3.Name = "optInterface_3"
        Me.optInterface_3.Size = New System.Drawing.Size(85, 19)
        Me.optInterface_3.TabIndex = 8
        Me.optInterface_3.TabStop = True
        Me.optInterface_3.Text = "Interface #4"
        Me.optInterface_3.UseVisualStyleBackColor = False
        '
        'optInterface_2
        '
        Me.optInterface_2.BackColor = System.Drawing.SystemColors.Control
        Me.optInterface_2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optInterface_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInterface_2.Location = New System.Drawing.Point(3, 83)
        Me.optInterface_2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.optInterface_2.Name = "optInterface_2"
        Me.optInterface_2.Size = New System.Drawing.Size(85, 19)
        Me.optInterface_2.TabIndex = 7
        Me.optInterface_2.TabStop = True
        Me.optInterface_2.Text = "Interface #3"
        Me.optInterface_2.UseVisualStyleBackColor = False
        '
        'optInterface_1
        '
        Me.optInterface_1.BackColor = System.Drawing.SystemColors.Control
        Me.optInterface_1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optInterface_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInterface_1.Location = New System.Drawing.Point(3, 63)
        Me.optInterface_1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.optInterface_1.Name = "optInterface_1"
        Me.optInterface_1.Size = New System.Drawing.Size(85, 19)
        Me.optInterface_1.TabIndex = 6
        Me.optInterface_1.TabStop = True
        Me.optInterface_1.Text = "Interface #2"
        Me.optInterface_1.UseVisualStyleBackColor = False
        '
        'optInterface_0
        '
        Me.optInterface_0.BackColor = System.Drawing.SystemColors.Control
        Me.optInterface_0.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optInterface_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInterface_0.Location = New System.Drawing.Point(3, 46)
        Me.optInterface_0.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.optInterface_0.Name = "optInterface_0"
        Me.optInterface_0.Size = New System.Drawing.Size(85, 19)
        Me.optInterface_0.TabIndex = 4
        Me.optInterface_0.TabStop = True
        Me.optInterface_0.Text = "Interface #1"
        Me.optInterface_0.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(207, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 13)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "+5S"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(339, 191)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(82, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Select Interface"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(5, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Magnet"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(65, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Current"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(168, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Power"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(146, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "ON"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(105, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Detect"
        '
        'frm6xMux
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(500, 247)
        Me.Controls.Add(Me.chk5S_5)
        Me.Controls.Add(Me.chk5S_4)
        Me.Controls.Add(Me.chk5S_3)
        Me.Controls.Add(Me.chk5S_2)
        Me.Controls.Add(Me.chk5S_1)
        Me.Controls.Add(Me.chk5S_0)
        Me.Controls.Add(Me.cmb6xMux)
        Me.Controls.Add(Me.lstFeedback)
        Me.Controls.Add(Me.cmdCalibrateAll)
        Me.Controls.Add(Me.cmdDetect6xMux)
        Me.Controls.Add(Me.cmdCheck)
        Me.Controls.Add(Me.cmdHide)
        Me.Controls.Add(Me.optInterface_6)
        Me.Controls.Add(Me.optInterface_5)
        Me.Controls.Add(Me.optInterface_4)
        Me.Controls.Add(Me.optInterface_3)
        Me.Controls.Add(Me.optInterface_2)
        Me.Controls.Add(Me.optInterface_1)
        Me.Controls.Add(Me.optInterface_0)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.shpMagnet_0)
        Me.Controls.Add(Me.shpMagnet_1)
        Me.Controls.Add(Me.shpPresent_0)
        Me.Controls.Add(Me.shpPresent_1)
        Me.Controls.Add(Me.shpPresent_2)
        Me.Controls.Add(Me.shpPresent_3)
        Me.Controls.Add(Me.shpPresent_4)
        Me.Controls.Add(Me.shpPresent_5)
        Me.Controls.Add(Me.shpPower_0)
        Me.Controls.Add(Me.shpPower_1)
        Me.Controls.Add(Me.shpPower_2)
        Me.Controls.Add(Me.shpPower_3)
        Me.Controls.Add(Me.shpPower_4)
        Me.Controls.Add(Me.shpPower_5)
        Me.Controls.Add(Me.shpON_0)
        Me.Controls.Add(Me.shpON_1)
        Me.Controls.Add(Me.shpON_2)
        Me.Controls.Add(Me.shpON_3)
        Me.Controls.Add(Me.shpON_4)
        Me.Controls.Add(Me.shpON_5)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "frm6xMux"
        Me.Text = "6xMux Diag"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
