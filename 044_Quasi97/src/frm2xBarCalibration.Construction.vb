' Declares the controls, list state and defaults of a Windows Forms dialog. Each control field is
' WithEvents, so Handles clauses can attach to it. The constructor builds the controls through
' InitializeComponent, and Dispose releases the component container before the base form cleans
' up.
Imports System.ComponentModel

Partial Friend Class frm2xBarCalibration

    'Required by the Windows Form Designer

    Public WithEvents cmbClampingSelector As System.Windows.Forms.ComboBox
    Public WithEvents txtClampV As System.Windows.Forms.TextBox
    Public WithEvents cmdSetClampV As System.Windows.Forms.Button
    Public WithEvents cmbSliderType As System.Windows.Forms.ComboBox
    Public WithEvents cmdMeasureRefVoltage As System.Windows.Forms.Button
    Public WithEvents lstFeedBack As System.Windows.Forms.ListBox
    Public WithEvents cmbManual As System.Windows.Forms.ComboBox
    Public WithEvents chkUseFile As System.Windows.Forms.CheckBox
    Public WithEvents chkResetEEPROM As System.Windows.Forms.CheckBox
    Public WithEvents cmdResetEEPROM As System.Windows.Forms.Button
    Public WithEvents lblMeter As System.Windows.Forms.Label
    Public WithEvents fmeOptions As System.Windows.Forms.GroupBox
    Public WithEvents cmdCalISO As System.Windows.Forms.Button
    Public WithEvents cmbShield As System.Windows.Forms.ComboBox
    Public WithEvents txtISOMeasOffs As System.Windows.Forms.TextBox
    Public WithEvents txtISOMeasGain As System.Windows.Forms.TextBox
    Public WithEvents cmdCalibrationISOWrite As System.Windows.Forms.Button
    Public WithEvents txtISOWriteExistingShort As System.Windows.Forms.TextBox
    Public WithEvents lblISOGAin As System.Windows.Forms.Label
    Public WithEvents fmeShieldCal As System.Windows.Forms.GroupBox
    Public WithEvents btnClose As System.Windows.Forms.Button
    Public WithEvents vaTabMain As System.Windows.Forms.TabControl
    Public WithEvents lblSliderType As System.Windows.Forms.Label
    Public WithEvents btnWrtEEPROM As System.Windows.Forms.Button

    Dim NeedsFormReset As Boolean = False
    Dim RefVoltages As Byte() = New Byte() {0, 1, 1, 2, 0}
    ''' <summary>
    ''' BindingList raises ListChanged when items are added or removed, so any control bound to
    ''' these lists refreshes without manual reloading.
    ''' </summary>
    Dim ADCCalibration As New BindingList(Of eADC)
    Dim DACCalibration As New BindingList(Of eDAC)
    Dim FECtlReg As New BindingList(Of ERegs)
    Dim WrCal As New BindingList(Of eWrCal)
    Dim wrCalVals As New BindingList(Of eWrCalVals)
    Public UserName As String = ""

    ''' <summary>
    ''' Setup and TestID are public with defaults, so they keep these values unless a caller assigns
    ''' others.
    ''' </summary>
    Public Setup As Short = 1
    Public TestID As String = "2xBar Gen3"

    ''' <summary>
    ''' Field initializers run before the constructor body, so this delegate already exists once
    ''' InitializeComponent has run.
    ''' </summary>
    Private teout As EventHandler = New EventHandler(AddressOf ToggleELGOut)

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this constructor.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Managed components are released only on explicit disposal, not during finalization.
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths, so the form's own resources are always released.
        MyBase.Dispose(Disposing)
    End Sub
End Class
