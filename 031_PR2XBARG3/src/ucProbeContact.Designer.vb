<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucProbeContact
    Inherits Quasi97.ucGenericTestForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents txtAvg As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents pnlCParams As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlCParams = New System.Windows.Forms.Panel()
        Me.cmbEBGain = New System.Windows.Forms.ComboBox()
        Me.chkEB = New System.Windows.Forms.CheckBox()
        Me.cmbEAGain = New System.Windows.Forms.ComboBox()
        Me.chkEA = New System.Windows.Forms.CheckBox()
        Me.cmbAGain = New System.Windows.Forms.ComboBox()
        Me.chkAux = New System.Windows.Forms.CheckBox()
        Me.cmbRGain = New System.Windows.Forms.ComboBox()
        Me.chkRead = New System.Windows.Forms.CheckBox()
        Me.txtCycles = New System.Windows.Forms.TextBox()
        Me.txtAvg = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.Panel1.SuspendLayout()
        Me.pnlMain.Panel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParamResult.Panel2.SuspendLayout()
        Me.pnlParamResult.SuspendLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfoPlot.Panel2.SuspendLayout()
        Me.pnlInfoPlot.SuspendLayout()
        Me.pnlCParams.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(321, 60)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(540, 258)
        Me.pnlMain.SplitterDistance = 213
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(323, 258)
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(211, 147)
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.Size = New System.Drawing.Size(213, 258)
        '
        'pnlCParams
        '
        Me.pnlCParams.AutoScroll = True
        Me.pnlCParams.Controls.Add(Me.cmbEBGain)
        Me.pnlCParams.Controls.Add(Me.chkEB)
        Me.pnlCParams.Controls.Add(Me.cmbEAGain)
        Me.pnlCParams.Controls.Add(Me.chkEA)
        Me.pnlCParams.Controls.Add(Me.cmbAGain)
        Me.pnlCParams.Controls.Add(Me.chkAux)
        Me.pnlCParams.Controls.Add(Me.cmbRGain)
        Me.pnlCParams.Controls.Add(Me.chkRead)
        Me.pnlCParams.Controls.Add(Me.txtCycles)
        Me.pnlCParams.Controls.Add(Me.txtAvg)
        Me.pnlCParams.Controls.Add(Me.Label3)
        Me.pnlCParams.Controls.Add(Me.Label4)
        Me.pnlCParams.Location = New System.Drawing.Point(407, 11)
        Me.pnlCParams.MinimumSize = New System.Drawing.Size(250, 150)
        Me.pnlCParams.Name = "pnlCParams"
        Me.pnlCParams.Size = New System.Drawing.Size(250, 150)
        Me.pnlCParams.TabIndex = 13
        '
        'cmbEBGain
        '
        Me.cmbEBGain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEBGain.FormattingEnabled = True
        Me.cmbEBGain.Location = New System.Drawing.Point(118, 109)
        Me.cmbEBGain.Name = "cmbEBGain"
        Me.cmbEBGain.Size = New System.Drawing.Size(90, 21)
        Me.cmbEBGain.TabIndex = 11
        Me.cmbEBGain.Tag = "3"
        '
        'chkEB
        '
        Me.chkEB.AutoSize = True
        Me.chkEB.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEB.Location = New System.Drawing.Point(50, 111)
        Me.chkEB.Name = "chkEB"
        Me.chkEB.Size = New System.Drawing.Size(57, 17)
        Me.chkEB.TabIndex = 10
        Me.chkEB.Tag = "3"
        Me.chkEB.Text = "ELG B"
        Me.chkEB.UseVisualStyleBackColor = True
        '
        'cmbEAGain
        '
        Me.cmbEAGain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEAGain.FormattingEnabled = True
        Me.cmbEAGain.Location = New System.Drawing.Point(118, 88)
        Me.cmbEAGain.Name = "cmbEAGain"
        Me.cmbEAGain.Size = New System.Drawing.Size(90, 21)
        Me.cmbEAGain.TabIndex = 9
        Me.cmbEAGain.Tag = "2"
        '
        'chkEA
        '
        Me.chkEA.AutoSize = True
        Me.chkEA.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEA.Location = New System.Drawing.Point(50, 90)
        Me.chkEA.Name = "chkEA"
        Me.chkEA.Size = New System.Drawing.Size(57, 17)
        Me.chkEA.TabIndex = 8
        Me.chkEA.Tag = "2"
        Me.chkEA.Text = "ELG A"
        Me.chkEA.UseVisualStyleBackColor = True
        '
        'cmbAGain
        '
        Me.cmbAGain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAGain.FormattingEnabled = True
        Me.cmbAGain.Location = New System.Drawing.Point(118, 67)
        Me.cmbAGain.Name = "cmbAGain"
        Me.cmbAGain.Size = New System.Drawing.Size(90, 21)
        Me.cmbAGain.TabIndex = 7
        Me.cmbAGain.Tag = "1"
        '
        'chkAux
        '
        Me.chkAux.AutoSize = True
        Me.chkAux.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAux.Location = New System.Drawing.Point(63, 69)
        Me.chkAux.Name = "chkAux"
        Me.chkAux.Size = New System.Drawing.Size(44, 17)
        Me.chkAux.TabIndex = 6
        Me.chkAux.Tag = "1"
        Me.chkAux.Text = "Aux"
        Me.chkAux.UseVisualStyleBackColor = True
        '
        'cmbRGain
        '
        Me.cmbRGain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRGain.FormattingEnabled = True
        Me.cmbRGain.Location = New System.Drawing.Point(118, 46)
        Me.cmbRGain.Name = "cmbRGain"
        Me.cmbRGain.Size = New System.Drawing.Size(90, 21)
        Me.cmbRGain.TabIndex = 5
        Me.cmbRGain.Tag = "0"
        '
        'chkRead
        '
        Me.chkRead.AutoSize = True
        Me.chkRead.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRead.Location = New System.Drawing.Point(26, 48)
        Me.chkRead.Name = "chkRead"
        Me.chkRead.Size = New System.Drawing.Size(81, 17)
        Me.chkRead.TabIndex = 4
        Me.chkRead.Tag = "0"
        Me.chkRead.Text = "Read Head"
        Me.chkRead.UseVisualStyleBackColor = True
        '
        'txtCycles
        '
        Me.txtCycles.AcceptsReturn = True
        Me.txtCycles.BackColor = System.Drawing.SystemColors.Window
        Me.txtCycles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCycles.Location = New System.Drawing.Point(118, 6)
        Me.txtCycles.MaxLength = 0
        Me.txtCycles.Name = "txtCycles"
        Me.txtCycles.Size = New System.Drawing.Size(57, 20)
        Me.txtCycles.TabIndex = 1
        Me.txtCycles.Text = "Text1"
        '
        'txtAvg
        '
        Me.txtAvg.AcceptsReturn = True
        Me.txtAvg.BackColor = System.Drawing.SystemColors.Window
        Me.txtAvg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAvg.Location = New System.Drawing.Point(118, 26)
        Me.txtAvg.MaxLength = 0
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.Size = New System.Drawing.Size(57, 20)
        Me.txtAvg.TabIndex = 3
        Me.txtAvg.Text = "Text1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(52, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Averages"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(67, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Cycles"
        '
        'ucProbeContact
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlCParams)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "ucProbeContact"
        Me.Size = New System.Drawing.Size(758, 307)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlCParams, 0)
        Me.pnlMain.Panel1.ResumeLayout(False)
        Me.pnlMain.Panel2.ResumeLayout(False)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlParamResult.Panel2.ResumeLayout(False)
        CType(Me.pnlParamResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParamResult.ResumeLayout(False)
        Me.pnlInfoPlot.Panel2.ResumeLayout(False)
        Me.pnlInfoPlot.Panel2.PerformLayout()
        CType(Me.pnlInfoPlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInfoPlot.ResumeLayout(False)
        Me.pnlCParams.ResumeLayout(False)
        Me.pnlCParams.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmbEBGain As System.Windows.Forms.ComboBox
    Friend WithEvents chkEB As System.Windows.Forms.CheckBox
    Friend WithEvents cmbEAGain As System.Windows.Forms.ComboBox
    Friend WithEvents chkEA As System.Windows.Forms.CheckBox
    Friend WithEvents cmbAGain As System.Windows.Forms.ComboBox
    Friend WithEvents chkAux As System.Windows.Forms.CheckBox
    Friend WithEvents cmbRGain As System.Windows.Forms.ComboBox
    Friend WithEvents chkRead As System.Windows.Forms.CheckBox

End Class
