<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFieldCtrl
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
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
    Public WithEvents txtFieldZoom As System.Windows.Forms.TextBox
    Public WithEvents tmrFieldSettling As System.Windows.Forms.Timer
    Public WithEvents cmdRESETALL As System.Windows.Forms.Button
    Public WithEvents frXY As System.Windows.Forms.GroupBox
    Public WithEvents frZ As System.Windows.Forms.GroupBox
    Public WithEvents _cmbOverrideOption_0 As System.Windows.Forms.ComboBox
    Public WithEvents _chkInverted_0 As System.Windows.Forms.CheckBox
    Public WithEvents _txtFieldPercent_0 As System.Windows.Forms.TextBox
    Public WithEvents _cmdSetOutput_0 As System.Windows.Forms.Button
    Public WithEvents _lblPercent_0 As System.Windows.Forms.Label
    Public WithEvents _FrameOutput_0 As System.Windows.Forms.GroupBox
    Public WithEvents _cmbOverrideOption_1 As System.Windows.Forms.ComboBox
    Public WithEvents _txtFieldPercent_1 As System.Windows.Forms.TextBox
    Public WithEvents _chkInverted_1 As System.Windows.Forms.CheckBox
    Public WithEvents _cmdSetOutput_1 As System.Windows.Forms.Button
    Public WithEvents _lblPercent_1 As System.Windows.Forms.Label
    Public WithEvents _FrameOutput_1 As System.Windows.Forms.GroupBox
    Public WithEvents _cmbOverrideOption_2 As System.Windows.Forms.ComboBox
    Public WithEvents _txtFieldPercent_2 As System.Windows.Forms.TextBox
    Public WithEvents _chkInverted_2 As System.Windows.Forms.CheckBox
    Public WithEvents _cmdSetOutput_2 As System.Windows.Forms.Button
    Public WithEvents _lblPercent_2 As System.Windows.Forms.Label
    Public WithEvents _FrameOutput_2 As System.Windows.Forms.GroupBox
    Public WithEvents txtQSTOutput As System.Windows.Forms.TextBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents shpPresent As System.Windows.Forms.Label
    Public WithEvents lblCapQSTGain As System.Windows.Forms.Label
    Public WithEvents lblQSTGain As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents lblZMagn As System.Windows.Forms.Label
    Public WithEvents lblYMagn As System.Windows.Forms.Label
    Public WithEvents lblXMagn As System.Windows.Forms.Label
    Public WithEvents _lblCapMagn_2 As System.Windows.Forms.Label
    Public WithEvents _lblCapMagn_1 As System.Windows.Forms.Label
    Public WithEvents _lblCapMagn_0 As System.Windows.Forms.Label
    Public WithEvents _fmeCurrentOutput_3 As System.Windows.Forms.GroupBox
    Public WithEvents cmdStop As System.Windows.Forms.Button
    Public WithEvents btnClose As System.Windows.Forms.Button
    Public WithEvents tmrSensors As System.Windows.Forms.Timer
    Public WithEvents shpFieldSettling As System.Windows.Forms.Label
    Public WithEvents lblMagnetSettling As System.Windows.Forms.Label
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents chkStaticFieldOverridesAngle As System.Windows.Forms.CheckBox
    Public WithEvents chkUseLocalField As System.Windows.Forms.CheckBox
    Public WithEvents sldXYAngle As System.Windows.Forms.TrackBar
    Public WithEvents cmdSetXYAngle As System.Windows.Forms.Button
    Public WithEvents txtField As System.Windows.Forms.TextBox
    Public WithEvents txtXZAngle As System.Windows.Forms.TextBox
    Public WithEvents txtXYAngle As System.Windows.Forms.TextBox
    Public WithEvents sldxyZAngle As System.Windows.Forms.TrackBar
    Public WithEvents sldField As System.Windows.Forms.TrackBar
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents lblXYAngleCtrl As System.Windows.Forms.Label
    Public WithEvents lblXZAngleCtrl As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents txtYOffset As System.Windows.Forms.TextBox
    Public WithEvents txtXOffset As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents shpSensors As System.Windows.Forms.Label
    Public WithEvents cmdTimer As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFieldCtrl))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkStaticFieldOverridesAngle = New System.Windows.Forms.CheckBox()
        Me.txtXZAngle = New System.Windows.Forms.TextBox()
        Me.txtFieldZoom = New System.Windows.Forms.TextBox()
        Me.tmrFieldSettling = New System.Windows.Forms.Timer(Me.components)
        Me.cmdRESETALL = New System.Windows.Forms.Button()
        Me.frXY = New System.Windows.Forms.GroupBox()
        Me.frZ = New System.Windows.Forms.GroupBox()
        Me._FrameOutput_0 = New System.Windows.Forms.GroupBox()
        Me.optSource1 = New System.Windows.Forms.RadioButton()
        Me.optSource0 = New System.Windows.Forms.RadioButton()
        Me._cmbOverrideOption_0 = New System.Windows.Forms.ComboBox()
        Me._chkInverted_0 = New System.Windows.Forms.CheckBox()
        Me._txtFieldPercent_0 = New System.Windows.Forms.TextBox()
        Me._cmdSetOutput_0 = New System.Windows.Forms.Button()
        Me._lblPercent_0 = New System.Windows.Forms.Label()
        Me._FrameOutput_1 = New System.Windows.Forms.GroupBox()
        Me.optSource3 = New System.Windows.Forms.RadioButton()
        Me.optSource2 = New System.Windows.Forms.RadioButton()
        Me._cmbOverrideOption_1 = New System.Windows.Forms.ComboBox()
        Me._txtFieldPercent_1 = New System.Windows.Forms.TextBox()
        Me._chkInverted_1 = New System.Windows.Forms.CheckBox()
        Me._cmdSetOutput_1 = New System.Windows.Forms.Button()
        Me._lblPercent_1 = New System.Windows.Forms.Label()
        Me._FrameOutput_2 = New System.Windows.Forms.GroupBox()
        Me.optSource5 = New System.Windows.Forms.RadioButton()
        Me.optSource4 = New System.Windows.Forms.RadioButton()
        Me._cmbOverrideOption_2 = New System.Windows.Forms.ComboBox()
        Me._txtFieldPercent_2 = New System.Windows.Forms.TextBox()
        Me._chkInverted_2 = New System.Windows.Forms.CheckBox()
        Me._cmdSetOutput_2 = New System.Windows.Forms.Button()
        Me._lblPercent_2 = New System.Windows.Forms.Label()
        Me._fmeCurrentOutput_3 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblMaxField = New System.Windows.Forms.Label()
        Me.txtQSTOutput = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblCapQSTGain = New System.Windows.Forms.Label()
        Me.lblQSTGain = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.shpPresent = New System.Windows.Forms.Label()
        Me.lblZMagn = New System.Windows.Forms.Label()
        Me.lblYMagn = New System.Windows.Forms.Label()
        Me.lblXMagn = New System.Windows.Forms.Label()
        Me._lblCapMagn_2 = New System.Windows.Forms.Label()
        Me._lblCapMagn_1 = New System.Windows.Forms.Label()
        Me._lblCapMagn_0 = New System.Windows.Forms.Label()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.tmrSensors = New System.Windows.Forms.Timer(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.sldxyZAngle = New System.Windows.Forms.TrackBar()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.lblMagnetSettling = New System.Windows.Forms.Label()
        Me.shpFieldSettling = New System.Windows.Forms.Label()
        Me.chkUseLocalField = New System.Windows.Forms.CheckBox()
        Me.sldXYAngle = New System.Windows.Forms.TrackBar()
        Me.cmdSetXYAngle = New System.Windows.Forms.Button()
        Me.txtField = New System.Windows.Forms.TextBox()
        Me.txtXYAngle = New System.Windows.Forms.TextBox()
        Me.sldField = New System.Windows.Forms.TrackBar()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblXYAngleCtrl = New System.Windows.Forms.Label()
        Me.lblXZAngleCtrl = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.txtYOffset = New System.Windows.Forms.TextBox()
        Me.txtXOffset = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.shpSensors = New System.Windows.Forms.Label()
        Me.cmdTimer = New System.Windows.Forms.Button()
        Me._FrameOutput_0.SuspendLayout()
        Me._FrameOutput_1.SuspendLayout()
        Me._FrameOutput_2.SuspendLayout()
        Me._fmeCurrentOutput_3.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.sldxyZAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame5.SuspendLayout()
        CType(Me.sldXYAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sldField, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkStaticFieldOverridesAngle
        '
        Me.chkStaticFieldOverridesAngle.AutoSize = True
        Me.chkStaticFieldOverridesAngle.Location = New System.Drawing.Point(149, 117)
        Me.chkStaticFieldOverridesAngle.Name = "chkStaticFieldOverridesAngle"
        Me.chkStaticFieldOverridesAngle.Size = New System.Drawing.Size(156, 17)
        Me.chkStaticFieldOverridesAngle.TabIndex = 11
        Me.chkStaticFieldOverridesAngle.Text = "Static Field Overrides Angle"
        Me.ToolTip1.SetToolTip(Me.chkStaticFieldOverridesAngle, "This option will be saved to the disk and applied to all setup files")
        Me.chkStaticFieldOverridesAngle.UseVisualStyleBackColor = False
        '
        'txtXZAngle
        '
        Me.txtXZAngle.AcceptsReturn = True
        Me.txtXZAngle.BackColor = System.Drawing.SystemColors.Window
        Me.txtXZAngle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtXZAngle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXZAngle.Location = New System.Drawing.Point(92, 42)
        Me.txtXZAngle.MaxLength = 0
        Me.txtXZAngle.Name = "txtXZAngle"
        Me.txtXZAngle.Size = New System.Drawing.Size(55, 20)
        Me.txtXZAngle.TabIndex = 3
        Me.txtXZAngle.Text = "0"
        Me.ToolTip1.SetToolTip(Me.txtXZAngle, "relative to xy plane")
        '
        'txtFieldZoom
        '
        Me.txtFieldZoom.AcceptsReturn = True
        Me.txtFieldZoom.BackColor = System.Drawing.SystemColors.Window
        Me.txtFieldZoom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFieldZoom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFieldZoom.Location = New System.Drawing.Point(343, 331)
        Me.txtFieldZoom.MaxLength = 0
        Me.txtFieldZoom.Name = "txtFieldZoom"
        Me.txtFieldZoom.Size = New System.Drawing.Size(55, 20)
        Me.txtFieldZoom.TabIndex = 11
        Me.txtFieldZoom.Text = "1"
        '
        'tmrFieldSettling
        '
        Me.tmrFieldSettling.Interval = 1
        '
        'cmdRESETALL
        '
        Me.cmdRESETALL.Location = New System.Drawing.Point(4, 338)
        Me.cmdRESETALL.Name = "cmdRESETALL"
        Me.cmdRESETALL.Size = New System.Drawing.Size(141, 27)
        Me.cmdRESETALL.TabIndex = 8
        Me.cmdRESETALL.Text = "RESET ALL"
        Me.cmdRESETALL.UseVisualStyleBackColor = True
        '
        'frXY
        '
        Me.frXY.Location = New System.Drawing.Point(366, 22)
        Me.frXY.Name = "frXY"
        Me.frXY.Padding = New System.Windows.Forms.Padding(0)
        Me.frXY.Size = New System.Drawing.Size(73, 71)
        Me.frXY.TabIndex = 2
        Me.frXY.TabStop = False
        Me.frXY.Text = "XY"
        '
        'frZ
        '
        Me.frZ.Location = New System.Drawing.Point(366, 95)
        Me.frZ.Name = "frZ"
        Me.frZ.Padding = New System.Windows.Forms.Padding(0)
        Me.frZ.Size = New System.Drawing.Size(73, 71)
        Me.frZ.TabIndex = 3
        Me.frZ.TabStop = False
        Me.frZ.Text = "xyZ"
        '
        '_FrameOutput_0
        '
        Me._FrameOutput_0.Controls.Add(Me.optSource1)
        Me._FrameOutput_0.Controls.Add(Me.optSource0)
        Me._FrameOutput_0.Controls.Add(Me._cmbOverrideOption_0)
        Me._FrameOutput_0.Controls.Add(Me._chkInverted_0)
        Me._FrameOutput_0.Controls.Add(Me._txtFieldPercent_0)
        Me._FrameOutput_0.Controls.Add(Me._cmdSetOutput_0)
        Me._FrameOutput_0.Controls.Add(Me._lblPercent_0)
        Me._FrameOutput_0.Location = New System.Drawing.Point(4, 169)
        Me._FrameOutput_0.Name = "_FrameOutput_0"
        Me._FrameOutput_0.Padding = New System.Windows.Forms.Padding(0)
        Me._FrameOutput_0.Size = New System.Drawing.Size(138, 134)
        Me._FrameOutput_0.TabIndex = 4
        Me._FrameOutput_0.TabStop = False
        Me._FrameOutput_0.Text = "Channel A"
        '
        'optSource1
        '
        Me.optSource1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optSource1.Location = New System.Drawing.Point(9, 65)
        Me.optSource1.Name = "optSource1"
        Me.optSource1.Size = New System.Drawing.Size(119, 21)
        Me.optSource1.TabIndex = 3
        Me.optSource1.Text = "DC 0V-10V"
        Me.optSource1.UseVisualStyleBackColor = True
        '
        'optSource0
        '
        Me.optSource0.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optSource0.Checked = True
        Me.optSource0.Location = New System.Drawing.Point(9, 48)
        Me.optSource0.Name = "optSource0"
        Me.optSource0.Size = New System.Drawing.Size(119, 21)
        Me.optSource0.TabIndex = 2
        Me.optSource0.TabStop = True
        Me.optSource0.Text = "QST"
        Me.optSource0.UseVisualStyleBackColor = True
        '
        '_cmbOverrideOption_0
        '
        Me._cmbOverrideOption_0.BackColor = System.Drawing.SystemColors.Window
        Me._cmbOverrideOption_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbOverrideOption_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cmbOverrideOption_0.Items.AddRange(New Object() {"Angle Controlled", "Static Field Mode", "Override Mode"})
        Me._cmbOverrideOption_0.Location = New System.Drawing.Point(7, 25)
        Me._cmbOverrideOption_0.Name = "_cmbOverrideOption_0"
        Me._cmbOverrideOption_0.Size = New System.Drawing.Size(121, 21)
        Me._cmbOverrideOption_0.TabIndex = 1
        '
        '_chkInverted_0
        '
        Me._chkInverted_0.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._chkInverted_0.Enabled = False
        Me._chkInverted_0.Location = New System.Drawing.Point(5, 89)
        Me._chkInverted_0.Name = "_chkInverted_0"
        Me._chkInverted_0.Size = New System.Drawing.Size(123, 16)
        Me._chkInverted_0.TabIndex = 4
        Me._chkInverted_0.Text = "Inverted"
        Me._chkInverted_0.UseVisualStyleBackColor = False
        '
        '_txtFieldPercent_0
        '
        Me._txtFieldPercent_0.AcceptsReturn = True
        Me._txtFieldPercent_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtFieldPercent_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtFieldPercent_0.Enabled = False
        Me._txtFieldPercent_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtFieldPercent_0.Location = New System.Drawing.Point(83, 108)
        Me._txtFieldPercent_0.MaxLength = 0
        Me._txtFieldPercent_0.Name = "_txtFieldPercent_0"
        Me._txtFieldPercent_0.Size = New System.Drawing.Size(45, 20)
        Me._txtFieldPercent_0.TabIndex = 6
        Me._txtFieldPercent_0.Text = "100"
        Me._txtFieldPercent_0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_cmdSetOutput_0
        '
        Me._cmdSetOutput_0.Enabled = False
        Me._cmdSetOutput_0.Location = New System.Drawing.Point(7, 106)
        Me._cmdSetOutput_0.Name = "_cmdSetOutput_0"
        Me._cmdSetOutput_0.Size = New System.Drawing.Size(69, 23)
        Me._cmdSetOutput_0.TabIndex = 5
        Me._cmdSetOutput_0.Text = "Set To %"
        Me._cmdSetOutput_0.UseVisualStyleBackColor = True
        '
        '_lblPercent_0
        '
        Me._lblPercent_0.BackColor = System.Drawing.SystemColors.Window
        Me._lblPercent_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblPercent_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblPercent_0.Location = New System.Drawing.Point(85, 5)
        Me._lblPercent_0.Name = "_lblPercent_0"
        Me._lblPercent_0.Size = New System.Drawing.Size(43, 16)
        Me._lblPercent_0.TabIndex = 0
        Me._lblPercent_0.Text = "0"
        Me._lblPercent_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_FrameOutput_1
        '
        Me._FrameOutput_1.Controls.Add(Me.optSource3)
        Me._FrameOutput_1.Controls.Add(Me.optSource2)
        Me._FrameOutput_1.Controls.Add(Me._cmbOverrideOption_1)
        Me._FrameOutput_1.Controls.Add(Me._txtFieldPercent_1)
        Me._FrameOutput_1.Controls.Add(Me._chkInverted_1)
        Me._FrameOutput_1.Controls.Add(Me._cmdSetOutput_1)
        Me._FrameOutput_1.Controls.Add(Me._lblPercent_1)
        Me._FrameOutput_1.Location = New System.Drawing.Point(148, 169)
        Me._FrameOutput_1.Name = "_FrameOutput_1"
        Me._FrameOutput_1.Padding = New System.Windows.Forms.Padding(0)
        Me._FrameOutput_1.Size = New System.Drawing.Size(140, 134)
        Me._FrameOutput_1.TabIndex = 5
        Me._FrameOutput_1.TabStop = False
        Me._FrameOutput_1.Text = "Channel B"
        '
        'optSource3
        '
        Me.optSource3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optSource3.Location = New System.Drawing.Point(10, 65)
        Me.optSource3.Name = "optSource3"
        Me.optSource3.Size = New System.Drawing.Size(121, 21)
        Me.optSource3.TabIndex = 3
        Me.optSource3.Text = "DC 0V-10V"
        Me.optSource3.UseVisualStyleBackColor = True
        '
        'optSource2
        '
        Me.optSource2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optSource2.Checked = True
        Me.optSource2.Location = New System.Drawing.Point(10, 48)
        Me.optSource2.Name = "optSource2"
        Me.optSource2.Size = New System.Drawing.Size(121, 21)
        Me.optSource2.TabIndex = 2
        Me.optSource2.TabStop = True
        Me.optSource2.Text = "QST"
        Me.optSource2.UseVisualStyleBackColor = True
        '
        '_cmbOverrideOption_1
        '
        Me._cmbOverrideOption_1.BackColor = System.Drawing.SystemColors.Window
        Me._cmbOverrideOption_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbOverrideOption_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cmbOverrideOption_1.Items.AddRange(New Object() {"Angle Controlled", "Static Field Mode", "Override Mode"})
        Me._cmbOverrideOption_1.Location = New System.Drawing.Point(8, 25)
        Me._cmbOverrideOption_1.Name = "_cmbOverrideOption_1"
        Me._cmbOverrideOption_1.Size = New System.Drawing.Size(123, 21)
        Me._cmbOverrideOption_1.TabIndex = 1
        '
        '_txtFieldPercent_1
        '
        Me._txtFieldPercent_1.AcceptsReturn = True
        Me._txtFieldPercent_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtFieldPercent_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtFieldPercent_1.Enabled = False
        Me._txtFieldPercent_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtFieldPercent_1.Location = New System.Drawing.Point(84, 108)
        Me._txtFieldPercent_1.MaxLength = 0
        Me._txtFieldPercent_1.Name = "_txtFieldPercent_1"
        Me._txtFieldPercent_1.Size = New System.Drawing.Size(47, 20)
        Me._txtFieldPercent_1.TabIndex = 6
        Me._txtFieldPercent_1.Text = "100"
        Me._txtFieldPercent_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_chkInverted_1
        '
        Me._chkInverted_1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._chkInverted_1.Enabled = False
        Me._chkInverted_1.Location = New System.Drawing.Point(8, 86)
        Me._chkInverted_1.Name = "_chkInverted_1"
        Me._chkInverted_1.Size = New System.Drawing.Size(123, 16)
        Me._chkInverted_1.TabIndex = 4
        Me._chkInverted_1.Text = "Inverted"
        Me._chkInverted_1.UseVisualStyleBackColor = False
        '
        '_cmdSetOutput_1
        '
        Me._cmdSetOutput_1.Enabled = False
        Me._cmdSetOutput_1.Location = New System.Drawing.Point(8, 106)
        Me._cmdSetOutput_1.Name = "_cmdSetOutput_1"
        Me._cmdSetOutput_1.Size = New System.Drawing.Size(69, 23)
        Me._cmdSetOutput_1.TabIndex = 5
        Me._cmdSetOutput_1.Text = "Set To %"
        Me._cmdSetOutput_1.UseVisualStyleBackColor = True
        '
        '_lblPercent_1
        '
        Me._lblPercent_1.BackColor = System.Drawing.SystemColors.Window
        Me._lblPercent_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblPercent_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblPercent_1.Location = New System.Drawing.Point(88, 4)
        Me._lblPercent_1.Name = "_lblPercent_1"
        Me._lblPercent_1.Size = New System.Drawing.Size(43, 16)
        Me._lblPercent_1.TabIndex = 0
        Me._lblPercent_1.Text = "0"
        Me._lblPercent_1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_FrameOutput_2
        '
        Me._FrameOutput_2.Controls.Add(Me.optSource5)
        Me._FrameOutput_2.Controls.Add(Me.optSource4)
        Me._FrameOutput_2.Controls.Add(Me._cmbOverrideOption_2)
        Me._FrameOutput_2.Controls.Add(Me._txtFieldPercent_2)
        Me._FrameOutput_2.Controls.Add(Me._chkInverted_2)
        Me._FrameOutput_2.Controls.Add(Me._cmdSetOutput_2)
        Me._FrameOutput_2.Controls.Add(Me._lblPercent_2)
        Me._FrameOutput_2.Location = New System.Drawing.Point(294, 169)
        Me._FrameOutput_2.Name = "_FrameOutput_2"
        Me._FrameOutput_2.Padding = New System.Windows.Forms.Padding(0)
        Me._FrameOutput_2.Size = New System.Drawing.Size(142, 134)
        Me._FrameOutput_2.TabIndex = 6
        Me._FrameOutput_2.TabStop = False
        Me._FrameOutput_2.Text = "Channel C"
        '
        'optSource5
        '
        Me.optSource5.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optSource5.Location = New System.Drawing.Point(14, 64)
        Me.optSource5.Name = "optSource5"
        Me.optSource5.Size = New System.Drawing.Size(121, 21)
        Me.optSource5.TabIndex = 3
        Me.optSource5.Text = "DC 0V-10V"
        Me.optSource5.UseVisualStyleBackColor = True
        '
        'optSource4
        '
        Me.optSource4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optSource4.Checked = True
        Me.optSource4.Location = New System.Drawing.Point(14, 47)
        Me.optSource4.Name = "optSource4"
        Me.optSource4.Size = New System.Drawing.Size(121, 21)
        Me.optSource4.TabIndex = 2
        Me.optSource4.TabStop = True
        Me.optSource4.Text = "QST"
        Me.optSource4.UseVisualStyleBackColor = True
        '
        '_cmbOverrideOption_2
        '
        Me._cmbOverrideOption_2.BackColor = System.Drawing.SystemColors.Window
        Me._cmbOverrideOption_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cmbOverrideOption_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cmbOverrideOption_2.Items.AddRange(New Object() {"Angle Controlled", "Static Field Mode", "Override Mode"})
        Me._cmbOverrideOption_2.Location = New System.Drawing.Point(19, 25)
        Me._cmbOverrideOption_2.Name = "_cmbOverrideOption_2"
        Me._cmbOverrideOption_2.Size = New System.Drawing.Size(118, 21)
        Me._cmbOverrideOption_2.TabIndex = 1
        '
        '_txtFieldPercent_2
        '
        Me._txtFieldPercent_2.AcceptsReturn = True
        Me._txtFieldPercent_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtFieldPercent_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtFieldPercent_2.Enabled = False
        Me._txtFieldPercent_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtFieldPercent_2.Location = New System.Drawing.Point(88, 108)
        Me._txtFieldPercent_2.MaxLength = 0
        Me._txtFieldPercent_2.Name = "_txtFieldPercent_2"
        Me._txtFieldPercent_2.Size = New System.Drawing.Size(49, 20)
        Me._txtFieldPercent_2.TabIndex = 6
        Me._txtFieldPercent_2.Text = "100"
        Me._txtFieldPercent_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_chkInverted_2
        '
        Me._chkInverted_2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._chkInverted_2.Enabled = False
        Me._chkInverted_2.Location = New System.Drawing.Point(14, 87)
        Me._chkInverted_2.Name = "_chkInverted_2"
        Me._chkInverted_2.Size = New System.Drawing.Size(123, 16)
        Me._chkInverted_2.TabIndex = 4
        Me._chkInverted_2.Text = "Inverted"
        Me._chkInverted_2.UseVisualStyleBackColor = False
        '
        '_cmdSetOutput_2
        '
        Me._cmdSetOutput_2.Enabled = False
        Me._cmdSetOutput_2.Location = New System.Drawing.Point(10, 106)
        Me._cmdSetOutput_2.Name = "_cmdSetOutput_2"
        Me._cmdSetOutput_2.Size = New System.Drawing.Size(69, 23)
        Me._cmdSetOutput_2.TabIndex = 5
        Me._cmdSetOutput_2.Text = "Set To %"
        Me._cmdSetOutput_2.UseVisualStyleBackColor = True
        '
        '_lblPercent_2
        '
        Me._lblPercent_2.BackColor = System.Drawing.SystemColors.Window
        Me._lblPercent_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._lblPercent_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblPercent_2.Location = New System.Drawing.Point(94, 4)
        Me._lblPercent_2.Name = "_lblPercent_2"
        Me._lblPercent_2.Size = New System.Drawing.Size(43, 16)
        Me._lblPercent_2.TabIndex = 0
        Me._lblPercent_2.Text = "0"
        Me._lblPercent_2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_fmeCurrentOutput_3
        '
        Me._fmeCurrentOutput_3.Controls.Add(Me.Label12)
        Me._fmeCurrentOutput_3.Controls.Add(Me.lblMaxField)
        Me._fmeCurrentOutput_3.Controls.Add(Me.txtQSTOutput)
        Me._fmeCurrentOutput_3.Controls.Add(Me.Label10)
        Me._fmeCurrentOutput_3.Controls.Add(Me.lblCapQSTGain)
        Me._fmeCurrentOutput_3.Controls.Add(Me.lblQSTGain)
        Me._fmeCurrentOutput_3.Controls.Add(Me.Label9)
        Me._fmeCurrentOutput_3.Controls.Add(Me.shpPresent)
        Me._fmeCurrentOutput_3.Controls.Add(Me.lblZMagn)
        Me._fmeCurrentOutput_3.Controls.Add(Me.lblYMagn)
        Me._fmeCurrentOutput_3.Controls.Add(Me.lblXMagn)
        Me._fmeCurrentOutput_3.Controls.Add(Me._lblCapMagn_2)
        Me._fmeCurrentOutput_3.Controls.Add(Me._lblCapMagn_1)
        Me._fmeCurrentOutput_3.Controls.Add(Me._lblCapMagn_0)
        Me._fmeCurrentOutput_3.Location = New System.Drawing.Point(442, 22)
        Me._fmeCurrentOutput_3.Name = "_fmeCurrentOutput_3"
        Me._fmeCurrentOutput_3.Padding = New System.Windows.Forms.Padding(0)
        Me._fmeCurrentOutput_3.Size = New System.Drawing.Size(169, 281)
        Me._fmeCurrentOutput_3.TabIndex = 12
        Me._fmeCurrentOutput_3.TabStop = False
        Me._fmeCurrentOutput_3.Text = "Current Values"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 73)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(75, 13)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "Max Field (Oe)"
        '
        'lblMaxField
        '
        Me.lblMaxField.BackColor = System.Drawing.SystemColors.Window
        Me.lblMaxField.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMaxField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblMaxField.Location = New System.Drawing.Point(106, 71)
        Me.lblMaxField.Name = "lblMaxField"
        Me.lblMaxField.Size = New System.Drawing.Size(57, 16)
        Me.lblMaxField.TabIndex = 7
        Me.lblMaxField.Text = "0"
        Me.lblMaxField.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtQSTOutput
        '
        Me.txtQSTOutput.AcceptsReturn = True
        Me.txtQSTOutput.BackColor = System.Drawing.SystemColors.Window
        Me.txtQSTOutput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtQSTOutput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtQSTOutput.Location = New System.Drawing.Point(106, 33)
        Me.txtQSTOutput.MaxLength = 0
        Me.txtQSTOutput.Name = "txtQSTOutput"
        Me.txtQSTOutput.Size = New System.Drawing.Size(57, 20)
        Me.txtQSTOutput.TabIndex = 3
        Me.txtQSTOutput.Text = "0"
        Me.txtQSTOutput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 15)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(103, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Field Splitter Present"
        '
        'lblCapQSTGain
        '
        Me.lblCapQSTGain.AutoSize = True
        Me.lblCapQSTGain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblCapQSTGain.Location = New System.Drawing.Point(6, 56)
        Me.lblCapQSTGain.Name = "lblCapQSTGain"
        Me.lblCapQSTGain.Size = New System.Drawing.Size(54, 13)
        Me.lblCapQSTGain.TabIndex = 4
        Me.lblCapQSTGain.Text = "QST Gain"
        '
        'lblQSTGain
        '
        Me.lblQSTGain.BackColor = System.Drawing.SystemColors.Window
        Me.lblQSTGain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblQSTGain.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblQSTGain.Location = New System.Drawing.Point(106, 54)
        Me.lblQSTGain.Name = "lblQSTGain"
        Me.lblQSTGain.Size = New System.Drawing.Size(57, 16)
        Me.lblQSTGain.TabIndex = 5
        Me.lblQSTGain.Text = "0"
        Me.lblQSTGain.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "QST Output @ V"
        '
        'shpPresent
        '
        Me.shpPresent.AutoSize = True
        Me.shpPresent.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpPresent.ForeColor = System.Drawing.Color.Lime
        Me.shpPresent.Location = New System.Drawing.Point(125, 9)
        Me.shpPresent.Name = "shpPresent"
        Me.shpPresent.Size = New System.Drawing.Size(24, 21)
        Me.shpPresent.TabIndex = 1
        Me.shpPresent.Text = "l"
        '
        'lblZMagn
        '
        Me.lblZMagn.BackColor = System.Drawing.SystemColors.Window
        Me.lblZMagn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblZMagn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblZMagn.Location = New System.Drawing.Point(106, 134)
        Me.lblZMagn.Name = "lblZMagn"
        Me.lblZMagn.Size = New System.Drawing.Size(57, 16)
        Me.lblZMagn.TabIndex = 13
        Me.lblZMagn.Text = "0"
        Me.lblZMagn.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblYMagn
        '
        Me.lblYMagn.BackColor = System.Drawing.SystemColors.Window
        Me.lblYMagn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYMagn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblYMagn.Location = New System.Drawing.Point(106, 115)
        Me.lblYMagn.Name = "lblYMagn"
        Me.lblYMagn.Size = New System.Drawing.Size(57, 16)
        Me.lblYMagn.TabIndex = 11
        Me.lblYMagn.Text = "0"
        Me.lblYMagn.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblXMagn
        '
        Me.lblXMagn.BackColor = System.Drawing.SystemColors.Window
        Me.lblXMagn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblXMagn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblXMagn.Location = New System.Drawing.Point(106, 97)
        Me.lblXMagn.Name = "lblXMagn"
        Me.lblXMagn.Size = New System.Drawing.Size(57, 16)
        Me.lblXMagn.TabIndex = 9
        Me.lblXMagn.Text = "0"
        Me.lblXMagn.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblCapMagn_2
        '
        Me._lblCapMagn_2.AutoSize = True
        Me._lblCapMagn_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblCapMagn_2.Location = New System.Drawing.Point(6, 136)
        Me._lblCapMagn_2.Name = "_lblCapMagn_2"
        Me._lblCapMagn_2.Size = New System.Drawing.Size(90, 13)
        Me._lblCapMagn_2.TabIndex = 12
        Me._lblCapMagn_2.Text = "Z Magnitude (Oe)"
        '
        '_lblCapMagn_1
        '
        Me._lblCapMagn_1.AutoSize = True
        Me._lblCapMagn_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblCapMagn_1.Location = New System.Drawing.Point(6, 117)
        Me._lblCapMagn_1.Name = "_lblCapMagn_1"
        Me._lblCapMagn_1.Size = New System.Drawing.Size(90, 13)
        Me._lblCapMagn_1.TabIndex = 10
        Me._lblCapMagn_1.Text = "Y Magnitude (Oe)"
        '
        '_lblCapMagn_0
        '
        Me._lblCapMagn_0.AutoSize = True
        Me._lblCapMagn_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblCapMagn_0.Location = New System.Drawing.Point(6, 99)
        Me._lblCapMagn_0.Name = "_lblCapMagn_0"
        Me._lblCapMagn_0.Size = New System.Drawing.Size(90, 13)
        Me._lblCapMagn_0.TabIndex = 8
        Me._lblCapMagn_0.Text = "X Magnitude (Oe)"
        '
        'cmdStop
        '
        Me.cmdStop.Location = New System.Drawing.Point(4, 314)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(141, 25)
        Me.cmdStop.TabIndex = 7
        Me.cmdStop.Text = "Stop All Output"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(442, 338)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(169, 29)
        Me.btnClose.TabIndex = 15
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.sldxyZAngle)
        Me.Frame1.Controls.Add(Me.Frame5)
        Me.Frame1.Controls.Add(Me.chkStaticFieldOverridesAngle)
        Me.Frame1.Controls.Add(Me.chkUseLocalField)
        Me.Frame1.Controls.Add(Me.sldXYAngle)
        Me.Frame1.Controls.Add(Me.cmdSetXYAngle)
        Me.Frame1.Controls.Add(Me.txtField)
        Me.Frame1.Controls.Add(Me.txtXZAngle)
        Me.Frame1.Controls.Add(Me.txtXYAngle)
        Me.Frame1.Controls.Add(Me.sldField)
        Me.Frame1.Controls.Add(Me.Label8)
        Me.Frame1.Controls.Add(Me.lblXYAngleCtrl)
        Me.Frame1.Controls.Add(Me.lblXZAngleCtrl)
        Me.Frame1.Location = New System.Drawing.Point(4, 22)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.Size = New System.Drawing.Size(359, 144)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Magnet Angles"
        '
        'sldxyZAngle
        '
        Me.sldxyZAngle.AutoSize = False
        Me.sldxyZAngle.LargeChange = 30
        Me.sldxyZAngle.Location = New System.Drawing.Point(153, 37)
        Me.sldxyZAngle.Maximum = 90
        Me.sldxyZAngle.Minimum = -90
        Me.sldxyZAngle.Name = "sldxyZAngle"
        Me.sldxyZAngle.Size = New System.Drawing.Size(199, 25)
        Me.sldxyZAngle.SmallChange = 5
        Me.sldxyZAngle.TabIndex = 8
        Me.sldxyZAngle.TickFrequency = 30
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.lblMagnetSettling)
        Me.Frame5.Controls.Add(Me.shpFieldSettling)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.Location = New System.Drawing.Point(304, 89)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.Size = New System.Drawing.Size(55, 55)
        Me.Frame5.TabIndex = 12
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Settling"
        '
        'lblMagnetSettling
        '
        Me.lblMagnetSettling.BackColor = System.Drawing.SystemColors.Window
        Me.lblMagnetSettling.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMagnetSettling.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblMagnetSettling.Location = New System.Drawing.Point(6, 15)
        Me.lblMagnetSettling.Name = "lblMagnetSettling"
        Me.lblMagnetSettling.Size = New System.Drawing.Size(45, 16)
        Me.lblMagnetSettling.TabIndex = 0
        Me.lblMagnetSettling.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'shpFieldSettling
        '
        Me.shpFieldSettling.AutoSize = True
        Me.shpFieldSettling.BackColor = System.Drawing.SystemColors.Menu
        Me.shpFieldSettling.Font = New System.Drawing.Font("Wingdings", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpFieldSettling.ForeColor = System.Drawing.Color.Yellow
        Me.shpFieldSettling.Location = New System.Drawing.Point(26, 28)
        Me.shpFieldSettling.Name = "shpFieldSettling"
        Me.shpFieldSettling.Size = New System.Drawing.Size(26, 23)
        Me.shpFieldSettling.TabIndex = 1
        Me.shpFieldSettling.Text = "l"
        '
        'chkUseLocalField
        '
        Me.chkUseLocalField.Location = New System.Drawing.Point(149, 100)
        Me.chkUseLocalField.Name = "chkUseLocalField"
        Me.chkUseLocalField.Size = New System.Drawing.Size(111, 20)
        Me.chkUseLocalField.TabIndex = 10
        Me.chkUseLocalField.Text = "Set Field Locally"
        Me.chkUseLocalField.UseVisualStyleBackColor = False
        '
        'sldXYAngle
        '
        Me.sldXYAngle.AutoSize = False
        Me.sldXYAngle.LargeChange = 30
        Me.sldXYAngle.Location = New System.Drawing.Point(153, 12)
        Me.sldXYAngle.Maximum = 180
        Me.sldXYAngle.Minimum = -180
        Me.sldXYAngle.Name = "sldXYAngle"
        Me.sldXYAngle.Size = New System.Drawing.Size(199, 25)
        Me.sldXYAngle.SmallChange = 5
        Me.sldXYAngle.TabIndex = 7
        Me.sldXYAngle.TickFrequency = 30
        '
        'cmdSetXYAngle
        '
        Me.cmdSetXYAngle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetXYAngle.Location = New System.Drawing.Point(4, 97)
        Me.cmdSetXYAngle.Name = "cmdSetXYAngle"
        Me.cmdSetXYAngle.Size = New System.Drawing.Size(139, 34)
        Me.cmdSetXYAngle.TabIndex = 6
        Me.cmdSetXYAngle.Text = "Set Angle and Field"
        Me.cmdSetXYAngle.UseVisualStyleBackColor = True
        '
        'txtField
        '
        Me.txtField.AcceptsReturn = True
        Me.txtField.BackColor = System.Drawing.SystemColors.Window
        Me.txtField.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtField.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtField.Location = New System.Drawing.Point(92, 67)
        Me.txtField.MaxLength = 0
        Me.txtField.Name = "txtField"
        Me.txtField.Size = New System.Drawing.Size(55, 20)
        Me.txtField.TabIndex = 5
        Me.txtField.Text = "0"
        '
        'txtXYAngle
        '
        Me.txtXYAngle.AcceptsReturn = True
        Me.txtXYAngle.BackColor = System.Drawing.SystemColors.Window
        Me.txtXYAngle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtXYAngle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtXYAngle.Location = New System.Drawing.Point(92, 17)
        Me.txtXYAngle.MaxLength = 0
        Me.txtXYAngle.Name = "txtXYAngle"
        Me.txtXYAngle.Size = New System.Drawing.Size(55, 20)
        Me.txtXYAngle.TabIndex = 1
        Me.txtXYAngle.Text = "0"
        '
        'sldField
        '
        Me.sldField.AutoSize = False
        Me.sldField.LargeChange = 30
        Me.sldField.Location = New System.Drawing.Point(153, 62)
        Me.sldField.Maximum = 100
        Me.sldField.Minimum = -100
        Me.sldField.Name = "sldField"
        Me.sldField.Size = New System.Drawing.Size(199, 25)
        Me.sldField.SmallChange = 5
        Me.sldField.TabIndex = 9
        Me.sldField.TickFrequency = 10
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 70)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Magnitude (Oe)"
        '
        'lblXYAngleCtrl
        '
        Me.lblXYAngleCtrl.AutoSize = True
        Me.lblXYAngleCtrl.Location = New System.Drawing.Point(35, 20)
        Me.lblXYAngleCtrl.Name = "lblXYAngleCtrl"
        Me.lblXYAngleCtrl.Size = New System.Drawing.Size(51, 13)
        Me.lblXYAngleCtrl.TabIndex = 0
        Me.lblXYAngleCtrl.Text = "XY Angle"
        '
        'lblXZAngleCtrl
        '
        Me.lblXZAngleCtrl.AutoSize = True
        Me.lblXZAngleCtrl.Location = New System.Drawing.Point(32, 45)
        Me.lblXZAngleCtrl.Name = "lblXZAngleCtrl"
        Me.lblXZAngleCtrl.Size = New System.Drawing.Size(54, 13)
        Me.lblXZAngleCtrl.TabIndex = 2
        Me.lblXZAngleCtrl.Text = "xyZ Angle"
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.txtYOffset)
        Me.Frame2.Controls.Add(Me.txtXOffset)
        Me.Frame2.Controls.Add(Me.Label5)
        Me.Frame2.Controls.Add(Me.Label4)
        Me.Frame2.Location = New System.Drawing.Point(148, 309)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.Size = New System.Drawing.Size(135, 60)
        Me.Frame2.TabIndex = 9
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Frame2 (not visible)"
        Me.Frame2.Visible = False
        '
        'txtYOffset
        '
        Me.txtYOffset.AcceptsReturn = True
        Me.txtYOffset.BackColor = System.Drawing.SystemColors.Window
        Me.txtYOffset.Location = New System.Drawing.Point(84, 39)
        Me.txtYOffset.MaxLength = 0
        Me.txtYOffset.Name = "txtYOffset"
        Me.txtYOffset.Size = New System.Drawing.Size(45, 20)
        Me.txtYOffset.TabIndex = 3
        Me.txtYOffset.Text = "0"
        '
        'txtXOffset
        '
        Me.txtXOffset.AcceptsReturn = True
        Me.txtXOffset.BackColor = System.Drawing.SystemColors.Window
        Me.txtXOffset.Location = New System.Drawing.Point(84, 17)
        Me.txtXOffset.MaxLength = 0
        Me.txtXOffset.Name = "txtXOffset"
        Me.txtXOffset.Size = New System.Drawing.Size(45, 20)
        Me.txtXOffset.TabIndex = 1
        Me.txtXOffset.Text = "0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 41)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(36, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Y Offs"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "X Offs"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(331, 314)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(76, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Field Zoom 1:x"
        '
        'shpSensors
        '
        Me.shpSensors.AutoSize = True
        Me.shpSensors.BackColor = System.Drawing.SystemColors.Menu
        Me.shpSensors.Font = New System.Drawing.Font("Wingdings", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.shpSensors.ForeColor = System.Drawing.Color.RoyalBlue
        Me.shpSensors.Location = New System.Drawing.Point(579, 306)
        Me.shpSensors.Name = "shpSensors"
        Me.shpSensors.Size = New System.Drawing.Size(26, 23)
        Me.shpSensors.TabIndex = 14
        Me.shpSensors.Text = "l"
        '
        'cmdTimer
        '
        Me.cmdTimer.Location = New System.Drawing.Point(442, 308)
        Me.cmdTimer.Name = "cmdTimer"
        Me.cmdTimer.Size = New System.Drawing.Size(137, 25)
        Me.cmdTimer.TabIndex = 13
        Me.cmdTimer.Text = "Start Sensor Checking"
        '
        'frmFieldCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(613, 373)
        Me.Controls.Add(Me.txtFieldZoom)
        Me.Controls.Add(Me.cmdRESETALL)
        Me.Controls.Add(Me.frXY)
        Me.Controls.Add(Me.frZ)
        Me.Controls.Add(Me._FrameOutput_0)
        Me.Controls.Add(Me._FrameOutput_1)
        Me.Controls.Add(Me._FrameOutput_2)
        Me.Controls.Add(Me._fmeCurrentOutput_3)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.shpSensors)
        Me.Controls.Add(Me.cmdTimer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(105, 185)
        Me.MaximizeBox = False
        Me.Name = "frmFieldCtrl"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "QPS Splitter"
        Me._FrameOutput_0.ResumeLayout(False)
        Me._FrameOutput_0.PerformLayout()
        Me._FrameOutput_1.ResumeLayout(False)
        Me._FrameOutput_1.PerformLayout()
        Me._FrameOutput_2.ResumeLayout(False)
        Me._FrameOutput_2.PerformLayout()
        Me._fmeCurrentOutput_3.ResumeLayout(False)
        Me._fmeCurrentOutput_3.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.sldxyZAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        CType(Me.sldXYAngle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sldField, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
    Friend WithEvents optSource4 As System.Windows.Forms.RadioButton
    Friend WithEvents optSource5 As System.Windows.Forms.RadioButton
    Friend WithEvents optSource1 As System.Windows.Forms.RadioButton
    Friend WithEvents optSource0 As System.Windows.Forms.RadioButton
    Friend WithEvents optSource3 As System.Windows.Forms.RadioButton
    Friend WithEvents optSource2 As System.Windows.Forms.RadioButton
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents lblMaxField As System.Windows.Forms.Label
#End Region
End Class
