<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWaferSetup
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents cmdSetXYPosOfBlock As System.Windows.Forms.Button
	Public WithEvents cmbYPos As System.Windows.Forms.ComboBox
	Public WithEvents cmbXPos As System.Windows.Forms.ComboBox
	Public WithEvents cmbBlock As System.Windows.Forms.ComboBox
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents cmbRefBlock As System.Windows.Forms.ComboBox
	Public WithEvents cmbYRef As System.Windows.Forms.ComboBox
	Public WithEvents cmbXRef As System.Windows.Forms.ComboBox
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents lblCapReferenceBlock As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents tdbWaferSetup As System.Windows.Forms.DataGridView
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.shpRefBlock = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.shpWafer = New Microsoft.VisualBasic.PowerPacks.OvalShape()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.cmdSetXYPosOfBlock = New System.Windows.Forms.Button()
        Me.cmbYPos = New System.Windows.Forms.ComboBox()
        Me.cmbXPos = New System.Windows.Forms.ComboBox()
        Me.cmbBlock = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.cmbRefBlock = New System.Windows.Forms.ComboBox()
        Me.cmbYRef = New System.Windows.Forms.ComboBox()
        Me.cmbXRef = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblCapReferenceBlock = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tdbWaferSetup = New System.Windows.Forms.DataGridView()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.tdbWaferSetup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.shpRefBlock, Me.shpWafer})
        Me.ShapeContainer1.Size = New System.Drawing.Size(656, 378)
        Me.ShapeContainer1.TabIndex = 0
        Me.ShapeContainer1.TabStop = False
        '
        'shpRefBlock
        '
        Me.shpRefBlock.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.shpRefBlock.BorderColor = System.Drawing.Color.Red
        Me.shpRefBlock.CornerRadius = 2
        Me.shpRefBlock.FillColor = System.Drawing.Color.Blue
        Me.shpRefBlock.Location = New System.Drawing.Point(104, 268)
        Me.shpRefBlock.Name = "shpRefBlock"
        Me.shpRefBlock.Size = New System.Drawing.Size(19, 17)
        '
        'shpWafer
        '
        Me.shpWafer.BorderColor = System.Drawing.Color.Black
        Me.shpWafer.FillColor = System.Drawing.Color.Black
        Me.shpWafer.Location = New System.Drawing.Point(32, 204)
        Me.shpWafer.Name = "shpWafer"
        Me.shpWafer.Size = New System.Drawing.Size(157, 157)
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.cmdSetXYPosOfBlock)
        Me.Frame2.Controls.Add(Me.cmbYPos)
        Me.Frame2.Controls.Add(Me.cmbXPos)
        Me.Frame2.Controls.Add(Me.cmbBlock)
        Me.Frame2.Controls.Add(Me.Label5)
        Me.Frame2.Controls.Add(Me.Label4)
        Me.Frame2.Controls.Add(Me.Label3)
        Me.Frame2.Location = New System.Drawing.Point(4, 94)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.Size = New System.Drawing.Size(217, 89)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "XY Block Position"
        '
        'cmdSetXYPosOfBlock
        '
        Me.cmdSetXYPosOfBlock.Location = New System.Drawing.Point(6, 40)
        Me.cmdSetXYPosOfBlock.Name = "cmdSetXYPosOfBlock"
        Me.cmdSetXYPosOfBlock.Size = New System.Drawing.Size(95, 43)
        Me.cmdSetXYPosOfBlock.TabIndex = 2
        Me.cmdSetXYPosOfBlock.Text = "Set XY Position of Block"
        '
        'cmbYPos
        '
        Me.cmbYPos.Location = New System.Drawing.Point(128, 62)
        Me.cmbYPos.Name = "cmbYPos"
        Me.cmbYPos.Size = New System.Drawing.Size(81, 21)
        Me.cmbYPos.TabIndex = 6
        Me.cmbYPos.Text = "cmbYPos"
        '
        'cmbXPos
        '
        Me.cmbXPos.Location = New System.Drawing.Point(128, 36)
        Me.cmbXPos.Name = "cmbXPos"
        Me.cmbXPos.Size = New System.Drawing.Size(81, 21)
        Me.cmbXPos.TabIndex = 4
        Me.cmbXPos.Text = "cmbXPos"
        '
        'cmbBlock
        '
        Me.cmbBlock.Location = New System.Drawing.Point(88, 14)
        Me.cmbBlock.Name = "cmbBlock"
        Me.cmbBlock.Size = New System.Drawing.Size(121, 21)
        Me.cmbBlock.TabIndex = 1
        Me.cmbBlock.Text = "cmbBlock"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(114, 66)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(14, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Y"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(114, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(14, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "X"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 19)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Block"
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.cmbRefBlock)
        Me.Frame1.Controls.Add(Me.cmbYRef)
        Me.Frame1.Controls.Add(Me.cmbXRef)
        Me.Frame1.Controls.Add(Me.Label11)
        Me.Frame1.Controls.Add(Me.lblCapReferenceBlock)
        Me.Frame1.Controls.Add(Me.Label8)
        Me.Frame1.Location = New System.Drawing.Point(4, 4)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.Size = New System.Drawing.Size(217, 87)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "XY Probe Position"
        '
        'cmbRefBlock
        '
        Me.cmbRefBlock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRefBlock.Location = New System.Drawing.Point(88, 14)
        Me.cmbRefBlock.Name = "cmbRefBlock"
        Me.cmbRefBlock.Size = New System.Drawing.Size(121, 21)
        Me.cmbRefBlock.TabIndex = 1
        '
        'cmbYRef
        '
        Me.cmbYRef.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYRef.Location = New System.Drawing.Point(128, 60)
        Me.cmbYRef.Name = "cmbYRef"
        Me.cmbYRef.Size = New System.Drawing.Size(81, 21)
        Me.cmbYRef.TabIndex = 5
        '
        'cmbXRef
        '
        Me.cmbXRef.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbXRef.Location = New System.Drawing.Point(128, 37)
        Me.cmbXRef.Name = "cmbXRef"
        Me.cmbXRef.Size = New System.Drawing.Size(81, 21)
        Me.cmbXRef.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(114, 42)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(14, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "X"
        '
        'lblCapReferenceBlock
        '
        Me.lblCapReferenceBlock.AutoSize = True
        Me.lblCapReferenceBlock.Location = New System.Drawing.Point(8, 18)
        Me.lblCapReferenceBlock.Name = "lblCapReferenceBlock"
        Me.lblCapReferenceBlock.Size = New System.Drawing.Size(34, 13)
        Me.lblCapReferenceBlock.TabIndex = 0
        Me.lblCapReferenceBlock.Text = "Block"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(114, 62)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Y"
        '
        'tdbWaferSetup
        '
        Me.tdbWaferSetup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tdbWaferSetup.Location = New System.Drawing.Point(224, 4)
        Me.tdbWaferSetup.Name = "tdbWaferSetup"
        Me.tdbWaferSetup.Size = New System.Drawing.Size(429, 367)
        Me.tdbWaferSetup.TabIndex = 3
        '
        'frmWaferSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(656, 378)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.tdbWaferSetup)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.Location = New System.Drawing.Point(91, 344)
        Me.Name = "frmWaferSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Wafer Setup"
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.tdbWaferSetup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents shpRefBlock As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Private WithEvents shpWafer As Microsoft.VisualBasic.PowerPacks.OvalShape
    Private WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
#End Region 
End Class
