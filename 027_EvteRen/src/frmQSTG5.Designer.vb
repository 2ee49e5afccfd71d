<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQSTG5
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQSTG5))
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.chkSTART = New System.Windows.Forms.CheckBox()
        Me.chkRMSnDC = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbCurSenseMux = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbADCMux3 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbADCMux2 = New System.Windows.Forms.ComboBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.btnPrepforPGSeq = New System.Windows.Forms.Button()
        Me.grpDAC = New System.Windows.Forms.GroupBox()
        Me.cmbAdjOffs = New System.Windows.Forms.ComboBox()
        Me.cmdAdjust = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDACMR2 = New System.Windows.Forms.TextBox()
        Me.txtDACMR1 = New System.Windows.Forms.TextBox()
        Me.txtCurBias2 = New System.Windows.Forms.TextBox()
        Me.txtcurBias1 = New System.Windows.Forms.TextBox()
        Me.cmdRefresh = New System.Windows.Forms.Button()
        Me.lblValueColumn = New System.Windows.Forms.Label()
        Me.txtDACoffs2 = New System.Windows.Forms.TextBox()
        Me.txtDACoffs1 = New System.Windows.Forms.TextBox()
        Me.txtCurOffs2 = New System.Windows.Forms.TextBox()
        Me.lblValColumn = New System.Windows.Forms.Label()
        Me.txtCurOffs1 = New System.Windows.Forms.TextBox()
        Me.cmdLoadFromMem = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtRepeatPeriod = New System.Windows.Forms.TextBox()
        Me.chkVA2ON = New System.Windows.Forms.CheckBox()
        Me.chkVA1ON = New System.Windows.Forms.CheckBox()
        Me.cmdResetZoom = New System.Windows.Forms.Button()
        Me.cmdForget = New System.Windows.Forms.Button()
        Me.cmdKeep = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.grfData = New Gigasoft.ProEssentials.Pesgo()
        Me.txtSamples = New System.Windows.Forms.TextBox()
        Me.lblSamples = New System.Windows.Forms.Label()
        Me.txtADC7 = New System.Windows.Forms.TextBox()
        Me.chkCH7 = New System.Windows.Forms.CheckBox()
        Me.txtADC6 = New System.Windows.Forms.TextBox()
        Me.chkCH6 = New System.Windows.Forms.CheckBox()
        Me.txtADC5 = New System.Windows.Forms.TextBox()
        Me.chkCH5 = New System.Windows.Forms.CheckBox()
        Me.txtADC4 = New System.Windows.Forms.TextBox()
        Me.chkCH4 = New System.Windows.Forms.CheckBox()
        Me.txtADC3 = New System.Windows.Forms.TextBox()
        Me.chkVb2 = New System.Windows.Forms.CheckBox()
        Me.txtADC2 = New System.Windows.Forms.TextBox()
        Me.chkVB1 = New System.Windows.Forms.CheckBox()
        Me.txtADC0 = New System.Windows.Forms.TextBox()
        Me.chkVA1 = New System.Windows.Forms.CheckBox()
        Me.txtADC1 = New System.Windows.Forms.TextBox()
        Me.chkVA2 = New System.Windows.Forms.CheckBox()
        Me.chkMeasureADC = New System.Windows.Forms.CheckBox()
        Me.cmdMeasureADCOnce = New System.Windows.Forms.Button()
        Me.lblScope2 = New System.Windows.Forms.Label()
        Me.cmbVA2 = New System.Windows.Forms.ComboBox()
        Me.lblScope1 = New System.Windows.Forms.Label()
        Me.cmbVA1 = New System.Windows.Forms.ComboBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.objStatMem = New EvteRen.ucStaticMem()
        Me.tmrReadADC = New System.Windows.Forms.Timer(Me.components)
        Me.TabPage2.SuspendLayout
        Me.TabPage1.SuspendLayout
        Me.grpDAC.SuspendLayout
        Me.TabControl1.SuspendLayout
        Me.TabPage3.SuspendLayout
        Me.SuspendLayout
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chkSTART)
        Me.TabPage2.Controls.Add(Me.chkRMSnDC)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.cmbCurSenseMux)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.cmbADCMux3)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.cmbADCMux2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(779, 454)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "DUT && PtPt"
        Me.TabPage2.UseVisualStyleBackColor = true
        '
        'chkSTART
        '
        Me.chkSTART.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSTART.Location = New System.Drawing.Point(113, 81)
        Me.chkSTART.Name = "chkSTART"
        Me.chkSTART.Size = New System.Drawing.Size(157, 49)
        Me.chkSTART.TabIndex = 63
        Me.chkSTART.Text = "START"
        Me.chkSTART.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSTART.UseVisualStyleBackColor = true
        '
        'chkRMSnDC
        '
        Me.chkRMSnDC.AutoSize = true
        Me.chkRMSnDC.Location = New System.Drawing.Point(276, 29)
        Me.chkRMSnDC.Name = "chkRMSnDC"
        Me.chkRMSnDC.Size = New System.Drawing.Size(77, 17)
        Me.chkRMSnDC.TabIndex = 62
        Me.chkRMSnDC.Text = "RMS_nDC"
        Me.chkRMSnDC.UseVisualStyleBackColor = true
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(6, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(103, 13)
        Me.Label4.TabIndex = 61
        Me.Label4.Text = "Current Sense (U63)"
        '
        'cmbCurSenseMux
        '
        Me.cmbCurSenseMux.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCurSenseMux.Items.AddRange(New Object() {"+V1CRNT_SNS", "+V2CRNT_SNS", "+V3CRNT_SNS", "-V1CRNT_SNS"})
        Me.cmbCurSenseMux.Location = New System.Drawing.Point(113, 54)
        Me.cmbCurSenseMux.Name = "cmbCurSenseMux"
        Me.cmbCurSenseMux.Size = New System.Drawing.Size(157, 21)
        Me.cmbCurSenseMux.TabIndex = 60
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(6, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 13)
        Me.Label1.TabIndex = 58
        Me.Label1.Text = "VB2"
        '
        'cmbADCMux3
        '
        Me.cmbADCMux3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbADCMux3.Items.AddRange(New Object() {"VSNSDIFF/10", "POINTTSTREFB", "TST_DRV", "POINTTSTREFA", "VCSNSDIFF", "MUXBSNS", "VCPOLARITY"})
        Me.cmbADCMux3.Location = New System.Drawing.Point(113, 27)
        Me.cmbADCMux3.Name = "cmbADCMux3"
        Me.cmbADCMux3.Size = New System.Drawing.Size(157, 21)
        Me.cmbADCMux3.TabIndex = 57
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(6, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 13)
        Me.Label3.TabIndex = 59
        Me.Label3.Text = "VB1"
        '
        'cmbADCMux2
        '
        Me.cmbADCMux2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbADCMux2.Items.AddRange(New Object() {"+V1SNSA", "+V2SNSA", "+V3SNSA", "-V1SNSA", "CURRENT SENSE", "TEMP", "RDX_RB", "RDY_RB"})
        Me.cmbADCMux2.Location = New System.Drawing.Point(113, 6)
        Me.cmbADCMux2.Name = "cmbADCMux2"
        Me.cmbADCMux2.Size = New System.Drawing.Size(157, 21)
        Me.cmbADCMux2.TabIndex = 56
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.btnPrepforPGSeq)
        Me.TabPage1.Controls.Add(Me.grpDAC)
        Me.TabPage1.Controls.Add(Me.cmdLoadFromMem)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.txtRepeatPeriod)
        Me.TabPage1.Controls.Add(Me.chkVA2ON)
        Me.TabPage1.Controls.Add(Me.chkVA1ON)
        Me.TabPage1.Controls.Add(Me.cmdResetZoom)
        Me.TabPage1.Controls.Add(Me.cmdForget)
        Me.TabPage1.Controls.Add(Me.cmdKeep)
        Me.TabPage1.Controls.Add(Me.cmdClear)
        Me.TabPage1.Controls.Add(Me.grfData)
        Me.TabPage1.Controls.Add(Me.txtSamples)
        Me.TabPage1.Controls.Add(Me.lblSamples)
        Me.TabPage1.Controls.Add(Me.txtADC7)
        Me.TabPage1.Controls.Add(Me.chkCH7)
        Me.TabPage1.Controls.Add(Me.txtADC6)
        Me.TabPage1.Controls.Add(Me.chkCH6)
        Me.TabPage1.Controls.Add(Me.txtADC5)
        Me.TabPage1.Controls.Add(Me.chkCH5)
        Me.TabPage1.Controls.Add(Me.txtADC4)
        Me.TabPage1.Controls.Add(Me.chkCH4)
        Me.TabPage1.Controls.Add(Me.txtADC3)
        Me.TabPage1.Controls.Add(Me.chkVb2)
        Me.TabPage1.Controls.Add(Me.txtADC2)
        Me.TabPage1.Controls.Add(Me.chkVB1)
        Me.TabPage1.Controls.Add(Me.txtADC0)
        Me.TabPage1.Controls.Add(Me.chkVA1)
        Me.TabPage1.Controls.Add(Me.txtADC1)
        Me.TabPage1.Controls.Add(Me.chkVA2)
        Me.TabPage1.Controls.Add(Me.chkMeasureADC)
        Me.TabPage1.Controls.Add(Me.cmdMeasureADCOnce)
        Me.TabPage1.Controls.Add(Me.lblScope2)
        Me.TabPage1.Controls.Add(Me.cmbVA2)
        Me.TabPage1.Controls.Add(Me.lblScope1)
        Me.TabPage1.Controls.Add(Me.cmbVA1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(779, 454)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "ADC"
        Me.TabPage1.UseVisualStyleBackColor = true
        '
        'btnPrepforPGSeq
        '
        Me.btnPrepforPGSeq.Location = New System.Drawing.Point(569, 27)
        Me.btnPrepforPGSeq.Name = "btnPrepforPGSeq"
        Me.btnPrepforPGSeq.Size = New System.Drawing.Size(38, 27)
        Me.btnPrepforPGSeq.TabIndex = 79
        Me.btnPrepforPGSeq.Text = "Prep"
        Me.btnPrepforPGSeq.UseVisualStyleBackColor = true
        '
        'grpDAC
        '
        Me.grpDAC.Controls.Add(Me.cmbAdjOffs)
        Me.grpDAC.Controls.Add(Me.cmdAdjust)
        Me.grpDAC.Controls.Add(Me.Label7)
        Me.grpDAC.Controls.Add(Me.Label6)
        Me.grpDAC.Controls.Add(Me.Label5)
        Me.grpDAC.Controls.Add(Me.Label2)
        Me.grpDAC.Controls.Add(Me.txtDACMR2)
        Me.grpDAC.Controls.Add(Me.txtDACMR1)
        Me.grpDAC.Controls.Add(Me.txtCurBias2)
        Me.grpDAC.Controls.Add(Me.txtcurBias1)
        Me.grpDAC.Controls.Add(Me.cmdRefresh)
        Me.grpDAC.Controls.Add(Me.lblValueColumn)
        Me.grpDAC.Controls.Add(Me.txtDACoffs2)
        Me.grpDAC.Controls.Add(Me.txtDACoffs1)
        Me.grpDAC.Controls.Add(Me.txtCurOffs2)
        Me.grpDAC.Controls.Add(Me.lblValColumn)
        Me.grpDAC.Controls.Add(Me.txtCurOffs1)
        Me.grpDAC.Location = New System.Drawing.Point(10, 271)
        Me.grpDAC.Name = "grpDAC"
        Me.grpDAC.Size = New System.Drawing.Size(144, 177)
        Me.grpDAC.TabIndex = 78
        Me.grpDAC.TabStop = false
        Me.grpDAC.Text = "DAC"
        '
        'cmbAdjOffs
        '
        Me.cmbAdjOffs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAdjOffs.FormattingEnabled = true
        Me.cmbAdjOffs.Items.AddRange(New Object() {"Offs1", "Offs2"})
        Me.cmbAdjOffs.Location = New System.Drawing.Point(84, 145)
        Me.cmbAdjOffs.Name = "cmbAdjOffs"
        Me.cmbAdjOffs.Size = New System.Drawing.Size(54, 21)
        Me.cmbAdjOffs.TabIndex = 85
        '
        'cmdAdjust
        '
        Me.cmdAdjust.Location = New System.Drawing.Point(8, 145)
        Me.cmdAdjust.Name = "cmdAdjust"
        Me.cmdAdjust.Size = New System.Drawing.Size(70, 21)
        Me.cmdAdjust.TabIndex = 84
        Me.cmdAdjust.Text = "Adjust"
        Me.cmdAdjust.UseVisualStyleBackColor = true
        '
        'Label7
        '
        Me.Label7.AutoSize = true
        Me.Label7.Location = New System.Drawing.Point(5, 95)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(33, 13)
        Me.Label7.TabIndex = 83
        Me.Label7.Text = "Bias2"
        '
        'Label6
        '
        Me.Label6.AutoSize = true
        Me.Label6.Location = New System.Drawing.Point(5, 75)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(33, 13)
        Me.Label6.TabIndex = 83
        Me.Label6.Text = "Bias1"
        '
        'Label5
        '
        Me.Label5.AutoSize = true
        Me.Label5.Location = New System.Drawing.Point(5, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 13)
        Me.Label5.TabIndex = 83
        Me.Label5.Text = "Offs2"
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(5, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 83
        Me.Label2.Text = "Offs1"
        '
        'txtDACMR2
        '
        Me.txtDACMR2.Location = New System.Drawing.Point(79, 92)
        Me.txtDACMR2.Name = "txtDACMR2"
        Me.txtDACMR2.Size = New System.Drawing.Size(59, 20)
        Me.txtDACMR2.TabIndex = 82
        Me.txtDACMR2.Text = "0"
        Me.txtDACMR2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDACMR1
        '
        Me.txtDACMR1.Location = New System.Drawing.Point(79, 72)
        Me.txtDACMR1.Name = "txtDACMR1"
        Me.txtDACMR1.Size = New System.Drawing.Size(59, 20)
        Me.txtDACMR1.TabIndex = 81
        Me.txtDACMR1.Text = "0"
        Me.txtDACMR1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCurBias2
        '
        Me.txtCurBias2.Location = New System.Drawing.Point(43, 92)
        Me.txtCurBias2.Name = "txtCurBias2"
        Me.txtCurBias2.ReadOnly = true
        Me.txtCurBias2.Size = New System.Drawing.Size(35, 20)
        Me.txtCurBias2.TabIndex = 80
        Me.txtCurBias2.Text = "0000"
        Me.txtCurBias2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtcurBias1
        '
        Me.txtcurBias1.Location = New System.Drawing.Point(43, 72)
        Me.txtcurBias1.Name = "txtcurBias1"
        Me.txtcurBias1.ReadOnly = true
        Me.txtcurBias1.Size = New System.Drawing.Size(35, 20)
        Me.txtcurBias1.TabIndex = 79
        Me.txtcurBias1.Text = "0000"
        Me.txtcurBias1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(8, 118)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(130, 21)
        Me.cmdRefresh.TabIndex = 78
        Me.cmdRefresh.Text = "Refresh"
        Me.cmdRefresh.UseVisualStyleBackColor = true
        '
        'lblValueColumn
        '
        Me.lblValueColumn.AutoSize = true
        Me.lblValueColumn.Location = New System.Drawing.Point(97, 16)
        Me.lblValueColumn.Name = "lblValueColumn"
        Me.lblValueColumn.Size = New System.Drawing.Size(22, 13)
        Me.lblValueColumn.TabIndex = 76
        Me.lblValueColumn.Text = "mV"
        '
        'txtDACoffs2
        '
        Me.txtDACoffs2.Location = New System.Drawing.Point(79, 52)
        Me.txtDACoffs2.Name = "txtDACoffs2"
        Me.txtDACoffs2.Size = New System.Drawing.Size(59, 20)
        Me.txtDACoffs2.TabIndex = 75
        Me.txtDACoffs2.Text = "0"
        Me.txtDACoffs2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDACoffs1
        '
        Me.txtDACoffs1.Location = New System.Drawing.Point(79, 32)
        Me.txtDACoffs1.Name = "txtDACoffs1"
        Me.txtDACoffs1.Size = New System.Drawing.Size(59, 20)
        Me.txtDACoffs1.TabIndex = 74
        Me.txtDACoffs1.Text = "0"
        Me.txtDACoffs1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCurOffs2
        '
        Me.txtCurOffs2.Location = New System.Drawing.Point(43, 52)
        Me.txtCurOffs2.Name = "txtCurOffs2"
        Me.txtCurOffs2.ReadOnly = true
        Me.txtCurOffs2.Size = New System.Drawing.Size(35, 20)
        Me.txtCurOffs2.TabIndex = 73
        Me.txtCurOffs2.Text = "0000"
        Me.txtCurOffs2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblValColumn
        '
        Me.lblValColumn.AutoSize = true
        Me.lblValColumn.Location = New System.Drawing.Point(49, 16)
        Me.lblValColumn.Name = "lblValColumn"
        Me.lblValColumn.Size = New System.Drawing.Size(18, 13)
        Me.lblValColumn.TabIndex = 77
        Me.lblValColumn.Text = "0x"
        '
        'txtCurOffs1
        '
        Me.txtCurOffs1.Location = New System.Drawing.Point(43, 32)
        Me.txtCurOffs1.Name = "txtCurOffs1"
        Me.txtCurOffs1.ReadOnly = true
        Me.txtCurOffs1.Size = New System.Drawing.Size(35, 20)
        Me.txtCurOffs1.TabIndex = 72
        Me.txtCurOffs1.Text = "0000"
        Me.txtCurOffs1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdLoadFromMem
        '
        Me.cmdLoadFromMem.Enabled = false
        Me.cmdLoadFromMem.Location = New System.Drawing.Point(613, 27)
        Me.cmdLoadFromMem.Name = "cmdLoadFromMem"
        Me.cmdLoadFromMem.Size = New System.Drawing.Size(117, 27)
        Me.cmdLoadFromMem.TabIndex = 71
        Me.cmdLoadFromMem.Text = "Load from memory"
        Me.cmdLoadFromMem.UseVisualStyleBackColor = true
        '
        'Label13
        '
        Me.Label13.AutoSize = true
        Me.Label13.Location = New System.Drawing.Point(407, 6)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(91, 13)
        Me.Label13.TabIndex = 70
        Me.Label13.Text = "repeat period (ms)"
        '
        'txtRepeatPeriod
        '
        Me.txtRepeatPeriod.Location = New System.Drawing.Point(504, 3)
        Me.txtRepeatPeriod.Name = "txtRepeatPeriod"
        Me.txtRepeatPeriod.Size = New System.Drawing.Size(56, 20)
        Me.txtRepeatPeriod.TabIndex = 69
        Me.txtRepeatPeriod.Text = "500"
        '
        'chkVA2ON
        '
        Me.chkVA2ON.AutoSize = true
        Me.chkVA2ON.Location = New System.Drawing.Point(242, 29)
        Me.chkVA2ON.Name = "chkVA2ON"
        Me.chkVA2ON.Size = New System.Drawing.Size(42, 17)
        Me.chkVA2ON.TabIndex = 68
        Me.chkVA2ON.Text = "ON"
        Me.chkVA2ON.UseVisualStyleBackColor = true
        '
        'chkVA1ON
        '
        Me.chkVA1ON.AutoSize = true
        Me.chkVA1ON.Location = New System.Drawing.Point(242, 8)
        Me.chkVA1ON.Name = "chkVA1ON"
        Me.chkVA1ON.Size = New System.Drawing.Size(42, 17)
        Me.chkVA1ON.TabIndex = 68
        Me.chkVA1ON.Text = "ON"
        Me.chkVA1ON.UseVisualStyleBackColor = true
        '
        'cmdResetZoom
        '
        Me.cmdResetZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.cmdResetZoom.Location = New System.Drawing.Point(462, 428)
        Me.cmdResetZoom.Name = "cmdResetZoom"
        Me.cmdResetZoom.Size = New System.Drawing.Size(145, 26)
        Me.cmdResetZoom.TabIndex = 67
        Me.cmdResetZoom.Text = "Reset Zoom"
        Me.cmdResetZoom.UseVisualStyleBackColor = true
        '
        'cmdForget
        '
        Me.cmdForget.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.cmdForget.Location = New System.Drawing.Point(311, 428)
        Me.cmdForget.Name = "cmdForget"
        Me.cmdForget.Size = New System.Drawing.Size(145, 26)
        Me.cmdForget.TabIndex = 66
        Me.cmdForget.Text = "Forget"
        Me.cmdForget.UseVisualStyleBackColor = true
        '
        'cmdKeep
        '
        Me.cmdKeep.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.cmdKeep.Location = New System.Drawing.Point(613, 428)
        Me.cmdKeep.Name = "cmdKeep"
        Me.cmdKeep.Size = New System.Drawing.Size(145, 26)
        Me.cmdKeep.TabIndex = 65
        Me.cmdKeep.Text = "Remember"
        Me.cmdKeep.UseVisualStyleBackColor = true
        '
        'cmdClear
        '
        Me.cmdClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.cmdClear.Location = New System.Drawing.Point(160, 428)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(145, 26)
        Me.cmdClear.TabIndex = 64
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = true
        '
        'grfData
        '
        Me.grfData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.grfData.Location = New System.Drawing.Point(160, 60)
        Me.grfData.Name = "grfData"
        Me.grfData.Size = New System.Drawing.Size(609, 366)
        Me.grfData.TabIndex = 62
        CType(Me.grfData,Gigasoft.ProEssentials.PEBase).Text = "ADC (V)"
        '
        'txtSamples
        '
        Me.txtSamples.Location = New System.Drawing.Point(645, 3)
        Me.txtSamples.Name = "txtSamples"
        Me.txtSamples.Size = New System.Drawing.Size(56, 20)
        Me.txtSamples.TabIndex = 61
        Me.txtSamples.Text = "100"
        '
        'lblSamples
        '
        Me.lblSamples.AutoSize = true
        Me.lblSamples.Location = New System.Drawing.Point(566, 6)
        Me.lblSamples.Name = "lblSamples"
        Me.lblSamples.Size = New System.Drawing.Size(73, 13)
        Me.lblSamples.TabIndex = 60
        Me.lblSamples.Text = "Plot Points (#)"
        '
        'txtADC7
        '
        Me.txtADC7.Location = New System.Drawing.Point(88, 241)
        Me.txtADC7.Name = "txtADC7"
        Me.txtADC7.ReadOnly = true
        Me.txtADC7.Size = New System.Drawing.Size(66, 20)
        Me.txtADC7.TabIndex = 59
        '
        'chkCH7
        '
        Me.chkCH7.AutoSize = true
        Me.chkCH7.Location = New System.Drawing.Point(9, 242)
        Me.chkCH7.Name = "chkCH7"
        Me.chkCH7.Size = New System.Drawing.Size(74, 17)
        Me.chkCH7.TabIndex = 58
        Me.chkCH7.Text = "CH 7 (mV)"
        '
        'txtADC6
        '
        Me.txtADC6.Location = New System.Drawing.Point(88, 215)
        Me.txtADC6.Name = "txtADC6"
        Me.txtADC6.ReadOnly = true
        Me.txtADC6.Size = New System.Drawing.Size(66, 20)
        Me.txtADC6.TabIndex = 59
        '
        'chkCH6
        '
        Me.chkCH6.AutoSize = true
        Me.chkCH6.Location = New System.Drawing.Point(9, 216)
        Me.chkCH6.Name = "chkCH6"
        Me.chkCH6.Size = New System.Drawing.Size(74, 17)
        Me.chkCH6.TabIndex = 58
        Me.chkCH6.Text = "CH 6 (mV)"
        '
        'txtADC5
        '
        Me.txtADC5.Location = New System.Drawing.Point(88, 189)
        Me.txtADC5.Name = "txtADC5"
        Me.txtADC5.ReadOnly = true
        Me.txtADC5.Size = New System.Drawing.Size(66, 20)
        Me.txtADC5.TabIndex = 59
        '
        'chkCH5
        '
        Me.chkCH5.AutoSize = true
        Me.chkCH5.Location = New System.Drawing.Point(9, 190)
        Me.chkCH5.Name = "chkCH5"
        Me.chkCH5.Size = New System.Drawing.Size(74, 17)
        Me.chkCH5.TabIndex = 58
        Me.chkCH5.Text = "CH 5 (mV)"
        '
        'txtADC4
        '
        Me.txtADC4.Location = New System.Drawing.Point(88, 163)
        Me.txtADC4.Name = "txtADC4"
        Me.txtADC4.ReadOnly = true
        Me.txtADC4.Size = New System.Drawing.Size(66, 20)
        Me.txtADC4.TabIndex = 59
        '
        'chkCH4
        '
        Me.chkCH4.AutoSize = true
        Me.chkCH4.Location = New System.Drawing.Point(9, 164)
        Me.chkCH4.Name = "chkCH4"
        Me.chkCH4.Size = New System.Drawing.Size(74, 17)
        Me.chkCH4.TabIndex = 58
        Me.chkCH4.Text = "CH 4 (mV)"
        '
        'txtADC3
        '
        Me.txtADC3.Location = New System.Drawing.Point(88, 137)
        Me.txtADC3.Name = "txtADC3"
        Me.txtADC3.ReadOnly = true
        Me.txtADC3.Size = New System.Drawing.Size(66, 20)
        Me.txtADC3.TabIndex = 59
        '
        'chkVb2
        '
        Me.chkVb2.AutoSize = true
        Me.chkVb2.Location = New System.Drawing.Point(9, 139)
        Me.chkVb2.Name = "chkVb2"
        Me.chkVb2.Size = New System.Drawing.Size(70, 17)
        Me.chkVb2.TabIndex = 58
        Me.chkVb2.Text = "VB2 (mV)"
        '
        'txtADC2
        '
        Me.txtADC2.Location = New System.Drawing.Point(88, 111)
        Me.txtADC2.Name = "txtADC2"
        Me.txtADC2.ReadOnly = true
        Me.txtADC2.Size = New System.Drawing.Size(66, 20)
        Me.txtADC2.TabIndex = 59
        '
        'chkVB1
        '
        Me.chkVB1.AutoSize = true
        Me.chkVB1.Location = New System.Drawing.Point(9, 113)
        Me.chkVB1.Name = "chkVB1"
        Me.chkVB1.Size = New System.Drawing.Size(70, 17)
        Me.chkVB1.TabIndex = 58
        Me.chkVB1.Text = "VB1 (mV)"
        '
        'txtADC0
        '
        Me.txtADC0.Location = New System.Drawing.Point(88, 60)
        Me.txtADC0.Name = "txtADC0"
        Me.txtADC0.ReadOnly = true
        Me.txtADC0.Size = New System.Drawing.Size(66, 20)
        Me.txtADC0.TabIndex = 59
        '
        'chkVA1
        '
        Me.chkVA1.AutoSize = true
        Me.chkVA1.Location = New System.Drawing.Point(9, 62)
        Me.chkVA1.Name = "chkVA1"
        Me.chkVA1.Size = New System.Drawing.Size(70, 17)
        Me.chkVA1.TabIndex = 58
        Me.chkVA1.Text = "VA1 (mV)"
        '
        'txtADC1
        '
        Me.txtADC1.Location = New System.Drawing.Point(88, 86)
        Me.txtADC1.Name = "txtADC1"
        Me.txtADC1.ReadOnly = true
        Me.txtADC1.Size = New System.Drawing.Size(66, 20)
        Me.txtADC1.TabIndex = 59
        '
        'chkVA2
        '
        Me.chkVA2.AutoSize = true
        Me.chkVA2.Location = New System.Drawing.Point(9, 88)
        Me.chkVA2.Name = "chkVA2"
        Me.chkVA2.Size = New System.Drawing.Size(70, 17)
        Me.chkVA2.TabIndex = 58
        Me.chkVA2.Text = "VA2 (mV)"
        '
        'chkMeasureADC
        '
        Me.chkMeasureADC.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkMeasureADC.Location = New System.Drawing.Point(404, 26)
        Me.chkMeasureADC.Name = "chkMeasureADC"
        Me.chkMeasureADC.Size = New System.Drawing.Size(156, 28)
        Me.chkMeasureADC.TabIndex = 57
        Me.chkMeasureADC.Text = "Continuous Measure"
        Me.chkMeasureADC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkMeasureADC.UseVisualStyleBackColor = true
        '
        'cmdMeasureADCOnce
        '
        Me.cmdMeasureADCOnce.Location = New System.Drawing.Point(289, 3)
        Me.cmdMeasureADCOnce.Name = "cmdMeasureADCOnce"
        Me.cmdMeasureADCOnce.Size = New System.Drawing.Size(112, 51)
        Me.cmdMeasureADCOnce.TabIndex = 56
        Me.cmdMeasureADCOnce.Text = "Measure ADC"
        Me.cmdMeasureADCOnce.UseVisualStyleBackColor = true
        '
        'lblScope2
        '
        Me.lblScope2.AutoSize = true
        Me.lblScope2.Location = New System.Drawing.Point(6, 30)
        Me.lblScope2.Name = "lblScope2"
        Me.lblScope2.Size = New System.Drawing.Size(71, 13)
        Me.lblScope2.TabIndex = 54
        Me.lblScope2.Text = "VA2 (ABHV2)"
        '
        'cmbVA2
        '
        Me.cmbVA2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVA2.Items.AddRange(New Object() {"MR2_BIAS_CRNT_SNS", "MR2_LO_GAIN", "MR2_HI_GAIN", "MR2_SNS_FLT", "OFFSET2", "MR2_LO_CURR", "REF_+5V", "GND"})
        Me.cmbVA2.Location = New System.Drawing.Point(78, 27)
        Me.cmbVA2.Name = "cmbVA2"
        Me.cmbVA2.Size = New System.Drawing.Size(157, 21)
        Me.cmbVA2.TabIndex = 53
        '
        'lblScope1
        '
        Me.lblScope1.AutoSize = true
        Me.lblScope1.Location = New System.Drawing.Point(6, 9)
        Me.lblScope1.Name = "lblScope1"
        Me.lblScope1.Size = New System.Drawing.Size(71, 13)
        Me.lblScope1.TabIndex = 55
        Me.lblScope1.Text = "VA1 (ABHV1)"
        '
        'cmbVA1
        '
        Me.cmbVA1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVA1.Items.AddRange(New Object() {"MR1_BIAS_CRNT_SNS", "MR1_LO_GAIN", "MR1_HI_GAIN", "MR1_SNS_FLT", "OFFSET1", "MR1_LO_CURR", "REF_+5V", "GND"})
        Me.cmbVA1.Location = New System.Drawing.Point(78, 6)
        Me.cmbVA1.Name = "cmbVA1"
        Me.cmbVA1.Size = New System.Drawing.Size(157, 21)
        Me.cmbVA1.TabIndex = 52
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(2, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(787, 480)
        Me.TabControl1.TabIndex = 65
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.objStatMem)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(779, 454)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Static Mem"
        Me.TabPage3.UseVisualStyleBackColor = true
        '
        'objStatMem
        '
        Me.objStatMem.Location = New System.Drawing.Point(6, 6)
        Me.objStatMem.Name = "objStatMem"
        Me.objStatMem.Size = New System.Drawing.Size(333, 182)
        Me.objStatMem.TabIndex = 0
        '
        'tmrReadADC
        '
        '
        'frmQSTG5
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(787, 485)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Name = "frmQSTG5"
        Me.Text = "QST G5"
        Me.TabPage2.ResumeLayout(false)
        Me.TabPage2.PerformLayout
        Me.TabPage1.ResumeLayout(false)
        Me.TabPage1.PerformLayout
        Me.grpDAC.ResumeLayout(false)
        Me.grpDAC.PerformLayout
        Me.TabControl1.ResumeLayout(false)
        Me.TabPage3.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents chkRMSnDC As System.Windows.Forms.CheckBox
    Private WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents cmbCurSenseMux As System.Windows.Forms.ComboBox
    Private WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmbADCMux3 As System.Windows.Forms.ComboBox
    Private WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents cmbADCMux2 As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents txtADC7 As System.Windows.Forms.TextBox
    Friend WithEvents chkCH7 As System.Windows.Forms.CheckBox
    Friend WithEvents txtADC6 As System.Windows.Forms.TextBox
    Friend WithEvents chkCH6 As System.Windows.Forms.CheckBox
    Friend WithEvents txtADC5 As System.Windows.Forms.TextBox
    Friend WithEvents chkCH5 As System.Windows.Forms.CheckBox
    Friend WithEvents txtADC4 As System.Windows.Forms.TextBox
    Friend WithEvents chkCH4 As System.Windows.Forms.CheckBox
    Friend WithEvents txtADC3 As System.Windows.Forms.TextBox
    Friend WithEvents chkVb2 As System.Windows.Forms.CheckBox
    Friend WithEvents txtADC2 As System.Windows.Forms.TextBox
    Friend WithEvents chkVB1 As System.Windows.Forms.CheckBox
    Friend WithEvents txtADC0 As System.Windows.Forms.TextBox
    Friend WithEvents chkVA1 As System.Windows.Forms.CheckBox
    Friend WithEvents txtADC1 As System.Windows.Forms.TextBox
    Friend WithEvents chkVA2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMeasureADC As System.Windows.Forms.CheckBox
    Friend WithEvents cmdMeasureADCOnce As System.Windows.Forms.Button
    Private WithEvents lblScope2 As System.Windows.Forms.Label
    Public WithEvents cmbVA2 As System.Windows.Forms.ComboBox
    Private WithEvents lblScope1 As System.Windows.Forms.Label
    Public WithEvents cmbVA1 As System.Windows.Forms.ComboBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents txtSamples As System.Windows.Forms.TextBox
    Friend WithEvents lblSamples As System.Windows.Forms.Label
    Friend WithEvents grfData As Gigasoft.ProEssentials.Pesgo
    Friend WithEvents cmdKeep As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents cmdForget As System.Windows.Forms.Button
    Friend WithEvents cmdResetZoom As System.Windows.Forms.Button
    Friend WithEvents chkVA2ON As System.Windows.Forms.CheckBox
    Friend WithEvents chkVA1ON As System.Windows.Forms.CheckBox
    Friend WithEvents tmrReadADC As System.Windows.Forms.Timer
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtRepeatPeriod As System.Windows.Forms.TextBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents objStatMem As EvteRen.ucStaticMem
    Friend WithEvents chkSTART As System.Windows.Forms.CheckBox
    Friend WithEvents cmdLoadFromMem As System.Windows.Forms.Button
    Friend WithEvents grpDAC As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDACMR2 As System.Windows.Forms.TextBox
    Friend WithEvents txtDACMR1 As System.Windows.Forms.TextBox
    Friend WithEvents txtCurBias2 As System.Windows.Forms.TextBox
    Friend WithEvents txtcurBias1 As System.Windows.Forms.TextBox
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents lblValueColumn As System.Windows.Forms.Label
    Friend WithEvents txtDACoffs2 As System.Windows.Forms.TextBox
    Friend WithEvents txtDACoffs1 As System.Windows.Forms.TextBox
    Friend WithEvents txtCurOffs2 As System.Windows.Forms.TextBox
    Friend WithEvents lblValColumn As System.Windows.Forms.Label
    Friend WithEvents txtCurOffs1 As System.Windows.Forms.TextBox
    Friend WithEvents cmbAdjOffs As System.Windows.Forms.ComboBox
    Friend WithEvents cmdAdjust As System.Windows.Forms.Button
    Friend WithEvents btnPrepforPGSeq As System.Windows.Forms.Button
End Class
