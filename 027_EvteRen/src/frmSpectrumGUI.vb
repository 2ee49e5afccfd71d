' A Windows Forms panel that drives the clsSpectrum device held in DeviceObj. Control events set
' bias, DC gain, operation mode, strobe and low-power options, run noise and frequency
' calibration, measure resistance and write settings to EEPROM. Load fills the sample and gain
' lists from the device and then calls the Activated handler, which copies operation mode, strobe
' mode and low-power state back into the controls each time the form comes to the front. Load and
' Activated return early when DeviceObj is Nothing, but the other handlers do not check it, so it
' must be set, directly or through Dev, before the form is used. Results and errors are listed in
' lstStatus through UpdateStatus1, newest first.
Option Strict On
Option Explicit On
Imports Quasi97.Q97Shared
Imports System.Windows.Forms

Friend Class frmSpectrumGUI
    Inherits System.Windows.Forms.Form
	Implements frmMain.subForm

    ''' <summary>
    ''' The device every handler reads and writes; the Dev property exposes the same object under
    ''' its base type.
    ''' </summary>
    Public DeviceObj As clsSpectrum
    'proc name for error handling
    Const ErrModID As String = "frmSpectrumGUI: "

    'status for top level menu
    Public Event UpdateStatus(ByVal stat As String) Implements frmMain.subForm.UpdateStatus
    'progress for level 1 menu
    Public Event UpdateProgress(ByVal prog As Single) Implements frmMain.subForm.UpdateProgress

    Public Property reg As New ctrlRegSet

    Public Property ee As New ctrlEEPROM Implements frmMain.subForm.ee

    Public Property RootObj() As cls2010 Implements frmMain.subForm.RootObj

    Public Property Dev() As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Dev = DeviceObj
        End Get
        Set(ByVal value As clsUnknownDevice)
            ' The cast fails at run time for any device object that is not a clsSpectrum; Nothing
            ' passes through unchanged.
            DeviceObj = CType(value, clsSpectrum)
        End Set
    End Property

    '==============Bias controls===========================
    Private Sub chkInternalBiasSource_CheckChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkInternalBiasSource.CheckedChanged
        Try
            Dim BiasOnOff As Boolean
            Dim BSControl As Boolean
            Dim BSState As clsSpectrum.BStrobeVals
            'Store bias state (strobe control with Force off state)
            BiasOnOff = chkInternalBiasSource.Checked
            BSControl = DeviceObj.BiasStrobeControl
            BSState = DeviceObj.StrobeBias
            'Set strobe to Force Off
            DeviceObj.BiasStrobeControl = True
            DeviceObj.StrobeBias = clsSpectrum.BStrobeVals.boff
            'Control bias
            DeviceObj.BiasEna = BiasOnOff
            DeviceObj.BiasSource = chkInternalBiasSource.Checked
            'Restore bias state (strobe, strobe state)
            DeviceObj.StrobeBias = BSState
            DeviceObj.BiasStrobeControl = BSControl
        Catch exp As Exception
            ExceptionHandler(exp, ErrModID, "ChkInternalBias")
        End Try
    End Sub

    Private Sub chkLowPowerMode_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLowPowerMode.CheckStateChanged
        DeviceObj.LowVoltageSelect = chkLowPowerMode.Checked
    End Sub

    Private Sub cmbDCGain_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDCGain.SelectedIndexChanged
        ' The list index 0 to 3 matches the four DCGain entries that Load adds in the same order.
        DeviceObj.SelectDCGain = CShort(cmbDCGain.SelectedIndex)
    End Sub

    Private Sub cmbOperationMode_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbOperationMode.SelectedIndexChanged
        DeviceObj.OperationMode = CShort(cmbOperationMode.SelectedIndex)
        If DeviceObj.OperationMode = 0 Then
        End If
    End Sub

    Private Sub cmdAmpCal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAmpCal.Click
        Try
            Dim res As MsgBoxResult
            res = MsgBox("Please connect the FMRA noise generator to the input, then click OK.", MsgBoxStyle.OkCancel Or MsgBoxStyle.SystemModal)
            ' Cancel returns before any device call is made.
            If res = MsgBoxResult.Cancel Then Exit Sub
            ' A calibration failure is only reported in the status list; the outer handler catches
            ' errors from the message box itself.
            Try
                DeviceObj.CalibrateNoise(200, 10000, 50, 9, 31, 0)
            Catch exp As Exception
                UpdateStatus1("Amplitude Calibration Failed")
            End Try
        Catch exp As Exception
            ExceptionHandler(exp, ErrModID, "cmdAmpCal_click")
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Public Property Stat() As String
        Get
            ' The getter always yields an empty string; the setter inserts the assigned text at
            ' the top of lstStatus.
            Stat = ""
        End Get
        Set(ByVal value As String)
            lstStatus.Items.Insert(0, value)
        End Set
    End Property

    Private Sub cmdFrequencyCal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFrequencyCal.Click
        Dim res As Short
        Dim Resp(,) As Double = Nothing
        Dim Uts As Double() = Nothing
        Dim sw As New Quasi97.CStopWatchMM
        sw.Reset()

        res = DeviceObj.CalibrateFrequency(Uts, Resp, 100, Stat)
        If res = 0 Then
            ' The elapsed milliseconds are read through the Stopwatch base type and shown only on
            ' success, where a result of 0 means success.
            UpdateStatus1("Calibration Success (" & Math.Round(CDec(DirectCast(sw, Stopwatch).ElapsedMilliseconds)) & ")")
        Else
            UpdateStatus1("Calibration Failed")
        End If
        ' The slope and offset are shown whether calibration succeeded or not.
        txtGain.Text = CStr(DeviceObj.FreqSlope)
        txtOffset.Text = CStr(DeviceObj.FreqOffs)
    End Sub

    Private Sub cmdRereadFMRCalibration_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRereadFMRCalibration.Click
        Dim ErrMsg As String = ""
        ' ReadCalibrationFile fills ErrMsg; an empty string means there is nothing to report.
        DeviceObj.ReadCalibrationFile(ErrMsg)
        If ErrMsg <> "" Then UpdateStatus1(ErrMsg)
    End Sub

    Private Sub cmdSaveToEEPROM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveToEEPROM.Click
        ' The button stays disabled while the write runs.
        cmdSaveToEEPROM.Enabled = False
        ' Here a nonzero result means success, the opposite of the convention CalibrateFrequency
        ' uses.
        If DeviceObj.EEI2C.EESend() <> 0 Then
            UpdateStatus1("EEPROM Write Successful")
        Else
            UpdateStatus1("EEPROM Write Failed")
        End If
        cmdSaveToEEPROM.Enabled = True
    End Sub

    Private Sub cmdSetBias_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetBias.Click
        Try
            ' Text that is not a number makes Single.Parse throw, and the exception handler
            ' reports it; the label then shows the value read back from the board, not the typed
            ' text.
            DeviceObj.MotherBoard.SetBias(Single.Parse(txtBias.Text))
            lblBias.Text = DeviceObj.MotherBoard.GetBias().ToString
        Catch exp As Exception
            ExceptionHandler(exp, ErrModID, "cmdSetWrCurrent")
        End Try
    End Sub

    Private Sub frmSpectrumGUI_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        Try
            If DeviceObj Is Nothing Then Exit Sub
            cmbOperationMode.SelectedIndex = CInt(DeviceObj.OperationMode)
            ' The combo index is the strobe value plus one, so a value of -1 maps to index 0.
            ' Changing SelectedIndex fires the change handlers, which write the value back to the
            ' device.
            cmbBiasCtrl.SelectedIndex = (CInt(DeviceObj.StrobeBias) + 1)
            chkLowPowerMode.Checked = DeviceObj.LowVoltageSelect
        Catch exp As Exception
            ExceptionHandler(exp, ErrModID, "Activate")
        End Try
    End Sub

    Private Sub frmSpectrumGUI_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Try
            If DeviceObj Is Nothing Then Exit Sub
            'DC Reading
            cmbSamples.Items.Add("1")
            cmbSamples.Items.Add("2")
            cmbSamples.Items.Add("4")
            cmbSamples.Items.Add("8")
            cmbSamples.Items.Add("16")
            cmbSamples.Items.Add("32")
            cmbSamples.Items.Add("64")
            cmbSamples.Items.Add("128")
            ' The interface TAG is added to the title only when an interface object exists.
            If DeviceObj.objIF IsNot Nothing Then Me.Text = DeviceObj.DeviceName(0) & "   <" & DeviceObj.objIF.TAG & ">" Else Me.Text = DeviceObj.DeviceName(0)

            cmbDCGain.Items.Clear()
            cmbDCGain.Items.Add(CStr(DeviceObj.DCGain(0)))
            cmbDCGain.Items.Add(CStr(DeviceObj.DCGain(1)))
            cmbDCGain.Items.Add(CStr(DeviceObj.DCGain(2)))
            cmbDCGain.Items.Add(CStr(DeviceObj.DCGain(3)))
            ' Setting these controls can fire their change handlers; the bias checkbox handler
            ' then runs its full strobe save-and-restore sequence.
            cmbDCGain.SelectedIndex = DeviceObj.SelectDCGain
            chkInternalBiasSource.Checked = DeviceObj.BiasSource
            ' The board is only queried for bias when an interface is present.
            If DeviceObj.objIF IsNot Nothing Then lblBias.Text = DeviceObj.MotherBoard.GetBias().ToString

            txtGain.Text = CStr(DeviceObj.FreqSlope)
            txtOffset.Text = CStr(DeviceObj.FreqOffs)
            cmbBiasCtrl.SelectedIndex = (CInt(DeviceObj.StrobeBias) + 1)
            ' Reuses the Activated logic to sync operation mode, strobe mode and low-power state.
            frmSpectrumGUI_Activated(Nothing, Nothing)
        Catch exp As Exception
            ExceptionHandler(exp, ErrModID, "Form_Load")
        End Try
    End Sub

    Private Sub lstStatus_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstStatus.DoubleClick
        Dim Msg As String
        Msg = "Do you want to clear this control?"


        ' Clearing the list needs a Yes answer.
        If MsgBox(Msg, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            lstStatus.Items.Clear()
        End If
    End Sub

    Public Sub mnuCalibration_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCalibration.Click
        fmeCalibration.Visible = True
    End Sub

    Private Sub btnRes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRes.Click
        Try
            Dim Res As Double
            Dim NumSamp As Short
            Dim curEna As Boolean

            ' A bias magnitude below 0.001 is treated as zero and no measurement is taken.
            If Math.Abs(DeviceObj.MotherBoard.GetBias()) < 0.001 Then
                UpdateStatus1("Bias is set to 0 mA.")
                Exit Sub
            End If
            ' The caller's bias enable is saved and bias is forced on for the measurement; the
            ' Finally block restores it even if parsing or measuring throws.
            curEna = DeviceObj.BiasEna
            DeviceObj.BiasEna = True
            Try
                ' Empty or non-numeric text in cmbSamples throws here, and the outer handler
                ' catches it.
                NumSamp = Short.Parse(cmbSamples.Text)
                Res = DeviceObj.MeasRes(NumSamp)
                ' Shown with three decimals, so 12.3456 becomes 12.346.
                lblRes.Text = Res.ToString("F3")
                UpdateStatus1("Resistance [avg " & NumSamp & "]: " & lblRes.Text)
            Finally
                DeviceObj.BiasEna = curEna
            End Try
        Catch exp As Exception
            ExceptionHandler(exp, ErrModID, "btnres_click")
        End Try

    End Sub

    Private Sub cmbBiasCtrl_selectedindexchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBiasCtrl.SelectedIndexChanged
        Dim Index As Short
        Index = CShort(cmbBiasCtrl.SelectedIndex)
        ' Index 0 gives strobe value -1 and index 1 gives 0. Only value 0 turns strobe control off
        ' and clears the warning; for example, index 2 gives value 1, which turns control on.
        DeviceObj.StrobeBias = CType(Index - 1, clsSpectrum.BStrobeVals)
        If CInt(DeviceObj.StrobeBias) = 0 Then
            DeviceObj.BiasStrobeControl = False
            sbar.Items(0).Text = ""
        Else
            DeviceObj.BiasStrobeControl = True
            sbar.Items(0).Text = "DO NOT CHANGE HEADS IN THIS BIAS CONTROL MODE"
        End If
    End Sub

    Private Sub txtGain_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGain.Leave
        ' The value is applied only when focus leaves the box, not on each keystroke.
        DeviceObj.FreqSlope = CType(FormatEENum(txtGain.Text, 8), Single)
    End Sub

    Private Sub txtOffset_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOffset.Leave
        DeviceObj.FreqOffs = CType(FormatEENum(txtOffset.Text, 8), Single)
    End Sub

    Public Sub UpdateStatus1(ByVal newStat As String)
        Try
            ' New lines go on top, and any error is swallowed so reporting a status never throws
            ' back into the caller.
            lstStatus.Items.Insert(0, newStat)
        Catch exp As Exception
            'Ignore errors trying to passon status
        End Try
    End Sub

    Private Sub chkInternalBiasSource_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInternalBiasSource.CheckedChanged

    End Sub
End Class
