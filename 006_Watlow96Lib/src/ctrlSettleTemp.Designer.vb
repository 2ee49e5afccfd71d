<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial  Class ctrlSettleTemp
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: the following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.sStrip = New System.Windows.Forms.StatusStrip()
        Me.pBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblCapElapsedTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblElapsed = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblCapPausedAt = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblPaused = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblHCImage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tmrPlotRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lblHum = New System.Windows.Forms.Label()
        Me.chkHumid = New System.Windows.Forms.CheckBox()
        Me.lblDew = New System.Windows.Forms.Label()
        Me.chkDew = New System.Windows.Forms.CheckBox()
        Me.lblAmbient = New System.Windows.Forms.Label()
        Me.chkAmbient = New System.Windows.Forms.CheckBox()
        Me.lblPower = New System.Windows.Forms.Label()
        Me.chkPower = New System.Windows.Forms.CheckBox()
        Me.lblTemp = New System.Windows.Forms.Label()
        Me.chkT = New System.Windows.Forms.CheckBox()
        Me.lblSetP = New System.Windows.Forms.Label()
        Me.chkSetPoint = New System.Windows.Forms.CheckBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.grfData = New Gigasoft.ProEssentials.Pesgo()
        Me.sStrip.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'sStrip
        '
        Me.sStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pBar, Me.lblCapElapsedTime, Me.lblElapsed, Me.lblCapPausedAt, Me.lblPaused, Me.lblHCImage})
        Me.sStrip.Location = New System.Drawing.Point(0, 239)
        Me.sStrip.Name = "sStrip"
        Me.sStrip.Size = New System.Drawing.Size(543, 22)
        Me.sStrip.TabIndex = 19
        Me.sStrip.Text = "StatusStrip1"
        '
        'pBar
        '
        Me.pBar.AutoSize = False
        Me.pBar.Name = "pBar"
        Me.pBar.Size = New System.Drawing.Size(200, 16)
        '
        'lblCapElapsedTime
        '
        Me.lblCapElapsedTime.Name = "lblCapElapsedTime"
        Me.lblCapElapsedTime.Size = New System.Drawing.Size(60, 17)
        Me.lblCapElapsedTime.Text = "Elapsed (s)"
        Me.lblCapElapsedTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblElapsed
        '
        Me.lblElapsed.AutoSize = False
        Me.lblElapsed.BackColor = System.Drawing.SystemColors.Window
        Me.lblElapsed.BorderSides = CType(((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.None), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblElapsed.Name = "lblElapsed"
        Me.lblElapsed.Size = New System.Drawing.Size(50, 17)
        Me.lblElapsed.Text = "0"
        '
        'lblCapPausedAt
        '
        Me.lblCapPausedAt.Name = "lblCapPausedAt"
        Me.lblCapPausedAt.Size = New System.Drawing.Size(73, 17)
        Me.lblCapPausedAt.Text = "Paused @ (C)"
        Me.lblCapPausedAt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPaused
        '
        Me.lblPaused.AutoSize = False
        Me.lblPaused.BackColor = System.Drawing.SystemColors.Window
        Me.lblPaused.BorderSides = CType(((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.None), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblPaused.Name = "lblPaused"
        Me.lblPaused.Size = New System.Drawing.Size(50, 17)
        Me.lblPaused.Text = "0"
        '
        'lblHCImage
        '
        Me.lblHCImage.AutoSize = False
        Me.lblHCImage.Image = My.Resources.Heat_Cool
        Me.lblHCImage.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.lblHCImage.Name = "lblHCImage"
        Me.lblHCImage.Size = New System.Drawing.Size(94, 17)
        Me.lblHCImage.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'tmrPlotRefresh
        '
        Me.tmrPlotRefresh.Interval = 500
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblHum)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkHumid)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblDew)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkDew)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblAmbient)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkAmbient)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblPower)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkPower)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblTemp)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkT)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblSetP)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkSetPoint)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnReset)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.grfData)
        Me.SplitContainer1.Size = New System.Drawing.Size(543, 239)
        Me.SplitContainer1.SplitterDistance = 91
        Me.SplitContainer1.TabIndex = 21
        '
        'lblHum
        '
        Me.lblHum.BackColor = System.Drawing.SystemColors.Info
        Me.lblHum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHum.Location = New System.Drawing.Point(21, 193)
        Me.lblHum.Name = "lblHum"
        Me.lblHum.Size = New System.Drawing.Size(36, 16)
        Me.lblHum.TabIndex = 14
        Me.lblHum.Text = "000.0"
        Me.lblHum.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkHumid
        '
        Me.chkHumid.AutoSize = True
        Me.chkHumid.Checked = True
        Me.chkHumid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHumid.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkHumid.Location = New System.Drawing.Point(3, 173)
        Me.chkHumid.Name = "chkHumid"
        Me.chkHumid.Size = New System.Drawing.Size(84, 18)
        Me.chkHumid.TabIndex = 13
        Me.chkHumid.Tag = "5"
        Me.chkHumid.Text = "Humidity (%)"
        Me.chkHumid.UseVisualStyleBackColor = True
        '
        'lblDew
        '
        Me.lblDew.BackColor = System.Drawing.SystemColors.Info
        Me.lblDew.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDew.Location = New System.Drawing.Point(21, 157)
        Me.lblDew.Name = "lblDew"
        Me.lblDew.Size = New System.Drawing.Size(36, 16)
        Me.lblDew.TabIndex = 12
        Me.lblDew.Text = "000.0"
        Me.lblDew.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkDew
        '
        Me.chkDew.AutoSize = True
        Me.chkDew.Checked = True
        Me.chkDew.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkDew.Location = New System.Drawing.Point(3, 136)
        Me.chkDew.Name = "chkDew"
        Me.chkDew.Size = New System.Drawing.Size(64, 18)
        Me.chkDew.TabIndex = 11
        Me.chkDew.Tag = "4"
        Me.chkDew.Text = "Dew (C)"
        Me.chkDew.UseVisualStyleBackColor = True
        '
        'lblAmbient
        '
        Me.lblAmbient.BackColor = System.Drawing.SystemColors.Info
        Me.lblAmbient.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAmbient.Location = New System.Drawing.Point(21, 120)
        Me.lblAmbient.Name = "lblAmbient"
        Me.lblAmbient.Size = New System.Drawing.Size(36, 16)
        Me.lblAmbient.TabIndex = 8
        Me.lblAmbient.Text = "000.0"
        Me.lblAmbient.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAmbient
        '
        Me.chkAmbient.AutoSize = True
        Me.chkAmbient.Checked = True
        Me.chkAmbient.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAmbient.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkAmbient.Location = New System.Drawing.Point(3, 102)
        Me.chkAmbient.Name = "chkAmbient"
        Me.chkAmbient.Size = New System.Drawing.Size(80, 18)
        Me.chkAmbient.TabIndex = 7
        Me.chkAmbient.Tag = "3"
        Me.chkAmbient.Text = "Ambient (C)"
        Me.chkAmbient.UseVisualStyleBackColor = True
        '
        'lblPower
        '
        Me.lblPower.BackColor = System.Drawing.SystemColors.Info
        Me.lblPower.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPower.Location = New System.Drawing.Point(21, 86)
        Me.lblPower.Name = "lblPower"
        Me.lblPower.Size = New System.Drawing.Size(36, 16)
        Me.lblPower.TabIndex = 6
        Me.lblPower.Text = "000.0"
        Me.lblPower.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkPower
        '
        Me.chkPower.AutoSize = True
        Me.chkPower.Checked = True
        Me.chkPower.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPower.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkPower.Location = New System.Drawing.Point(3, 68)
        Me.chkPower.Name = "chkPower"
        Me.chkPower.Size = New System.Drawing.Size(76, 18)
        Me.chkPower.TabIndex = 5
        Me.chkPower.Tag = "2"
        Me.chkPower.Text = "Power (%)"
        Me.chkPower.UseVisualStyleBackColor = True
        '
        'lblTemp
        '
        Me.lblTemp.BackColor = System.Drawing.SystemColors.Info
        Me.lblTemp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTemp.Location = New System.Drawing.Point(21, 52)
        Me.lblTemp.Name = "lblTemp"
        Me.lblTemp.Size = New System.Drawing.Size(36, 16)
        Me.lblTemp.TabIndex = 4
        Me.lblTemp.Text = "000.0"
        Me.lblTemp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkT
        '
        Me.chkT.AutoSize = True
        Me.chkT.Checked = True
        Me.chkT.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkT.Location = New System.Drawing.Point(3, 34)
        Me.chkT.Name = "chkT"
        Me.chkT.Size = New System.Drawing.Size(67, 18)
        Me.chkT.TabIndex = 3
        Me.chkT.Tag = "0"
        Me.chkT.Text = "Temp (C)"
        Me.chkT.UseVisualStyleBackColor = True
        '
        'lblSetP
        '
        Me.lblSetP.BackColor = System.Drawing.SystemColors.Info
        Me.lblSetP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSetP.Location = New System.Drawing.Point(21, 18)
        Me.lblSetP.Name = "lblSetP"
        Me.lblSetP.Size = New System.Drawing.Size(36, 16)
        Me.lblSetP.TabIndex = 2
        Me.lblSetP.Text = "000.0"
        Me.lblSetP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkSetPoint
        '
        Me.chkSetPoint.AutoSize = True
        Me.chkSetPoint.Checked = True
        Me.chkSetPoint.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSetPoint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkSetPoint.Location = New System.Drawing.Point(3, 0)
        Me.chkSetPoint.Name = "chkSetPoint"
        Me.chkSetPoint.Size = New System.Drawing.Size(57, 18)
        Me.chkSetPoint.TabIndex = 1
        Me.chkSetPoint.Tag = "1"
        Me.chkSetPoint.Text = "Set (C)"
        Me.chkSetPoint.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnReset.Location = New System.Drawing.Point(0, 212)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(91, 27)
        Me.btnReset.TabIndex = 0
        Me.btnReset.Text = "Reset Plot"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'grfData
        '
        Me.grfData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grfData.Location = New System.Drawing.Point(0, 0)
        Me.grfData.Name = "grfData"
        Me.grfData.Size = New System.Drawing.Size(448, 239)
        Me.grfData.TabIndex = 22
        '
        'ctrlSettleTemp
        '
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.sStrip)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ctrlSettleTemp"
        Me.Size = New System.Drawing.Size(543, 261)
        Me.sStrip.ResumeLayout(False)
        Me.sStrip.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents sStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents lblCapElapsedTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblElapsed As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblCapPausedAt As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblPaused As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblHCImage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lblSetP As System.Windows.Forms.Label
    Friend WithEvents chkSetPoint As System.Windows.Forms.CheckBox
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents grfData As Gigasoft.ProEssentials.Pesgo
    Friend WithEvents lblDew As System.Windows.Forms.Label
    Friend WithEvents chkDew As System.Windows.Forms.CheckBox
    Friend WithEvents lblAmbient As System.Windows.Forms.Label
    Friend WithEvents chkAmbient As System.Windows.Forms.CheckBox
    Friend WithEvents lblPower As System.Windows.Forms.Label
    Friend WithEvents chkPower As System.Windows.Forms.CheckBox
    Friend WithEvents lblTemp As System.Windows.Forms.Label
    Friend WithEvents chkT As System.Windows.Forms.CheckBox
    Friend WithEvents lblHum As System.Windows.Forms.Label
    Friend WithEvents chkHumid As System.Windows.Forms.CheckBox
    Public WithEvents tmrPlotRefresh As System.Windows.Forms.Timer

End Class
