<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQST2010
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
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQST2010))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FmeEEPROM = New System.Windows.Forms.GroupBox
        Me.chkAddr16 = New System.Windows.Forms.CheckBox
        Me.cmbEEAddress = New System.Windows.Forms.ComboBox
        Me.cmdAddEE = New System.Windows.Forms.Button
        Me.cmbI2CAddr = New System.Windows.Forms.ComboBox
        Me.cmbEEType = New System.Windows.Forms.ComboBox
        Me.txtEESize = New System.Windows.Forms.TextBox
        Me.txtEEPROMID = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.chkHardwarePresent = New System.Windows.Forms.CheckBox
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.cmdSDORead = New System.Windows.Forms.Button
        Me.txtSDOLength = New System.Windows.Forms.TextBox
        Me.txtSDIWrite = New System.Windows.Forms.TextBox
        Me.cmdSDIWrite = New System.Windows.Forms.Button
        Me.btnSingleRead = New System.Windows.Forms.Button
        Me.btnSingleWrite = New System.Windows.Forms.Button
        Me.txtData = New System.Windows.Forms.TextBox
        Me.txtAddr = New System.Windows.Forms.TextBox
        Me.txtCount = New System.Windows.Forms.TextBox
        Me.chkBurstMode = New System.Windows.Forms.CheckBox
        Me.txtDebugOpt = New System.Windows.Forms.TextBox
        Me.lblSDOData = New System.Windows.Forms.Label
        Me.lblSingleRead = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblData = New System.Windows.Forms.Label
        Me.lblAddr = New System.Windows.Forms.Label
        Me.lblCount = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.hp1 = New System.Windows.Forms.HelpProvider
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnAbort = New System.Windows.Forms.Button
        Me.btnRun = New System.Windows.Forms.Button
        Me.lblErrorCnt = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtRepeat = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtVal2 = New System.Windows.Forms.TextBox
        Me.txtVal1 = New System.Windows.Forms.TextBox
        Me.txtAddr2 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtAddr1 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.FmeEEPROM.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FmeEEPROM
        '
        Me.FmeEEPROM.Controls.Add(Me.chkAddr16)
        Me.FmeEEPROM.Controls.Add(Me.cmbEEAddress)
        Me.FmeEEPROM.Controls.Add(Me.cmdAddEE)
        Me.FmeEEPROM.Controls.Add(Me.cmbI2CAddr)
        Me.FmeEEPROM.Controls.Add(Me.cmbEEType)
        Me.FmeEEPROM.Controls.Add(Me.txtEESize)
        Me.FmeEEPROM.Controls.Add(Me.txtEEPROMID)
        Me.FmeEEPROM.Controls.Add(Me.Label5)
        Me.FmeEEPROM.Controls.Add(Me.Label7)
        Me.FmeEEPROM.Controls.Add(Me.Label15)
        Me.FmeEEPROM.Controls.Add(Me.Label8)
        Me.FmeEEPROM.Controls.Add(Me.Label10)
        Me.FmeEEPROM.Location = New System.Drawing.Point(3, 156)
        Me.FmeEEPROM.Name = "FmeEEPROM"
        Me.FmeEEPROM.Padding = New System.Windows.Forms.Padding(0)
        Me.FmeEEPROM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FmeEEPROM.Size = New System.Drawing.Size(363, 103)
        Me.FmeEEPROM.TabIndex = 1
        Me.FmeEEPROM.TabStop = False
        Me.FmeEEPROM.Text = "EEPROM"
        '
        'chkAddr16
        '
        Me.chkAddr16.AutoSize = True
        Me.chkAddr16.Location = New System.Drawing.Point(220, 74)
        Me.chkAddr16.Name = "chkAddr16"
        Me.hp1.SetShowHelp(Me.chkAddr16, True)
        Me.chkAddr16.Size = New System.Drawing.Size(93, 17)
        Me.chkAddr16.TabIndex = 11
        Me.chkAddr16.Text = "16-bit Address"
        '
        'cmbEEAddress
        '
        Me.cmbEEAddress.BackColor = System.Drawing.SystemColors.Window
        Me.cmbEEAddress.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbEEAddress.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbEEAddress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbEEAddress.Location = New System.Drawing.Point(56, 32)
        Me.cmbEEAddress.Name = "cmbEEAddress"
        Me.cmbEEAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbEEAddress.Size = New System.Drawing.Size(133, 22)
        Me.cmbEEAddress.TabIndex = 3
        Me.cmbEEAddress.Text = "Combo1"
        '
        'cmdAddEE
        '
        Me.cmdAddEE.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddEE.Location = New System.Drawing.Point(220, 41)
        Me.cmdAddEE.Name = "cmdAddEE"
        Me.cmdAddEE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddEE.Size = New System.Drawing.Size(99, 23)
        Me.cmdAddEE.TabIndex = 10
        Me.cmdAddEE.Text = "Add EEPROM"
        Me.cmdAddEE.UseVisualStyleBackColor = True
        '
        'cmbI2CAddr
        '
        Me.cmbI2CAddr.BackColor = System.Drawing.SystemColors.Window
        Me.cmbI2CAddr.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbI2CAddr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbI2CAddr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbI2CAddr.Location = New System.Drawing.Point(56, 72)
        Me.cmbI2CAddr.Name = "cmbI2CAddr"
        Me.cmbI2CAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbI2CAddr.Size = New System.Drawing.Size(133, 22)
        Me.cmbI2CAddr.TabIndex = 7
        Me.cmbI2CAddr.Text = "Combo1"
        '
        'cmbEEType
        '
        Me.cmbEEType.BackColor = System.Drawing.SystemColors.Window
        Me.cmbEEType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbEEType.Items.AddRange(New Object() {"I2C", "SPI"})
        Me.cmbEEType.Location = New System.Drawing.Point(56, 52)
        Me.cmbEEType.Name = "cmbEEType"
        Me.cmbEEType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbEEType.Size = New System.Drawing.Size(133, 21)
        Me.cmbEEType.TabIndex = 5
        '
        'txtEESize
        '
        Me.txtEESize.AcceptsReturn = True
        Me.txtEESize.BackColor = System.Drawing.SystemColors.Window
        Me.txtEESize.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEESize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEESize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEESize.Location = New System.Drawing.Point(238, 11)
        Me.txtEESize.MaxLength = 0
        Me.txtEESize.Name = "txtEESize"
        Me.txtEESize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEESize.Size = New System.Drawing.Size(61, 20)
        Me.txtEESize.TabIndex = 29
        Me.txtEESize.Text = "2"
        '
        'txtEEPROMID
        '
        Me.txtEEPROMID.AcceptsReturn = True
        Me.txtEEPROMID.BackColor = System.Drawing.SystemColors.Window
        Me.txtEEPROMID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEEPROMID.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEEPROMID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEEPROMID.Location = New System.Drawing.Point(56, 13)
        Me.txtEEPROMID.MaxLength = 0
        Me.txtEEPROMID.Name = "txtEEPROMID"
        Me.txtEEPROMID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEEPROMID.Size = New System.Drawing.Size(61, 20)
        Me.txtEEPROMID.TabIndex = 1
        Me.txtEEPROMID.Text = "NEW EE"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(8, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(30, 14)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Type"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(49, 14)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Address"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(8, 76)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(48, 14)
        Me.Label15.TabIndex = 6
        Me.Label15.Text = "I2C Addr"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(208, 15)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(28, 14)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Size"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(32, 15)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(16, 14)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "ID"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkHardwarePresent
        '
        Me.chkHardwarePresent.BackColor = System.Drawing.SystemColors.Control
        Me.chkHardwarePresent.Checked = True
        Me.chkHardwarePresent.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHardwarePresent.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkHardwarePresent.Location = New System.Drawing.Point(3, 265)
        Me.chkHardwarePresent.Name = "chkHardwarePresent"
        Me.chkHardwarePresent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkHardwarePresent.Size = New System.Drawing.Size(165, 20)
        Me.chkHardwarePresent.TabIndex = 3
        Me.chkHardwarePresent.Text = "Hardware Present"
        Me.chkHardwarePresent.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.cmdSDORead)
        Me.Frame5.Controls.Add(Me.txtSDOLength)
        Me.Frame5.Controls.Add(Me.txtSDIWrite)
        Me.Frame5.Controls.Add(Me.cmdSDIWrite)
        Me.Frame5.Controls.Add(Me.btnSingleRead)
        Me.Frame5.Controls.Add(Me.btnSingleWrite)
        Me.Frame5.Controls.Add(Me.txtData)
        Me.Frame5.Controls.Add(Me.txtAddr)
        Me.Frame5.Controls.Add(Me.txtCount)
        Me.Frame5.Controls.Add(Me.chkBurstMode)
        Me.Frame5.Controls.Add(Me.txtDebugOpt)
        Me.Frame5.Controls.Add(Me.lblSDOData)
        Me.Frame5.Controls.Add(Me.lblSingleRead)
        Me.Frame5.Controls.Add(Me.Label1)
        Me.Frame5.Controls.Add(Me.lblData)
        Me.Frame5.Controls.Add(Me.lblAddr)
        Me.Frame5.Controls.Add(Me.lblCount)
        Me.Frame5.Controls.Add(Me.Label4)
        Me.Frame5.Location = New System.Drawing.Point(3, 6)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(363, 144)
        Me.Frame5.TabIndex = 7
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Basic Communication"
        '
        'cmdSDORead
        '
        Me.cmdSDORead.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSDORead.Location = New System.Drawing.Point(4, 115)
        Me.cmdSDORead.Name = "cmdSDORead"
        Me.cmdSDORead.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSDORead.Size = New System.Drawing.Size(85, 23)
        Me.cmdSDORead.TabIndex = 15
        Me.cmdSDORead.Text = "SDO Read"
        Me.cmdSDORead.UseVisualStyleBackColor = True
        '
        'txtSDOLength
        '
        Me.txtSDOLength.AcceptsReturn = True
        Me.txtSDOLength.BackColor = System.Drawing.SystemColors.Window
        Me.txtSDOLength.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSDOLength.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSDOLength.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSDOLength.Location = New System.Drawing.Point(92, 117)
        Me.txtSDOLength.MaxLength = 0
        Me.txtSDOLength.Name = "txtSDOLength"
        Me.txtSDOLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSDOLength.Size = New System.Drawing.Size(33, 20)
        Me.txtSDOLength.TabIndex = 16
        Me.txtSDOLength.Text = "8"
        '
        'txtSDIWrite
        '
        Me.txtSDIWrite.AcceptsReturn = True
        Me.txtSDIWrite.BackColor = System.Drawing.SystemColors.Window
        Me.txtSDIWrite.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSDIWrite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSDIWrite.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSDIWrite.Location = New System.Drawing.Point(92, 97)
        Me.txtSDIWrite.MaxLength = 0
        Me.txtSDIWrite.Name = "txtSDIWrite"
        Me.txtSDIWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSDIWrite.Size = New System.Drawing.Size(251, 20)
        Me.txtSDIWrite.TabIndex = 14
        Me.txtSDIWrite.Text = "1010 0000"
        '
        'cmdSDIWrite
        '
        Me.cmdSDIWrite.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSDIWrite.Location = New System.Drawing.Point(4, 93)
        Me.cmdSDIWrite.Name = "cmdSDIWrite"
        Me.cmdSDIWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSDIWrite.Size = New System.Drawing.Size(85, 23)
        Me.cmdSDIWrite.TabIndex = 13
        Me.cmdSDIWrite.Text = "SDI Write"
        Me.cmdSDIWrite.UseVisualStyleBackColor = True
        '
        'btnSingleRead
        '
        Me.btnSingleRead.Cursor = System.Windows.Forms.Cursors.Default
        Me.hp1.SetHelpKeyword(Me.btnSingleRead, "828")
        Me.hp1.SetHelpNavigator(Me.btnSingleRead, System.Windows.Forms.HelpNavigator.TopicId)
        Me.btnSingleRead.Location = New System.Drawing.Point(4, 67)
        Me.btnSingleRead.Name = "btnSingleRead"
        Me.btnSingleRead.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.hp1.SetShowHelp(Me.btnSingleRead, True)
        Me.btnSingleRead.Size = New System.Drawing.Size(85, 23)
        Me.btnSingleRead.TabIndex = 2
        Me.btnSingleRead.Text = "Read"
        Me.btnSingleRead.UseVisualStyleBackColor = True
        '
        'btnSingleWrite
        '
        Me.btnSingleWrite.Cursor = System.Windows.Forms.Cursors.Default
        Me.hp1.SetHelpKeyword(Me.btnSingleWrite, "827")
        Me.hp1.SetHelpNavigator(Me.btnSingleWrite, System.Windows.Forms.HelpNavigator.TopicId)
        Me.btnSingleWrite.Location = New System.Drawing.Point(4, 43)
        Me.btnSingleWrite.Name = "btnSingleWrite"
        Me.btnSingleWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.hp1.SetShowHelp(Me.btnSingleWrite, True)
        Me.btnSingleWrite.Size = New System.Drawing.Size(85, 23)
        Me.btnSingleWrite.TabIndex = 1
        Me.btnSingleWrite.Text = "Write"
        Me.btnSingleWrite.UseVisualStyleBackColor = True
        '
        'txtData
        '
        Me.txtData.AcceptsReturn = True
        Me.txtData.BackColor = System.Drawing.SystemColors.Window
        Me.txtData.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtData.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtData.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtData.Location = New System.Drawing.Point(195, 57)
        Me.txtData.MaxLength = 0
        Me.txtData.Name = "txtData"
        Me.txtData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtData.Size = New System.Drawing.Size(49, 20)
        Me.txtData.TabIndex = 8
        Me.txtData.Text = "1234"
        '
        'txtAddr
        '
        Me.txtAddr.AcceptsReturn = True
        Me.txtAddr.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddr.Location = New System.Drawing.Point(195, 36)
        Me.txtAddr.MaxLength = 0
        Me.txtAddr.Name = "txtAddr"
        Me.txtAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddr.Size = New System.Drawing.Size(49, 20)
        Me.txtAddr.TabIndex = 6
        Me.txtAddr.Text = "F002"
        '
        'txtCount
        '
        Me.txtCount.AcceptsReturn = True
        Me.txtCount.BackColor = System.Drawing.SystemColors.Window
        Me.txtCount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCount.Location = New System.Drawing.Point(195, 17)
        Me.txtCount.MaxLength = 0
        Me.txtCount.Name = "txtCount"
        Me.txtCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCount.Size = New System.Drawing.Size(49, 20)
        Me.txtCount.TabIndex = 4
        Me.txtCount.Text = "1"
        '
        'chkBurstMode
        '
        Me.chkBurstMode.AutoSize = True
        Me.chkBurstMode.Location = New System.Drawing.Point(8, 22)
        Me.chkBurstMode.Name = "chkBurstMode"
        Me.hp1.SetShowHelp(Me.chkBurstMode, True)
        Me.chkBurstMode.Size = New System.Drawing.Size(80, 17)
        Me.chkBurstMode.TabIndex = 0
        Me.chkBurstMode.Text = "Burst Mode"
        '
        'txtDebugOpt
        '
        Me.txtDebugOpt.AcceptsReturn = True
        Me.txtDebugOpt.BackColor = System.Drawing.SystemColors.Window
        Me.txtDebugOpt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDebugOpt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDebugOpt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDebugOpt.Location = New System.Drawing.Point(308, 74)
        Me.txtDebugOpt.MaxLength = 0
        Me.txtDebugOpt.Name = "txtDebugOpt"
        Me.txtDebugOpt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDebugOpt.Size = New System.Drawing.Size(35, 20)
        Me.txtDebugOpt.TabIndex = 12
        Me.txtDebugOpt.Text = "0"
        '
        'lblSDOData
        '
        Me.lblSDOData.BackColor = System.Drawing.SystemColors.Window
        Me.lblSDOData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSDOData.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSDOData.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSDOData.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblSDOData.Location = New System.Drawing.Point(128, 117)
        Me.lblSDOData.Name = "lblSDOData"
        Me.lblSDOData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSDOData.Size = New System.Drawing.Size(215, 16)
        Me.lblSDOData.TabIndex = 17
        Me.lblSDOData.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSingleRead
        '
        Me.lblSingleRead.BackColor = System.Drawing.SystemColors.Window
        Me.lblSingleRead.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSingleRead.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSingleRead.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSingleRead.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblSingleRead.Location = New System.Drawing.Point(195, 78)
        Me.lblSingleRead.Name = "lblSingleRead"
        Me.lblSingleRead.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSingleRead.Size = New System.Drawing.Size(49, 16)
        Me.lblSingleRead.TabIndex = 10
        Me.lblSingleRead.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(119, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(65, 14)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Read (Hex):"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblData
        '
        Me.lblData.AutoSize = True
        Me.lblData.BackColor = System.Drawing.SystemColors.Control
        Me.lblData.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblData.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblData.Location = New System.Drawing.Point(120, 56)
        Me.lblData.Name = "lblData"
        Me.lblData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblData.Size = New System.Drawing.Size(65, 14)
        Me.lblData.TabIndex = 23
        Me.lblData.Text = "Write (Hex):"
        Me.lblData.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAddr
        '
        Me.lblAddr.AutoSize = True
        Me.lblAddr.BackColor = System.Drawing.SystemColors.Control
        Me.lblAddr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAddr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAddr.Location = New System.Drawing.Point(107, 35)
        Me.lblAddr.Name = "lblAddr"
        Me.lblAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAddr.Size = New System.Drawing.Size(82, 14)
        Me.lblAddr.TabIndex = 5
        Me.lblAddr.Text = "Address (Hex):"
        Me.lblAddr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.BackColor = System.Drawing.SystemColors.Control
        Me.lblCount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCount.Location = New System.Drawing.Point(145, 17)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCount.Size = New System.Drawing.Size(38, 14)
        Me.lblCount.TabIndex = 3
        Me.lblCount.Text = "Count:"
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(242, 76)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(67, 14)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Debug (hex)"
        '
        'hp1
        '
        Me.hp1.HelpNamespace = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "VELVOVO2010 Documentation.chm")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnAbort)
        Me.GroupBox1.Controls.Add(Me.btnRun)
        Me.GroupBox1.Controls.Add(Me.lblErrorCnt)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.txtRepeat)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.txtVal2)
        Me.GroupBox1.Controls.Add(Me.txtVal1)
        Me.GroupBox1.Controls.Add(Me.txtAddr2)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.txtAddr1)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(372, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(181, 190)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Bus Diagnostic"
        '
        'btnAbort
        '
        Me.btnAbort.Enabled = False
        Me.btnAbort.Location = New System.Drawing.Point(108, 150)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(54, 23)
        Me.btnAbort.TabIndex = 13
        Me.btnAbort.Text = "Abort"
        Me.btnAbort.UseVisualStyleBackColor = True
        '
        'btnRun
        '
        Me.btnRun.Location = New System.Drawing.Point(48, 150)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(54, 23)
        Me.btnRun.TabIndex = 12
        Me.btnRun.Text = "Run"
        Me.btnRun.UseVisualStyleBackColor = True
        '
        'lblErrorCnt
        '
        Me.lblErrorCnt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblErrorCnt.Location = New System.Drawing.Point(48, 118)
        Me.lblErrorCnt.Name = "lblErrorCnt"
        Me.lblErrorCnt.Size = New System.Drawing.Size(54, 20)
        Me.lblErrorCnt.TabIndex = 11
        Me.lblErrorCnt.Text = "0"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 119)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 13)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "Error"
        '
        'txtRepeat
        '
        Me.txtRepeat.Location = New System.Drawing.Point(48, 95)
        Me.txtRepeat.Name = "txtRepeat"
        Me.txtRepeat.Size = New System.Drawing.Size(54, 20)
        Me.txtRepeat.TabIndex = 9
        Me.txtRepeat.Text = "1000"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 98)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(42, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Repeat"
        '
        'txtVal2
        '
        Me.txtVal2.Location = New System.Drawing.Point(108, 63)
        Me.txtVal2.Name = "txtVal2"
        Me.txtVal2.Size = New System.Drawing.Size(54, 20)
        Me.txtVal2.TabIndex = 7
        Me.txtVal2.Text = "AAAA"
        '
        'txtVal1
        '
        Me.txtVal1.Location = New System.Drawing.Point(108, 39)
        Me.txtVal1.Name = "txtVal1"
        Me.txtVal1.Size = New System.Drawing.Size(54, 20)
        Me.txtVal1.TabIndex = 4
        Me.txtVal1.Text = "5555"
        '
        'txtAddr2
        '
        Me.txtAddr2.Location = New System.Drawing.Point(48, 63)
        Me.txtAddr2.Name = "txtAddr2"
        Me.txtAddr2.Size = New System.Drawing.Size(54, 20)
        Me.txtAddr2.TabIndex = 6
        Me.txtAddr2.Text = "F002"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 66)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(36, 13)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Reg 2"
        '
        'txtAddr1
        '
        Me.txtAddr1.Location = New System.Drawing.Point(48, 39)
        Me.txtAddr1.Name = "txtAddr1"
        Me.txtAddr1.Size = New System.Drawing.Size(54, 20)
        Me.txtAddr1.TabIndex = 3
        Me.txtAddr1.Text = "F001"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(36, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Reg 1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(108, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Value (Hex)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(45, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Addr (Hex)"
        '
        'frmQST2010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(570, 288)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.FmeEEPROM)
        Me.Controls.Add(Me.chkHardwarePresent)
        Me.Controls.Add(Me.Frame5)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.Name = "frmQST2010"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "QST2010"
        Me.FmeEEPROM.ResumeLayout(False)
        Me.FmeEEPROM.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents FmeEEPROM As System.Windows.Forms.GroupBox
    Public WithEvents cmbEEAddress As System.Windows.Forms.ComboBox
    Public WithEvents cmdAddEE As System.Windows.Forms.Button
    Public WithEvents cmbI2CAddr As System.Windows.Forms.ComboBox
    Public WithEvents cmbEEType As System.Windows.Forms.ComboBox
    Public WithEvents txtEESize As System.Windows.Forms.TextBox
    Public WithEvents txtEEPROMID As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents chkHardwarePresent As System.Windows.Forms.CheckBox
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents cmdSDORead As System.Windows.Forms.Button
    Public WithEvents txtSDOLength As System.Windows.Forms.TextBox
    Public WithEvents txtSDIWrite As System.Windows.Forms.TextBox
    Public WithEvents cmdSDIWrite As System.Windows.Forms.Button
    Public WithEvents btnSingleRead As System.Windows.Forms.Button
    Public WithEvents btnSingleWrite As System.Windows.Forms.Button
    Public WithEvents txtData As System.Windows.Forms.TextBox
    Public WithEvents txtAddr As System.Windows.Forms.TextBox
    Public WithEvents txtCount As System.Windows.Forms.TextBox
    Public WithEvents chkBurstMode As System.Windows.Forms.CheckBox
    Public WithEvents txtDebugOpt As System.Windows.Forms.TextBox
    Public WithEvents lblSDOData As System.Windows.Forms.Label
    Public WithEvents lblSingleRead As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblData As System.Windows.Forms.Label
    Public WithEvents lblAddr As System.Windows.Forms.Label
    Public WithEvents lblCount As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents hp1 As System.Windows.Forms.HelpProvider
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents lblErrorCnt As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtRepeat As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtVal2 As System.Windows.Forms.TextBox
    Friend WithEvents txtVal1 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddr2 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtAddr1 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnAbort As System.Windows.Forms.Button
    Public WithEvents chkAddr16 As System.Windows.Forms.CheckBox
End Class
