<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDiag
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.grpEEPROM = New System.Windows.Forms.GroupBox()
        Me.cmbEEPROMs = New System.Windows.Forms.ComboBox()
        Me.btnEERead = New System.Windows.Forms.Button()
        Me.btnEEWrite = New System.Windows.Forms.Button()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.grdEEPROM = New System.Windows.Forms.DataGridView()
        Me.lblEEPROMTask = New System.Windows.Forms.Label()
        Me.cmbEEPROMAction = New System.Windows.Forms.ComboBox()
        Me.btnEEPROMaction = New System.Windows.Forms.Button()
        Me.grpTest = New System.Windows.Forms.GroupBox()
        Me.lblSetMagField = New System.Windows.Forms.Label()
        Me.txtField = New System.Windows.Forms.TextBox()
        Me.lblWriteCurrent = New System.Windows.Forms.Label()
        Me.txtWrCur = New System.Windows.Forms.TextBox()
        Me.lblTestCycles = New System.Windows.Forms.Label()
        Me.txtTestCycles = New System.Windows.Forms.TextBox()
        Me.chkOsc = New System.Windows.Forms.CheckBox()
        Me.chkWrite = New System.Windows.Forms.CheckBox()
        Me.chkServo = New System.Windows.Forms.CheckBox()
        Me.chkSimulateESDCont = New System.Windows.Forms.CheckBox()
        Me.chkEnableVRBeforeRead = New System.Windows.Forms.CheckBox()
        Me.btnRunTest = New System.Windows.Forms.Button()
        Me.btnReadPreamp = New System.Windows.Forms.Button()
        Me.btnWritePreamp = New System.Windows.Forms.Button()
        Me.mnuFeatures = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBoardModules = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.grdEEPROM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFeatures, Me.mnuBoardModules})
        Me.mnuMain.Name = "mnuMain"
        '
        'grpEEPROM
        '
        Me.grpEEPROM.Location = New System.Drawing.Point(6, 30)
        Me.grpEEPROM.Name = "grpEEPROM"
        Me.grpEEPROM.Size = New System.Drawing.Size(420, 330)
        Me.grpEEPROM.Text = "EEPROM"
        '
        'cmbEEPROMs
        '
        Me.cmbEEPROMs.Location = New System.Drawing.Point(8, 18)
        Me.cmbEEPROMs.Name = "cmbEEPROMs"
        Me.cmbEEPROMs.Size = New System.Drawing.Size(200, 21)
        Me.cmbEEPROMs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.grpEEPROM.Controls.Add(Me.cmbEEPROMs)
        '
        'btnEERead
        '
        Me.btnEERead.Location = New System.Drawing.Point(214, 17)
        Me.btnEERead.Name = "btnEERead"
        Me.btnEERead.Size = New System.Drawing.Size(60, 23)
        Me.btnEERead.Text = "Read"
        Me.grpEEPROM.Controls.Add(Me.btnEERead)
        '
        'btnEEWrite
        '
        Me.btnEEWrite.Location = New System.Drawing.Point(280, 17)
        Me.btnEEWrite.Name = "btnEEWrite"
        Me.btnEEWrite.Size = New System.Drawing.Size(60, 23)
        Me.btnEEWrite.Text = "Write"
        Me.grpEEPROM.Controls.Add(Me.btnEEWrite)
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(346, 17)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(60, 23)
        Me.btnCopy.Text = "Copy"
        Me.grpEEPROM.Controls.Add(Me.btnCopy)
        '
        'grdEEPROM
        '
        Me.grdEEPROM.Location = New System.Drawing.Point(8, 46)
        Me.grdEEPROM.Name = "grdEEPROM"
        Me.grdEEPROM.Size = New System.Drawing.Size(404, 240)
        Me.grdEEPROM.AllowUserToAddRows = False
        Me.grdEEPROM.AllowUserToDeleteRows = False
        Me.grdEEPROM.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Me.grpEEPROM.Controls.Add(Me.grdEEPROM)
        '
        'lblEEPROMTask
        '
        Me.lblEEPROMTask.Location = New System.Drawing.Point(8, 297)
        Me.lblEEPROMTask.Name = "lblEEPROMTask"
        Me.lblEEPROMTask.Size = New System.Drawing.Size(40, 13)
        Me.lblEEPROMTask.Text = "Task"
        Me.grpEEPROM.Controls.Add(Me.lblEEPROMTask)
        '
        'cmbEEPROMAction
        '
        Me.cmbEEPROMAction.Location = New System.Drawing.Point(50, 294)
        Me.cmbEEPROMAction.Name = "cmbEEPROMAction"
        Me.cmbEEPROMAction.Size = New System.Drawing.Size(150, 21)
        Me.cmbEEPROMAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.grpEEPROM.Controls.Add(Me.cmbEEPROMAction)
        '
        'btnEEPROMaction
        '
        Me.btnEEPROMaction.Location = New System.Drawing.Point(206, 293)
        Me.btnEEPROMaction.Name = "btnEEPROMaction"
        Me.btnEEPROMaction.Size = New System.Drawing.Size(60, 23)
        Me.btnEEPROMaction.Text = "Go"
        Me.grpEEPROM.Controls.Add(Me.btnEEPROMaction)
        '
        'grpTest
        '
        Me.grpTest.Location = New System.Drawing.Point(432, 30)
        Me.grpTest.Name = "grpTest"
        Me.grpTest.Size = New System.Drawing.Size(250, 330)
        Me.grpTest.Text = "Test"
        '
        'lblSetMagField
        '
        Me.lblSetMagField.Location = New System.Drawing.Point(8, 22)
        Me.lblSetMagField.Name = "lblSetMagField"
        Me.lblSetMagField.Size = New System.Drawing.Size(100, 13)
        Me.lblSetMagField.Text = "Field (Oe)"
        Me.grpTest.Controls.Add(Me.lblSetMagField)
        '
        'txtField
        '
        Me.txtField.Location = New System.Drawing.Point(120, 19)
        Me.txtField.Name = "txtField"
        Me.txtField.Size = New System.Drawing.Size(80, 20)
        Me.txtField.Text = "0"
        Me.grpTest.Controls.Add(Me.txtField)
        '
        'lblWriteCurrent
        '
        Me.lblWriteCurrent.Location = New System.Drawing.Point(8, 48)
        Me.lblWriteCurrent.Name = "lblWriteCurrent"
        Me.lblWriteCurrent.Size = New System.Drawing.Size(110, 13)
        Me.lblWriteCurrent.Text = "Write Current (mA)"
        Me.grpTest.Controls.Add(Me.lblWriteCurrent)
        '
        'txtWrCur
        '
        Me.txtWrCur.Location = New System.Drawing.Point(120, 45)
        Me.txtWrCur.Name = "txtWrCur"
        Me.txtWrCur.Size = New System.Drawing.Size(80, 20)
        Me.txtWrCur.Text = "0"
        Me.grpTest.Controls.Add(Me.txtWrCur)
        '
        'lblTestCycles
        '
        Me.lblTestCycles.Location = New System.Drawing.Point(8, 74)
        Me.lblTestCycles.Name = "lblTestCycles"
        Me.lblTestCycles.Size = New System.Drawing.Size(100, 13)
        Me.lblTestCycles.Text = "Test Cycles"
        Me.grpTest.Controls.Add(Me.lblTestCycles)
        '
        'txtTestCycles
        '
        Me.txtTestCycles.Location = New System.Drawing.Point(120, 71)
        Me.txtTestCycles.Name = "txtTestCycles"
        Me.txtTestCycles.Size = New System.Drawing.Size(80, 20)
        Me.txtTestCycles.Text = "1"
        Me.grpTest.Controls.Add(Me.txtTestCycles)
        '
        'chkOsc
        '
        Me.chkOsc.Location = New System.Drawing.Point(8, 100)
        Me.chkOsc.Name = "chkOsc"
        Me.chkOsc.Size = New System.Drawing.Size(200, 17)
        Me.chkOsc.Text = "Oscillator"
        Me.grpTest.Controls.Add(Me.chkOsc)
        '
        'chkWrite
        '
        Me.chkWrite.Location = New System.Drawing.Point(8, 122)
        Me.chkWrite.Name = "chkWrite"
        Me.chkWrite.Size = New System.Drawing.Size(200, 17)
        Me.chkWrite.Text = "Write"
        Me.grpTest.Controls.Add(Me.chkWrite)
        '
        'chkServo
        '
        Me.chkServo.Location = New System.Drawing.Point(8, 144)
        Me.chkServo.Name = "chkServo"
        Me.chkServo.Size = New System.Drawing.Size(200, 17)
        Me.chkServo.Text = "Servo"
        Me.grpTest.Controls.Add(Me.chkServo)
        '
        'chkSimulateESDCont
        '
        Me.chkSimulateESDCont.Location = New System.Drawing.Point(8, 166)
        Me.chkSimulateESDCont.Name = "chkSimulateESDCont"
        Me.chkSimulateESDCont.Size = New System.Drawing.Size(200, 17)
        Me.chkSimulateESDCont.Text = "Simulate ESD Contact"
        Me.grpTest.Controls.Add(Me.chkSimulateESDCont)
        '
        'chkEnableVRBeforeRead
        '
        Me.chkEnableVRBeforeRead.Location = New System.Drawing.Point(8, 188)
        Me.chkEnableVRBeforeRead.Name = "chkEnableVRBeforeRead"
        Me.chkEnableVRBeforeRead.Size = New System.Drawing.Size(200, 17)
        Me.chkEnableVRBeforeRead.Text = "Enable VR Before Read"
        Me.grpTest.Controls.Add(Me.chkEnableVRBeforeRead)
        '
        'btnRunTest
        '
        Me.btnRunTest.Location = New System.Drawing.Point(8, 214)
        Me.btnRunTest.Name = "btnRunTest"
        Me.btnRunTest.Size = New System.Drawing.Size(100, 23)
        Me.btnRunTest.Text = "Run Test"
        Me.grpTest.Controls.Add(Me.btnRunTest)
        '
        'btnReadPreamp
        '
        Me.btnReadPreamp.Location = New System.Drawing.Point(8, 246)
        Me.btnReadPreamp.Name = "btnReadPreamp"
        Me.btnReadPreamp.Size = New System.Drawing.Size(100, 23)
        Me.btnReadPreamp.Text = "Read Preamp"
        Me.grpTest.Controls.Add(Me.btnReadPreamp)
        '
        'btnWritePreamp
        '
        Me.btnWritePreamp.Location = New System.Drawing.Point(114, 246)
        Me.btnWritePreamp.Name = "btnWritePreamp"
        Me.btnWritePreamp.Size = New System.Drawing.Size(100, 23)
        Me.btnWritePreamp.Text = "Write Preamp"
        Me.grpTest.Controls.Add(Me.btnWritePreamp)
        '
        'mnuFeatures
        '
        Me.mnuFeatures.Name = "mnuFeatures"
        Me.mnuFeatures.Text = "Features"
        '
        'mnuBoardModules
        '
        Me.mnuBoardModules.Name = "mnuBoardModules"
        Me.mnuBoardModules.Text = "Board Modules"
        '
        'frmDiag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(690, 370)
        Me.Controls.Add(Me.mnuMain)
        Me.Controls.Add(Me.grpEEPROM)
        Me.Controls.Add(Me.grpTest)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "frmDiag"
        Me.Text = "Diagnostics"
        CType(Me.grdEEPROM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Public WithEvents grpEEPROM As System.Windows.Forms.GroupBox
    Public WithEvents cmbEEPROMs As System.Windows.Forms.ComboBox
    Public WithEvents btnEERead As System.Windows.Forms.Button
    Public WithEvents btnEEWrite As System.Windows.Forms.Button
    Public WithEvents btnCopy As System.Windows.Forms.Button
    Public WithEvents grdEEPROM As System.Windows.Forms.DataGridView
    Public WithEvents lblEEPROMTask As System.Windows.Forms.Label
    Public WithEvents cmbEEPROMAction As System.Windows.Forms.ComboBox
    Public WithEvents btnEEPROMaction As System.Windows.Forms.Button
    Public WithEvents grpTest As System.Windows.Forms.GroupBox
    Public WithEvents lblSetMagField As System.Windows.Forms.Label
    Public WithEvents txtField As System.Windows.Forms.TextBox
    Public WithEvents lblWriteCurrent As System.Windows.Forms.Label
    Public WithEvents txtWrCur As System.Windows.Forms.TextBox
    Public WithEvents lblTestCycles As System.Windows.Forms.Label
    Public WithEvents txtTestCycles As System.Windows.Forms.TextBox
    Public WithEvents chkOsc As System.Windows.Forms.CheckBox
    Public WithEvents chkWrite As System.Windows.Forms.CheckBox
    Public WithEvents chkServo As System.Windows.Forms.CheckBox
    Public WithEvents chkSimulateESDCont As System.Windows.Forms.CheckBox
    Public WithEvents chkEnableVRBeforeRead As System.Windows.Forms.CheckBox
    Public WithEvents btnRunTest As System.Windows.Forms.Button
    Public WithEvents btnReadPreamp As System.Windows.Forms.Button
    Public WithEvents btnWritePreamp As System.Windows.Forms.Button
    Public WithEvents mnuFeatures As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBoardModules As System.Windows.Forms.ToolStripMenuItem
End Class
