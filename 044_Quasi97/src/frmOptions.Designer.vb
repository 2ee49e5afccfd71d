Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.grdHdSelect.AutoGenerateColumns = False
        Me.grdCartridges.AutoGenerateColumns = False
        DoubleBufferedDGV(Me.grdHdSelect, True)
        DoubleBufferedDGV(Me.grdCartridges, True)
        'Add any initialization after the InitializeComponent() call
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
    Public WithEvents fraSample2 As System.Windows.Forms.GroupBox
    Public WithEvents chk2ndSite As System.Windows.Forms.CheckBox
    Public WithEvents chkNormalizeByTesterSN As System.Windows.Forms.CheckBox
    Public WithEvents txtConsecutiveFailureMsg As System.Windows.Forms.TextBox
    Public WithEvents txtConsecutiveFailureThresh As System.Windows.Forms.TextBox
    Public WithEvents chkEnabConsecutiveFailure As System.Windows.Forms.CheckBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Frame7 As System.Windows.Forms.GroupBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents chkHeadSelectByPartID As System.Windows.Forms.CheckBox
    Public WithEvents chkHdSelProductionAvail As System.Windows.Forms.CheckBox
    Public WithEvents frmMaximum As System.Windows.Forms.GroupBox
    Public WithEvents txtLoginPassword As System.Windows.Forms.TextBox
    Public WithEvents chkPromptLogin As System.Windows.Forms.CheckBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents chkCOD As System.Windows.Forms.CheckBox
    Public WithEvents chkCOV As System.Windows.Forms.CheckBox
    Public WithEvents chkSTD As System.Windows.Forms.CheckBox
    Public WithEvents chkRange As System.Windows.Forms.CheckBox
    Public WithEvents chkMin As System.Windows.Forms.CheckBox
    Public WithEvents chkMax As System.Windows.Forms.CheckBox
    Public WithEvents chkAvg As System.Windows.Forms.CheckBox
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents chkPartIDAllCaps As System.Windows.Forms.CheckBox
    Public WithEvents chkEnabAutoLoadSetup As System.Windows.Forms.CheckBox
    Public WithEvents txtPartIDVerify As System.Windows.Forms.TextBox
    Public WithEvents chkClearPartID As System.Windows.Forms.CheckBox
    Public WithEvents chkKeepPartIDVisible As System.Windows.Forms.CheckBox
    Public WithEvents chkPromptPartID As System.Windows.Forms.CheckBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents chkNormalization As System.Windows.Forms.CheckBox
    Public WithEvents chkGrading As System.Windows.Forms.CheckBox
    Public WithEvents chkAutoClearResults As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtPartIDVerify = New System.Windows.Forms.TextBox()
        Me.optBinding = New System.Windows.Forms.BindingSource(Me.components)
        Me.fraSample2 = New System.Windows.Forms.GroupBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.grdCartridges = New System.Windows.Forms.DataGridView()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chk2ndSite = New System.Windows.Forms.CheckBox()
        Me.chkNormalizeByTesterSN = New System.Windows.Forms.CheckBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.chkPartIDAllCaps = New System.Windows.Forms.CheckBox()
        Me.chkEnabAutoLoadSetup = New System.Windows.Forms.CheckBox()
        Me.chkClearPartID = New System.Windows.Forms.CheckBox()
        Me.chkKeepPartIDVisible = New System.Windows.Forms.CheckBox()
        Me.chkPromptPartID = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.txtConsecutiveFailureMsg = New System.Windows.Forms.TextBox()
        Me.txtConsecutiveFailureThresh = New System.Windows.Forms.TextBox()
        Me.chkEnabConsecutiveFailure = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.cmbKey1 = New System.Windows.Forms.ComboBox()
        Me.cmbKey2 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkNormalization = New System.Windows.Forms.CheckBox()
        Me.frmMaximum = New System.Windows.Forms.GroupBox()
        Me.grdHdSelect = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.chkHeadSelectByPartID = New System.Windows.Forms.CheckBox()
        Me.chkHdSelProductionAvail = New System.Windows.Forms.CheckBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.txtLoginPassword = New System.Windows.Forms.TextBox()
        Me.chkPromptLogin = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.chkCOD = New System.Windows.Forms.CheckBox()
        Me.chkCOV = New System.Windows.Forms.CheckBox()
        Me.chkSTD = New System.Windows.Forms.CheckBox()
        Me.chkRange = New System.Windows.Forms.CheckBox()
        Me.chkMin = New System.Windows.Forms.CheckBox()
        Me.chkMax = New System.Windows.Forms.CheckBox()
        Me.chkAvg = New System.Windows.Forms.CheckBox()
        Me.chkGrading = New System.Windows.Forms.CheckBox()
        Me.chkAutoClearResults = New System.Windows.Forms.CheckBox()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClsDGVSuggestColumn1 = New Quasi97.clsDGVSuggestColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ClsDGVSuggestColumn2 = New Quasi97.clsDGVSuggestColumn()
        Me.ClsDGVSuggestColumn3 = New Quasi97.clsDGVSuggestColumn()
        Me.ClsDGVSuggestColumn4 = New Quasi97.clsDGVSuggestColumn()
        Me.ClsDGVSuggestColumn5 = New Quasi97.clsDGVSuggestColumn()
        Me.ClsDGVSuggestColumn6 = New Quasi97.clsDGVSuggestColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtOperatorPassword = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        CType(Me.optBinding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame4.SuspendLayout()
        CType(Me.grdCartridges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.frmMaximum.SuspendLayout()
        CType(Me.grdHdSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtPartIDVerify
        '
        Me.txtPartIDVerify.AcceptsReturn = True
        Me.txtPartIDVerify.BackColor = System.Drawing.SystemColors.Window
        Me.txtPartIDVerify.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPartIDVerify.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.optBinding, "PartIDVerifyString", True))
        Me.txtPartIDVerify.Location = New System.Drawing.Point(110, 11)
        Me.txtPartIDVerify.MaxLength = 0
        Me.txtPartIDVerify.Name = "txtPartIDVerify"
        Me.txtPartIDVerify.Size = New System.Drawing.Size(225, 20)
        Me.txtPartIDVerify.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.txtPartIDVerify, "Used for verifying Part ID with Barcode Reader. Any character is a placeholder, @ " &
        "- allows any character, ? - ends Part ID verification for the rest of the string." &
        "  ""Ex. 123###?""")
        '
        'optBinding
        '
        Me.optBinding.DataSource = GetType(Quasi97.Options)
        '
        'fraSample2
        '
        Me.fraSample2.BackColor = System.Drawing.SystemColors.Control
        Me.fraSample2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSample2.Location = New System.Drawing.Point(21, 21)
        Me.fraSample2.Name = "fraSample2"
        Me.fraSample2.Padding = New System.Windows.Forms.Padding(0)
        Me.fraSample2.Size = New System.Drawing.Size(136, 136)
        Me.fraSample2.TabIndex = 31
        Me.fraSample2.TabStop = False
        Me.fraSample2.Tag = "Sample 2"
        Me.fraSample2.Text = "Sample 2"
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.grdCartridges)
        Me.Frame4.Controls.Add(Me.Label3)
        Me.Frame4.Location = New System.Drawing.Point(683, 7)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(178, 281)
        Me.Frame4.TabIndex = 47
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "2x Cartrige Labels"
        '
        'grdCartridges
        '
        Me.grdCartridges.AllowUserToAddRows = False
        Me.grdCartridges.AllowUserToDeleteRows = False
        Me.grdCartridges.AllowUserToResizeRows = False
        Me.grdCartridges.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdCartridges.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdCartridges.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column5, Me.Column6, Me.Column7})
        Me.grdCartridges.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdCartridges.Location = New System.Drawing.Point(3, 15)
        Me.grdCartridges.Name = "grdCartridges"
        Me.grdCartridges.RowHeadersVisible = False
        Me.grdCartridges.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.SystemColors.Window
        Me.grdCartridges.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdCartridges.RowTemplate.Height = 20
        Me.grdCartridges.Size = New System.Drawing.Size(169, 197)
        Me.grdCartridges.TabIndex = 50
        '
        'Column5
        '
        Me.Column5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column5.DataPropertyName = "Cart"
        Me.Column5.HeaderText = "Cart"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Width = 51
        '
        'Column6
        '
        Me.Column6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column6.DataPropertyName = "Label"
        Me.Column6.HeaderText = "Label"
        Me.Column6.Name = "Column6"
        '
        'Column7
        '
        Me.Column7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column7.DataPropertyName = "FOUND"
        Me.Column7.HeaderText = "Detect"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.Width = 45
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(3, 238)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(169, 38)
        Me.Label3.TabIndex = 49
        Me.Label3.Text = "Cartiridges can only be detected when bias is on."
        '
        'chk2ndSite
        '
        Me.chk2ndSite.AutoSize = True
        Me.chk2ndSite.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "SecondTestSite", True))
        Me.chk2ndSite.Location = New System.Drawing.Point(12, 39)
        Me.chk2ndSite.Name = "chk2ndSite"
        Me.chk2ndSite.Size = New System.Drawing.Size(121, 17)
        Me.chk2ndSite.TabIndex = 91
        Me.chk2ndSite.Text = "Alternative Test Site"
        Me.chk2ndSite.UseVisualStyleBackColor = False
        '
        'chkNormalizeByTesterSN
        '
        Me.chkNormalizeByTesterSN.AutoSize = True
        Me.chkNormalizeByTesterSN.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "NormalizeByTesterSN", True))
        Me.chkNormalizeByTesterSN.Location = New System.Drawing.Point(12, 75)
        Me.chkNormalizeByTesterSN.Name = "chkNormalizeByTesterSN"
        Me.chkNormalizeByTesterSN.Size = New System.Drawing.Size(138, 17)
        Me.chkNormalizeByTesterSN.TabIndex = 63
        Me.chkNormalizeByTesterSN.Text = "Normalize By Tester SN"
        Me.chkNormalizeByTesterSN.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.chkPartIDAllCaps)
        Me.Frame3.Controls.Add(Me.chkEnabAutoLoadSetup)
        Me.Frame3.Controls.Add(Me.txtPartIDVerify)
        Me.Frame3.Controls.Add(Me.chkClearPartID)
        Me.Frame3.Controls.Add(Me.chkKeepPartIDVisible)
        Me.Frame3.Controls.Add(Me.chkPromptPartID)
        Me.Frame3.Controls.Add(Me.Label2)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(12, 294)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.Size = New System.Drawing.Size(849, 78)
        Me.Frame3.TabIndex = 56
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Part ID"
        '
        'chkPartIDAllCaps
        '
        Me.chkPartIDAllCaps.AutoSize = True
        Me.chkPartIDAllCaps.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "PartIDAllCaps", True))
        Me.chkPartIDAllCaps.Location = New System.Drawing.Point(432, 56)
        Me.chkPartIDAllCaps.Name = "chkPartIDAllCaps"
        Me.chkPartIDAllCaps.Size = New System.Drawing.Size(170, 17)
        Me.chkPartIDAllCaps.TabIndex = 60
        Me.chkPartIDAllCaps.Text = "Change Part ID to Upper Case"
        Me.chkPartIDAllCaps.UseVisualStyleBackColor = False
        '
        'chkEnabAutoLoadSetup
        '
        Me.chkEnabAutoLoadSetup.AutoSize = True
        Me.chkEnabAutoLoadSetup.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "EnabAutoLoadSetup", True))
        Me.chkEnabAutoLoadSetup.Location = New System.Drawing.Point(432, 11)
        Me.chkEnabAutoLoadSetup.Name = "chkEnabAutoLoadSetup"
        Me.chkEnabAutoLoadSetup.Size = New System.Drawing.Size(190, 17)
        Me.chkEnabAutoLoadSetup.TabIndex = 18
        Me.chkEnabAutoLoadSetup.Text = "Auto Load Setup on invalid Part ID"
        Me.chkEnabAutoLoadSetup.UseVisualStyleBackColor = False
        '
        'chkClearPartID
        '
        Me.chkClearPartID.AutoSize = True
        Me.chkClearPartID.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "ClearPartID", True))
        Me.chkClearPartID.Location = New System.Drawing.Point(432, 33)
        Me.chkClearPartID.Name = "chkClearPartID"
        Me.chkClearPartID.Size = New System.Drawing.Size(144, 17)
        Me.chkClearPartID.TabIndex = 19
        Me.chkClearPartID.Text = "Clear Part ID Before Test"
        Me.chkClearPartID.UseVisualStyleBackColor = False
        '
        'chkKeepPartIDVisible
        '
        Me.chkKeepPartIDVisible.AutoSize = True
        Me.chkKeepPartIDVisible.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "KeepPartIDVisible", True))
        Me.chkKeepPartIDVisible.Location = New System.Drawing.Point(165, 36)
        Me.chkKeepPartIDVisible.Name = "chkKeepPartIDVisible"
        Me.chkKeepPartIDVisible.Size = New System.Drawing.Size(162, 17)
        Me.chkKeepPartIDVisible.TabIndex = 17
        Me.chkKeepPartIDVisible.Text = "Keep Part ID Window Visible"
        Me.chkKeepPartIDVisible.UseVisualStyleBackColor = False
        '
        'chkPromptPartID
        '
        Me.chkPromptPartID.AutoSize = True
        Me.chkPromptPartID.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "PromptUserForPartId", True))
        Me.chkPromptPartID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPromptPartID.Location = New System.Drawing.Point(9, 36)
        Me.chkPromptPartID.Name = "chkPromptPartID"
        Me.chkPromptPartID.Size = New System.Drawing.Size(95, 17)
        Me.chkPromptPartID.TabIndex = 16
        Me.chkPromptPartID.Text = "Prompt Part ID"
        Me.chkPromptPartID.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 13)
        Me.Label2.TabIndex = 57
        Me.Label2.Text = "Part ID Verification"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame7
        '
        Me.Frame7.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.Frame7.Controls.Add(Me.txtConsecutiveFailureMsg)
        Me.Frame7.Controls.Add(Me.txtConsecutiveFailureThresh)
        Me.Frame7.Controls.Add(Me.chkEnabConsecutiveFailure)
        Me.Frame7.Controls.Add(Me.Label8)
        Me.Frame7.Controls.Add(Me.Label7)
        Me.Frame7.Controls.Add(Me.Label6)
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(12, 98)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame7.Size = New System.Drawing.Size(462, 90)
        Me.Frame7.TabIndex = 38
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Multi-Part Failure Production Warning"
        '
        'txtConsecutiveFailureMsg
        '
        Me.txtConsecutiveFailureMsg.AcceptsReturn = True
        Me.txtConsecutiveFailureMsg.BackColor = System.Drawing.SystemColors.Window
        Me.txtConsecutiveFailureMsg.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtConsecutiveFailureMsg.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.optBinding, "ConsecutiveFailureMsg", True))
        Me.txtConsecutiveFailureMsg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtConsecutiveFailureMsg.Location = New System.Drawing.Point(132, 43)
        Me.txtConsecutiveFailureMsg.MaxLength = 0
        Me.txtConsecutiveFailureMsg.Multiline = True
        Me.txtConsecutiveFailureMsg.Name = "txtConsecutiveFailureMsg"
        Me.txtConsecutiveFailureMsg.Size = New System.Drawing.Size(317, 40)
        Me.txtConsecutiveFailureMsg.TabIndex = 6
        '
        'txtConsecutiveFailureThresh
        '
        Me.txtConsecutiveFailureThresh.AcceptsReturn = True
        Me.txtConsecutiveFailureThresh.BackColor = System.Drawing.SystemColors.Window
        Me.txtConsecutiveFailureThresh.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtConsecutiveFailureThresh.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.optBinding, "ConsecutiveFailureThresh", True))
        Me.txtConsecutiveFailureThresh.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtConsecutiveFailureThresh.Location = New System.Drawing.Point(270, 17)
        Me.txtConsecutiveFailureThresh.MaxLength = 0
        Me.txtConsecutiveFailureThresh.Name = "txtConsecutiveFailureThresh"
        Me.txtConsecutiveFailureThresh.Size = New System.Drawing.Size(37, 20)
        Me.txtConsecutiveFailureThresh.TabIndex = 5
        '
        'chkEnabConsecutiveFailure
        '
        Me.chkEnabConsecutiveFailure.AutoSize = True
        Me.chkEnabConsecutiveFailure.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "EnabConsecutiveFailure", True))
        Me.chkEnabConsecutiveFailure.Location = New System.Drawing.Point(18, 17)
        Me.chkEnabConsecutiveFailure.Name = "chkEnabConsecutiveFailure"
        Me.chkEnabConsecutiveFailure.Size = New System.Drawing.Size(59, 17)
        Me.chkEnabConsecutiveFailure.TabIndex = 4
        Me.chkEnabConsecutiveFailure.Text = "Enable"
        Me.chkEnabConsecutiveFailure.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(22, 41)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(105, 18)
        Me.Label8.TabIndex = 39
        Me.Label8.Text = "Warning Message:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(316, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(133, 15)
        Me.Label7.TabIndex = 40
        Me.Label7.Text = "Consecutive Part Failures"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(159, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(105, 13)
        Me.Label6.TabIndex = 41
        Me.Label6.Text = "Show Warning After "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.cmbKey1)
        Me.Frame6.Controls.Add(Me.cmbKey2)
        Me.Frame6.Controls.Add(Me.Label5)
        Me.Frame6.Controls.Add(Me.Label4)
        Me.Frame6.Location = New System.Drawing.Point(159, 6)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.Size = New System.Drawing.Size(331, 60)
        Me.Frame6.TabIndex = 42
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Keyboard Shortcut to Start Production Test"
        '
        'cmbKey1
        '
        Me.cmbKey1.FormattingEnabled = True
        Me.cmbKey1.Location = New System.Drawing.Point(76, 18)
        Me.cmbKey1.Name = "cmbKey1"
        Me.cmbKey1.Size = New System.Drawing.Size(90, 21)
        Me.cmbKey1.TabIndex = 45
        '
        'cmbKey2
        '
        Me.cmbKey2.FormattingEnabled = True
        Me.cmbKey2.Location = New System.Drawing.Point(228, 18)
        Me.cmbKey2.Name = "cmbKey2"
        Me.cmbKey2.Size = New System.Drawing.Size(90, 21)
        Me.cmbKey2.TabIndex = 45
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(185, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 13)
        Me.Label5.TabIndex = 43
        Me.Label5.Text = "Key 2"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(35, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 44
        Me.Label4.Text = "Key 1"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkNormalization
        '
        Me.chkNormalization.AutoSize = True
        Me.chkNormalization.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "Normalization", True))
        Me.chkNormalization.Location = New System.Drawing.Point(12, 56)
        Me.chkNormalization.Name = "chkNormalization"
        Me.chkNormalization.Size = New System.Drawing.Size(89, 17)
        Me.chkNormalization.TabIndex = 3
        Me.chkNormalization.Text = "Normalization"
        Me.chkNormalization.UseVisualStyleBackColor = False
        '
        'frmMaximum
        '
        Me.frmMaximum.Controls.Add(Me.grdHdSelect)
        Me.frmMaximum.Controls.Add(Me.chkHeadSelectByPartID)
        Me.frmMaximum.Controls.Add(Me.chkHdSelProductionAvail)
        Me.frmMaximum.Location = New System.Drawing.Point(496, 6)
        Me.frmMaximum.Name = "frmMaximum"
        Me.frmMaximum.Padding = New System.Windows.Forms.Padding(0)
        Me.frmMaximum.Size = New System.Drawing.Size(181, 282)
        Me.frmMaximum.TabIndex = 50
        Me.frmMaximum.TabStop = False
        Me.frmMaximum.Text = "Heads"
        '
        'grdHdSelect
        '
        Me.grdHdSelect.AllowUserToAddRows = False
        Me.grdHdSelect.AllowUserToDeleteRows = False
        Me.grdHdSelect.AllowUserToResizeRows = False
        Me.grdHdSelect.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdHdSelect.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.grdHdSelect.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdHdSelect.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4})
        Me.grdHdSelect.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdHdSelect.Location = New System.Drawing.Point(3, 15)
        Me.grdHdSelect.Name = "grdHdSelect"
        Me.grdHdSelect.RowHeadersVisible = False
        Me.grdHdSelect.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdHdSelect.RowTemplate.Height = 20
        Me.grdHdSelect.Size = New System.Drawing.Size(175, 198)
        Me.grdHdSelect.TabIndex = 63
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column1.DataPropertyName = "CH"
        Me.Column1.HeaderText = "Ch"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 45
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column2.DataPropertyName = "Enable"
        Me.Column2.HeaderText = "Enable"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 46
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column3.DataPropertyName = "Label"
        Me.Column3.HeaderText = "Label"
        Me.Column3.Name = "Column3"
        '
        'Column4
        '
        Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column4.DataPropertyName = "DispOrder"
        Me.Column4.HeaderText = "Production Order"
        Me.Column4.Name = "Column4"
        '
        'chkHeadSelectByPartID
        '
        Me.chkHeadSelectByPartID.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkHeadSelectByPartID.AutoSize = True
        Me.chkHeadSelectByPartID.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "HdSelByPartID", True))
        Me.chkHeadSelectByPartID.Location = New System.Drawing.Point(12, 255)
        Me.chkHeadSelectByPartID.Name = "chkHeadSelectByPartID"
        Me.chkHeadSelectByPartID.Size = New System.Drawing.Size(118, 17)
        Me.chkHeadSelectByPartID.TabIndex = 62
        Me.chkHeadSelectByPartID.Text = "Selected by Part ID"
        Me.chkHeadSelectByPartID.UseVisualStyleBackColor = False
        '
        'chkHdSelProductionAvail
        '
        Me.chkHdSelProductionAvail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkHdSelProductionAvail.AutoSize = True
        Me.chkHdSelProductionAvail.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "HdSelProductionAvail", True))
        Me.chkHdSelProductionAvail.Location = New System.Drawing.Point(12, 235)
        Me.chkHdSelProductionAvail.Name = "chkHdSelProductionAvail"
        Me.chkHdSelProductionAvail.Size = New System.Drawing.Size(134, 17)
        Me.chkHdSelProductionAvail.TabIndex = 61
        Me.chkHdSelProductionAvail.Text = "Available in Production"
        Me.chkHdSelProductionAvail.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.txtOperatorPassword)
        Me.Frame1.Controls.Add(Me.Label9)
        Me.Frame1.Controls.Add(Me.txtLoginPassword)
        Me.Frame1.Controls.Add(Me.chkPromptLogin)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Location = New System.Drawing.Point(12, 194)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.Size = New System.Drawing.Size(239, 94)
        Me.Frame1.TabIndex = 52
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Login"
        '
        'txtLoginPassword
        '
        Me.txtLoginPassword.AcceptsReturn = True
        Me.txtLoginPassword.BackColor = System.Drawing.SystemColors.Window
        Me.txtLoginPassword.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLoginPassword.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.optBinding, "LoginPassword", True))
        Me.txtLoginPassword.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLoginPassword.Location = New System.Drawing.Point(110, 42)
        Me.txtLoginPassword.MaxLength = 0
        Me.txtLoginPassword.Name = "txtLoginPassword"
        Me.txtLoginPassword.Size = New System.Drawing.Size(125, 20)
        Me.txtLoginPassword.TabIndex = 8
        '
        'chkPromptLogin
        '
        Me.chkPromptLogin.AutoSize = True
        Me.chkPromptLogin.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "PromptLogin", True))
        Me.chkPromptLogin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPromptLogin.Location = New System.Drawing.Point(9, 19)
        Me.chkPromptLogin.Name = "chkPromptLogin"
        Me.chkPromptLogin.Size = New System.Drawing.Size(103, 17)
        Me.chkPromptLogin.TabIndex = 7
        Me.chkPromptLogin.Text = "Prompt for Login"
        Me.chkPromptLogin.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 13)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "Engineer Password"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.chkCOD)
        Me.Frame2.Controls.Add(Me.chkCOV)
        Me.Frame2.Controls.Add(Me.chkSTD)
        Me.Frame2.Controls.Add(Me.chkRange)
        Me.Frame2.Controls.Add(Me.chkMin)
        Me.Frame2.Controls.Add(Me.chkMax)
        Me.Frame2.Controls.Add(Me.chkAvg)
        Me.Frame2.Location = New System.Drawing.Point(253, 194)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.Size = New System.Drawing.Size(217, 94)
        Me.Frame2.TabIndex = 54
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Statistics"
        '
        'chkCOD
        '
        Me.chkCOD.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "StatCod", True))
        Me.chkCOD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCOD.Location = New System.Drawing.Point(140, 54)
        Me.chkCOD.Name = "chkCOD"
        Me.chkCOD.Size = New System.Drawing.Size(68, 17)
        Me.chkCOD.TabIndex = 14
        Me.chkCOD.Tag = "6"
        Me.chkCOD.Text = "COD"
        Me.chkCOD.UseVisualStyleBackColor = False
        '
        'chkCOV
        '
        Me.chkCOV.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "StatCov", True))
        Me.chkCOV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCOV.Location = New System.Drawing.Point(140, 36)
        Me.chkCOV.Name = "chkCOV"
        Me.chkCOV.Size = New System.Drawing.Size(73, 17)
        Me.chkCOV.TabIndex = 13
        Me.chkCOV.Tag = "5"
        Me.chkCOV.Text = "COV"
        Me.chkCOV.UseVisualStyleBackColor = False
        '
        'chkSTD
        '
        Me.chkSTD.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "StatStd", True))
        Me.chkSTD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSTD.Location = New System.Drawing.Point(140, 19)
        Me.chkSTD.Name = "chkSTD"
        Me.chkSTD.Size = New System.Drawing.Size(72, 17)
        Me.chkSTD.TabIndex = 12
        Me.chkSTD.Tag = "4"
        Me.chkSTD.Text = "Std Dev"
        Me.chkSTD.UseVisualStyleBackColor = False
        '
        'chkRange
        '
        Me.chkRange.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "StatRange", True))
        Me.chkRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRange.Location = New System.Drawing.Point(10, 72)
        Me.chkRange.Name = "chkRange"
        Me.chkRange.Size = New System.Drawing.Size(80, 17)
        Me.chkRange.TabIndex = 11
        Me.chkRange.Tag = "3"
        Me.chkRange.Text = "Range"
        Me.chkRange.UseVisualStyleBackColor = False
        '
        'chkMin
        '
        Me.chkMin.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "StatMin", True))
        Me.chkMin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMin.Location = New System.Drawing.Point(10, 54)
        Me.chkMin.Name = "chkMin"
        Me.chkMin.Size = New System.Drawing.Size(80, 17)
        Me.chkMin.TabIndex = 10
        Me.chkMin.Tag = "2"
        Me.chkMin.Text = "Min"
        Me.chkMin.UseVisualStyleBackColor = False
        '
        'chkMax
        '
        Me.chkMax.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "StatMax", True))
        Me.chkMax.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMax.Location = New System.Drawing.Point(10, 36)
        Me.chkMax.Name = "chkMax"
        Me.chkMax.Size = New System.Drawing.Size(70, 17)
        Me.chkMax.TabIndex = 9
        Me.chkMax.Tag = "1"
        Me.chkMax.Text = "Max"
        Me.chkMax.UseVisualStyleBackColor = False
        '
        'chkAvg
        '
        Me.chkAvg.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "StatAvg", True))
        Me.chkAvg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAvg.Location = New System.Drawing.Point(10, 19)
        Me.chkAvg.Name = "chkAvg"
        Me.chkAvg.Size = New System.Drawing.Size(75, 17)
        Me.chkAvg.TabIndex = 55
        Me.chkAvg.TabStop = False
        Me.chkAvg.Tag = "0"
        Me.chkAvg.Text = "Average"
        Me.chkAvg.UseVisualStyleBackColor = False
        '
        'chkGrading
        '
        Me.chkGrading.AutoSize = True
        Me.chkGrading.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "Grading", True))
        Me.chkGrading.Location = New System.Drawing.Point(12, 21)
        Me.chkGrading.Name = "chkGrading"
        Me.chkGrading.Size = New System.Drawing.Size(63, 17)
        Me.chkGrading.TabIndex = 2
        Me.chkGrading.Text = "Grading"
        Me.chkGrading.UseVisualStyleBackColor = False
        '
        'chkAutoClearResults
        '
        Me.chkAutoClearResults.AutoSize = True
        Me.chkAutoClearResults.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.optBinding, "AutoClearResults", True))
        Me.chkAutoClearResults.Location = New System.Drawing.Point(12, 2)
        Me.chkAutoClearResults.Name = "chkAutoClearResults"
        Me.chkAutoClearResults.Size = New System.Drawing.Size(113, 17)
        Me.chkAutoClearResults.TabIndex = 1
        Me.chkAutoClearResults.Text = "Auto Clear Results"
        Me.chkAutoClearResults.UseVisualStyleBackColor = False
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Cart"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Cart"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "Label"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Label"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "CH"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Ch"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "Label"
        Me.DataGridViewTextBoxColumn4.HeaderText = "Label"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "DispOrder"
        Me.DataGridViewTextBoxColumn5.HeaderText = "Production Order"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        '
        'ClsDGVSuggestColumn1
        '
        Me.ClsDGVSuggestColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ClsDGVSuggestColumn1.DataPropertyName = "Result"
        Me.ClsDGVSuggestColumn1.FillWeight = 200.0!
        Me.ClsDGVSuggestColumn1.HeaderText = "Result"
        Me.ClsDGVSuggestColumn1.Name = "ClsDGVSuggestColumn1"
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "Label"
        Me.DataGridViewTextBoxColumn6.HeaderText = "Label"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn7.DataPropertyName = "eFormat"
        Me.DataGridViewTextBoxColumn7.HeaderText = "Format"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn8.DataPropertyName = "LogInField"
        Me.DataGridViewTextBoxColumn8.HeaderText = "FileCaption"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn9.HeaderText = "Result"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        '
        'ClsDGVSuggestColumn2
        '
        Me.ClsDGVSuggestColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ClsDGVSuggestColumn2.FillWeight = 200.0!
        Me.ClsDGVSuggestColumn2.HeaderText = "Result"
        Me.ClsDGVSuggestColumn2.Name = "ClsDGVSuggestColumn2"
        '
        'ClsDGVSuggestColumn3
        '
        Me.ClsDGVSuggestColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ClsDGVSuggestColumn3.HeaderText = "Name Item1"
        Me.ClsDGVSuggestColumn3.Name = "ClsDGVSuggestColumn3"
        '
        'ClsDGVSuggestColumn4
        '
        Me.ClsDGVSuggestColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ClsDGVSuggestColumn4.HeaderText = "Name Item2"
        Me.ClsDGVSuggestColumn4.Name = "ClsDGVSuggestColumn4"
        '
        'ClsDGVSuggestColumn5
        '
        Me.ClsDGVSuggestColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ClsDGVSuggestColumn5.HeaderText = "Name Item3"
        Me.ClsDGVSuggestColumn5.Name = "ClsDGVSuggestColumn5"
        '
        'ClsDGVSuggestColumn6
        '
        Me.ClsDGVSuggestColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ClsDGVSuggestColumn6.HeaderText = "Name Item4"
        Me.ClsDGVSuggestColumn6.Name = "ClsDGVSuggestColumn6"
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn10.HeaderText = "Test"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        '
        'txtOperatorPassword
        '
        Me.txtOperatorPassword.AcceptsReturn = True
        Me.txtOperatorPassword.BackColor = System.Drawing.SystemColors.Window
        Me.txtOperatorPassword.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOperatorPassword.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.optBinding, "OperatorLoginPassword", True))
        Me.txtOperatorPassword.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOperatorPassword.Location = New System.Drawing.Point(110, 64)
        Me.txtOperatorPassword.MaxLength = 0
        Me.txtOperatorPassword.Name = "txtOperatorPassword"
        Me.txtOperatorPassword.Size = New System.Drawing.Size(125, 20)
        Me.txtOperatorPassword.TabIndex = 54
        Me.ToolTip1.SetToolTip(Me.txtOperatorPassword, "Leave blank for any password")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 67)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(97, 13)
        Me.Label9.TabIndex = 55
        Me.Label9.Text = "Operator Password"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(873, 379)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.chk2ndSite)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.chkNormalizeByTesterSN)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.chkNormalization)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.chkGrading)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.chkAutoClearResults)
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.frmMaximum)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(43, 185)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "Options"
        Me.Text = "Options"
        CType(Me.optBinding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame4.ResumeLayout(False)
        CType(Me.grdCartridges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame7.ResumeLayout(False)
        Me.Frame7.PerformLayout()
        Me.Frame6.ResumeLayout(False)
        Me.Frame6.PerformLayout()
        Me.frmMaximum.ResumeLayout(False)
        Me.frmMaximum.PerformLayout()
        CType(Me.grdHdSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdCartridges As DataGridView
    Friend WithEvents grdHdSelect As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents ClsDGVSuggestColumn1 As clsDGVSuggestColumn
    Friend WithEvents ClsDGVSuggestColumn2 As clsDGVSuggestColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As DataGridViewTextBoxColumn
    Friend WithEvents ClsDGVSuggestColumn3 As clsDGVSuggestColumn
    Friend WithEvents ClsDGVSuggestColumn4 As clsDGVSuggestColumn
    Friend WithEvents ClsDGVSuggestColumn5 As clsDGVSuggestColumn
    Friend WithEvents ClsDGVSuggestColumn6 As clsDGVSuggestColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As DataGridViewTextBoxColumn
    Friend WithEvents cmbKey1 As ComboBox
    Friend WithEvents cmbKey2 As ComboBox
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents Column7 As DataGridViewCheckBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewCheckBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents optBinding As BindingSource
    Public WithEvents txtOperatorPassword As TextBox
    Public WithEvents Label9 As Label
#End Region
End Class
