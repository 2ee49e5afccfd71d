<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmProbeCard
    Inherits System.Windows.Forms.Form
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
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Check2 As System.Windows.Forms.CheckBox
	Public WithEvents Check1 As System.Windows.Forms.CheckBox
	Public WithEvents FrmQSTTesting As System.Windows.Forms.GroupBox
	Public WithEvents grdProbeLayout As System.Windows.Forms.DataGridView
	Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents CmdApplyLayout As System.Windows.Forms.Button
	Public WithEvents TxtNumCols As System.Windows.Forms.TextBox
	Public WithEvents TxtNumRows As System.Windows.Forms.TextBox
    Public WithEvents grdProbeTestLayout2 As System.Windows.Forms.DataGridView
	Public WithEvents TxtProbeCardID As System.Windows.Forms.TextBox
	Public WithEvents Command4 As System.Windows.Forms.Button
	Public WithEvents Text5 As System.Windows.Forms.TextBox
	Public WithEvents Text4 As System.Windows.Forms.TextBox
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents Text3 As System.Windows.Forms.TextBox
	Public WithEvents Check3 As System.Windows.Forms.CheckBox
	Public WithEvents Text2 As System.Windows.Forms.TextBox
	Public WithEvents TDBGrid3 As System.Windows.Forms.DataGridView
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents grdProbeTestLayout As System.Windows.Forms.DataGridView
	Public WithEvents cmdSave As System.Windows.Forms.Button
    Public WithEvents Command3 As System.Windows.Forms.Button
	Public WithEvents Command2 As System.Windows.Forms.Button
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents FrmProbeLayout As System.Windows.Forms.GroupBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents LblProbeCardLayout As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents LbCols As System.Windows.Forms.Label
	Public WithEvents LblRows As System.Windows.Forms.Label
	Public WithEvents LblProbeSerialNumber As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmProbeCard))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.Shape3 = New Microsoft.VisualBasic.PowerPacks.RectangleShape
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.Shape1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.FrmQSTTesting = New System.Windows.Forms.GroupBox
        Me.Check2 = New System.Windows.Forms.CheckBox
        Me.Check1 = New System.Windows.Forms.CheckBox
        Me.grdProbeLayout = New System.Windows.Forms.DataGridView
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.CmdApplyLayout = New System.Windows.Forms.Button
        Me.TxtNumCols = New System.Windows.Forms.TextBox
        Me.TxtNumRows = New System.Windows.Forms.TextBox
        Me.grdProbeTestLayout2 = New System.Windows.Forms.DataGridView
        Me.TxtProbeCardID = New System.Windows.Forms.TextBox
        Me.FrmProbeLayout = New System.Windows.Forms.GroupBox
        Me.Command4 = New System.Windows.Forms.Button
        Me.Text5 = New System.Windows.Forms.TextBox
        Me.Text4 = New System.Windows.Forms.TextBox
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.Text3 = New System.Windows.Forms.TextBox
        Me.Check3 = New System.Windows.Forms.CheckBox
        Me.Text2 = New System.Windows.Forms.TextBox
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.TDBGrid3 = New System.Windows.Forms.DataGridView
        Me.grdProbeTestLayout = New System.Windows.Forms.DataGridView
        Me.cmdSave = New System.Windows.Forms.Button
        Me.Command3 = New System.Windows.Forms.Button
        Me.Command2 = New System.Windows.Forms.Button
        Me.Command1 = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LblProbeCardLayout = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.LbCols = New System.Windows.Forms.Label
        Me.LblRows = New System.Windows.Forms.Label
        Me.LblProbeSerialNumber = New System.Windows.Forms.Label
        Me.FrmQSTTesting.SuspendLayout()
        CType(Me.grdProbeLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdProbeTestLayout2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrmProbeLayout.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.TDBGrid3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdProbeTestLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ShapeContainer2
        '
        Me.ShapeContainer2.Location = New System.Drawing.Point(0, 13)
        Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.Shape3})
        Me.ShapeContainer2.Size = New System.Drawing.Size(171, 124)
        Me.ShapeContainer2.TabIndex = 1
        Me.ShapeContainer2.TabStop = False
        '
        'Shape3
        '
        Me.Shape3.BorderColor = System.Drawing.SystemColors.WindowText
        Me.Shape3.FillColor = System.Drawing.Color.Black
        Me.Shape3.Location = New System.Drawing.Point(-62, 35)
        Me.Shape3.Name = "Shape3"
        Me.Shape3.Size = New System.Drawing.Size(165, 105)
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.Shape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(732, 628)
        Me.ShapeContainer1.TabIndex = 0
        Me.ShapeContainer1.TabStop = False
        '
        'Shape1
        '
        Me.Shape1.BorderColor = System.Drawing.SystemColors.WindowText
        Me.Shape1.FillColor = System.Drawing.Color.Black
        Me.Shape1.Location = New System.Drawing.Point(2, 518)
        Me.Shape1.Name = "Shape1"
        Me.Shape1.Size = New System.Drawing.Size(149, 85)
        '
        'Frame1
        '
        Me.Frame1.Location = New System.Drawing.Point(186, 10)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.Size = New System.Drawing.Size(227, 71)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Frame1"
        '
        'FrmQSTTesting
        '
        Me.FrmQSTTesting.Controls.Add(Me.Check2)
        Me.FrmQSTTesting.Controls.Add(Me.Check1)
        Me.FrmQSTTesting.Location = New System.Drawing.Point(10, 10)
        Me.FrmQSTTesting.Name = "FrmQSTTesting"
        Me.FrmQSTTesting.Padding = New System.Windows.Forms.Padding(0)
        Me.FrmQSTTesting.Size = New System.Drawing.Size(127, 75)
        Me.FrmQSTTesting.TabIndex = 1
        Me.FrmQSTTesting.TabStop = False
        Me.FrmQSTTesting.Text = "QST Testing"
        '
        'Check2
        '
        Me.Check2.AutoSize = True
        Me.Check2.Location = New System.Drawing.Point(16, 46)
        Me.Check2.Name = "Check2"
        Me.Check2.Size = New System.Drawing.Size(63, 17)
        Me.Check2.TabIndex = 1
        Me.Check2.Text = "Check2"
        '
        'Check1
        '
        Me.Check1.AutoSize = True
        Me.Check1.Location = New System.Drawing.Point(16, 22)
        Me.Check1.Name = "Check1"
        Me.Check1.Size = New System.Drawing.Size(63, 17)
        Me.Check1.TabIndex = 0
        Me.Check1.Text = "Check1"
        '
        'grdProbeLayout
        '
        Me.grdProbeLayout.Location = New System.Drawing.Point(60, 518)
        Me.grdProbeLayout.Name = "grdProbeLayout"
        Me.grdProbeLayout.Size = New System.Drawing.Size(49, 52)
        Me.grdProbeLayout.TabIndex = 11
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.Location = New System.Drawing.Point(412, 88)
        Me.Text1.MaxLength = 0
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(241, 89)
        Me.Text1.TabIndex = 5
        Me.Text1.Text = "Text1"
        '
        'CmdApplyLayout
        '
        Me.CmdApplyLayout.Location = New System.Drawing.Point(642, 32)
        Me.CmdApplyLayout.Name = "CmdApplyLayout"
        Me.CmdApplyLayout.Size = New System.Drawing.Size(81, 41)
        Me.CmdApplyLayout.TabIndex = 6
        Me.CmdApplyLayout.Text = "Set Probe Card"
        '
        'TxtNumCols
        '
        Me.TxtNumCols.AcceptsReturn = True
        Me.TxtNumCols.Location = New System.Drawing.Point(429, 468)
        Me.TxtNumCols.MaxLength = 0
        Me.TxtNumCols.Name = "TxtNumCols"
        Me.TxtNumCols.Size = New System.Drawing.Size(81, 19)
        Me.TxtNumCols.TabIndex = 15
        Me.TxtNumCols.Text = "2"
        '
        'TxtNumRows
        '
        Me.TxtNumRows.AcceptsReturn = True
        Me.TxtNumRows.Location = New System.Drawing.Point(272, 468)
        Me.TxtNumRows.MaxLength = 0
        Me.TxtNumRows.Name = "TxtNumRows"
        Me.TxtNumRows.Size = New System.Drawing.Size(81, 19)
        Me.TxtNumRows.TabIndex = 13
        Me.TxtNumRows.Text = "1"
        '
        'grdProbeTestLayout2
        '
        Me.grdProbeTestLayout2.Location = New System.Drawing.Point(210, 498)
        Me.grdProbeTestLayout2.Name = "grdProbeTestLayout2"
        Me.grdProbeTestLayout2.Size = New System.Drawing.Size(415, 119)
        Me.grdProbeTestLayout2.TabIndex = 16
        '
        'TxtProbeCardID
        '
        Me.TxtProbeCardID.AcceptsReturn = True
        Me.TxtProbeCardID.Location = New System.Drawing.Point(96, 170)
        Me.TxtProbeCardID.MaxLength = 0
        Me.TxtProbeCardID.Name = "TxtProbeCardID"
        Me.TxtProbeCardID.Size = New System.Drawing.Size(209, 25)
        Me.TxtProbeCardID.TabIndex = 8
        '
        'FrmProbeLayout
        '
        Me.FrmProbeLayout.Controls.Add(Me.Command4)
        Me.FrmProbeLayout.Controls.Add(Me.Text5)
        Me.FrmProbeLayout.Controls.Add(Me.Text4)
        Me.FrmProbeLayout.Controls.Add(Me.Frame3)
        Me.FrmProbeLayout.Controls.Add(Me.Text3)
        Me.FrmProbeLayout.Controls.Add(Me.Check3)
        Me.FrmProbeLayout.Controls.Add(Me.Text2)
        Me.FrmProbeLayout.Controls.Add(Me.Frame2)
        Me.FrmProbeLayout.Controls.Add(Me.grdProbeTestLayout)
        Me.FrmProbeLayout.Controls.Add(Me.cmdSave)
        Me.FrmProbeLayout.Controls.Add(Me.Command3)
        Me.FrmProbeLayout.Controls.Add(Me.Command2)
        Me.FrmProbeLayout.Controls.Add(Me.Command1)
        Me.FrmProbeLayout.Controls.Add(Me.Label6)
        Me.FrmProbeLayout.Controls.Add(Me.Label5)
        Me.FrmProbeLayout.Controls.Add(Me.Label4)
        Me.FrmProbeLayout.Controls.Add(Me.Label3)
        Me.FrmProbeLayout.Location = New System.Drawing.Point(16, 202)
        Me.FrmProbeLayout.Name = "FrmProbeLayout"
        Me.FrmProbeLayout.Padding = New System.Windows.Forms.Padding(0)
        Me.FrmProbeLayout.Size = New System.Drawing.Size(703, 259)
        Me.FrmProbeLayout.TabIndex = 9
        Me.FrmProbeLayout.TabStop = False
        Me.FrmProbeLayout.Text = "     Use Probe Card layout"
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(190, 214)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(71, 25)
        Me.Command4.TabIndex = 10
        Me.Command4.Text = "Command4"
        '
        'Text5
        '
        Me.Text5.AcceptsReturn = True
        Me.Text5.Location = New System.Drawing.Point(192, 180)
        Me.Text5.MaxLength = 0
        Me.Text5.Name = "Text5"
        Me.Text5.Size = New System.Drawing.Size(71, 21)
        Me.Text5.TabIndex = 9
        Me.Text5.Text = "2"
        '
        'Text4
        '
        Me.Text4.AcceptsReturn = True
        Me.Text4.Location = New System.Drawing.Point(192, 130)
        Me.Text4.MaxLength = 0
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(71, 21)
        Me.Text4.TabIndex = 7
        Me.Text4.Text = "1"
        '
        'Frame3
        '
        Me.Frame3.Location = New System.Drawing.Point(498, 56)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.Size = New System.Drawing.Size(157, 57)
        Me.Frame3.TabIndex = 16
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Image"
        '
        'Text3
        '
        Me.Text3.AcceptsReturn = True
        Me.Text3.Location = New System.Drawing.Point(80, 54)
        Me.Text3.MaxLength = 0
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(165, 21)
        Me.Text3.TabIndex = 4
        Me.Text3.Text = "Text3"
        '
        'Check3
        '
        Me.Check3.Location = New System.Drawing.Point(8, -4)
        Me.Check3.Name = "Check3"
        Me.Check3.Size = New System.Drawing.Size(15, 23)
        Me.Check3.TabIndex = 0
        '
        'Text2
        '
        Me.Text2.AcceptsReturn = True
        Me.Text2.Location = New System.Drawing.Point(80, 18)
        Me.Text2.MaxLength = 0
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(311, 21)
        Me.Text2.TabIndex = 2
        Me.Text2.Text = "Text2"
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.TDBGrid3)
        Me.Frame2.Controls.Add(Me.ShapeContainer2)
        Me.Frame2.Location = New System.Drawing.Point(16, 102)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.Size = New System.Drawing.Size(171, 137)
        Me.Frame2.TabIndex = 5
        Me.Frame2.TabStop = False
        '
        'TDBGrid3
        '
        Me.TDBGrid3.Location = New System.Drawing.Point(52, 44)
        Me.TDBGrid3.Name = "TDBGrid3"
        Me.TDBGrid3.Size = New System.Drawing.Size(91, 51)
        Me.TDBGrid3.TabIndex = 0
        '
        'grdProbeTestLayout
        '
        Me.grdProbeTestLayout.Location = New System.Drawing.Point(286, 130)
        Me.grdProbeTestLayout.Name = "grdProbeTestLayout"
        Me.grdProbeTestLayout.Size = New System.Drawing.Size(365, 85)
        Me.grdProbeTestLayout.TabIndex = 11
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.Location = New System.Drawing.Point(658, 12)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(37, 35)
        Me.cmdSave.TabIndex = 15
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(570, 14)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(83, 27)
        Me.Command3.TabIndex = 14
        Me.Command3.Text = "Command3"
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(496, 14)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(69, 27)
        Me.Command2.TabIndex = 13
        Me.Command2.Text = "Save As"
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(416, 14)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(75, 27)
        Me.Command1.TabIndex = 12
        Me.Command1.Text = "Load Layout"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(192, 162)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "# Of Cols"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(192, 112)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "# Of Rows"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Label4"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Label3"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 25)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Selected Probe Card"
        '
        'LblProbeCardLayout
        '
        Me.LblProbeCardLayout.AutoSize = True
        Me.LblProbeCardLayout.Location = New System.Drawing.Point(26, 488)
        Me.LblProbeCardLayout.Name = "LblProbeCardLayout"
        Me.LblProbeCardLayout.Size = New System.Drawing.Size(95, 13)
        Me.LblProbeCardLayout.TabIndex = 10
        Me.LblProbeCardLayout.Text = "Probe Card Layout"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(328, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 25)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Probe Card Description"
        '
        'LbCols
        '
        Me.LbCols.AutoSize = True
        Me.LbCols.Location = New System.Drawing.Point(372, 471)
        Me.LbCols.Name = "LbCols"
        Me.LbCols.Size = New System.Drawing.Size(51, 13)
        Me.LbCols.TabIndex = 14
        Me.LbCols.Text = "# Of Cols"
        '
        'LblRows
        '
        Me.LblRows.AutoSize = True
        Me.LblRows.Location = New System.Drawing.Point(208, 471)
        Me.LblRows.Name = "LblRows"
        Me.LblRows.Size = New System.Drawing.Size(58, 13)
        Me.LblRows.TabIndex = 12
        Me.LblRows.Text = "# Of Rows"
        '
        'LblProbeSerialNumber
        '
        Me.LblProbeSerialNumber.Location = New System.Drawing.Point(13, 173)
        Me.LblProbeSerialNumber.Name = "LblProbeSerialNumber"
        Me.LblProbeSerialNumber.Size = New System.Drawing.Size(81, 17)
        Me.LblProbeSerialNumber.TabIndex = 7
        Me.LblProbeSerialNumber.Text = "Probe-Card ID:"
        '
        'FrmProbeCard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(732, 628)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.FrmQSTTesting)
        Me.Controls.Add(Me.grdProbeLayout)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.CmdApplyLayout)
        Me.Controls.Add(Me.TxtNumCols)
        Me.Controls.Add(Me.TxtNumRows)
        Me.Controls.Add(Me.grdProbeTestLayout2)
        Me.Controls.Add(Me.TxtProbeCardID)
        Me.Controls.Add(Me.FrmProbeLayout)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LblProbeCardLayout)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LbCols)
        Me.Controls.Add(Me.LblRows)
        Me.Controls.Add(Me.LblProbeSerialNumber)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.Name = "FrmProbeCard"
        Me.Text = "Probe Card | Device Testing Layout"
        Me.FrmQSTTesting.ResumeLayout(False)
        Me.FrmQSTTesting.PerformLayout()
        CType(Me.grdProbeLayout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdProbeTestLayout2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrmProbeLayout.ResumeLayout(False)
        Me.FrmProbeLayout.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        CType(Me.TDBGrid3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdProbeTestLayout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents Shape3 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Private WithEvents Shape1 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Private WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
#End Region
End Class
