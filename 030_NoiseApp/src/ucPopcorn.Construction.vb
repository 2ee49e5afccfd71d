' Builds the popcorn test user control: it declares the parameter-entry controls and two
' ProEssentials charts, and prepares the grids and the 3D chart after the designer has created
' them. Delegate fields are bound to handler methods of this class when the control is
' constructed, so each later use of a field refers to the same delegate instance. The constructor
' must call InitializeComponent before anything else, because every grid and chart it touches is
' Nothing until that call assigns it. Dispose releases the designer's component container and then
' defers to the base UserControl.
Imports Gigasoft.ProEssentials.Enums
Imports Gigasoft.ProEssentials.Api
Imports Quasi97
Imports Quasi97.clsQSTTestNET
Partial Class ucPopcorn
    Inherits System.Windows.Forms.UserControl
    Implements iQSTUserControl

    'Required by the Windows Form Designer

    Public WithEvents cmbTestMode As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Public WithEvents lets Handles clauses attach event handlers to these controls, and lets
    ''' code outside the class reach them.
    ''' </summary>
    Public WithEvents cmbFilter As System.Windows.Forms.ComboBox
    Public WithEvents txtCycleDelay As System.Windows.Forms.TextBox
    Public WithEvents txtField As System.Windows.Forms.TextBox
    Public WithEvents lblField As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents chkMeasureResistance As System.Windows.Forms.CheckBox
    Public WithEvents chkBiasOnDuringWrite As System.Windows.Forms.CheckBox
    Public WithEvents chkNoWrite As System.Windows.Forms.CheckBox
    Public WithEvents txtCycles As System.Windows.Forms.TextBox
    Public WithEvents chkDigitize As System.Windows.Forms.CheckBox
    Public WithEvents chkMultiEventPerCycle As System.Windows.Forms.CheckBox
    Public WithEvents chkAmpQual As System.Windows.Forms.CheckBox
    Public WithEvents chkRateQual As System.Windows.Forms.CheckBox
    Public WithEvents txtRateThreshold As System.Windows.Forms.TextBox
    Public WithEvents txtWriteDuration As System.Windows.Forms.TextBox
    Public WithEvents txtFreq As System.Windows.Forms.TextBox
    Public WithEvents txtWriteCurrent As System.Windows.Forms.TextBox
    Public WithEvents txtThreshold As System.Windows.Forms.TextBox
    Public WithEvents txtReadDuration As System.Windows.Forms.TextBox
    Public WithEvents txtDelayDuration As System.Windows.Forms.TextBox
    Public WithEvents lblPreampGainVal As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents btnStress As System.Windows.Forms.Button
    Public WithEvents btnPreConditioning As System.Windows.Forms.Button
    Public WithEvents lblPreampGain As System.Windows.Forms.Label
    Public WithEvents lblRateThreshold As System.Windows.Forms.Label
    Public WithEvents lblTestMode As System.Windows.Forms.Label
    Public WithEvents lblWriteLength As System.Windows.Forms.Label
    Public WithEvents lblFreq As System.Windows.Forms.Label
    Public WithEvents lblWriteCurrent As System.Windows.Forms.Label
    Public WithEvents lblFilter As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblTheshold As System.Windows.Forms.Label
    Public WithEvents lblReadLength As System.Windows.Forms.Label
    Public WithEvents lblDelayLength As System.Windows.Forms.Label
    Public WithEvents pnlParams As System.Windows.Forms.Panel
    ''' <summary>
    ''' The 3D chart is set to bar mode in the constructor, while the digitizer chart keeps its
    ''' designer settings.
    ''' </summary>
    Public WithEvents grfdata3d As Gigasoft.ProEssentials.Pe3do
    Public WithEvents grfDigitizer As Gigasoft.ProEssentials.Pesgo
    Public WithEvents tabPopcorn As System.Windows.Forms.TabControl
    Public WithEvents optFieldType As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Fixed palette of seven colors, kept in this order.
    ''' </summary>
    Private SubColors() As Color = New Color() {Color.Blue, Color.Red, Color.Green, Color.Orange, Color.Brown, Color.Magenta, Color.Yellow}
    Private FirstSubsetIDX As New List(Of Integer) 'This record the X index to begin each sub dataset.

    ''' <summary>
    ''' Starts False; nothing in the constructor or Dispose sets it.
    ''' </summary>
    Private NumberOfPointsChanged As Boolean = False

    ''' <summary>
    ''' Delegate fields are created once per control instance, each bound to a method of this
    ''' object.
    ''' </summary>
    Private ptrOnNewRawData As New clsPopcornTest.delOnNewrawData(AddressOf onNewRawDataAvailable)

    Private ptrDisplayInfo As New System.Windows.Forms.MethodInvoker(AddressOf DisplayInfo)
    Private ptrDisplayResult As New clsQSTTestNET.dDisplayResult(AddressOf DisplayResults)
    Private ptrClearResults As New clsQSTTestNET.dClearResults(AddressOf ClearResults)
    Private ptrNewData As New clsQSTTestNET.dNewData(AddressOf AddDataRow)
    Private ptrGetChart As New iQSTUserControl.dGetChart(AddressOf GetChart)
    ''' <summary>
    ''' Starts False; nothing in the constructor or Dispose changes it.
    ''' </summary>
    Private grfDataRefreshed As Boolean = False

    ''' <summary>
    ''' InitializeComponent runs first because it assigns every grid and chart that the rest of the
    ''' constructor uses.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        modMain.DoubleBufferedDGV(Me.grdStats, True)
        ' Double buffering on each grid is applied through the shared helper in modMain.
        modMain.DoubleBufferedDGV(Me.grdInfo, True)
        modMain.DoubleBufferedDGV(Me.grdResults, True)
        modMain.DoubleBufferedDGV(Me.grdStats, True)
        modMain.DoubleBufferedDGV(Me.grdGrades, True)
        modMain.DoubleBufferedDGV(Me.grdResultParams, True)
        modMain.DoubleBufferedDGV(Me.grdSweep, True)

        ' With AutoGenerateColumns off, a bound DataGridView shows only its designer-defined
        ' columns and adds none from the data source.
        grdStats.AutoGenerateColumns = False
        grdGrades.AutoGenerateColumns = False

        Me.grdStats.AutoGenerateColumns = False
        Me.grdResultParams.AutoGenerateColumns = False
        Me.grdGrades.AutoGenerateColumns = False
        Me.grdSweep.AutoGenerateColumns = False

        ' Seeding index 0 makes the first subset start at the first X point before any data is
        ' added.
        FirstSubsetIDX.Insert(0, 0)

        ' The 3D bar mode and plotting method are set here, so the chart is configured before any
        ' data is drawn.
        grfdata3d.PePlot.PolyMode = PolyMode.ThreeDBar
        grfdata3d.PePlot.Method = ThreeDGraphPlottingMethod.Two
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call; AndAlso skips components when the
        ' designer created none.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base class then disposes the child controls and releases the window handle.
        MyBase.Dispose(Disposing)
    End Sub

End Class
