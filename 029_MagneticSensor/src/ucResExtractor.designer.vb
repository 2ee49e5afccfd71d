<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucResExtractor
    Inherits Quasi97.ucGenericTestForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlParameters = New System.Windows.Forms.Panel
        Me.cmbMuxState = New System.Windows.Forms.ComboBox
        Me.cmbTest = New System.Windows.Forms.ComboBox
        Me.lblCapMeasRange = New System.Windows.Forms.Label
        Me.lblCapDevice = New System.Windows.Forms.Label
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
        Me.pnlParameters.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbResults
        '
        Me.tbResults.Size = New System.Drawing.Size(340, 213)
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.None
        Me.pnlMain.Size = New System.Drawing.Size(485, 411)
        Me.pnlMain.SplitterDistance = 139
        '
        'pnlParamResult
        '
        Me.pnlParamResult.Size = New System.Drawing.Size(342, 411)
        '
        'grfdata
        '
        Me.grfdata.Size = New System.Drawing.Size(137, 300)
        '
        'pnlInfoPlot
        '
        Me.pnlInfoPlot.Size = New System.Drawing.Size(139, 411)
        '
        'pnlParameters
        '
        Me.pnlParameters.AutoScroll = True
        Me.pnlParameters.AutoScrollMinSize = New System.Drawing.Size(305, 80)
        Me.pnlParameters.Controls.Add(Me.cmbMuxState)
        Me.pnlParameters.Controls.Add(Me.cmbTest)
        Me.pnlParameters.Controls.Add(Me.lblCapMeasRange)
        Me.pnlParameters.Controls.Add(Me.lblCapDevice)
        Me.pnlParameters.Location = New System.Drawing.Point(487, 69)
        Me.pnlParameters.Name = "pnlParameters"
        Me.pnlParameters.Size = New System.Drawing.Size(313, 80)
        Me.pnlParameters.TabIndex = 13
        '
        'cmbMuxState
        '
        Me.cmbMuxState.Location = New System.Drawing.Point(121, 37)
        Me.cmbMuxState.Name = "cmbMuxState"
        Me.cmbMuxState.Size = New System.Drawing.Size(117, 21)
        Me.cmbMuxState.TabIndex = 29
        '
        'cmbTest
        '
        Me.cmbTest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTest.Items.AddRange(New Object() {"Reader", "Aux", "ELG A", "ELG B", "ELG C", "ELG D"})
        Me.cmbTest.Location = New System.Drawing.Point(121, 13)
        Me.cmbTest.Name = "cmbTest"
        Me.cmbTest.Size = New System.Drawing.Size(117, 21)
        Me.cmbTest.TabIndex = 25
        '
        'lblCapMeasRange
        '
        Me.lblCapMeasRange.AutoSize = True
        Me.lblCapMeasRange.Location = New System.Drawing.Point(60, 40)
        Me.lblCapMeasRange.Name = "lblCapMeasRange"
        Me.lblCapMeasRange.Size = New System.Drawing.Size(55, 13)
        Me.lblCapMeasRange.TabIndex = 30
        Me.lblCapMeasRange.Text = "Mux State"
        '
        'lblCapDevice
        '
        Me.lblCapDevice.AutoSize = True
        Me.lblCapDevice.Location = New System.Drawing.Point(87, 16)
        Me.lblCapDevice.Name = "lblCapDevice"
        Me.lblCapDevice.Size = New System.Drawing.Size(28, 13)
        Me.lblCapDevice.TabIndex = 26
        Me.lblCapDevice.Text = "Test"
        '
        'ucResExtractor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlParameters)
        Me.Name = "ucResExtractor"
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlParameters, 0)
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
        Me.pnlParameters.ResumeLayout(False)
        Me.pnlParameters.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents pnlParameters As System.Windows.Forms.Panel
    Public WithEvents cmbMuxState As System.Windows.Forms.ComboBox
    Public WithEvents cmbTest As System.Windows.Forms.ComboBox
    Private WithEvents lblCapMeasRange As System.Windows.Forms.Label
    Private WithEvents lblCapDevice As System.Windows.Forms.Label

End Class
