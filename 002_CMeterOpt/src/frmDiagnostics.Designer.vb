<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiagnostics
#Region "Windows Forms Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New() 
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
        PostInit()
        AddHandler _txtCableOffs_3.Leave, AddressOf txtCableOffs_Leave
        AddHandler _txtCableOffs_2.Leave, AddressOf txtCableOffs_Leave
        AddHandler _txtCableOffs_1.Leave, AddressOf txtCableOffs_Leave
        AddHandler _txtCableOffs_0.Leave, AddressOf txtCableOffs_Leave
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
    Public WithEvents cmdMeasure As System.Windows.Forms.Button
    Public WithEvents _txtCapHex_0 As System.Windows.Forms.TextBox
    Public WithEvents _txtCapDec_0 As System.Windows.Forms.TextBox
    Public WithEvents _txtRHex_0 As System.Windows.Forms.TextBox
    Public WithEvents _txtRDec_0 As System.Windows.Forms.TextBox
    Public WithEvents txtCCoef As System.Windows.Forms.TextBox
    Public WithEvents txtRCoef As System.Windows.Forms.TextBox
    Public WithEvents _txtCapHex_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtCapDec_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtRHex_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtRDec_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtCapHex_2 As System.Windows.Forms.TextBox
    Public WithEvents _txtCapDec_2 As System.Windows.Forms.TextBox
    Public WithEvents _txtRHex_2 As System.Windows.Forms.TextBox
    Public WithEvents _txtRDec_2 As System.Windows.Forms.TextBox
    Public WithEvents _txtCapHex_3 As System.Windows.Forms.TextBox
    Public WithEvents _txtCapDec_3 As System.Windows.Forms.TextBox
    Public WithEvents _txtRHex_3 As System.Windows.Forms.TextBox
    Public WithEvents _txtRDec_3 As System.Windows.Forms.TextBox
    Public WithEvents _txtCapHex_4 As System.Windows.Forms.TextBox
    Public WithEvents _txtCapDec_4 As System.Windows.Forms.TextBox
    Public WithEvents _txtRHex_4 As System.Windows.Forms.TextBox
    Public WithEvents _txtRDec_4 As System.Windows.Forms.TextBox
    Public WithEvents chkDivByC As System.Windows.Forms.CheckBox
    Public WithEvents txtCOffs As System.Windows.Forms.TextBox
    Public WithEvents txtROffs As System.Windows.Forms.TextBox
    Public WithEvents cmdCalibrateCap As System.Windows.Forms.Button
    Public WithEvents cmdZeroOut As System.Windows.Forms.Button
    Public WithEvents _txtCableOffs_3 As System.Windows.Forms.TextBox
    Public WithEvents _txtCableOffs_2 As System.Windows.Forms.TextBox
    Public WithEvents _txtCableOffs_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtCableOffs_0 As System.Windows.Forms.TextBox
    Public WithEvents _txtCapOffset_0 As System.Windows.Forms.TextBox
    Public WithEvents _txtCapOffset_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtCapOffset_2 As System.Windows.Forms.TextBox
    Public WithEvents _txtCapOffset_3 As System.Windows.Forms.TextBox
    Public WithEvents _lblCapChan_0 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents lblCapCoef As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents _lblCapChan_1 As System.Windows.Forms.Label
    Public WithEvents _lblCapChan_2 As System.Windows.Forms.Label
    Public WithEvents _lblCapChan_3 As System.Windows.Forms.Label
    Public WithEvents _lblCapChan_4 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblCapCableOffset As System.Windows.Forms.Label
    Public WithEvents lblParasiticCap As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiagnostics))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdMeasure = New System.Windows.Forms.Button
        Me._txtCapHex_0 = New System.Windows.Forms.TextBox
        Me._txtCapDec_0 = New System.Windows.Forms.TextBox
        Me._txtRHex_0 = New System.Windows.Forms.TextBox
        Me._txtRDec_0 = New System.Windows.Forms.TextBox
        Me.txtCCoef = New System.Windows.Forms.TextBox
        Me.txtRCoef = New System.Windows.Forms.TextBox
        Me._txtCapHex_1 = New System.Windows.Forms.TextBox
        Me._txtCapDec_1 = New System.Windows.Forms.TextBox
        Me._txtRHex_1 = New System.Windows.Forms.TextBox
        Me._txtRDec_1 = New System.Windows.Forms.TextBox
        Me._txtCapHex_2 = New System.Windows.Forms.TextBox
        Me._txtCapDec_2 = New System.Windows.Forms.TextBox
        Me._txtRHex_2 = New System.Windows.Forms.TextBox
        Me._txtRDec_2 = New System.Windows.Forms.TextBox
        Me._txtCapHex_3 = New System.Windows.Forms.TextBox
        Me._txtCapDec_3 = New System.Windows.Forms.TextBox
        Me._txtRHex_3 = New System.Windows.Forms.TextBox
        Me._txtRDec_3 = New System.Windows.Forms.TextBox
        Me._txtCapHex_4 = New System.Windows.Forms.TextBox
        Me._txtCapDec_4 = New System.Windows.Forms.TextBox
        Me._txtRHex_4 = New System.Windows.Forms.TextBox
        Me._txtRDec_4 = New System.Windows.Forms.TextBox
        Me.chkDivByC = New System.Windows.Forms.CheckBox
        Me.txtCOffs = New System.Windows.Forms.TextBox
        Me.txtROffs = New System.Windows.Forms.TextBox
        Me.cmdCalibrateCap = New System.Windows.Forms.Button
        Me.cmdZeroOut = New System.Windows.Forms.Button
        Me._txtCableOffs_3 = New System.Windows.Forms.TextBox
        Me._txtCableOffs_2 = New System.Windows.Forms.TextBox
        Me._txtCableOffs_1 = New System.Windows.Forms.TextBox
        Me._txtCableOffs_0 = New System.Windows.Forms.TextBox
        Me._txtCapOffset_0 = New System.Windows.Forms.TextBox
        Me._txtCapOffset_1 = New System.Windows.Forms.TextBox
        Me._txtCapOffset_2 = New System.Windows.Forms.TextBox
        Me._txtCapOffset_3 = New System.Windows.Forms.TextBox
        Me._lblCapChan_0 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblCapCoef = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me._lblCapChan_1 = New System.Windows.Forms.Label
        Me._lblCapChan_2 = New System.Windows.Forms.Label
        Me._lblCapChan_3 = New System.Windows.Forms.Label
        Me._lblCapChan_4 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblCapCableOffset = New System.Windows.Forms.Label
        Me.lblParasiticCap = New System.Windows.Forms.Label
        Me.rMenu = New DorsaRen.RegisterCTRLMenu
        Me.SuspendLayout()
        '
        'cmdMeasure
        '
        Me.cmdMeasure.Location = New System.Drawing.Point(0, 13)
        Me.cmdMeasure.Name = "cmdMeasure"
        Me.cmdMeasure.Size = New System.Drawing.Size(93, 34)
        Me.cmdMeasure.TabIndex = 35
        Me.cmdMeasure.Text = "Measure"
        Me.cmdMeasure.UseVisualStyleBackColor = True
        '
        '_txtCapHex_0
        '
        Me._txtCapHex_0.AcceptsReturn = True
        Me._txtCapHex_0.Location = New System.Drawing.Point(126, 15)
        Me._txtCapHex_0.Name = "_txtCapHex_0"
        Me._txtCapHex_0.Size = New System.Drawing.Size(57, 20)
        Me._txtCapHex_0.TabIndex = 34
        Me._txtCapHex_0.Text = "FFFF FFFF"
        '
        '_txtCapDec_0
        '
        Me._txtCapDec_0.AcceptsReturn = True
        Me._txtCapDec_0.Location = New System.Drawing.Point(186, 15)
        Me._txtCapDec_0.Name = "_txtCapDec_0"
        Me._txtCapDec_0.Size = New System.Drawing.Size(59, 20)
        Me._txtCapDec_0.TabIndex = 33
        Me._txtCapDec_0.Text = "Text1"
        '
        '_txtRHex_0
        '
        Me._txtRHex_0.AcceptsReturn = True
        Me._txtRHex_0.Location = New System.Drawing.Point(250, 15)
        Me._txtRHex_0.Name = "_txtRHex_0"
        Me._txtRHex_0.Size = New System.Drawing.Size(47, 20)
        Me._txtRHex_0.TabIndex = 32
        Me._txtRHex_0.Text = "FF FFFF"
        '
        '_txtRDec_0
        '
        Me._txtRDec_0.AcceptsReturn = True
        Me._txtRDec_0.Location = New System.Drawing.Point(310, 15)
        Me._txtRDec_0.Name = "_txtRDec_0"
        Me._txtRDec_0.Size = New System.Drawing.Size(89, 20)
        Me._txtRDec_0.TabIndex = 31
        Me._txtRDec_0.Text = "Text1"
        '
        'txtCCoef
        '
        Me.txtCCoef.AcceptsReturn = True
        Me.txtCCoef.Location = New System.Drawing.Point(574, 13)
        Me.txtCCoef.Name = "txtCCoef"
        Me.txtCCoef.Size = New System.Drawing.Size(53, 20)
        Me.txtCCoef.TabIndex = 30
        Me.txtCCoef.Text = "1"
        '
        'txtRCoef
        '
        Me.txtRCoef.AcceptsReturn = True
        Me.txtRCoef.Location = New System.Drawing.Point(574, 33)
        Me.txtRCoef.Name = "txtRCoef"
        Me.txtRCoef.Size = New System.Drawing.Size(53, 20)
        Me.txtRCoef.TabIndex = 29
        Me.txtRCoef.Text = "1"
        '
        '_txtCapHex_1
        '
        Me._txtCapHex_1.AcceptsReturn = True
        Me._txtCapHex_1.Location = New System.Drawing.Point(126, 35)
        Me._txtCapHex_1.Name = "_txtCapHex_1"
        Me._txtCapHex_1.Size = New System.Drawing.Size(57, 20)
        Me._txtCapHex_1.TabIndex = 28
        Me._txtCapHex_1.Text = "Text1"
        '
        '_txtCapDec_1
        '
        Me._txtCapDec_1.AcceptsReturn = True
        Me._txtCapDec_1.Location = New System.Drawing.Point(186, 35)
        Me._txtCapDec_1.Name = "_txtCapDec_1"
        Me._txtCapDec_1.Size = New System.Drawing.Size(59, 20)
        Me._txtCapDec_1.TabIndex = 27
        Me._txtCapDec_1.Text = "Text1"
        '
        '_txtRHex_1
        '
        Me._txtRHex_1.AcceptsReturn = True
        Me._txtRHex_1.Location = New System.Drawing.Point(250, 35)
        Me._txtRHex_1.Name = "_txtRHex_1"
        Me._txtRHex_1.Size = New System.Drawing.Size(47, 20)
        Me._txtRHex_1.TabIndex = 26
        Me._txtRHex_1.Text = "Text1"
        '
        '_txtRDec_1
        '
        Me._txtRDec_1.AcceptsReturn = True
        Me._txtRDec_1.Location = New System.Drawing.Point(310, 35)
        Me._txtRDec_1.Name = "_txtRDec_1"
        Me._txtRDec_1.Size = New System.Drawing.Size(89, 20)
        Me._txtRDec_1.TabIndex = 25
        Me._txtRDec_1.Text = "Text1"
        '
        '_txtCapHex_2
        '
        Me._txtCapHex_2.AcceptsReturn = True
        Me._txtCapHex_2.Location = New System.Drawing.Point(126, 55)
        Me._txtCapHex_2.Name = "_txtCapHex_2"
        Me._txtCapHex_2.Size = New System.Drawing.Size(57, 20)
        Me._txtCapHex_2.TabIndex = 24
        Me._txtCapHex_2.Text = "Text1"
        '
        '_txtCapDec_2
        '
        Me._txtCapDec_2.AcceptsReturn = True
        Me._txtCapDec_2.Location = New System.Drawing.Point(186, 55)
        Me._txtCapDec_2.Name = "_txtCapDec_2"
        Me._txtCapDec_2.Size = New System.Drawing.Size(59, 20)
        Me._txtCapDec_2.TabIndex = 23
        Me._txtCapDec_2.Text = "Text1"
        '
        '_txtRHex_2
        '
        Me._txtRHex_2.AcceptsReturn = True
        Me._txtRHex_2.Location = New System.Drawing.Point(250, 55)
        Me._txtRHex_2.Name = "_txtRHex_2"
        Me._txtRHex_2.Size = New System.Drawing.Size(47, 20)
        Me._txtRHex_2.TabIndex = 22
        Me._txtRHex_2.Text = "Text1"
        '
        '_txtRDec_2
        '
        Me._txtRDec_2.AcceptsReturn = True
        Me._txtRDec_2.Location = New System.Drawing.Point(310, 55)
        Me._txtRDec_2.Name = "_txtRDec_2"
        Me._txtRDec_2.Size = New System.Drawing.Size(89, 20)
        Me._txtRDec_2.TabIndex = 21
        Me._txtRDec_2.Text = "Text1"
        '
        '_txtCapHex_3
        '
        Me._txtCapHex_3.AcceptsReturn = True
        Me._txtCapHex_3.Location = New System.Drawing.Point(126, 75)
        Me._txtCapHex_3.Name = "_txtCapHex_3"
        Me._txtCapHex_3.Size = New System.Drawing.Size(57, 20)
        Me._txtCapHex_3.TabIndex = 20
        Me._txtCapHex_3.Text = "Text1"
        '
        '_txtCapDec_3
        '
        Me._txtCapDec_3.AcceptsReturn = True
        Me._txtCapDec_3.Location = New System.Drawing.Point(186, 75)
        Me._txtCapDec_3.Name = "_txtCapDec_3"
        Me._txtCapDec_3.Size = New System.Drawing.Size(59, 20)
        Me._txtCapDec_3.TabIndex = 19
        Me._txtCapDec_3.Text = "Text1"
        '
        '_txtRHex_3
        '
        Me._txtRHex_3.AcceptsReturn = True
        Me._txtRHex_3.Location = New System.Drawing.Point(250, 75)
        Me._txtRHex_3.Name = "_txtRHex_3"
        Me._txtRHex_3.Size = New System.Drawing.Size(47, 20)
        Me._txtRHex_3.TabIndex = 18
        Me._txtRHex_3.Text = "Text1"
        '
        '_txtRDec_3
        '
        Me._txtRDec_3.AcceptsReturn = True
        Me._txtRDec_3.Location = New System.Drawing.Point(310, 75)
        Me._txtRDec_3.Name = "_txtRDec_3"
        Me._txtRDec_3.Size = New System.Drawing.Size(89, 20)
        Me._txtRDec_3.TabIndex = 17
        Me._txtRDec_3.Text = "Text1"
        '
        '_txtCapHex_4
        '
        Me._txtCapHex_4.AcceptsReturn = True
        Me._txtCapHex_4.Location = New System.Drawing.Point(126, 95)
        Me._txtCapHex_4.Name = "_txtCapHex_4"
        Me._txtCapHex_4.Size = New System.Drawing.Size(57, 20)
        Me._txtCapHex_4.TabIndex = 16
        Me._txtCapHex_4.Text = "Text1"
        '
        '_txtCapDec_4
        '
        Me._txtCapDec_4.AcceptsReturn = True
        Me._txtCapDec_4.Location = New System.Drawing.Point(186, 95)
        Me._txtCapDec_4.Name = "_txtCapDec_4"
        Me._txtCapDec_4.Size = New System.Drawing.Size(59, 20)
        Me._txtCapDec_4.TabIndex = 15
        Me._txtCapDec_4.Text = "Text1"
        '
        '_txtRHex_4
        '
        Me._txtRHex_4.AcceptsReturn = True
        Me._txtRHex_4.Location = New System.Drawing.Point(250, 95)
        Me._txtRHex_4.Name = "_txtRHex_4"
        Me._txtRHex_4.Size = New System.Drawing.Size(47, 20)
        Me._txtRHex_4.TabIndex = 14
        Me._txtRHex_4.Text = "Text1"
        '
        '_txtRDec_4
        '
        Me._txtRDec_4.AcceptsReturn = True
        Me._txtRDec_4.Location = New System.Drawing.Point(310, 95)
        Me._txtRDec_4.Name = "_txtRDec_4"
        Me._txtRDec_4.Size = New System.Drawing.Size(89, 20)
        Me._txtRDec_4.TabIndex = 13
        Me._txtRDec_4.Text = "Text1"
        '
        'chkDivByC
        '
        Me.chkDivByC.Checked = True
        Me.chkDivByC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDivByC.Location = New System.Drawing.Point(6, 54)
        Me.chkDivByC.Name = "chkDivByC"
        Me.chkDivByC.Size = New System.Drawing.Size(77, 16)
        Me.chkDivByC.TabIndex = 12
        Me.chkDivByC.Text = "Div by C"
        Me.chkDivByC.UseVisualStyleBackColor = False
        '
        'txtCOffs
        '
        Me.txtCOffs.AcceptsReturn = True
        Me.txtCOffs.Location = New System.Drawing.Point(702, 14)
        Me.txtCOffs.Name = "txtCOffs"
        Me.txtCOffs.Size = New System.Drawing.Size(47, 20)
        Me.txtCOffs.TabIndex = 11
        Me.txtCOffs.Text = "0"
        '
        'txtROffs
        '
        Me.txtROffs.AcceptsReturn = True
        Me.txtROffs.Location = New System.Drawing.Point(702, 34)
        Me.txtROffs.Name = "txtROffs"
        Me.txtROffs.Size = New System.Drawing.Size(47, 20)
        Me.txtROffs.TabIndex = 10
        Me.txtROffs.Text = "0"
        '
        'cmdCalibrateCap
        '
        Me.cmdCalibrateCap.Location = New System.Drawing.Point(635, 55)
        Me.cmdCalibrateCap.Name = "cmdCalibrateCap"
        Me.cmdCalibrateCap.Size = New System.Drawing.Size(93, 34)
        Me.cmdCalibrateCap.TabIndex = 9
        Me.cmdCalibrateCap.Text = "Calibrate Capacitance"
        Me.cmdCalibrateCap.UseVisualStyleBackColor = True
        '
        'cmdZeroOut
        '
        Me.cmdZeroOut.Location = New System.Drawing.Point(529, 55)
        Me.cmdZeroOut.Name = "cmdZeroOut"
        Me.cmdZeroOut.Size = New System.Drawing.Size(100, 34)
        Me.cmdZeroOut.TabIndex = 8
        Me.cmdZeroOut.Text = "Zero-out cabling"
        Me.cmdZeroOut.UseVisualStyleBackColor = True
        '
        '_txtCableOffs_3
        '
        Me._txtCableOffs_3.AcceptsReturn = True
        Me._txtCableOffs_3.Location = New System.Drawing.Point(464, 75)
        Me._txtCableOffs_3.Name = "_txtCableOffs_3"
        Me._txtCableOffs_3.Size = New System.Drawing.Size(59, 20)
        Me._txtCableOffs_3.TabIndex = 7
        Me._txtCableOffs_3.Tag = "3"
        Me._txtCableOffs_3.Text = "Text1"
        '
        '_txtCableOffs_2
        '
        Me._txtCableOffs_2.AcceptsReturn = True
        Me._txtCableOffs_2.Location = New System.Drawing.Point(464, 55)
        Me._txtCableOffs_2.Name = "_txtCableOffs_2"
        Me._txtCableOffs_2.Size = New System.Drawing.Size(59, 20)
        Me._txtCableOffs_2.TabIndex = 6
        Me._txtCableOffs_2.Tag = "2"
        Me._txtCableOffs_2.Text = "Text1"
        '
        '_txtCableOffs_1
        '
        Me._txtCableOffs_1.AcceptsReturn = True
        Me._txtCableOffs_1.Location = New System.Drawing.Point(464, 35)
        Me._txtCableOffs_1.Name = "_txtCableOffs_1"
        Me._txtCableOffs_1.Size = New System.Drawing.Size(59, 20)
        Me._txtCableOffs_1.TabIndex = 5
        Me._txtCableOffs_1.Tag = "1"
        Me._txtCableOffs_1.Text = "Text1"
        '
        '_txtCableOffs_0
        '
        Me._txtCableOffs_0.AcceptsReturn = True
        Me._txtCableOffs_0.Location = New System.Drawing.Point(464, 15)
        Me._txtCableOffs_0.Name = "_txtCableOffs_0"
        Me._txtCableOffs_0.Size = New System.Drawing.Size(59, 20)
        Me._txtCableOffs_0.TabIndex = 4
        Me._txtCableOffs_0.Tag = "0"
        Me._txtCableOffs_0.Text = "Text1"
        '
        '_txtCapOffset_0
        '
        Me._txtCapOffset_0.AcceptsReturn = True
        Me._txtCapOffset_0.Location = New System.Drawing.Point(402, 15)
        Me._txtCapOffset_0.Name = "_txtCapOffset_0"
        Me._txtCapOffset_0.Size = New System.Drawing.Size(59, 20)
        Me._txtCapOffset_0.TabIndex = 3
        Me._txtCapOffset_0.Tag = "0"
        Me._txtCapOffset_0.Text = "Text1"
        '
        '_txtCapOffset_1
        '
        Me._txtCapOffset_1.AcceptsReturn = True
        Me._txtCapOffset_1.Location = New System.Drawing.Point(402, 35)
        Me._txtCapOffset_1.Name = "_txtCapOffset_1"
        Me._txtCapOffset_1.Size = New System.Drawing.Size(59, 20)
        Me._txtCapOffset_1.TabIndex = 2
        Me._txtCapOffset_1.Tag = "1"
        Me._txtCapOffset_1.Text = "Text1"
        '
        '_txtCapOffset_2
        '
        Me._txtCapOffset_2.AcceptsReturn = True
        Me._txtCapOffset_2.Location = New System.Drawing.Point(402, 55)
        Me._txtCapOffset_2.Name = "_txtCapOffset_2"
        Me._txtCapOffset_2.Size = New System.Drawing.Size(59, 20)
        Me._txtCapOffset_2.TabIndex = 1
        Me._txtCapOffset_2.Tag = "2"
        Me._txtCapOffset_2.Text = "Text1"
        '
        '_txtCapOffset_3
        '
        Me._txtCapOffset_3.AcceptsReturn = True
        Me._txtCapOffset_3.Location = New System.Drawing.Point(402, 75)
        Me._txtCapOffset_3.Name = "_txtCapOffset_3"
        Me._txtCapOffset_3.Size = New System.Drawing.Size(59, 20)
        Me._txtCapOffset_3.TabIndex = 0
        Me._txtCapOffset_3.Tag = "3"
        Me._txtCapOffset_3.Text = "Text1"
        '
        '_lblCapChan_0
        '
        Me._lblCapChan_0.AutoSize = True
        Me._lblCapChan_0.Location = New System.Drawing.Point(98, 19)
        Me._lblCapChan_0.Name = "_lblCapChan_0"
        Me._lblCapChan_0.Size = New System.Drawing.Size(31, 13)
        Me._lblCapChan_0.TabIndex = 50
        Me._lblCapChan_0.Text = "CH 1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(128, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 49
        Me.Label2.Text = "Cap (Hex)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(194, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(26, 13)
        Me.Label3.TabIndex = 48
        Me.Label3.Text = "Cap"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(252, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 13)
        Me.Label4.TabIndex = 47
        Me.Label4.Text = "Res (Hex)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(342, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 13)
        Me.Label5.TabIndex = 46
        Me.Label5.Text = "Res"
        '
        'lblCapCoef
        '
        Me.lblCapCoef.AutoSize = True
        Me.lblCapCoef.Location = New System.Drawing.Point(538, 15)
        Me.lblCapCoef.Name = "lblCapCoef"
        Me.lblCapCoef.Size = New System.Drawing.Size(39, 13)
        Me.lblCapCoef.TabIndex = 45
        Me.lblCapCoef.Text = "C Gain"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(538, 35)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 13)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "R Gain"
        '
        '_lblCapChan_1
        '
        Me._lblCapChan_1.AutoSize = True
        Me._lblCapChan_1.Location = New System.Drawing.Point(98, 37)
        Me._lblCapChan_1.Name = "_lblCapChan_1"
        Me._lblCapChan_1.Size = New System.Drawing.Size(31, 13)
        Me._lblCapChan_1.TabIndex = 43
        Me._lblCapChan_1.Text = "CH 2"
        '
        '_lblCapChan_2
        '
        Me._lblCapChan_2.AutoSize = True
        Me._lblCapChan_2.Location = New System.Drawing.Point(98, 56)
        Me._lblCapChan_2.Name = "_lblCapChan_2"
        Me._lblCapChan_2.Size = New System.Drawing.Size(31, 13)
        Me._lblCapChan_2.TabIndex = 42
        Me._lblCapChan_2.Text = "CH 3"
        '
        '_lblCapChan_3
        '
        Me._lblCapChan_3.AutoSize = True
        Me._lblCapChan_3.Location = New System.Drawing.Point(98, 74)
        Me._lblCapChan_3.Name = "_lblCapChan_3"
        Me._lblCapChan_3.Size = New System.Drawing.Size(31, 13)
        Me._lblCapChan_3.TabIndex = 41
        Me._lblCapChan_3.Text = "CH 4"
        '
        '_lblCapChan_4
        '
        Me._lblCapChan_4.AutoSize = True
        Me._lblCapChan_4.Location = New System.Drawing.Point(98, 93)
        Me._lblCapChan_4.Name = "_lblCapChan_4"
        Me._lblCapChan_4.Size = New System.Drawing.Size(31, 13)
        Me._lblCapChan_4.TabIndex = 40
        Me._lblCapChan_4.Text = "CH 5"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(632, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(66, 13)
        Me.Label7.TabIndex = 39
        Me.Label7.Text = "Ref Cap offs"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(632, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "R offs"
        '
        'lblCapCableOffset
        '
        Me.lblCapCableOffset.AutoSize = True
        Me.lblCapCableOffset.Location = New System.Drawing.Point(466, 2)
        Me.lblCapCableOffset.Name = "lblCapCableOffset"
        Me.lblCapCableOffset.Size = New System.Drawing.Size(56, 13)
        Me.lblCapCableOffset.TabIndex = 37
        Me.lblCapCableOffset.Text = "Cable Offs"
        '
        'lblParasiticCap
        '
        Me.lblParasiticCap.AutoSize = True
        Me.lblParasiticCap.Location = New System.Drawing.Point(404, 2)
        Me.lblParasiticCap.Name = "lblParasiticCap"
        Me.lblParasiticCap.Size = New System.Drawing.Size(57, 13)
        Me.lblParasiticCap.TabIndex = 36
        Me.lblParasiticCap.Text = "Cap Offset"
        '
        'rMenu
        '
        Me.rMenu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rMenu.Location = New System.Drawing.Point(0, 121)
        Me.rMenu.Name = "rMenu"
        Me.rMenu.Size = New System.Drawing.Size(759, 421)
        Me.rMenu.TabIndex = 51
        '
        'frmDiagnostics
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(761, 544)
        Me.Controls.Add(Me.rMenu)
        Me.Controls.Add(Me.cmdMeasure)
        Me.Controls.Add(Me._txtCapHex_0)
        Me.Controls.Add(Me._txtCapDec_0)
        Me.Controls.Add(Me._txtRHex_0)
        Me.Controls.Add(Me._txtRDec_0)
        Me.Controls.Add(Me.txtCCoef)
        Me.Controls.Add(Me.txtRCoef)
        Me.Controls.Add(Me._txtCapHex_1)
        Me.Controls.Add(Me._txtCapDec_1)
        Me.Controls.Add(Me._txtRHex_1)
        Me.Controls.Add(Me._txtRDec_1)
        Me.Controls.Add(Me._txtCapHex_2)
        Me.Controls.Add(Me._txtCapDec_2)
        Me.Controls.Add(Me._txtRHex_2)
        Me.Controls.Add(Me._txtRDec_2)
        Me.Controls.Add(Me._txtCapHex_3)
        Me.Controls.Add(Me._txtCapDec_3)
        Me.Controls.Add(Me._txtRHex_3)
        Me.Controls.Add(Me._txtRDec_3)
        Me.Controls.Add(Me._txtCapHex_4)
        Me.Controls.Add(Me._txtCapDec_4)
        Me.Controls.Add(Me._txtRHex_4)
        Me.Controls.Add(Me._txtRDec_4)
        Me.Controls.Add(Me.chkDivByC)
        Me.Controls.Add(Me.txtCOffs)
        Me.Controls.Add(Me.txtROffs)
        Me.Controls.Add(Me.cmdCalibrateCap)
        Me.Controls.Add(Me.cmdZeroOut)
        Me.Controls.Add(Me._txtCableOffs_3)
        Me.Controls.Add(Me._txtCableOffs_2)
        Me.Controls.Add(Me._txtCableOffs_1)
        Me.Controls.Add(Me._txtCableOffs_0)
        Me.Controls.Add(Me._txtCapOffset_0)
        Me.Controls.Add(Me._txtCapOffset_1)
        Me.Controls.Add(Me._txtCapOffset_2)
        Me.Controls.Add(Me._txtCapOffset_3)
        Me.Controls.Add(Me._lblCapChan_0)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblCapCoef)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me._lblCapChan_1)
        Me.Controls.Add(Me._lblCapChan_2)
        Me.Controls.Add(Me._lblCapChan_3)
        Me.Controls.Add(Me._lblCapChan_4)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblCapCableOffset)
        Me.Controls.Add(Me.lblParasiticCap)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmDiagnostics"
        Me.Text = "CMeterOpt Diagnostics"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rMenu As DorsaRen.RegisterCTRLMenu
#End Region 
End Class
