<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplash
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
	Public WithEvents prBar As System.Windows.Forms.ProgressBar
	Public WithEvents cmdHide As System.Windows.Forms.Button
	Public WithEvents picLogo As System.Windows.Forms.PictureBox
	Public WithEvents lblMagnetWarning As System.Windows.Forms.Label
	Public WithEvents lblModel As System.Windows.Forms.Label
	Public WithEvents lblProductName As System.Windows.Forms.Label
	Public WithEvents lblCompanyProduct As System.Windows.Forms.Label
	Public WithEvents lblPlatform As System.Windows.Forms.Label
	Public WithEvents lblVersion As System.Windows.Forms.Label
	Public WithEvents lblWarning As System.Windows.Forms.Label
	Public WithEvents lblCopyright As System.Windows.Forms.Label
	Public WithEvents fraMainFrame As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim ColumnHeader3 As System.Windows.Forms.ColumnHeader
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplash))
		Me.lstStatus = New System.Windows.Forms.ListView()
		Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.fraMainFrame = New System.Windows.Forms.GroupBox()
		Me.lblCopyright = New System.Windows.Forms.Label()
		Me.lblMagnetWarning = New System.Windows.Forms.Label()
		Me.lblWarning = New System.Windows.Forms.Label()
		Me.lblLicensing = New System.Windows.Forms.Label()
		Me.lblMaintenanceby = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.prBar = New System.Windows.Forms.ProgressBar()
		Me.cmdHide = New System.Windows.Forms.Button()
		Me.picLogo = New System.Windows.Forms.PictureBox()
		Me.lblModel = New System.Windows.Forms.Label()
		Me.lblProductName = New System.Windows.Forms.Label()
		Me.lblCompanyProduct = New System.Windows.Forms.Label()
		Me.lblPlatform = New System.Windows.Forms.Label()
		Me.lblVersion = New System.Windows.Forms.Label()
		ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
		Me.fraMainFrame.SuspendLayout()
		CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'ColumnHeader3
		'
		ColumnHeader3.Text = ""
		ColumnHeader3.Width = 322
		'
		'lstStatus
		'
		Me.lstStatus.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {ColumnHeader3})
		Me.lstStatus.ForeColor = System.Drawing.Color.Blue
		Me.lstStatus.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
		Me.lstStatus.Location = New System.Drawing.Point(10, 111)
		Me.lstStatus.Name = "lstStatus"
		Me.lstStatus.Size = New System.Drawing.Size(335, 164)
		Me.lstStatus.SmallImageList = Me.ImageList1
		Me.lstStatus.TabIndex = 16
		Me.lstStatus.UseCompatibleStateImageBehavior = False
		Me.lstStatus.View = System.Windows.Forms.View.Details
		'
		'ImageList1
		'
		Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
		Me.ImageList1.Images.SetKeyName(0, "ok-icon.png")
		Me.ImageList1.Images.SetKeyName(1, "exclamation-icon.png")
		Me.ImageList1.Images.SetKeyName(2, "Build-0028-Tag.ico")
		'
		'fraMainFrame
		'
		Me.fraMainFrame.Controls.Add(Me.lstStatus)
		Me.fraMainFrame.Controls.Add(Me.lblCopyright)
		Me.fraMainFrame.Controls.Add(Me.lblMagnetWarning)
		Me.fraMainFrame.Controls.Add(Me.lblWarning)
		Me.fraMainFrame.Controls.Add(Me.lblLicensing)
		Me.fraMainFrame.Controls.Add(Me.lblMaintenanceby)
		Me.fraMainFrame.Controls.Add(Me.Label1)
		Me.fraMainFrame.Controls.Add(Me.prBar)
		Me.fraMainFrame.Controls.Add(Me.cmdHide)
		Me.fraMainFrame.Controls.Add(Me.picLogo)
		Me.fraMainFrame.Controls.Add(Me.lblModel)
		Me.fraMainFrame.Controls.Add(Me.lblProductName)
		Me.fraMainFrame.Controls.Add(Me.lblCompanyProduct)
		Me.fraMainFrame.Controls.Add(Me.lblPlatform)
		Me.fraMainFrame.Controls.Add(Me.lblVersion)
		Me.fraMainFrame.Location = New System.Drawing.Point(2, -4)
		Me.fraMainFrame.Name = "fraMainFrame"
		Me.fraMainFrame.Padding = New System.Windows.Forms.Padding(0)
		Me.fraMainFrame.Size = New System.Drawing.Size(489, 357)
		Me.fraMainFrame.TabIndex = 0
		Me.fraMainFrame.TabStop = False
		'
		'lblCopyright
		'
		Me.lblCopyright.AutoSize = True
		Me.lblCopyright.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCopyright.Location = New System.Drawing.Point(334, 337)
		Me.lblCopyright.Name = "lblCopyright"
		Me.lblCopyright.Size = New System.Drawing.Size(146, 13)
		Me.lblCopyright.TabIndex = 3
		Me.lblCopyright.Tag = "Copyright"
		Me.lblCopyright.Text = "© 2016 Contoso Instruments"
		'
		'lblMagnetWarning
		'
		Me.lblMagnetWarning.AutoSize = True
		Me.lblMagnetWarning.BackColor = System.Drawing.Color.Transparent
		Me.lblMagnetWarning.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMagnetWarning.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblMagnetWarning.Location = New System.Drawing.Point(10, 298)
		Me.lblMagnetWarning.Name = "lblMagnetWarning"
		Me.lblMagnetWarning.Size = New System.Drawing.Size(335, 16)
		Me.lblMagnetWarning.TabIndex = 12
		Me.lblMagnetWarning.Text = "DO NOT OPERATE THE TESTER UNTIL THIS MENU IS CLOSED"
		Me.lblMagnetWarning.Visible = False
		'
		'lblWarning
		'
		Me.lblWarning.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWarning.Location = New System.Drawing.Point(7, 298)
		Me.lblWarning.Name = "lblWarning"
		Me.lblWarning.Size = New System.Drawing.Size(469, 48)
		Me.lblWarning.TabIndex = 2
		Me.lblWarning.Tag = "Warning"
		Me.lblWarning.Text = resources.GetString("lblWarning.Text")
		'
		'lblLicensing
		'
		Me.lblLicensing.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblLicensing.Font = New System.Drawing.Font("Arial Narrow", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLicensing.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicensing.Location = New System.Drawing.Point(342, 202)
		Me.lblLicensing.Name = "lblLicensing"
		Me.lblLicensing.Size = New System.Drawing.Size(138, 26)
		Me.lblLicensing.TabIndex = 14
		Me.lblLicensing.Tag = "Version"
		Me.lblLicensing.Text = "Checking License..."
		Me.lblLicensing.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblMaintenanceby
		'
		Me.lblMaintenanceby.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblMaintenanceby.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMaintenanceby.Location = New System.Drawing.Point(346, 241)
		Me.lblMaintenanceby.Name = "lblMaintenanceby"
		Me.lblMaintenanceby.Size = New System.Drawing.Size(134, 18)
		Me.lblMaintenanceby.TabIndex = 14
		Me.lblMaintenanceby.Tag = "Version"
		Me.lblMaintenanceby.Text = "-"
		Me.lblMaintenanceby.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label1
		'
		Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label1.AutoSize = True
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(373, 228)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(107, 13)
		Me.Label1.TabIndex = 14
		Me.Label1.Tag = "Version"
		Me.Label1.Text = "maintenance through"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'prBar
		'
		Me.prBar.Location = New System.Drawing.Point(10, 281)
		Me.prBar.Name = "prBar"
		Me.prBar.Size = New System.Drawing.Size(335, 14)
		Me.prBar.TabIndex = 13
		'
		'cmdHide
		'
		Me.cmdHide.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdHide.Location = New System.Drawing.Point(346, 262)
		Me.cmdHide.Name = "cmdHide"
		Me.cmdHide.Size = New System.Drawing.Size(134, 33)
		Me.cmdHide.TabIndex = 10
		Me.cmdHide.Text = "HIDE"
		Me.cmdHide.UseVisualStyleBackColor = True
		'
		'picLogo
		'
		Me.picLogo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.picLogo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
		Me.picLogo.Location = New System.Drawing.Point(10, 16)
		Me.picLogo.Name = "picLogo"
		Me.picLogo.Size = New System.Drawing.Size(100, 93)
		Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picLogo.TabIndex = 1
		Me.picLogo.TabStop = False
		'
		'lblModel
		'
		Me.lblModel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblModel.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblModel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblModel.Location = New System.Drawing.Point(362, 118)
		Me.lblModel.Name = "lblModel"
		Me.lblModel.Size = New System.Drawing.Size(124, 19)
		Me.lblModel.TabIndex = 11
		Me.lblModel.Text = "-"
		Me.lblModel.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblProductName
		'
		Me.lblProductName.AutoSize = True
		Me.lblProductName.Font = New System.Drawing.Font("Arial", 31.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblProductName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblProductName.Location = New System.Drawing.Point(129, 59)
		Me.lblProductName.Name = "lblProductName"
		Me.lblProductName.Size = New System.Drawing.Size(197, 49)
		Me.lblProductName.TabIndex = 8
		Me.lblProductName.Tag = "Product"
		Me.lblProductName.Text = "Quasi 97"
		'
		'lblCompanyProduct
		'
		Me.lblCompanyProduct.AutoSize = True
		Me.lblCompanyProduct.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCompanyProduct.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.lblCompanyProduct.Location = New System.Drawing.Point(133, 16)
		Me.lblCompanyProduct.Name = "lblCompanyProduct"
		Me.lblCompanyProduct.Size = New System.Drawing.Size(268, 29)
		Me.lblCompanyProduct.TabIndex = 7
		Me.lblCompanyProduct.Tag = "CompanyProduct"
		Me.lblCompanyProduct.Text = "Contoso Instruments"
		'
		'lblPlatform
		'
		Me.lblPlatform.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblPlatform.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPlatform.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPlatform.Location = New System.Drawing.Point(362, 138)
		Me.lblPlatform.Name = "lblPlatform"
		Me.lblPlatform.Size = New System.Drawing.Size(124, 22)
		Me.lblPlatform.TabIndex = 6
		Me.lblPlatform.Tag = "Platform"
		Me.lblPlatform.Text = "32-Bit"
		Me.lblPlatform.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblVersion
		'
		Me.lblVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblVersion.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVersion.Location = New System.Drawing.Point(362, 160)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.Size = New System.Drawing.Size(124, 21)
		Me.lblVersion.TabIndex = 5
		Me.lblVersion.Tag = "Version"
		Me.lblVersion.Text = "Version 3.0.0"
		Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'frmSplash
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(494, 355)
		Me.ControlBox = False
		Me.Controls.Add(Me.fraMainFrame)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(164, 143)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSplash"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.fraMainFrame.ResumeLayout(False)
		Me.fraMainFrame.PerformLayout()
		CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents lblLicensing As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblMaintenanceby As System.Windows.Forms.Label
	Friend WithEvents lstStatus As System.Windows.Forms.ListView
	Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
#End Region
End Class
