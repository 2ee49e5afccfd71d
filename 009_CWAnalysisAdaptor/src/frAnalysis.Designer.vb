<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frAnalysis
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents CWMatrix1 As AxCWAnalysisControlsLib.AxCWMatrix
    Public WithEvents CWComplex1 As AxCWAnalysisControlsLib.AxCWComplex
    Public WithEvents CWArray1 As AxCWAnalysisControlsLib.AxCWArray
    Public WithEvents CWDSP1 As AxCWAnalysisControlsLib.AxCWDSP
    Public WithEvents CWStat1 As AxCWAnalysisControlsLib.AxCWStat
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frAnalysis))
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.CWMatrix1 = New AxCWAnalysisControlsLib.AxCWMatrix
        Me.CWComplex1 = New AxCWAnalysisControlsLib.AxCWComplex
        Me.CWArray1 = New AxCWAnalysisControlsLib.AxCWArray
        Me.CWDSP1 = New AxCWAnalysisControlsLib.AxCWDSP
        Me.CWStat1 = New AxCWAnalysisControlsLib.AxCWStat
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        CType(Me.CWMatrix1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CWComplex1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CWArray1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CWDSP1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CWStat1, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Me
        '
        Me.Text = "Form1"
        Me.ClientSize = New System.Drawing.Size(304, 202)
        Me.Location = New System.Drawing.Point(8, 30)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.ControlBox = True
        Me.Enabled = True
        Me.KeyPreview = False
        Me.MaximizeBox = True
        Me.MinimizeBox = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = True
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "Form1"
        '
        'CWMatrix1
        '
        Me.CWMatrix1.OcxState = CType(resources.GetObject("CWMatrix1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.CWMatrix1.Location = New System.Drawing.Point(84, 10)
        Me.CWMatrix1.Name = "CWMatrix1"
        '
        'CWComplex1
        '
        Me.CWComplex1.OcxState = CType(resources.GetObject("CWComplex1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.CWComplex1.Location = New System.Drawing.Point(88, 50)
        Me.CWComplex1.Name = "CWComplex1"
        '
        'CWArray1
        '
        Me.CWArray1.OcxState = CType(resources.GetObject("CWArray1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.CWArray1.Location = New System.Drawing.Point(120, 10)
        Me.CWArray1.Name = "CWArray1"
        '
        'CWDSP1
        '
        Me.CWDSP1.OcxState = CType(resources.GetObject("CWDSP1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.CWDSP1.Location = New System.Drawing.Point(48, 48)
        Me.CWDSP1.Name = "CWDSP1"
        '
        'CWStat1
        '
        Me.CWStat1.OcxState = CType(resources.GetObject("CWStat1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.CWStat1.Location = New System.Drawing.Point(48, 12)
        Me.CWStat1.Name = "CWStat1"
        Me.Controls.Add(Me.CWMatrix1)
        Me.Controls.Add(Me.CWComplex1)
        Me.Controls.Add(Me.CWArray1)
        Me.Controls.Add(Me.CWDSP1)
        Me.Controls.Add(Me.CWStat1)
        CType(Me.CWStat1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CWDSP1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CWArray1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CWComplex1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CWMatrix1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
