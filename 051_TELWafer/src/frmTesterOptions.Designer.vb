<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTesterOptions
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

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
    Public WithEvents ChkMagnetOverheat As System.Windows.Forms.CheckBox
    Public WithEvents ChkAutoUpdRefPos As System.Windows.Forms.CheckBox
    Public WithEvents ChkLightPoleAlert As System.Windows.Forms.CheckBox
    Public WithEvents _chkCH1_1 As System.Windows.Forms.CheckBox
    Public WithEvents CmbStep As System.Windows.Forms.ComboBox
    Public WithEvents _chkCH1_0 As System.Windows.Forms.CheckBox
    Public WithEvents LblStep As System.Windows.Forms.Label
    Public WithEvents FrmQstTesting As System.Windows.Forms.GroupBox
    Public WithEvents _chkAutoLogChange_4 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAutoLogChange_3 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAutoLogChange_2 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAutoLogChange_1 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAutoLogChange_0 As System.Windows.Forms.CheckBox
    Public WithEvents fmeAutoLogFileChange As System.Windows.Forms.GroupBox
    Public WithEvents cmdConnect As System.Windows.Forms.Button
    Public WithEvents txtGPIBAddress As System.Windows.Forms.TextBox
    Public WithEvents cmdCloseForm As System.Windows.Forms.Button
    Public WithEvents txtDelaymS As System.Windows.Forms.TextBox
    Public WithEvents txtPreprobeXOffset As System.Windows.Forms.TextBox
    Public WithEvents txtPreprobeYOffset As System.Windows.Forms.TextBox
    Public WithEvents chkPreProbe As System.Windows.Forms.CheckBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents lblcapPreprobeOffset As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents txtWaferMapFile As System.Windows.Forms.TextBox
    Public WithEvents txtWaferSetupFile As System.Windows.Forms.TextBox
    Public WithEvents cmdVideoControl As System.Windows.Forms.Button
    Public WithEvents txtVideoDriver As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblProberVersion As System.Windows.Forms.Label
    Friend WithEvents CmbBxProberVersion As System.Windows.Forms.ComboBox
    Friend WithEvents GrpBxProberComm As System.Windows.Forms.GroupBox
    Friend WithEvents CmbBxStepControl As System.Windows.Forms.ComboBox
    Friend WithEvents LblControlType As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents _chkAutoLogChange_5 As System.Windows.Forms.CheckBox
    Friend WithEvents frmDynamicMap As System.Windows.Forms.GroupBox
    Friend WithEvents _chkPerm As System.Windows.Forms.CheckBox
    Friend WithEvents _chkTemp As System.Windows.Forms.CheckBox
    Friend WithEvents _btnBrowse As System.Windows.Forms.Button
    Friend WithEvents lblWaferList As System.Windows.Forms.Label
    Friend WithEvents _txtWaferList As System.Windows.Forms.TextBox
    Friend WithEvents _chkDynamicEnable As System.Windows.Forms.CheckBox
    Friend WithEvents _chkBlockNames As System.Windows.Forms.CheckBox
    Public WithEvents ChkRecalcRefDieOffs As System.Windows.Forms.CheckBox
    Public WithEvents ChkMoveXYSep As System.Windows.Forms.CheckBox
    Public WithEvents chkIgnoreAlignMsg As System.Windows.Forms.CheckBox
    Friend WithEvents btnTemplate As System.Windows.Forms.Button
    Friend WithEvents btnOpenWaferInfo As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtWaferInfo As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ChkAutoUpdRefPos = New System.Windows.Forms.CheckBox()
        Me.ChkMagnetOverheat = New System.Windows.Forms.CheckBox()
        Me.ChkLightPoleAlert = New System.Windows.Forms.CheckBox()
        Me._chkCH1_1 = New System.Windows.Forms.CheckBox()
        Me.FrmQstTesting = New System.Windows.Forms.GroupBox()
        Me.CmbStep = New System.Windows.Forms.ComboBox()
        Me._chkCH1_0 = New System.Windows.Forms.CheckBox()
        Me.LblStep = New System.Windows.Forms.Label()
        Me.fmeAutoLogFileChange = New System.Windows.Forms.GroupBox()
        Me._chkAutoLogChange_4 = New System.Windows.Forms.CheckBox()
        Me._chkAutoLogChange_3 = New System.Windows.Forms.CheckBox()
        Me._chkAutoLogChange_2 = New System.Windows.Forms.CheckBox()
        Me._chkAutoLogChange_1 = New System.Windows.Forms.CheckBox()
        Me._chkAutoLogChange_0 = New System.Windows.Forms.CheckBox()
        Me.cmdConnect = New System.Windows.Forms.Button()
        Me.txtGPIBAddress = New System.Windows.Forms.TextBox()
        Me.cmdCloseForm = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.txtDelaymS = New System.Windows.Forms.TextBox()
        Me.txtPreprobeXOffset = New System.Windows.Forms.TextBox()
        Me.txtPreprobeYOffset = New System.Windows.Forms.TextBox()
        Me.chkPreProbe = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lblcapPreprobeOffset = New System.Windows.Forms.Label()
        Me.txtWaferMapFile = New System.Windows.Forms.TextBox()
        Me.txtWaferSetupFile = New System.Windows.Forms.TextBox()
        Me.cmdVideoControl = New System.Windows.Forms.Button()
        Me.txtVideoDriver = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblProberVersion = New System.Windows.Forms.Label()
        Me.CmbBxProberVersion = New System.Windows.Forms.ComboBox()
        Me.GrpBxProberComm = New System.Windows.Forms.GroupBox()
        Me.CmbBxStepControl = New System.Windows.Forms.ComboBox()
        Me.LblControlType = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnTemplate = New System.Windows.Forms.Button()
        Me.btnOpenWaferInfo = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtWaferInfo = New System.Windows.Forms.TextBox()
        Me.chkIgnoreAlignMsg = New System.Windows.Forms.CheckBox()
        Me.ChkMoveXYSep = New System.Windows.Forms.CheckBox()
        Me.ChkRecalcRefDieOffs = New System.Windows.Forms.CheckBox()
        Me._chkAutoLogChange_5 = New System.Windows.Forms.CheckBox()
        Me.frmDynamicMap = New System.Windows.Forms.GroupBox()
        Me._chkBlockNames = New System.Windows.Forms.CheckBox()
        Me._chkPerm = New System.Windows.Forms.CheckBox()
        Me._chkTemp = New System.Windows.Forms.CheckBox()
        Me._btnBrowse = New System.Windows.Forms.Button()
        Me.lblWaferList = New System.Windows.Forms.Label()
        Me._txtWaferList = New System.Windows.Forms.TextBox()
        Me._chkDynamicEnable = New System.Windows.Forms.CheckBox()
        Me.FrmQstTesting.SuspendLayout()
        Me.fmeAutoLogFileChange.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.GrpBxProberComm.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.frmDynamicMap.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChkAutoUpdRefPos
        '
        Me.ChkAutoUpdRefPos.AutoSize = True
        Me.ChkAutoUpdRefPos.Location = New System.Drawing.Point(279, 142)
        Me.ChkAutoUpdRefPos.Name = "ChkAutoUpdRefPos"
        Me.ChkAutoUpdRefPos.Size = New System.Drawing.Size(153, 17)
        Me.ChkAutoUpdRefPos.TabIndex = 6
        Me.ChkAutoUpdRefPos.Text = "Auto Update Root Ref Pos"
        Me.ToolTip1.SetToolTip(Me.ChkAutoUpdRefPos, "Auto update root ref pos by ref die pos")
        '
        'ChkMagnetOverheat
        '
        Me.ChkMagnetOverheat.AutoSize = True
        Me.ChkMagnetOverheat.Location = New System.Drawing.Point(15, 163)
        Me.ChkMagnetOverheat.Name = "ChkMagnetOverheat"
        Me.ChkMagnetOverheat.Size = New System.Drawing.Size(161, 17)
        Me.ChkMagnetOverheat.TabIndex = 4
        Me.ChkMagnetOverheat.Text = "Check For Magnet Overheat"
        '
        'ChkLightPoleAlert
        '
        Me.ChkLightPoleAlert.AutoSize = True
        Me.ChkLightPoleAlert.Location = New System.Drawing.Point(15, 142)
        Me.ChkLightPoleAlert.Name = "ChkLightPoleAlert"
        Me.ChkLightPoleAlert.Size = New System.Drawing.Size(249, 17)
        Me.ChkLightPoleAlert.TabIndex = 3
        Me.ChkLightPoleAlert.Text = "Use Prober LightPole To Alert On Tester Issues"
        '
        '_chkCH1_1
        '
        Me._chkCH1_1.AutoSize = True
        Me._chkCH1_1.Location = New System.Drawing.Point(8, 44)
        Me._chkCH1_1.Name = "_chkCH1_1"
        Me._chkCH1_1.Size = New System.Drawing.Size(72, 17)
        Me._chkCH1_1.TabIndex = 1
        Me._chkCH1_1.Text = "Use CH 1"
        '
        'FrmQstTesting
        '
        Me.FrmQstTesting.Controls.Add(Me.CmbStep)
        Me.FrmQstTesting.Controls.Add(Me._chkCH1_0)
        Me.FrmQstTesting.Controls.Add(Me.LblStep)
        Me.FrmQstTesting.Controls.Add(Me._chkCH1_1)
        Me.FrmQstTesting.Location = New System.Drawing.Point(335, 29)
        Me.FrmQstTesting.Name = "FrmQstTesting"
        Me.FrmQstTesting.Padding = New System.Windows.Forms.Padding(0)
        Me.FrmQstTesting.Size = New System.Drawing.Size(125, 103)
        Me.FrmQstTesting.TabIndex = 2
        Me.FrmQstTesting.TabStop = False
        Me.FrmQstTesting.Text = "Qst Testing"
        '
        'CmbStep
        '
        Me.CmbStep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbStep.Items.AddRange(New Object() {"1", "2"})
        Me.CmbStep.Location = New System.Drawing.Point(54, 67)
        Me.CmbStep.Name = "CmbStep"
        Me.CmbStep.Size = New System.Drawing.Size(61, 21)
        Me.CmbStep.TabIndex = 3
        '
        '_chkCH1_0
        '
        Me._chkCH1_0.AutoSize = True
        Me._chkCH1_0.Location = New System.Drawing.Point(8, 22)
        Me._chkCH1_0.Name = "_chkCH1_0"
        Me._chkCH1_0.Size = New System.Drawing.Size(72, 17)
        Me._chkCH1_0.TabIndex = 0
        Me._chkCH1_0.Text = "Use CH 0"
        '
        'LblStep
        '
        Me.LblStep.AutoSize = True
        Me.LblStep.Location = New System.Drawing.Point(5, 71)
        Me.LblStep.Name = "LblStep"
        Me.LblStep.Size = New System.Drawing.Size(35, 13)
        Me.LblStep.TabIndex = 2
        Me.LblStep.Text = "Step :"
        '
        'fmeAutoLogFileChange
        '
        Me.fmeAutoLogFileChange.Controls.Add(Me._chkAutoLogChange_4)
        Me.fmeAutoLogFileChange.Controls.Add(Me._chkAutoLogChange_3)
        Me.fmeAutoLogFileChange.Controls.Add(Me._chkAutoLogChange_2)
        Me.fmeAutoLogFileChange.Controls.Add(Me._chkAutoLogChange_1)
        Me.fmeAutoLogFileChange.Controls.Add(Me._chkAutoLogChange_0)
        Me.fmeAutoLogFileChange.Location = New System.Drawing.Point(161, 29)
        Me.fmeAutoLogFileChange.Name = "fmeAutoLogFileChange"
        Me.fmeAutoLogFileChange.Padding = New System.Windows.Forms.Padding(0)
        Me.fmeAutoLogFileChange.Size = New System.Drawing.Size(165, 103)
        Me.fmeAutoLogFileChange.TabIndex = 1
        Me.fmeAutoLogFileChange.TabStop = False
        Me.fmeAutoLogFileChange.Text = "Auto Log File Change"
        '
        '_chkAutoLogChange_4
        '
        Me._chkAutoLogChange_4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._chkAutoLogChange_4.Location = New System.Drawing.Point(8, 82)
        Me._chkAutoLogChange_4.Name = "_chkAutoLogChange_4"
        Me._chkAutoLogChange_4.Size = New System.Drawing.Size(143, 17)
        Me._chkAutoLogChange_4.TabIndex = 4
        Me._chkAutoLogChange_4.Text = "Every Column"
        '
        '_chkAutoLogChange_3
        '
        Me._chkAutoLogChange_3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._chkAutoLogChange_3.Location = New System.Drawing.Point(8, 66)
        Me._chkAutoLogChange_3.Name = "_chkAutoLogChange_3"
        Me._chkAutoLogChange_3.Size = New System.Drawing.Size(143, 17)
        Me._chkAutoLogChange_3.TabIndex = 3
        Me._chkAutoLogChange_3.Text = "Every Row"
        '
        '_chkAutoLogChange_2
        '
        Me._chkAutoLogChange_2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._chkAutoLogChange_2.Location = New System.Drawing.Point(8, 50)
        Me._chkAutoLogChange_2.Name = "_chkAutoLogChange_2"
        Me._chkAutoLogChange_2.Size = New System.Drawing.Size(143, 17)
        Me._chkAutoLogChange_2.TabIndex = 2
        Me._chkAutoLogChange_2.Text = "Every Block"
        '
        '_chkAutoLogChange_1
        '
        Me._chkAutoLogChange_1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._chkAutoLogChange_1.Location = New System.Drawing.Point(8, 34)
        Me._chkAutoLogChange_1.Name = "_chkAutoLogChange_1"
        Me._chkAutoLogChange_1.Size = New System.Drawing.Size(143, 17)
        Me._chkAutoLogChange_1.TabIndex = 1
        Me._chkAutoLogChange_1.Text = "Every Block Type"
        '
        '_chkAutoLogChange_0
        '
        Me._chkAutoLogChange_0.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._chkAutoLogChange_0.Location = New System.Drawing.Point(8, 18)
        Me._chkAutoLogChange_0.Name = "_chkAutoLogChange_0"
        Me._chkAutoLogChange_0.Size = New System.Drawing.Size(143, 17)
        Me._chkAutoLogChange_0.TabIndex = 0
        Me._chkAutoLogChange_0.Text = "Every Wafer"
        '
        'cmdConnect
        '
        Me.cmdConnect.Location = New System.Drawing.Point(300, 10)
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.Size = New System.Drawing.Size(145, 23)
        Me.cmdConnect.TabIndex = 4
        Me.cmdConnect.Text = "Connect"
        '
        'txtGPIBAddress
        '
        Me.txtGPIBAddress.AcceptsReturn = True
        Me.txtGPIBAddress.Location = New System.Drawing.Point(98, 14)
        Me.txtGPIBAddress.MaxLength = 0
        Me.txtGPIBAddress.Name = "txtGPIBAddress"
        Me.txtGPIBAddress.Size = New System.Drawing.Size(185, 20)
        Me.txtGPIBAddress.TabIndex = 1
        Me.txtGPIBAddress.Text = "2"
        '
        'cmdCloseForm
        '
        Me.cmdCloseForm.Location = New System.Drawing.Point(384, 491)
        Me.cmdCloseForm.Name = "cmdCloseForm"
        Me.cmdCloseForm.Size = New System.Drawing.Size(87, 25)
        Me.cmdCloseForm.TabIndex = 12
        Me.cmdCloseForm.Text = "Close"
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.txtDelaymS)
        Me.Frame1.Controls.Add(Me.txtPreprobeXOffset)
        Me.Frame1.Controls.Add(Me.txtPreprobeYOffset)
        Me.Frame1.Controls.Add(Me.chkPreProbe)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.Label25)
        Me.Frame1.Controls.Add(Me.lblcapPreprobeOffset)
        Me.Frame1.Location = New System.Drawing.Point(7, 29)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.Size = New System.Drawing.Size(149, 103)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        '
        'txtDelaymS
        '
        Me.txtDelaymS.AcceptsReturn = True
        Me.txtDelaymS.Location = New System.Drawing.Point(76, 68)
        Me.txtDelaymS.MaxLength = 0
        Me.txtDelaymS.Name = "txtDelaymS"
        Me.txtDelaymS.Size = New System.Drawing.Size(55, 20)
        Me.txtDelaymS.TabIndex = 6
        Me.txtDelaymS.Text = "100"
        '
        'txtPreprobeXOffset
        '
        Me.txtPreprobeXOffset.AcceptsReturn = True
        Me.txtPreprobeXOffset.Location = New System.Drawing.Point(76, 22)
        Me.txtPreprobeXOffset.MaxLength = 0
        Me.txtPreprobeXOffset.Name = "txtPreprobeXOffset"
        Me.txtPreprobeXOffset.Size = New System.Drawing.Size(55, 20)
        Me.txtPreprobeXOffset.TabIndex = 2
        Me.txtPreprobeXOffset.Text = "0"
        '
        'txtPreprobeYOffset
        '
        Me.txtPreprobeYOffset.AcceptsReturn = True
        Me.txtPreprobeYOffset.Location = New System.Drawing.Point(76, 45)
        Me.txtPreprobeYOffset.MaxLength = 0
        Me.txtPreprobeYOffset.Name = "txtPreprobeYOffset"
        Me.txtPreprobeYOffset.Size = New System.Drawing.Size(55, 20)
        Me.txtPreprobeYOffset.TabIndex = 4
        Me.txtPreprobeYOffset.Text = "0"
        '
        'chkPreProbe
        '
        Me.chkPreProbe.AutoSize = True
        Me.chkPreProbe.Location = New System.Drawing.Point(0, 0)
        Me.chkPreProbe.Name = "chkPreProbe"
        Me.chkPreProbe.Size = New System.Drawing.Size(70, 17)
        Me.chkPreProbe.TabIndex = 0
        Me.chkPreProbe.Text = "PreProbe"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(20, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 17)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "X Offset"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(20, 71)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(56, 13)
        Me.Label25.TabIndex = 5
        Me.Label25.Text = "delay (mS)"
        '
        'lblcapPreprobeOffset
        '
        Me.lblcapPreprobeOffset.AutoSize = True
        Me.lblcapPreprobeOffset.Location = New System.Drawing.Point(20, 48)
        Me.lblcapPreprobeOffset.Name = "lblcapPreprobeOffset"
        Me.lblcapPreprobeOffset.Size = New System.Drawing.Size(48, 13)
        Me.lblcapPreprobeOffset.TabIndex = 3
        Me.lblcapPreprobeOffset.Text = "Y Offset "
        '
        'txtWaferMapFile
        '
        Me.txtWaferMapFile.AcceptsReturn = True
        Me.txtWaferMapFile.Location = New System.Drawing.Point(146, 93)
        Me.txtWaferMapFile.MaxLength = 0
        Me.txtWaferMapFile.Name = "txtWaferMapFile"
        Me.txtWaferMapFile.Size = New System.Drawing.Size(297, 20)
        Me.txtWaferMapFile.TabIndex = 9
        '
        'txtWaferSetupFile
        '
        Me.txtWaferSetupFile.AcceptsReturn = True
        Me.txtWaferSetupFile.Location = New System.Drawing.Point(146, 70)
        Me.txtWaferSetupFile.MaxLength = 0
        Me.txtWaferSetupFile.Name = "txtWaferSetupFile"
        Me.txtWaferSetupFile.Size = New System.Drawing.Size(297, 20)
        Me.txtWaferSetupFile.TabIndex = 7
        '
        'cmdVideoControl
        '
        Me.cmdVideoControl.Location = New System.Drawing.Point(300, 36)
        Me.cmdVideoControl.Name = "cmdVideoControl"
        Me.cmdVideoControl.Size = New System.Drawing.Size(145, 23)
        Me.cmdVideoControl.TabIndex = 5
        Me.cmdVideoControl.Text = "Show Control Window"
        '
        'txtVideoDriver
        '
        Me.txtVideoDriver.AcceptsReturn = True
        Me.txtVideoDriver.Location = New System.Drawing.Point(98, 38)
        Me.txtVideoDriver.MaxLength = 0
        Me.txtVideoDriver.Name = "txtVideoDriver"
        Me.txtVideoDriver.Size = New System.Drawing.Size(185, 20)
        Me.txtVideoDriver.TabIndex = 3
        Me.txtVideoDriver.Text = "VideoDriver"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 17)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "GPIB Address"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Video Driver"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(126, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Default Wafer Setup File:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(119, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Default Wafer Map File:"
        '
        'lblProberVersion
        '
        Me.lblProberVersion.AutoSize = True
        Me.lblProberVersion.Location = New System.Drawing.Point(12, 22)
        Me.lblProberVersion.Name = "lblProberVersion"
        Me.lblProberVersion.Size = New System.Drawing.Size(127, 13)
        Me.lblProberVersion.TabIndex = 0
        Me.lblProberVersion.Text = "Prober Software Version :"
        '
        'CmbBxProberVersion
        '
        Me.CmbBxProberVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBxProberVersion.FormattingEnabled = True
        Me.CmbBxProberVersion.Items.AddRange(New Object() {"Standard", "GEMS"})
        Me.CmbBxProberVersion.Location = New System.Drawing.Point(141, 19)
        Me.CmbBxProberVersion.Name = "CmbBxProberVersion"
        Me.CmbBxProberVersion.Size = New System.Drawing.Size(72, 21)
        Me.CmbBxProberVersion.TabIndex = 1
        '
        'GrpBxProberComm
        '
        Me.GrpBxProberComm.Controls.Add(Me.CmbBxStepControl)
        Me.GrpBxProberComm.Controls.Add(Me.LblControlType)
        Me.GrpBxProberComm.Controls.Add(Me.CmbBxProberVersion)
        Me.GrpBxProberComm.Controls.Add(Me.lblProberVersion)
        Me.GrpBxProberComm.Location = New System.Drawing.Point(5, 125)
        Me.GrpBxProberComm.Name = "GrpBxProberComm"
        Me.GrpBxProberComm.Size = New System.Drawing.Size(440, 53)
        Me.GrpBxProberComm.TabIndex = 10
        Me.GrpBxProberComm.TabStop = False
        Me.GrpBxProberComm.Text = "Prober Communication Protocol"
        '
        'CmbBxStepControl
        '
        Me.CmbBxStepControl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBxStepControl.FormattingEnabled = True
        Me.CmbBxStepControl.Items.AddRange(New Object() {"Tester", "Prober"})
        Me.CmbBxStepControl.Location = New System.Drawing.Point(326, 19)
        Me.CmbBxStepControl.Name = "CmbBxStepControl"
        Me.CmbBxStepControl.Size = New System.Drawing.Size(72, 21)
        Me.CmbBxStepControl.TabIndex = 3
        Me.CmbBxStepControl.Visible = False
        '
        'LblControlType
        '
        Me.LblControlType.AutoSize = True
        Me.LblControlType.Location = New System.Drawing.Point(236, 22)
        Me.LblControlType.Name = "LblControlType"
        Me.LblControlType.Size = New System.Drawing.Size(94, 13)
        Me.LblControlType.TabIndex = 2
        Me.LblControlType.Text = "Stepping Control : "
        Me.LblControlType.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnTemplate)
        Me.GroupBox1.Controls.Add(Me.btnOpenWaferInfo)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtWaferInfo)
        Me.GroupBox1.Controls.Add(Me.chkIgnoreAlignMsg)
        Me.GroupBox1.Controls.Add(Me.ChkMoveXYSep)
        Me.GroupBox1.Controls.Add(Me.ChkRecalcRefDieOffs)
        Me.GroupBox1.Controls.Add(Me._chkAutoLogChange_5)
        Me.GroupBox1.Controls.Add(Me.Frame1)
        Me.GroupBox1.Controls.Add(Me.ChkMagnetOverheat)
        Me.GroupBox1.Controls.Add(Me.fmeAutoLogFileChange)
        Me.GroupBox1.Controls.Add(Me.ChkAutoUpdRefPos)
        Me.GroupBox1.Controls.Add(Me.FrmQstTesting)
        Me.GroupBox1.Controls.Add(Me.ChkLightPoleAlert)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 184)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(466, 301)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Testing Options"
        '
        'btnTemplate
        '
        Me.btnTemplate.Location = New System.Drawing.Point(328, 270)
        Me.btnTemplate.Name = "btnTemplate"
        Me.btnTemplate.Size = New System.Drawing.Size(128, 23)
        Me.btnTemplate.TabIndex = 11
        Me.btnTemplate.Text = "Generate Template File"
        Me.btnTemplate.UseVisualStyleBackColor = True
        '
        'btnOpenWaferInfo
        '
        Me.btnOpenWaferInfo.Location = New System.Drawing.Point(381, 241)
        Me.btnOpenWaferInfo.Name = "btnOpenWaferInfo"
        Me.btnOpenWaferInfo.Size = New System.Drawing.Size(75, 23)
        Me.btnOpenWaferInfo.TabIndex = 7
        Me.btnOpenWaferInfo.Text = "Browse"
        Me.btnOpenWaferInfo.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 246)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Wafer Info File:"
        '
        'txtWaferInfo
        '
        Me.txtWaferInfo.Location = New System.Drawing.Point(93, 243)
        Me.txtWaferInfo.Name = "txtWaferInfo"
        Me.txtWaferInfo.Size = New System.Drawing.Size(282, 20)
        Me.txtWaferInfo.TabIndex = 7
        '
        'chkIgnoreAlignMsg
        '
        Me.chkIgnoreAlignMsg.AutoSize = True
        Me.chkIgnoreAlignMsg.Location = New System.Drawing.Point(15, 205)
        Me.chkIgnoreAlignMsg.Name = "chkIgnoreAlignMsg"
        Me.chkIgnoreAlignMsg.Size = New System.Drawing.Size(212, 17)
        Me.chkIgnoreAlignMsg.TabIndex = 10
        Me.chkIgnoreAlignMsg.Text = "Ignore ""Align at Temperature"" message"
        '
        'ChkMoveXYSep
        '
        Me.ChkMoveXYSep.AutoSize = True
        Me.ChkMoveXYSep.Location = New System.Drawing.Point(279, 184)
        Me.ChkMoveXYSep.Name = "ChkMoveXYSep"
        Me.ChkMoveXYSep.Size = New System.Drawing.Size(126, 17)
        Me.ChkMoveXYSep.TabIndex = 8
        Me.ChkMoveXYSep.Text = "Move X,Y Separately"
        '
        'ChkRecalcRefDieOffs
        '
        Me.ChkRecalcRefDieOffs.AutoSize = True
        Me.ChkRecalcRefDieOffs.Location = New System.Drawing.Point(279, 163)
        Me.ChkRecalcRefDieOffs.Name = "ChkRecalcRefDieOffs"
        Me.ChkRecalcRefDieOffs.Size = New System.Drawing.Size(121, 17)
        Me.ChkRecalcRefDieOffs.TabIndex = 7
        Me.ChkRecalcRefDieOffs.Text = "Recalc Ref Die Offs"
        '
        '_chkAutoLogChange_5
        '
        Me._chkAutoLogChange_5.AutoSize = True
        Me._chkAutoLogChange_5.Location = New System.Drawing.Point(15, 184)
        Me._chkAutoLogChange_5.Name = "_chkAutoLogChange_5"
        Me._chkAutoLogChange_5.Size = New System.Drawing.Size(210, 17)
        Me._chkAutoLogChange_5.TabIndex = 5
        Me._chkAutoLogChange_5.Text = "Auto Log File Change on Initial Log File"
        '
        'frmDynamicMap
        '
        Me.frmDynamicMap.Controls.Add(Me._chkBlockNames)
        Me.frmDynamicMap.Controls.Add(Me._chkPerm)
        Me.frmDynamicMap.Controls.Add(Me._chkTemp)
        Me.frmDynamicMap.Controls.Add(Me._btnBrowse)
        Me.frmDynamicMap.Controls.Add(Me.lblWaferList)
        Me.frmDynamicMap.Controls.Add(Me._txtWaferList)
        Me.frmDynamicMap.Controls.Add(Me._chkDynamicEnable)
        Me.frmDynamicMap.Location = New System.Drawing.Point(12, 563)
        Me.frmDynamicMap.Name = "frmDynamicMap"
        Me.frmDynamicMap.Size = New System.Drawing.Size(453, 113)
        Me.frmDynamicMap.TabIndex = 9
        Me.frmDynamicMap.TabStop = False
        Me.frmDynamicMap.Text = "Dynamic Device Selection"
        '
        '_chkBlockNames
        '
        Me._chkBlockNames.AutoSize = True
        Me._chkBlockNames.Location = New System.Drawing.Point(8, 91)
        Me._chkBlockNames.Name = "_chkBlockNames"
        Me._chkBlockNames.Size = New System.Drawing.Size(200, 17)
        Me._chkBlockNames.TabIndex = 6
        Me._chkBlockNames.Text = "Generate Block List With Wafer Map"
        Me._chkBlockNames.UseVisualStyleBackColor = True
        '
        '_chkPerm
        '
        Me._chkPerm.AutoSize = True
        Me._chkPerm.Location = New System.Drawing.Point(188, 68)
        Me._chkPerm.Name = "_chkPerm"
        Me._chkPerm.Size = New System.Drawing.Size(180, 17)
        Me._chkPerm.TabIndex = 5
        Me._chkPerm.Text = "Suppress Warning (Permanently)"
        Me._chkPerm.UseVisualStyleBackColor = True
        '
        '_chkTemp
        '
        Me._chkTemp.AutoSize = True
        Me._chkTemp.Location = New System.Drawing.Point(8, 68)
        Me._chkTemp.Name = "_chkTemp"
        Me._chkTemp.Size = New System.Drawing.Size(176, 17)
        Me._chkTemp.TabIndex = 4
        Me._chkTemp.Text = "Suppress Warning (Temporarily)"
        Me._chkTemp.UseVisualStyleBackColor = True
        '
        '_btnBrowse
        '
        Me._btnBrowse.Location = New System.Drawing.Point(372, 40)
        Me._btnBrowse.Name = "_btnBrowse"
        Me._btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me._btnBrowse.TabIndex = 3
        Me._btnBrowse.Text = "Browse"
        Me._btnBrowse.UseVisualStyleBackColor = True
        '
        'lblWaferList
        '
        Me.lblWaferList.AutoSize = True
        Me.lblWaferList.Location = New System.Drawing.Point(6, 45)
        Me.lblWaferList.Name = "lblWaferList"
        Me.lblWaferList.Size = New System.Drawing.Size(77, 13)
        Me.lblWaferList.TabIndex = 1
        Me.lblWaferList.Text = "Wafer List File:"
        '
        '_txtWaferList
        '
        Me._txtWaferList.Location = New System.Drawing.Point(86, 42)
        Me._txtWaferList.Name = "_txtWaferList"
        Me._txtWaferList.ReadOnly = True
        Me._txtWaferList.Size = New System.Drawing.Size(282, 20)
        Me._txtWaferList.TabIndex = 2
        '
        '_chkDynamicEnable
        '
        Me._chkDynamicEnable.AutoSize = True
        Me._chkDynamicEnable.Location = New System.Drawing.Point(8, 19)
        Me._chkDynamicEnable.Name = "_chkDynamicEnable"
        Me._chkDynamicEnable.Size = New System.Drawing.Size(187, 17)
        Me._chkDynamicEnable.TabIndex = 0
        Me._chkDynamicEnable.Text = "Enable Dynamic Device Selection"
        Me._chkDynamicEnable.UseVisualStyleBackColor = True
        '
        'frmTesterOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(479, 523)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdCloseForm)
        Me.Controls.Add(Me.GrpBxProberComm)
        Me.Controls.Add(Me.frmDynamicMap)
        Me.Controls.Add(Me.cmdConnect)
        Me.Controls.Add(Me.txtGPIBAddress)
        Me.Controls.Add(Me.txtWaferMapFile)
        Me.Controls.Add(Me.txtWaferSetupFile)
        Me.Controls.Add(Me.cmdVideoControl)
        Me.Controls.Add(Me.txtVideoDriver)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.Name = "frmTesterOptions"
        Me.Text = "Tester Options"
        Me.FrmQstTesting.ResumeLayout(False)
        Me.FrmQstTesting.PerformLayout()
        Me.fmeAutoLogFileChange.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.GrpBxProberComm.ResumeLayout(False)
        Me.GrpBxProberComm.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.frmDynamicMap.ResumeLayout(False)
        Me.frmDynamicMap.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
