<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSysWrite
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
    Public WithEvents cmbWriteStop As System.Windows.Forms.ComboBox
    Public WithEvents txtWriteFreq As System.Windows.Forms.TextBox
    Public WithEvents txtWrCurrent As System.Windows.Forms.TextBox
    Public WithEvents lblWriteStop As System.Windows.Forms.Label
    Public WithEvents lblWriteFreq As System.Windows.Forms.Label
    Public WithEvents lblWrCur As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmbWriteStop = New System.Windows.Forms.ComboBox()
        Me.txtWriteFreq = New System.Windows.Forms.TextBox()
        Me.ClsSystemBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.txtWrCurrent = New System.Windows.Forms.TextBox()
        Me.lblWriteStop = New System.Windows.Forms.Label()
        Me.lblWriteFreq = New System.Windows.Forms.Label()
        Me.lblWrCur = New System.Windows.Forms.Label()
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbWriteStop
        '
        Me.cmbWriteStop.BackColor = System.Drawing.SystemColors.Window
        Me.cmbWriteStop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWriteStop.Items.AddRange(New Object() {"Positive", "Negative"})
        Me.cmbWriteStop.Location = New System.Drawing.Point(135, 40)
        Me.cmbWriteStop.Name = "cmbWriteStop"
        Me.cmbWriteStop.Size = New System.Drawing.Size(95, 21)
        Me.cmbWriteStop.TabIndex = 37
        '
        'txtWriteFreq
        '
        Me.txtWriteFreq.AcceptsReturn = True
        Me.txtWriteFreq.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWriteFreq.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "DefaultWriteFrequency", True))
        Me.txtWriteFreq.Location = New System.Drawing.Point(135, 20)
        Me.txtWriteFreq.MaxLength = 0
        Me.txtWriteFreq.Name = "txtWriteFreq"
        Me.txtWriteFreq.Size = New System.Drawing.Size(56, 20)
        Me.txtWriteFreq.TabIndex = 36
        Me.txtWriteFreq.Tag = "Current"
        '
        'ClsSystemBindingSource
        '
        Me.ClsSystemBindingSource.AllowNew = False
        Me.ClsSystemBindingSource.DataSource = GetType(Quasi97.clsSystem)
        '
        'txtWrCurrent
        '
        Me.txtWrCurrent.AcceptsReturn = True
        Me.txtWrCurrent.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.ClsSystemBindingSource, "DefaultWriteCurrent", True))
        Me.txtWrCurrent.Location = New System.Drawing.Point(135, 0)
        Me.txtWrCurrent.MaxLength = 0
        Me.txtWrCurrent.Name = "txtWrCurrent"
        Me.txtWrCurrent.Size = New System.Drawing.Size(56, 20)
        Me.txtWrCurrent.TabIndex = 35
        Me.txtWrCurrent.Tag = "Current"
        '
        'lblWriteStop
        '
        Me.lblWriteStop.AutoSize = True
        Me.lblWriteStop.Location = New System.Drawing.Point(72, 43)
        Me.lblWriteStop.Name = "lblWriteStop"
        Me.lblWriteStop.Size = New System.Drawing.Size(57, 13)
        Me.lblWriteStop.TabIndex = 34
        Me.lblWriteStop.Text = "Write Stop"
        Me.lblWriteStop.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblWriteFreq
        '
        Me.lblWriteFreq.AutoSize = True
        Me.lblWriteFreq.Location = New System.Drawing.Point(13, 23)
        Me.lblWriteFreq.Name = "lblWriteFreq"
        Me.lblWriteFreq.Size = New System.Drawing.Size(116, 13)
        Me.lblWriteFreq.TabIndex = 33
        Me.lblWriteFreq.Text = "Write Frequency (MHz)"
        Me.lblWriteFreq.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblWrCur
        '
        Me.lblWrCur.AutoSize = True
        Me.lblWrCur.Location = New System.Drawing.Point(36, 3)
        Me.lblWrCur.Name = "lblWrCur"
        Me.lblWrCur.Size = New System.Drawing.Size(93, 13)
        Me.lblWrCur.TabIndex = 32
        Me.lblWrCur.Text = "Write Current (mA)"
        Me.lblWrCur.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ucSysWrite
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmbWriteStop)
        Me.Controls.Add(Me.txtWriteFreq)
        Me.Controls.Add(Me.txtWrCurrent)
        Me.Controls.Add(Me.lblWriteStop)
        Me.Controls.Add(Me.lblWriteFreq)
        Me.Controls.Add(Me.lblWrCur)
        Me.Name = "ucSysWrite"
        Me.Size = New System.Drawing.Size(250, 64)
        CType(Me.ClsSystemBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ClsSystemBindingSource As System.Windows.Forms.BindingSource
#End Region 
End Class
