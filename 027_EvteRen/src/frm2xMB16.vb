' Runs the calibration and test screen for a cls2xMB16 device: it calibrates the ADC and the bias
' output's gain and offset, takes single ADC readings, sets single bias values, and hosts register
' and EEPROM controls. cmbManual picks where reference readings come from: index 0 is typed by the
' user, 1 is a Fluke meter on COM232, and 2 is an Agilent automation object. Each calibration
' handler calls PrepareInputDevice to set up the meter and prompt the user. It then sets the
' device correction to gain 1 and offset 0, steps the output through a set of points, and reads
' each reference through GetInputValue. A linear regression turns those readings into the new gain
' and offset. AgilentTool is shared between these methods, and DeviceObj must be assigned before
' Load runs.
Option Explicit On
Imports System.IO
Imports Quasi97
Friend Class frm2xMB16
    Inherits System.Windows.Forms.Form
    Implements frmMain.subForm


    ''' <summary>
    ''' The device this form drives. Dev exposes the same object to frmMain as clsUnknownDevice.
    ''' </summary>
    Public DeviceObj As cls2xMB16
    ''' <summary>
    ''' Prefix passed to ExceptionHandler so error reports name this form.
    ''' </summary>
    Const ErrModID As String = "frm2xMB16: "

    ''' <summary>
    ''' Late-bound Agilent automation object, so its members are resolved at run time. It is created
    ''' in PrepareInputDevice or a calibration handler when cmbManual is 2, read by GetInputValue,
    ''' and set to Nothing on disconnect.
    ''' </summary>
    Dim AgilentTool As Object

    ''' <summary>
    ''' Status text raised during calibration and measurement so the main form can show progress.
    ''' </summary>
    Public Event UpdateStatus As frmMain.subForm.UpdateStatusEventHandler Implements frmMain.subForm.UpdateStatus
    Public Event UpdateProgress As frmMain.subForm.UpdateProgressEventHandler Implements frmMain.subForm.UpdateProgress

    ''' <summary>
    ''' Register control, bound to DeviceObj and its interface in Load.
    ''' </summary>
    Private _reg As New ctrlRegSet
    Public Property reg() As ctrlRegSet
        Get
            Return _reg
        End Get
        Set(ByVal value As ctrlRegSet)
            _reg = value
        End Set
    End Property

    ''' <summary>
    ''' EEPROM control, given DeviceObj.EEPROMS and refreshed in Load.
    ''' </summary>
    Private _ee As New ctrlEEPROM
    Public Property ee() As ctrlEEPROM Implements frmMain.subForm.ee
        Get
            Return _ee
        End Get
        Set(ByVal value As ctrlEEPROM)
            _ee = value
        End Set
    End Property

    Private _RootObj As cls2010
    Public Property RootObj() As cls2010 Implements frmMain.subForm.RootObj
        Get
            Return _RootObj
        End Get
        Set(ByVal value As cls2010)
            _RootObj = value
        End Set
    End Property

    ''' <summary>
    ''' The setter casts with CType, so a clsUnknownDevice that is not a cls2xMB16 raises
    ''' InvalidCastException.
    ''' </summary>
    Public Property Dev() As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Return Me.DeviceObj
        End Get
        Set(ByVal Value As clsUnknownDevice)
            Me.DeviceObj = CType(Value, cls2xMB16)
        End Set
    End Property

    ''' <summary>
    ''' When calibration is in use, the gain and offset boxes are locked and show the device's
    ''' stored values for the selected range. Otherwise the user can type values for cmdDacA to
    ''' apply. Math.Min caps the range index at 3. An index of -1, meaning no selection, is passed
    ''' through as -1.
    ''' </summary>
    Private Sub chkBiasUseCalibration_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBiasUseCalibration.CheckStateChanged
        Me.txtBiasGain.Enabled = Not (chkBiasUseCalibration.CheckState = System.Windows.Forms.CheckState.Checked)
        Me.txtBiasOffset.Enabled = Not (chkBiasUseCalibration.CheckState = System.Windows.Forms.CheckState.Checked)

        If Not Me.txtBiasOffset.Enabled Then
            txtBiasGain.Text = CStr(DeviceObj.BiasGain(CShort(System.Math.Min(cmbBiasRange.SelectedIndex, 3))))
            txtBiasOffset.Text = CStr(DeviceObj.BiasOffset(CShort(System.Math.Min(cmbBiasRange.SelectedIndex, 3))))
        End If
    End Sub
    ''' <summary>
    ''' Same lock-and-show behaviour for the ADC correction boxes, which have no range index.
    ''' </summary>
    Private Sub chkUseCalibration_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUseCalibration.CheckStateChanged
        Me.txtADCGain.Enabled = (chkUseCalibration.CheckState = System.Windows.Forms.CheckState.Unchecked)
        Me.txtADCOffs.Enabled = (chkUseCalibration.CheckState = System.Windows.Forms.CheckState.Unchecked)

        ' Any state other than Unchecked, including Indeterminate, counts as using calibration and
        ' refreshes the boxes.
        If Not System.Windows.Forms.CheckState.Unchecked = chkUseCalibration.CheckState Then
            txtADCGain.Text = CStr(DeviceObj.ADCGain)
            txtADCOffs.Text = CStr(DeviceObj.ADCOffset)
        End If
    End Sub
    ''' <summary>
    ''' The range is written to the device first, so the locked boxes then show the gain and offset
    ''' for the new range.
    ''' </summary>
    Private Sub cmbBiasRange_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBiasRange.SelectedIndexChanged
        DeviceObj.BiasRange = CShort(cmbBiasRange.SelectedIndex)
        If Not Me.txtBiasOffset.Enabled Then
            txtBiasGain.Text = CStr(DeviceObj.BiasGain(CShort(System.Math.Min(cmbBiasRange.SelectedIndex, 3))))
            txtBiasOffset.Text = CStr(DeviceObj.BiasOffset(CShort(System.Math.Min(cmbBiasRange.SelectedIndex, 3))))
        End If
    End Sub
    ''' <summary>
    ''' ADC calibration. N points step the bias evenly from -txtAtBias to +txtAtBias. At each point
    ''' the device reading, MeasVolt with 64 samples, is paired with the reference value, and the
    ''' fit becomes ADCGain and ADCOffset. Example: N=5 and txtAtBias=10 give AvgTime=4 and set
    ''' points -10, -5, 0, 5, 10.
    ''' </summary>
    Private Sub cmdCalibrateADCGain_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalibrateADCGain.Click
        Dim FileOutput As StreamWriter = Nothing

        Dim avgnum As Short
        Dim KKK As Integer
        Dim oldADCGain, oldADCOffs As Single
        Dim ADCCleared As Boolean = False
        Try
            Dim SetValues(), avg() As Double
            ' AvgTime is the number of intervals, N-1. Short.Parse throws on empty or non-numeric
            ' input, including a cancelled InputBox, and the Catch reports it. N of 1 or less
            ' exits, so at least two points are used.
            Dim AvgTime As Short = CShort(Short.Parse(InputBox("Enter number of datapoints", "ADC Calibration", CStr(5))) - 1)
            If AvgTime < 1 Then Exit Sub

            'clear the On flag (so PrepareInputDevice does not go by this defult value)
            If PrepareInputDevice(False, True, 0, "Starting ADC Calibration") = MsgBoxResult.Cancel Then Exit Sub

            ' Sets the chosen meter to DC volts, auto range and slow rate. After the Fluke settles
            ' for 5000, a zero reading aborts; Val also returns 0 for a non-numeric reply.
            Select Case Me.cmbManual.SelectedIndex
                Case Is = 1 'presently ONLY VDC work on the Fluke 8808a.
                    FlukeWrite("VDC")
                    FlukeWrite("AUTO")
                    FlukeWrite("RATE S")
                    Call GTimer.WaitDoEvents(5000)
                    If Val(FlukeRead("VAL?")) = 0 Then
                        gUserMsgBox("Measuring 0 mA. Check that the ECHO is turned off.", MsgBoxStyle.Critical + MsgBoxStyle.SystemModal, "EvteRen")
                        Exit Sub
                    End If
                Case 2
                    AgilentTool = CreateObject("agilenttool.application")
                    AgilentTool.Initialize()
                    AgilentTool.Accuracy = 2
                    AgilentTool.SetVoltageMeasure(10)
            End Select

            ' The old correction is captured before ADCCleared is set. Finally restores it only
            ' when the flag is still set, so exits before this point leave the device's correction
            ' untouched.
            oldADCGain = DeviceObj.ADCGain
            oldADCOffs = DeviceObj.ADCOffset
            ADCCleared = True
            ' Neutral correction, so MeasVolt returns uncorrected readings for the fit.
            DeviceObj.ADCGain = 1
            DeviceObj.ADCOffset = 0
            DeviceObj.BiasEna = 0
            DeviceObj.BiasRange = 0
            DeviceObj.ADCSource = 0
            ' The bias reference stays switched on for the whole run. Finally switches it off on
            ' every exit path.
            DeviceObj.SetBiasRef(True)
            ' Arrays run from 0 to AvgTime, which is AvgTime+1 points.
            ReDim SetValues(AvgTime), avg(AvgTime)

            If chkUseFile.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' Appends to the CSV in AppDataPath. The blank line separates runs in the file.
                FileOutput = New StreamWriter(AppDataPath & "\2xMB16Cal.csv", True)
                FileOutput.WriteLine("")
            End If
            avgnum = 1
            For KKK = 0 To UBound(SetValues)

                avg(KKK) = -1 * Val(txtAtBias.Text) + (KKK * 2 * Val(txtAtBias.Text) / AvgTime)
                DeviceObj.SetBias(CSng(avg(KKK)))

                ' The reference is read while the set point is applied. In manual mode the user
                ' types the voltmeter value in mV.
                Dim TrimmedString As String = GetInputValue("Enter the value on the Voltmeter in mV", 1)

                SetValues(KKK) = DeviceObj.MeasVolt(64) * 1000

                ' An empty reply ends the run. Finally puts back the previous ADC correction.
                If TrimmedString = "" Then
                    RaiseEvent UpdateStatus("User terminated procedure")
                    Exit Sub
                Else
                    RaiseEvent UpdateStatus("Value accepted [" & CStr(Math.Round(SetValues(KKK), 5)) & "]: " & FormatEENum(TrimmedString, 8))
                End If

                ' Polarity is checked on the first point only. If the reference sign differs from
                ' the set point sign, avgnum becomes -1 and every later reference is negated.
                ' Example: set -10, reading +9.98 gives avgnum -1.
                If KKK = 0 Then
                    If Not ((Val(TrimmedString) < 0) = (avg(KKK) < 0)) Then
                        avgnum = -1
                    End If
                End If

                ' Converts the reference from mV back to volts and applies the sign fix.
                avg(KKK) = avgnum * Val(TrimmedString) / 1000 ' limits
                SetValues(KKK) = SetValues(KKK) / 1000

                If chkUseFile.CheckState = System.Windows.Forms.CheckState.Checked Then
                    FileOutput.WriteArray(avg(KKK), SetValues(KKK))
                End If

            Next KKK

            Dim offset, gain As Double

            ' After a full loop KKK equals UBound+1, so KKK-1, which is AvgTime, is the last index
            ' passed to the fit.
            regress.RegressionLin2(SetValues, avg, CShort(KKK - 1), offset, gain, 0)
            RaiseEvent UpdateStatus("Gain (" & FormatEENum(gain, 8) & ") is SET")
            DeviceObj.ADCGain = CSng(gain)
            DeviceObj.ADCOffset = CSng(offset)
            ' Clearing the flag keeps the new correction, because Finally would otherwise roll it
            ' back.
            ADCCleared = False
            ' Enables bias gain calibration once the ADC has been calibrated.
            cmdCalibrateBiasGain.Enabled = True

            ' Disconnect=True closes the Fluke port or releases the Agilent object. The empty
            ' message means no prompt.
            PrepareInputDevice(True, True, 0, "")
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdCalibrateADC")
        Finally
            If FileOutput IsNot Nothing Then FileOutput.Close()
            If ADCCleared Then
                DeviceObj.ADCGain = oldADCGain
                DeviceObj.ADCOffset = oldADCOffs
            End If
            ' Re-runs the checkbox handler so the ADC boxes show whatever correction the device
            ' now holds.
            chkUseCalibration_CheckStateChanged(chkUseCalibration, New System.EventArgs)
            DeviceObj.SetBiasRef(False)
        End Try

    End Sub
    ''' <summary>
    ''' Bias gain calibration. Two points at -25 and +25 times txtCurCal are read as currents in mA
    ''' and fitted. The result is stored as BiasGain/BiasOffset(-1) only if the gain lies within
    ''' 0..250. Example: txtCurCal=2 sets -50 and +50.
    ''' </summary>
    Private Sub cmdCalibrateBiasGain_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalibrateBiasGain.Click
        Dim FileOutput As StreamWriter = Nothing
        Dim oldBiasGain, oldBiasOffs As Single
        Dim BiasCleared As Boolean = False

        Try
            Dim LogValues(), SetValues(), avg() As Double
            Dim KKK As Integer
            'clear the On flag (so PrepareInputDevice does not go by this defult value)
            If PrepareInputDevice(False, False, 0, "Starting DAC Calibration") = MsgBoxResult.Cancel Then Exit Sub

            ' Applies the selected bias range before any measurement.
            DeviceObj.BiasRange = CShort(cmbBiasRange.SelectedIndex)

            Select Case Me.cmbManual.SelectedIndex
                Case 1 ' "Fluke",
                    'This NEEDS to be on the fluke. the readback is done directorly on the device with no delay to allow
                    'the user to see the values
                    COM232.Open()

                    ' Fluke set to DC current, since the bias output is measured as a current. A
                    ' zero reading aborts.
                    FlukeWrite("ADC")
                    FlukeWrite("AUTO")
                    FlukeWrite("RATE S")
                    Call GTimer.WaitDoEvents(5000)
                    If Val(FlukeRead("VAL?")) = 0 Then
                        gUserMsgBox("Measuring 0 mA. Check that the ECHO is turned off.", MsgBoxStyle.Critical + MsgBoxStyle.SystemModal, "EvteRen")
                        Exit Sub
                    End If
                Case 2 ' "Agilent",
                    AgilentTool = CreateObject("agilenttool.application")

                    AgilentTool.Initialize()
                    AgilentTool.Accuracy = 2
                    ' The Agilent current range is MaxBias(-1) divided by 1000.
                    AgilentTool.SetCurrentMeasure(DeviceObj.MaxBias(-1) / 1000)
            End Select


            ' The old values are saved before BiasCleared is set, so Finally restores them on
            ' abort, error or an out-of-spec gain.
            oldBiasGain = DeviceObj.BiasGain(-1)
            oldBiasOffs = DeviceObj.BiasOffset(-1)
            BiasCleared = True
            DeviceObj.BiasGain(-1) = 1
            DeviceObj.BiasOffset(-1) = 0

            ' Arrays run from 0 to 2, but the loop fills only 1 and 2. Element 0 of each array
            ' stays 0, and the fit is passed last index 2.
            Dim BIASLIMITPNT As Short = 2

            ReDim SetValues(BIASLIMITPNT), LogValues(BIASLIMITPNT)
            ReDim avg(BIASLIMITPNT)

            LogValues(1) = -25 * Val(txtCurCal.Text)
            LogValues(2) = 25 * Val(txtCurCal.Text)

            DeviceObj.ADCSource = 0
            DeviceObj.SetBias(0)

            If chkUseFile.CheckState = System.Windows.Forms.CheckState.Checked Then
                FileOutput = New StreamWriter(AppDataPath & "\2xMB16Cal.csv", True)
                FileOutput.WriteLine("")
            End If


            ' The bias is enabled only after SetBias(0), so the output starts at zero.
            DeviceObj.BiasEna = 1

            For KKK = 1 To UBound(LogValues)
                DeviceObj.SetBias(CSng(LogValues(KKK)))

                Dim TrimmedString As String = GetInputValue("Enter the value on the ampmeter in mA", 1)

                If TrimmedString = "" Then
                    RaiseEvent UpdateStatus("User terminated procedure")
                    Exit Sub
                ElseIf (Val(TrimmedString) < 0) <> (LogValues(KKK) < 0) Then
                    RaiseEvent UpdateStatus("+- polarity reversed")
                    Exit Sub
                Else
                    RaiseEvent UpdateStatus("Value accepted: " & FormatEENum(TrimmedString, 8))
                End If

                avg(KKK) = Val(TrimmedString)

                If chkUseFile.CheckState = System.Windows.Forms.CheckState.Checked Then
                    FileOutput.WriteArray(avg(KKK), LogValues(KKK))
                End If


            Next KKK

            Dim offset, gain As Double

            regress.RegressionLin2(avg, LogValues, BIASLIMITPNT, offset, gain, 0)

            ' A gain outside 0..250 is reported but not stored, so the device gets its previous
            ' gain and offset back.
            If gain < 0 Or gain > 250 Then
                RaiseEvent UpdateStatus("Gain (" & FormatEENum(gain, 8) & ") is OUT OF SPEC")
            Else
                RaiseEvent UpdateStatus("Gain (" & FormatEENum(gain, 8) & ") is SET")
                DeviceObj.BiasGain(-1) = CSng(gain)
                DeviceObj.BiasOffset(-1) = CSng(offset)
                BiasCleared = False
            End If

            ' Re-enables this same button after a completed run.
            cmdCalibrateBiasGain.Enabled = True

            PrepareInputDevice(True, True, 0, "")

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdCalibrateBiasGain_Click")
        Finally
            If FileOutput IsNot Nothing Then FileOutput.Close()
            If BiasCleared Then
                DeviceObj.BiasGain(-1) = oldBiasGain
                DeviceObj.BiasOffset(-1) = oldBiasOffs
            End If
            ' Refreshes the bias boxes from the device's current gain and offset.
            chkBiasUseCalibration_CheckStateChanged(chkBiasUseCalibration, New System.EventArgs)
        End Try


    End Sub
    ''' <summary>
    ''' Bias offset calibration. N points step evenly from -25 to +25 times txtCurCal with gain 1
    ''' and offset 0 applied. The fitted offset is stored and the previous gain is put back.
    ''' Example: N=3 and txtCurCal=2 give AvgTime=2 and points -50, 0, 50.
    ''' </summary>
    Private Sub cmdCalibrateBiasOffset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalibrateBiasOffset.Click
        Dim FileOutput As StreamWriter = Nothing

        Try

            Dim LogValues(), SetValues(), avg() As Double
            Dim KKK As Integer
            ' Same parsing rule as the ADC routine: non-numeric input throws, and N of 1 or less
            ' exits.
            Dim AvgTime As Short = CShort(Short.Parse(InputBox("How many points would you like to use for calibration?", "DAC Calibration", CStr(2))) - 1)
            If AvgTime < 1 Then Exit Sub

            If PrepareInputDevice(False, False, 0, "Starting DAC Offset Calibration") = MsgBoxResult.Cancel Then Exit Sub

            DeviceObj.BiasRange = CShort(cmbBiasRange.SelectedIndex)

            ' The button is enabled again when the handler leaves the Try.
            cmdCalibrateBiasOffset.Enabled = False

            Select Case Me.cmbManual.SelectedIndex
                Case 1 'presently ONLY VDC work on the Fluke 8808a.
                    FlukeWrite("ADC")
                    FlukeWrite("AUTO")
                    FlukeWrite("RATE S")
                    Call GTimer.WaitDoEvents(3000)
                    If Val(FlukeRead("VAL?")) = 0 Then
                        gUserMsgBox("Measuring 0 mA. Check that the ECHO is turned off.", MsgBoxStyle.Critical + MsgBoxStyle.SystemModal, "EvteRen")
                        Exit Sub
                    End If
                Case 2
                    AgilentTool = CreateObject("agilenttool.application")

                    AgilentTool.Initialize()
                    AgilentTool.Accuracy = 2
                    AgilentTool.SetCurrentMeasure(DeviceObj.MaxBias(-1) / 1000)
            End Select


            Dim oldgain As Single = DeviceObj.BiasGain(-1)
            DeviceObj.BiasGain(-1) = 1
            DeviceObj.BiasOffset(-1) = 0

            ReDim SetValues(AvgTime), LogValues(AvgTime)
            ReDim avg(AvgTime)

            DeviceObj.ADCSource = 0
            DeviceObj.SetBias(0)

            If chkUseFile.CheckState = System.Windows.Forms.CheckState.Checked Then
                FileOutput = New StreamWriter(AppDataPath & "\2xMB16Cal.csv", True)
                FileOutput.WriteLine("")
            End If


            DeviceObj.BiasEna = 1
            Dim MsbAvg As Short = 1

            For KKK = 0 To UBound(SetValues)
                ' Point KKK sits at -25C + KKK*50C/AvgTime, where C is txtCurCal.
                LogValues(KKK) = -25 * Val(txtCurCal.Text) + (KKK * 50 * Val(txtCurCal.Text) / AvgTime)
                DeviceObj.SetBias(CSng(LogValues(KKK)))

                Dim TrimmedString As String = GetInputValue("Enter the value on the ampmeter in mA", 1)

                If TrimmedString = "" Then
                    RaiseEvent UpdateStatus("User terminated procedure")
                    ' Exit For keeps KKK at the aborted index. Example: stopping at KKK=2 fits
                    ' points 0 and 1, while stopping at 0 or 1 skips the fit.
                    Exit For
                Else
                    RaiseEvent UpdateStatus("Value accepted: " & FormatEENum(TrimmedString, 8))
                End If
                ' The sign is compared on the first point, and MsbAvg applies to every point.
                If KKK = 0 Then
                    If Not ((Val(TrimmedString) < 0) = (LogValues(KKK) < 0)) Then
                        MsbAvg = -1
                    End If
                End If
                ' The sign factor found on the first point is applied to every reading.
                avg(KKK) = Val(TrimmedString) * MsbAvg

                If chkUseFile.CheckState = System.Windows.Forms.CheckState.Checked Then
                    FileOutput.WriteArray(avg(KKK), LogValues(KKK))
                End If


            Next KKK

            Dim offset As Double

            ' The regression runs only when KKK ends above 1, meaning two or more points.
            ' Otherwise offset keeps its initial 0, and that 0 is written.
            If KKK > 1 Then
                ' Only the offset is used. The gain slot receives a literal 0.
                regress.RegressionLin2(avg, LogValues, CShort(KKK - 1), offset, 0, 0)
            End If
            RaiseEvent UpdateStatus("Offset (" & FormatEENum(offset, 8) & ") is SET")
            DeviceObj.BiasGain(-1) = oldgain
            DeviceObj.BiasOffset(-1) = CSng(offset)

            cmdCalibrateBiasOffset.Enabled = True
            PrepareInputDevice(True, True, 0, "")

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdCalibrateOffset")
        Finally
            If FileOutput IsNot Nothing Then FileOutput.Close()
            cmdCalibrateBiasOffset.Enabled = True
        End Try
        ' Runs after the Try, so the bias boxes are refreshed even after an error.
        chkBiasUseCalibration_CheckStateChanged(chkBiasUseCalibration, New System.EventArgs)

    End Sub
    ''' <summary>
    ''' Single ADC reading. The device correction is set to neutral, an averaged raw reading is
    ''' taken, and the text-box gain and offset are applied in the form. Those boxes hold the stored
    ''' values when calibration is checked, or typed values otherwise.
    ''' </summary>
    Private Sub cmdStartADc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStartADc.Click
        Dim ret As Single

        Dim avgnum As Short
        Dim adcgain, adcoffs As Single
        Try
            adcgain = DeviceObj.ADCGain
            adcoffs = DeviceObj.ADCOffset
            'clear the ADC correction
            DeviceObj.ADCGain = 1
            DeviceObj.ADCOffset = 0
            ' SelectedIndex -1 cannot become a UShort. The conversion error is reported by the
            ' Catch.
            DeviceObj.ADCSource = CUShort(CShort(cmbADCSource.SelectedIndex))
            ' ADCSamples receives the list index, while MeasVolt receives the sample count parsed
            ' from the text. Index k corresponds to 2^k samples, for example index 3 is "8".
            DeviceObj.ADCSamples = CShort(cmbAvg.SelectedIndex)

            avgnum = Short.Parse(cmbAvg.Text)
            ret = CSng(DeviceObj.MeasVolt(avgnum))
            ' The reading is shown with five decimals.
            lblADCVolt.Text = (ret * Val(txtADCGain.Text) + Val(txtADCOffs.Text)).ToString("F5")

            RaiseEvent UpdateStatus("ADC [avg " & CStr(avgnum) & "]:" & lblADCVolt.Text)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdStartADc")
        End Try
        ' Runs after the Try, so the stored correction is restored even when the measurement
        ' failed.
        DeviceObj.ADCGain = adcgain
        DeviceObj.ADCOffset = adcoffs

    End Sub
    ''' <summary>
    ''' Fills the lists and selects their defaults. Setting the selections and check states fires
    ''' the handlers above, which write the bias range to the device and fill the locked calibration
    ''' boxes. Finally it binds the register and EEPROM controls to the device.
    ''' </summary>
    Private Sub frm2xMB16_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Try
            Me.Text = DeviceObj.DeviceName(0) & "   <" & DeviceObj.objIF.TAG & ">"

            ' Eight power-of-two sample counts. Their index is what cmdStartADc writes to
            ' ADCSamples.
            cmbAvg.Items.Add("1")
            cmbAvg.Items.Add("2")
            cmbAvg.Items.Add("4")
            cmbAvg.Items.Add("8")
            cmbAvg.Items.Add("16")
            cmbAvg.Items.Add("32")
            cmbAvg.Items.Add("64")
            cmbAvg.Items.Add("128")
            cmbAvg.SelectedIndex = 0

            ' Eight ADC sources: index 0 is labelled as the bias offset and index 7 as ground. The
            ' default is source 1.
            cmbADCSource.Items.Add("0 (Bias Offs)")

            cmbADCSource.Items.Add("1")
            cmbADCSource.Items.Add("2")
            cmbADCSource.Items.Add("3")
            cmbADCSource.Items.Add("4")
            cmbADCSource.Items.Add("5")
            cmbADCSource.Items.Add("6")
            cmbADCSource.Items.Add("GND")
            cmbADCSource.SelectedIndex = 1

            cmbBiasRange.Items.Add("12.5")
            cmbBiasRange.Items.Add("25")
            cmbBiasRange.Items.Add("62.5")
            cmbBiasRange.Items.Add("125")
            ' Four ranges, 0 to 3, matching the cap used in the bias handlers. A device range
            ' outside 0..3 throws and is reported by the Catch.
            cmbBiasRange.SelectedIndex = CInt(DeviceObj.BiasRange)

            cmbManual.SelectedIndex = 0

            chkBiasUseCalibration.CheckState = System.Windows.Forms.CheckState.Checked
            chkUseCalibration.CheckState = System.Windows.Forms.CheckState.Checked

            ' The control needs its device and interface set before InitControl.
            reg.RegSetDevice = DeviceObj
            reg.Intrf = DeviceObj.objIF
            reg.DoNotAddBaseAddr = False
            reg.InitControl()

            ee.ColEEPROMS = DeviceObj.EEPROMS
            ee.RefreshEEPROM()
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "form_load")
        End Try

    End Sub

    ''' <summary>
    ''' Applies the text-box bias gain and offset temporarily, sets the requested bias, and shows
    ''' the register at BaseAddress+7 as four hex digits. The device's own gain and offset are
    ''' restored afterwards, even after a parse error.
    ''' </summary>
    Private Sub cmdDacA_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDacA.Click
        Dim g0, g1 As Single

        Try
            g0 = DeviceObj.BiasGain(-1)
            g1 = DeviceObj.BiasOffset(-1)

            DeviceObj.BiasGain(-1) = Single.Parse(Me.txtBiasGain.Text)
            DeviceObj.BiasOffset(-1) = Single.Parse(Me.txtBiasOffset.Text)

            DeviceObj.SetBias(Single.Parse(Me.txtDacA.Text))
            Me.lblDacAHex.Text = DeviceObj.objIF.RegValue(CUShort(DeviceObj.BaseAddress + 7), 65535).ToString("X4")
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdDACA_Click")
        End Try

        DeviceObj.BiasGain(-1) = g0
        DeviceObj.BiasOffset(-1) = g1
    End Sub

    ''' <summary>
    ''' Sets up or releases the reference meter chosen in cmbManual and optionally asks the user to
    ''' continue. Disconnect=False configures the meter, with VnI choosing volts or current. RNG 0
    ''' sends AUTO to the Fluke, and RNG is the Agilent current range. The result is the user's Ok
    ''' or Cancel, or Ok when no message is shown. Callers stop on Cancel.
    ''' </summary>
    Private Function PrepareInputDevice(ByRef Disconnect As Boolean, ByRef VnI As Boolean, ByRef RNG As Single, ByRef USerMessage As String) As MsgBoxResult
        Dim myStopWatcher As New Quasi97.CStopWatchMM

        ' Ok is the default, so silent calls and error paths never return Cancel.
        PrepareInputDevice = MsgBoxResult.Ok

        Try
            Select Case Me.cmbManual.SelectedIndex
                Case 0 ' "Manual",
                    'THIS is done since the user input theNEW VALUE from the DMM local keypad. We need to gie time for the new value to "go heree
                    If USerMessage <> "" Then
                        PrepareInputDevice = gUserMsgBox(USerMessage, MsgBoxStyle.OkCancel, "EvteRen")
                    End If
                Case 1 ' "Fluke",
                    If Not Disconnect Then
                        'This NEEDS to be on the fluke. the readback is done directorly on the device with no delay to allow
                        'the user to see the values
                        COM232.Open()

                        If VnI = True Then
                            FlukeWrite("VDC")
                        Else
                            FlukeWrite("ADC")
                        End If
                        If RNG = 0.0 Then FlukeWrite("AUTO")

                        FlukeWrite("RATE S")

                        'delay shoujl be  max(vout) * 3uF.
                        'if the bias has just been change from 25 to 125 (10 uf)
                        'then we shoujl delay bby 125 * 10uf = 1.25ms
                        'if we are going from 25 to 125 volt on the +- sigmal we have to go thru 250
                        '250 * 10 uf = 3ms
                        myStopWatcher.Reset()
                        If USerMessage <> "" Then
                            PrepareInputDevice = gUserMsgBox(USerMessage, MsgBoxStyle.OkCancel, "EvteRen")
                        End If
                        Do While myStopWatcher.ElapsedTime < 3000
                            System.Windows.Forms.Application.DoEvents()
                        Loop

                        ' A zero reading shows the warning but returns Ok, so the caller carries
                        ' on.
                        If Val(FlukeRead("VAL?")) = 0 Then
                            gUserMsgBox("Measuring 0 mA. Check that the ECHO is turned off.", MsgBoxStyle.Critical + MsgBoxStyle.SystemModal, "EvteRen")
                            PrepareInputDevice = MsgBoxResult.Ok
                            Exit Function
                        End If
                    Else
                        ' On disconnect the Fluke port is closed.
                        COM232.Close()
                    End If
                Case 2 ' "Agilent",
                    If Not Disconnect Then
                        AgilentTool = CreateObject("AgilentTool.Application")

                        AgilentTool.Initialize()
                        AgilentTool.Accuracy = 2

                        If VnI = True Then
                            AgilentTool.SetVoltageMeasure(10)
                        Else
                            AgilentTool.SetCurrentMeasure(RNG)
                        End If

                    Else
                        ' Releases the automation object. GetInputValue needs it to be created
                        ' again before the next Agilent run.
                        AgilentTool = Nothing
                    End If
                    ' For the Agilent, the prompt is shown on both connect and disconnect when a
                    ' message is given.
                    If USerMessage <> "" Then
                        PrepareInputDevice = gUserMsgBox(USerMessage, MsgBoxStyle.OkCancel, "EvteRen")
                    End If

            End Select

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Prepareinputdevice")
        End Try

    End Function
    ''' <summary>
    ''' Returns the reference reading as text in milli-units. Manual mode returns what the user
    ''' typed, the Fluke reading is taken after a 2000 settle, and the Agilent reading comes from
    ''' Measure; both meter readings are multiplied by 1000. Callers treat an empty string as the
    ''' user stopping, which a cancelled InputBox or an unknown mode index produces. A non-numeric
    ''' Fluke reply becomes "0", not empty.
    ''' </summary>
    Private Function GetInputValue(ByRef stringforuser As String, Optional ByRef Avg As Short = 1) As String
        Dim b() As Double = Nothing
        Select Case Me.cmbManual.SelectedIndex
            Case 0 ' "Manual"
                GetInputValue = InputBox(stringforuser)
            Case 1 ' "Fluke"
                Call GTimer.WaitDoEvents(2000)
                GetInputValue = CStr(Val(FlukeRead("VAL?")) * 1000)
            Case 2 '"Agilent"
                ' Requires AgilentTool to have been created by PrepareInputDevice or the calling
                ' handler.
                GetInputValue = CStr(AgilentTool.Measure(b, 3) * 1000)
            Case Else
                GetInputValue = ""
        End Select

    End Function

End Class
