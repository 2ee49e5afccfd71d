<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDiag
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Me.txtInterval = New System.Windows.Forms.TextBox() {_txtInterval_0, _txtInterval_1, _txtInterval_2, _txtInterval_3, _txtInterval_4, _txtInterval_5, _txtInterval_6, _txtInterval_7}
		Me.chkHDWTrigger = New System.Windows.Forms.CheckBox() {_chkHdwTrigger_0, _chkHdwTrigger_1, _chkHdwTrigger_2, _chkHdwTrigger_3}
		Me.chkLEDON = New System.Windows.Forms.CheckBox() {_chkLEDON_0, _chkLEDON_1, _chkLEDON_2, _chkLEDON_3}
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
	Public WithEvents _chkHdwTrigger_0 As System.Windows.Forms.CheckBox
	Public WithEvents _chkHdwTrigger_1 As System.Windows.Forms.CheckBox
	Public WithEvents _chkHdwTrigger_2 As System.Windows.Forms.CheckBox
	Public WithEvents _chkHdwTrigger_3 As System.Windows.Forms.CheckBox
	Public WithEvents cmdSaveIntervals As System.Windows.Forms.Button
	Public WithEvents _txtInterval_7 As System.Windows.Forms.TextBox
	Public WithEvents _txtInterval_6 As System.Windows.Forms.TextBox
	Public WithEvents _txtInterval_5 As System.Windows.Forms.TextBox
	Public WithEvents _txtInterval_4 As System.Windows.Forms.TextBox
	Public WithEvents cmdTest As System.Windows.Forms.Button
	Public WithEvents txtResponse As System.Windows.Forms.TextBox
	Public WithEvents txtCommand As System.Windows.Forms.TextBox
	Public WithEvents _txtInterval_3 As System.Windows.Forms.TextBox
	Public WithEvents _txtInterval_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtInterval_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtInterval_0 As System.Windows.Forms.TextBox
	Public WithEvents _chkLEDON_3 As System.Windows.Forms.CheckBox
	Public WithEvents _chkLEDON_2 As System.Windows.Forms.CheckBox
	Public WithEvents _chkLEDON_1 As System.Windows.Forms.CheckBox
	Public WithEvents _chkLEDON_0 As System.Windows.Forms.CheckBox
	Public WithEvents Close_Renamed As System.Windows.Forms.Button
	Public WithEvents Read As System.Windows.Forms.Button
	Public WithEvents Write_Renamed As System.Windows.Forms.Button
	Public WithEvents Open As System.Windows.Forms.Button
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiag))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me._chkHdwTrigger_0 = New System.Windows.Forms.CheckBox()
		Me._chkHdwTrigger_1 = New System.Windows.Forms.CheckBox()
		Me._chkHdwTrigger_2 = New System.Windows.Forms.CheckBox()
		Me._chkHdwTrigger_3 = New System.Windows.Forms.CheckBox()
		Me.cmdSaveIntervals = New System.Windows.Forms.Button()
		Me._txtInterval_7 = New System.Windows.Forms.TextBox()
		Me._txtInterval_6 = New System.Windows.Forms.TextBox()
		Me._txtInterval_5 = New System.Windows.Forms.TextBox()
		Me._txtInterval_4 = New System.Windows.Forms.TextBox()
		Me.cmdTest = New System.Windows.Forms.Button()
		Me.txtResponse = New System.Windows.Forms.TextBox()
		Me.txtCommand = New System.Windows.Forms.TextBox()
		Me._txtInterval_3 = New System.Windows.Forms.TextBox()
		Me._txtInterval_2 = New System.Windows.Forms.TextBox()
		Me._txtInterval_1 = New System.Windows.Forms.TextBox()
		Me._txtInterval_0 = New System.Windows.Forms.TextBox()
		Me._chkLEDON_3 = New System.Windows.Forms.CheckBox()
		Me._chkLEDON_2 = New System.Windows.Forms.CheckBox()
		Me._chkLEDON_1 = New System.Windows.Forms.CheckBox()
		Me._chkLEDON_0 = New System.Windows.Forms.CheckBox()
		Me.Close_Renamed = New System.Windows.Forms.Button()
		Me.Read = New System.Windows.Forms.Button()
		Me.Write_Renamed = New System.Windows.Forms.Button()
		Me.Open = New System.Windows.Forms.Button()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'_chkHdwTrigger_0
		'
		Me._chkHdwTrigger_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkHdwTrigger_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHdwTrigger_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHdwTrigger_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkHdwTrigger_0.Location = New System.Drawing.Point(332, 30)
		Me._chkHdwTrigger_0.Name = "_chkHdwTrigger_0"
		Me._chkHdwTrigger_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHdwTrigger_0.Size = New System.Drawing.Size(53, 16)
		Me._chkHdwTrigger_0.TabIndex = 25
		Me._chkHdwTrigger_0.Tag = "0"
		Me._chkHdwTrigger_0.Text = "pa 0"
		Me._chkHdwTrigger_0.UseVisualStyleBackColor = False
		'
		'_chkHdwTrigger_1
		'
		Me._chkHdwTrigger_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkHdwTrigger_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHdwTrigger_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHdwTrigger_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkHdwTrigger_1.Location = New System.Drawing.Point(332, 50)
		Me._chkHdwTrigger_1.Name = "_chkHdwTrigger_1"
		Me._chkHdwTrigger_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHdwTrigger_1.Size = New System.Drawing.Size(53, 16)
		Me._chkHdwTrigger_1.TabIndex = 24
		Me._chkHdwTrigger_1.Tag = "1"
		Me._chkHdwTrigger_1.Text = "pa 1"
		Me._chkHdwTrigger_1.UseVisualStyleBackColor = False
		'
		'_chkHdwTrigger_2
		'
		Me._chkHdwTrigger_2.BackColor = System.Drawing.SystemColors.Control
		Me._chkHdwTrigger_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHdwTrigger_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHdwTrigger_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkHdwTrigger_2.Location = New System.Drawing.Point(332, 71)
		Me._chkHdwTrigger_2.Name = "_chkHdwTrigger_2"
		Me._chkHdwTrigger_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHdwTrigger_2.Size = New System.Drawing.Size(53, 16)
		Me._chkHdwTrigger_2.TabIndex = 23
		Me._chkHdwTrigger_2.Tag = "2"
		Me._chkHdwTrigger_2.Text = "pa 2"
		Me._chkHdwTrigger_2.UseVisualStyleBackColor = False
		'
		'_chkHdwTrigger_3
		'
		Me._chkHdwTrigger_3.BackColor = System.Drawing.SystemColors.Control
		Me._chkHdwTrigger_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkHdwTrigger_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkHdwTrigger_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkHdwTrigger_3.Location = New System.Drawing.Point(332, 91)
		Me._chkHdwTrigger_3.Name = "_chkHdwTrigger_3"
		Me._chkHdwTrigger_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkHdwTrigger_3.Size = New System.Drawing.Size(53, 16)
		Me._chkHdwTrigger_3.TabIndex = 22
		Me._chkHdwTrigger_3.Tag = "3"
		Me._chkHdwTrigger_3.Text = "pa 3"
		Me._chkHdwTrigger_3.UseVisualStyleBackColor = False
		'
		'cmdSaveIntervals
		'
		Me.cmdSaveIntervals.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSaveIntervals.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSaveIntervals.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSaveIntervals.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSaveIntervals.Location = New System.Drawing.Point(194, 111)
		Me.cmdSaveIntervals.Name = "cmdSaveIntervals"
		Me.cmdSaveIntervals.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSaveIntervals.Size = New System.Drawing.Size(191, 21)
		Me.cmdSaveIntervals.TabIndex = 21
		Me.cmdSaveIntervals.Text = "Save"
		Me.cmdSaveIntervals.UseVisualStyleBackColor = True
		'
		'_txtInterval_7
		'
		Me._txtInterval_7.AcceptsReturn = True
		Me._txtInterval_7.BackColor = System.Drawing.SystemColors.Window
		Me._txtInterval_7.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtInterval_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtInterval_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtInterval_7.Location = New System.Drawing.Point(272, 89)
		Me._txtInterval_7.MaxLength = 0
		Me._txtInterval_7.Name = "_txtInterval_7"
		Me._txtInterval_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtInterval_7.Size = New System.Drawing.Size(45, 20)
		Me._txtInterval_7.TabIndex = 19
		Me._txtInterval_7.Tag = "7"
		Me._txtInterval_7.Text = "0"
		Me._txtInterval_7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'_txtInterval_6
		'
		Me._txtInterval_6.AcceptsReturn = True
		Me._txtInterval_6.BackColor = System.Drawing.SystemColors.Window
		Me._txtInterval_6.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtInterval_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtInterval_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtInterval_6.Location = New System.Drawing.Point(272, 69)
		Me._txtInterval_6.MaxLength = 0
		Me._txtInterval_6.Name = "_txtInterval_6"
		Me._txtInterval_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtInterval_6.Size = New System.Drawing.Size(45, 20)
		Me._txtInterval_6.TabIndex = 18
		Me._txtInterval_6.Tag = "6"
		Me._txtInterval_6.Text = "0"
		Me._txtInterval_6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'_txtInterval_5
		'
		Me._txtInterval_5.AcceptsReturn = True
		Me._txtInterval_5.BackColor = System.Drawing.SystemColors.Window
		Me._txtInterval_5.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtInterval_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtInterval_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtInterval_5.Location = New System.Drawing.Point(272, 48)
		Me._txtInterval_5.MaxLength = 0
		Me._txtInterval_5.Name = "_txtInterval_5"
		Me._txtInterval_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtInterval_5.Size = New System.Drawing.Size(45, 20)
		Me._txtInterval_5.TabIndex = 17
		Me._txtInterval_5.Tag = "5"
		Me._txtInterval_5.Text = "0"
		Me._txtInterval_5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'_txtInterval_4
		'
		Me._txtInterval_4.AcceptsReturn = True
		Me._txtInterval_4.BackColor = System.Drawing.SystemColors.Window
		Me._txtInterval_4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtInterval_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtInterval_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtInterval_4.Location = New System.Drawing.Point(272, 28)
		Me._txtInterval_4.MaxLength = 0
		Me._txtInterval_4.Name = "_txtInterval_4"
		Me._txtInterval_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtInterval_4.Size = New System.Drawing.Size(45, 20)
		Me._txtInterval_4.TabIndex = 16
		Me._txtInterval_4.Tag = "4"
		Me._txtInterval_4.Text = "0"
		Me._txtInterval_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'cmdTest
		'
		Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdTest.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTest.Location = New System.Drawing.Point(108, 111)
		Me.cmdTest.Name = "cmdTest"
		Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdTest.Size = New System.Drawing.Size(80, 21)
		Me.cmdTest.TabIndex = 15
		Me.cmdTest.Text = "Test"
		Me.cmdTest.UseVisualStyleBackColor = True
		'
		'txtResponse
		'
		Me.txtResponse.AcceptsReturn = True
		Me.txtResponse.BackColor = System.Drawing.SystemColors.Window
		Me.txtResponse.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtResponse.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtResponse.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtResponse.Location = New System.Drawing.Point(92, 176)
		Me.txtResponse.MaxLength = 0
		Me.txtResponse.Name = "txtResponse"
		Me.txtResponse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtResponse.Size = New System.Drawing.Size(193, 20)
		Me.txtResponse.TabIndex = 14
		'
		'txtCommand
		'
		Me.txtCommand.AcceptsReturn = True
		Me.txtCommand.BackColor = System.Drawing.SystemColors.Window
		Me.txtCommand.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCommand.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCommand.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCommand.Location = New System.Drawing.Point(92, 145)
		Me.txtCommand.MaxLength = 0
		Me.txtCommand.Name = "txtCommand"
		Me.txtCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCommand.Size = New System.Drawing.Size(193, 20)
		Me.txtCommand.TabIndex = 13
		Me.txtCommand.Text = "MK00"
		'
		'_txtInterval_3
		'
		Me._txtInterval_3.AcceptsReturn = True
		Me._txtInterval_3.BackColor = System.Drawing.SystemColors.Window
		Me._txtInterval_3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtInterval_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtInterval_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtInterval_3.Location = New System.Drawing.Point(194, 87)
		Me._txtInterval_3.MaxLength = 0
		Me._txtInterval_3.Name = "_txtInterval_3"
		Me._txtInterval_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtInterval_3.Size = New System.Drawing.Size(45, 20)
		Me._txtInterval_3.TabIndex = 12
		Me._txtInterval_3.Tag = "3"
		Me._txtInterval_3.Text = "0"
		Me._txtInterval_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'_txtInterval_2
		'
		Me._txtInterval_2.AcceptsReturn = True
		Me._txtInterval_2.BackColor = System.Drawing.SystemColors.Window
		Me._txtInterval_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtInterval_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtInterval_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtInterval_2.Location = New System.Drawing.Point(194, 67)
		Me._txtInterval_2.MaxLength = 0
		Me._txtInterval_2.Name = "_txtInterval_2"
		Me._txtInterval_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtInterval_2.Size = New System.Drawing.Size(45, 20)
		Me._txtInterval_2.TabIndex = 11
		Me._txtInterval_2.Tag = "2"
		Me._txtInterval_2.Text = "0"
		Me._txtInterval_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'_txtInterval_1
		'
		Me._txtInterval_1.AcceptsReturn = True
		Me._txtInterval_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtInterval_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtInterval_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtInterval_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtInterval_1.Location = New System.Drawing.Point(194, 46)
		Me._txtInterval_1.MaxLength = 0
		Me._txtInterval_1.Name = "_txtInterval_1"
		Me._txtInterval_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtInterval_1.Size = New System.Drawing.Size(45, 20)
		Me._txtInterval_1.TabIndex = 10
		Me._txtInterval_1.Tag = "1"
		Me._txtInterval_1.Text = "0"
		Me._txtInterval_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'_txtInterval_0
		'
		Me._txtInterval_0.AcceptsReturn = True
		Me._txtInterval_0.BackColor = System.Drawing.SystemColors.Window
		Me._txtInterval_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtInterval_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtInterval_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtInterval_0.Location = New System.Drawing.Point(194, 26)
		Me._txtInterval_0.MaxLength = 0
		Me._txtInterval_0.Name = "_txtInterval_0"
		Me._txtInterval_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtInterval_0.Size = New System.Drawing.Size(45, 20)
		Me._txtInterval_0.TabIndex = 8
		Me._txtInterval_0.Tag = "0"
		Me._txtInterval_0.Text = "0"
		Me._txtInterval_0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'_chkLEDON_3
		'
		Me._chkLEDON_3.AutoSize = True
		Me._chkLEDON_3.BackColor = System.Drawing.SystemColors.Control
		Me._chkLEDON_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkLEDON_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkLEDON_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkLEDON_3.Location = New System.Drawing.Point(108, 87)
		Me._chkLEDON_3.Name = "_chkLEDON_3"
		Me._chkLEDON_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkLEDON_3.Size = New System.Drawing.Size(54, 18)
		Me._chkLEDON_3.TabIndex = 7
		Me._chkLEDON_3.Tag = "3"
		Me._chkLEDON_3.Text = "LED 3"
		Me._chkLEDON_3.UseVisualStyleBackColor = False
		'
		'_chkLEDON_2
		'
		Me._chkLEDON_2.AutoSize = True
		Me._chkLEDON_2.BackColor = System.Drawing.SystemColors.Control
		Me._chkLEDON_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkLEDON_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkLEDON_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkLEDON_2.Location = New System.Drawing.Point(108, 67)
		Me._chkLEDON_2.Name = "_chkLEDON_2"
		Me._chkLEDON_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkLEDON_2.Size = New System.Drawing.Size(54, 18)
		Me._chkLEDON_2.TabIndex = 6
		Me._chkLEDON_2.Tag = "2"
		Me._chkLEDON_2.Text = "LED 2"
		Me._chkLEDON_2.UseVisualStyleBackColor = False
		'
		'_chkLEDON_1
		'
		Me._chkLEDON_1.AutoSize = True
		Me._chkLEDON_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkLEDON_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkLEDON_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkLEDON_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkLEDON_1.Location = New System.Drawing.Point(108, 46)
		Me._chkLEDON_1.Name = "_chkLEDON_1"
		Me._chkLEDON_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkLEDON_1.Size = New System.Drawing.Size(54, 18)
		Me._chkLEDON_1.TabIndex = 5
		Me._chkLEDON_1.Tag = "1"
		Me._chkLEDON_1.Text = "LED 1"
		Me._chkLEDON_1.UseVisualStyleBackColor = False
		'
		'_chkLEDON_0
		'
		Me._chkLEDON_0.AutoSize = True
		Me._chkLEDON_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkLEDON_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkLEDON_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkLEDON_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkLEDON_0.Location = New System.Drawing.Point(108, 26)
		Me._chkLEDON_0.Name = "_chkLEDON_0"
		Me._chkLEDON_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkLEDON_0.Size = New System.Drawing.Size(54, 18)
		Me._chkLEDON_0.TabIndex = 4
		Me._chkLEDON_0.Tag = "0"
		Me._chkLEDON_0.Text = "LED 0"
		Me._chkLEDON_0.UseVisualStyleBackColor = False
		'
		'Close_Renamed
		'
		Me.Close_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Close_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Close_Renamed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Close_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Close_Renamed.Location = New System.Drawing.Point(4, 56)
		Me.Close_Renamed.Name = "Close_Renamed"
		Me.Close_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Close_Renamed.Size = New System.Drawing.Size(98, 31)
		Me.Close_Renamed.TabIndex = 3
		Me.Close_Renamed.Text = "Close Channel"
		Me.Close_Renamed.UseVisualStyleBackColor = True
		'
		'Read
		'
		Me.Read.BackColor = System.Drawing.SystemColors.Control
		Me.Read.Cursor = System.Windows.Forms.Cursors.Default
		Me.Read.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Read.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Read.Location = New System.Drawing.Point(4, 173)
		Me.Read.Name = "Read"
		Me.Read.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Read.Size = New System.Drawing.Size(81, 31)
		Me.Read.TabIndex = 2
		Me.Read.Text = "Read"
		Me.Read.UseVisualStyleBackColor = True
		'
		'Write_Renamed
		'
		Me.Write_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.Write_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.Write_Renamed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Write_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Write_Renamed.Location = New System.Drawing.Point(4, 141)
		Me.Write_Renamed.Name = "Write_Renamed"
		Me.Write_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Write_Renamed.Size = New System.Drawing.Size(81, 31)
		Me.Write_Renamed.TabIndex = 1
		Me.Write_Renamed.Text = "Write"
		Me.Write_Renamed.UseVisualStyleBackColor = True
		'
		'Open
		'
		Me.Open.BackColor = System.Drawing.SystemColors.Control
		Me.Open.Cursor = System.Windows.Forms.Cursors.Default
		Me.Open.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Open.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Open.Location = New System.Drawing.Point(4, 22)
		Me.Open.Name = "Open"
		Me.Open.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Open.Size = New System.Drawing.Size(98, 31)
		Me.Open.TabIndex = 0
		Me.Open.Text = "Open Channel"
		Me.Open.UseVisualStyleBackColor = True
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(338, 9)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(66, 14)
		Me.Label3.TabIndex = 26
		Me.Label3.Text = "hdw Trigger"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(270, 7)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(61, 14)
		Me.Label2.TabIndex = 20
		Me.Label2.Text = "1>0 x50mS"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(190, 7)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(61, 14)
		Me.Label1.TabIndex = 9
		Me.Label1.Text = "0>1 x50mS"
		'
		'frmDiag
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(392, 214)
		Me.Controls.Add(Me._chkHdwTrigger_0)
		Me.Controls.Add(Me._chkHdwTrigger_1)
		Me.Controls.Add(Me._chkHdwTrigger_2)
		Me.Controls.Add(Me._chkHdwTrigger_3)
		Me.Controls.Add(Me.cmdSaveIntervals)
		Me.Controls.Add(Me._txtInterval_7)
		Me.Controls.Add(Me._txtInterval_6)
		Me.Controls.Add(Me._txtInterval_5)
		Me.Controls.Add(Me._txtInterval_4)
		Me.Controls.Add(Me.cmdTest)
		Me.Controls.Add(Me.txtResponse)
		Me.Controls.Add(Me.txtCommand)
		Me.Controls.Add(Me._txtInterval_3)
		Me.Controls.Add(Me._txtInterval_2)
		Me.Controls.Add(Me._txtInterval_1)
		Me.Controls.Add(Me._txtInterval_0)
		Me.Controls.Add(Me._chkLEDON_3)
		Me.Controls.Add(Me._chkLEDON_2)
		Me.Controls.Add(Me._chkLEDON_1)
		Me.Controls.Add(Me._chkLEDON_0)
		Me.Controls.Add(Me.Close_Renamed)
		Me.Controls.Add(Me.Read)
		Me.Controls.Add(Me.Write_Renamed)
		Me.Controls.Add(Me.Open)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(6, 25)
		Me.Name = "frmDiag"
		Me.Text = "Light Pole Diagnostics"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
