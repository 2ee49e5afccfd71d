<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIntrf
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
	Public WithEvents txtBitLength As System.Windows.Forms.TextBox
	Public WithEvents txtBitFrom As System.Windows.Forms.TextBox
	Public WithEvents txtRawData As System.Windows.Forms.TextBox
	Public WithEvents cmdExtractData As System.Windows.Forms.Button
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIntrf))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtBitLength = New System.Windows.Forms.TextBox()
        Me.txtBitFrom = New System.Windows.Forms.TextBox()
        Me.txtRawData = New System.Windows.Forms.TextBox()
        Me.cmdExtractData = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lstExtractData = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'txtBitLength
        '
        Me.txtBitLength.AcceptsReturn = True
        Me.txtBitLength.BackColor = System.Drawing.SystemColors.Window
        Me.txtBitLength.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBitLength.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBitLength.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBitLength.Location = New System.Drawing.Point(44, 67)
        Me.txtBitLength.MaxLength = 0
        Me.txtBitLength.Name = "txtBitLength"
        Me.txtBitLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBitLength.Size = New System.Drawing.Size(113, 20)
        Me.txtBitLength.TabIndex = 10
        Me.txtBitLength.Text = "1"
        '
        'txtBitFrom
        '
        Me.txtBitFrom.AcceptsReturn = True
        Me.txtBitFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtBitFrom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBitFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBitFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBitFrom.Location = New System.Drawing.Point(44, 44)
        Me.txtBitFrom.MaxLength = 0
        Me.txtBitFrom.Name = "txtBitFrom"
        Me.txtBitFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBitFrom.Size = New System.Drawing.Size(113, 20)
        Me.txtBitFrom.TabIndex = 9
        Me.txtBitFrom.Text = "0"
        '
        'txtRawData
        '
        Me.txtRawData.AcceptsReturn = True
        Me.txtRawData.BackColor = System.Drawing.SystemColors.Window
        Me.txtRawData.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRawData.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRawData.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRawData.Location = New System.Drawing.Point(10, 24)
        Me.txtRawData.MaxLength = 0
        Me.txtRawData.Name = "txtRawData"
        Me.txtRawData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRawData.Size = New System.Drawing.Size(145, 20)
        Me.txtRawData.TabIndex = 8
        Me.txtRawData.Text = "0"
        Me.txtRawData.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdExtractData
        '
        Me.cmdExtractData.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExtractData.Location = New System.Drawing.Point(70, 91)
        Me.cmdExtractData.Name = "cmdExtractData"
        Me.cmdExtractData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExtractData.Size = New System.Drawing.Size(87, 23)
        Me.cmdExtractData.TabIndex = 7
        Me.cmdExtractData.Text = "ExtractData"
        Me.cmdExtractData.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(10, 70)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(40, 14)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Length"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(12, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(31, 14)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "From"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(29, 14)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Data"
        '
        'lstExtractData
        '
        Me.lstExtractData.FormattingEnabled = True
        Me.lstExtractData.Location = New System.Drawing.Point(165, 15)
        Me.lstExtractData.Name = "lstExtractData"
        Me.lstExtractData.Size = New System.Drawing.Size(192, 95)
        Me.lstExtractData.TabIndex = 15
        '
        'frmIntrf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(368, 126)
        Me.Controls.Add(Me.lstExtractData)
        Me.Controls.Add(Me.txtBitLength)
        Me.Controls.Add(Me.txtBitFrom)
        Me.Controls.Add(Me.txtRawData)
        Me.Controls.Add(Me.cmdExtractData)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.Name = "frmIntrf"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "USB Interface Diagnostics"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstExtractData As System.Windows.Forms.ListBox
#End Region
End Class
