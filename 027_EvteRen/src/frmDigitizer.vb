' Drives a digitizer device from a Windows Forms page. It writes gate timing and hex thresholds to
' the device, starts acquisitions once or on a repeat timer, and reads the registers back. It
' downloads per-gate statistics and raw samples, plots them with ProEssentials and saves CSV files
' under AppDataPath. The host must set Dev before the form loads, since every handler dereferences
' DeviceObj. List index i stands for gate i+1. A disabled cmdDownloadData means raw data is
' loaded, so only then does picking a gate in the list plot it.
Imports VB = Microsoft.VisualBasic
Imports Gigasoft.ProEssentials.Enums
Imports System.IO
Imports Q97Shared
Friend Class frmDigitizer
    Implements frmMain.subForm
    ''' <summary>
    ''' Typed view of the device behind Dev. Load and every handler use it, so it must be assigned
    ''' before any of them run.
    ''' </summary>
    Public DeviceObj As clsDigitizer2010
    Const ErrModID As String = "frmDigitizer: "

    '.020
    Private XVals() As Single
    ''' <summary>
    ''' Filled by DeviceObj.GetRawData in PlotResult and read there for plotting. cmdSaveDataToFile
    ''' also overwrites XVals but keeps its own local Y array.
    ''' </summary>
    Private YVals() As Single
    ''' <summary>
    ''' Set to 0.001 at load, then to 0.001 or 0.002 by cmdDownloadData from a register bit.
    ''' </summary>
    Private xUsPerSample As Single
    Private StatBuffer() As Short


    ''' <summary>
    ''' STATPACKET
    ''' Each packet is 128 bits. .
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum StatPacket As Short
        ''' <summary>
        ''' Counts 16-bit words per packet: ShowStats multiplies it by 16 to get the 128-bit stride,
        ''' and cmdSaveToFile reads 8 words per gate. The bit fields are SQR sum 0-48, threshold
        ''' flag 63, PP clocks 64-95, min 96-105 and max 112-121.
        ''' </summary>
        WordSize = 8

        'Offsets and lengths are in bits
        'ADC Max
        ADCMaxStart = 112
        ADCMaxLength = 10
        'ADC Min
        ADCMinStart = 96
        ADCMinLength = 10
        'PP clocks
        PPClocksStart = 64
        PPClocksLength = 32
        'Threshold
        ThresholdStart = 63
        ThresholdLength = 1
        'SQR Sum
        SQRSumStart = 0
        SQRSumLength = 49


    End Enum

    Public Property reg As New ctrlRegSet()

    Public Property ee As New ctrlEEPROM() Implements frmMain.subForm.ee

    Public Property Dev As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Return DeviceObj
        End Get
        Set(value As clsUnknownDevice)
            ' CType throws InvalidCastException if the host assigns a device that is not a
            ' clsDigitizer2010.
            DeviceObj = CType(value, clsDigitizer2010)
        End Set
    End Property


    Public Property RootObj As cls2010 Implements frmMain.subForm.RootObj

    Private Sub btnResetPlot_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnResetPlot.Click

        grfData.PeFunction.ReinitializeResetImage()
        grfData.Invalidate()

    End Sub

    Private Sub chkContineous_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkContineous.CheckStateChanged
        ' Unchecking stops the repeat timer and gives the start button back; checking does nothing
        ' until the next start.
        If chkContineous.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            cmdTestStart.Enabled = True
            tmrBufferDelay.Enabled = False
        End If
    End Sub

    Private Sub cmbShowFewPoints_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbShowFewPoints.SelectedIndexChanged
        Dim sel As Short
        sel = lstDigRawData.SelectedIndex

        ' Only a selected gate is replotted, so a new decimation choice applies to the gate
        ' already shown.
        If sel >= 0 Then
            PlotResult(sel + 1)
        End If
    End Sub

    Private Sub cmdCheckNumGates_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCheckNumGates.Click
        txtAcqGateQuanity.Text = DeviceObj.NumberOfAcquiredGates
    End Sub

    Private Sub cmdDownloadData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDownloadData.Click
        Dim i As Short
        Dim a, b, c As Integer
        Try

            ' Stats are downloaded first so the gate list is filled before the raw data; once that
            ' button is disabled this step is skipped.
            If cmdDownloadStats.Enabled = True Then cmdDownloadStats_Click(cmdDownloadStats, New System.EventArgs())

            ' lstDigRawData_SelectedIndexChanged reads this disabled state as the sign that raw
            ' data can be plotted.
            cmdDownloadData.Enabled = False

            DeviceObj.NumberOfAcquiredGates() 'LOAD NUM OF GATES

            ' Bit 0 of register 61493 picks the sample spacing: 0 gives 0.001 and 1 gives 0.002.
            If DeviceObj.objIF.GetRegB(61493, &H1S) = 0 Then
                xUsPerSample = 0.001!
            Else
                xUsPerSample = 0.002!
            End If

            DeviceObj.LoadRawData()

            ' Gate 1 is plotted at once; other gates are plotted when picked in the list.
            PlotResult(1)

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdDownloadData " & CStr(i) & " " & CStr(a) & " " & CStr(c) & " " & CStr(b))
        End Try
    End Sub

    Private Sub cmdDownloadStats_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDownloadStats.Click
        Dim i As Integer
        cmdDownloadStats.Enabled = False

        DeviceObj.LoadStats()

        ' Adds one entry per gate, numbered from 1; with zero gates the list stays empty.
        lstDigRawData.Items.Clear()
        For i = 0 To DeviceObj.NumberOfAcquiredGates - 1
            lstDigRawData.Items.Add(CStr(i + 1))
        Next
    End Sub

    Private Sub cmdSaveDataToFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveDataToFile.Click
        Dim sel As Short
        Dim fname As String
        Dim stline As String = ""
        Dim i As Integer
        Dim YVals() As Single = Nothing

        Try
            sel = lstDigRawData.SelectedIndex
            ' Nothing is saved without a selected gate.
            If sel < 0 Then Return

            cmdSaveDataToFile.Enabled = False

            ' Passes True as the last flag, the same value PlotResult passes when gain and offset
            ' are not applied.
            DeviceObj.GetRawData(sel + 1, XVals, YVals, True)

            ' The name holds month, day and time to the second, and append is False, so two saves
            ' in the same second overwrite one file.
            fname = "DigRaw-" & VB.Now.ToString("MMdd-HHmmss") & ".csv"
            Using fs As New StreamWriter(AppDataPath & "\" & fname, False)
                For i = 0 To UBound(YVals)
                    ' All samples go on one CSV line, each followed by a comma, so the line ends
                    ' with a trailing comma.
                    stline = stline & YVals(i) & ","
                Next i
                fs.WriteLine(stline)
            End Using

            txtFileName.Text = fname

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdSaveDataToFile")
        Finally
            cmdSaveDataToFile.Enabled = True
        End Try
    End Sub

    Private Sub cmdSaveToFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveToFile.Click
        Try
            Dim SQRSUM As Double
            Dim OVFlow As Integer
            Dim MAXDATA As Double
            Dim MINDATA As Double
            Dim ADC_Samples As Double
            Dim acqnum As Integer
            Dim acqsection As Integer

            Dim StatBuffer() As UShort

            ' 128 bits per gate matches the 8 sixteen-bit words per gate read below.
            acqsection = 128 'size of a ACQ's stats section in bits

            Using f1 As New StreamWriter(AppDataPath & "\DigStat-" & VB.Now.ToString("MMdd-HHmmss") & ".csv", False)

                ' Sized at gates times 8 words; for 3 gates UBound is 23, which is 24 words or 384
                ' bits.
                ReDim StatBuffer(DeviceObj.NumberOfAcquiredGates * 8 - 1)
                DeviceObj.objIF.GetRegBlock(&HD036, StatBuffer, 1)

                f1.WriteArray("Acq #", "Threshold Cross", "Min", "Max", "SQR_SUM", "Samples")

                For acqnum = 0 To DeviceObj.NumberOfAcquiredGates - 1

                    ' Each offset is gate times 128 plus the field start. For acqnum 2 the
                    ' threshold bit is 319 and the PP clock field starts at 320. The literal
                    ' lengths match the StatPacket lengths.
                    SQRSUM = ExtractData(StatBuffer, acqsection * acqnum + StatPacket.SQRSumStart, 49)
                    OVFlow = ExtractData(StatBuffer, acqsection * acqnum + StatPacket.ThresholdStart, 1)
                    MINDATA = ExtractData(StatBuffer, acqsection * acqnum + StatPacket.ADCMinStart, 10)
                    MAXDATA = ExtractData(StatBuffer, acqsection * acqnum + StatPacket.ADCMaxStart, 10)
                    ' Samples are reported as 8 times the PP clock count, the same scaling
                    ' ShowStats uses.
                    ADC_Samples = 8.0 * ExtractData(StatBuffer, acqsection * acqnum + StatPacket.PPClocksStart, 32)

                    f1.WriteArray(CStr(acqnum), OVFlow, MINDATA, MAXDATA, SQRSUM, ADC_Samples)

                Next acqnum

            End Using
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdSaveToFile")
        End Try
    End Sub

    Private Sub cmdSTATDataRead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSTATDataRead.Click
        ' Passing -1 makes ShowStats query the device live instead of using downloaded stats.
        ShowStats(-1)
        ' Both download buttons stay disabled until the next cmdTestStart_Click enables them
        ' again.
        cmdDownloadData.Enabled = False
        cmdDownloadStats.Enabled = False

    End Sub

    ''' <summary>
    ''' A negative gatenum reads live stats with GetStats for one gate and decodes packet 0 from the
    ''' raw words. Zero or above shows gate gatenum+1 from the stats LoadStats already stored.
    ''' Because gatenum is ByRef, the negative branch writes 0 back into the caller's variable.
    ''' </summary>
    Private Sub ShowStats(ByRef gatenum As Short)
        Dim maxStats() As UShort = Nothing

        Try

            If gatenum < 0 Then
                Dim NumGates As Short = 1
                Dim OverThreshCount As Short

                OverThreshCount = DeviceObj.GetStats(maxStats, NumGates)

                gatenum = 0

                txtACQGate.Text = OverThreshCount
                ' WordSize * 16 is the 128-bit packet stride; with gatenum forced to 0 every
                ' offset is just the field start.
                txtSQRSum.Text = ExtractData(maxStats, (gatenum * StatPacket.WordSize * 16) + StatPacket.SQRSumStart, StatPacket.SQRSumLength)
                txtOverThresh.Text = ExtractData(maxStats, (gatenum * StatPacket.WordSize * 16) + StatPacket.ThresholdStart, StatPacket.ThresholdLength)
                ' Min and max are shown in hex, matching the hex threshold inputs.
                txtMin.Text = Hex(ExtractData(maxStats, (gatenum * StatPacket.WordSize * 16) + StatPacket.ADCMinStart, StatPacket.ADCMinLength))
                txtMax.Text = Hex(ExtractData(maxStats, (gatenum) * StatPacket.WordSize * 16 + StatPacket.ADCMaxStart, StatPacket.ADCMaxLength))
                txtSamples.Text = ExtractData(maxStats, (gatenum * StatPacket.WordSize * 16) + StatPacket.PPClocksStart, StatPacket.PPClocksLength) * 8

            Else
                Dim gnum As Short
                gnum = gatenum + 1

                txtACQGate.Text = DeviceObj.GetLoadedStats(gnum, clsDigitizer2010.DigitizerStats.GateNumber)
                txtSQRSum.Text = DeviceObj.GetLoadedStats(gnum, clsDigitizer2010.DigitizerStats.SQRSum)
                txtOverThresh.Text = DeviceObj.GetLoadedStats(gnum, clsDigitizer2010.DigitizerStats.ThresholdCross)
                txtMin.Text = Hex(DeviceObj.GetLoadedStats(gnum, clsDigitizer2010.DigitizerStats.Minimum))
                txtMax.Text = Hex(DeviceObj.GetLoadedStats(gnum, clsDigitizer2010.DigitizerStats.Maximum))
                txtSamples.Text = DeviceObj.GetLoadedStats(gnum, clsDigitizer2010.DigitizerStats.SamplesQuant)

            End If

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "ShowStats")
        End Try

    End Sub

    ''' <summary>
    ''' Programs the digitizer with the entered gate settings, reads the registers back
    ''' and starts an acquisition
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub cmdTestStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTestStart.Click
        Try

            'Read gui input in here


            With DeviceObj
                ' Single.Parse throws on an empty or non-numeric box, which jumps to the Catch
                ' before ProgramDigitizer is reached.
                .TestGate = Single.Parse(txtTestGateWR.Text)
                .AcqGate = Single.Parse(txtAcqGateWR.Text)
                .AcqPause = Single.Parse(txtACQPauseWR.Text)
                .PPGateDelay = Single.Parse(txtPPGateDelayWR.Text)
                .PPGateLength = Single.Parse(txtPPGateLengthWR.Text)

                'Add thresholds
                .MinThreshold = (UShort.Parse(txtMinThrWR.Text, Globalization.NumberStyles.HexNumber) - DeviceObj(0)) / DeviceObj(1)
                ' Both thresholds are parsed as hex, then the device's indexed item 0 is
                ' subtracted and the result divided by item 1. For hex 200 (512), with item 0 of
                ' 12 and item 1 of 2, the stored value is 250.
                .MaxThreshold = (UShort.Parse(txtMaxThrWR.Text, Globalization.NumberStyles.HexNumber) - DeviceObj(0)) / DeviceObj(1)

                ' The readback below runs after this call, so it shows the register contents
                ' ProgramDigitizer produced.
                .ProgramDigitizer()
            End With

            'READ the readback again
            With DeviceObj.objIF
                txtTestGateRD.Text = Hex(.GetRegWord(&HF040)) 'PostDivider 0x0
                txtAcqGateRD.Text = Hex(.GetRegB(&HF041, &HFF)) 'AcqGate 0x1
                ' AcqGate and AcqPause share register &HF041: the low byte is AcqGate, and the
                ' high byte is masked and shifted down 8 bits for AcqPause.
                txtAcqPauseRD.Text = Hex(.GetRegB(&HF041, &HFF00) >> 8S) 'AcqPause 0x1
                txtPPGateDelayRD.Text = Hex(.GetRegWord(&HD006)) 'PPGateDelay 0x6
                txtPPGateLengthRD.Text = Hex(.GetRegWord(&HD008)) 'PPGateLength 0x8
                txtMinThrRD.Text = Hex(.GetRegWord(&HD022)) 'Read Min Threshold
                txtMaxThrRD.Text = Hex(.GetRegWord(&HD023)) 'Read Max Threshold
                txtADCOffsRD.Text = Hex(.GetRegWord(&HD01E)) 'Read ADC Offset
            End With


            DeviceObj.StartDigitize()

            ' Waits TestGate/1000 before any automatic download, so a longer test gate delays the
            ' plot.
            GTimer.Wait(DeviceObj.TestGate / 1000!)

            'possibly add a button to "Grab" picture
            If chkplot.CheckState Then
                ' With chkplot set, stats and raw data are downloaded and gate 1 is plotted
                ' straight after the acquisition.
                cmdDownloadData_Click(cmdDownloadData, New System.EventArgs())
            End If

            'Clear dialog
            txtACQGate.Text = "0"
            txtSQRSum.Text = "0"
            txtOverThresh.Text = "0"
            txtMin.Text = "0"
            txtMax.Text = "0"
            txtSamples.Text = "0"

            'Start buffer
            If chkContineous.CheckState Then
                ' Repeat mode keeps start disabled while tmrBufferDelay reruns StartDigitize every
                ' txtBufferDelay milliseconds. CInt throws on non-numeric text, and the timer
                ' rejects an interval below 1.
                cmdTestStart.Enabled = False
                tmrBufferDelay.Interval = CInt(txtBufferDelay.Text)
                tmrBufferDelay.Enabled = True
            End If

            ' Runs after any automatic download above, so the gate list is emptied and both
            ' download buttons are enabled again.
            lstDigRawData.Items.Clear()

            cmdDownloadData.Enabled = True
            cmdDownloadStats.Enabled = True

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdTestStart_Click")
        End Try
    End Sub

    Private Sub frmDigitizer_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Writing the box fires txtFrontEndGain_TextChanged, which stores the value back on the
        ' device.
        txtFrontEndGain.Text = DeviceObj.FrontEndGain


    End Sub

    Private Sub frmDigitizer_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            xUsPerSample = 0.001!

            ' The register control and EEPROM list are bound to the device before InitControl and
            ' RefreshEEPROM run.
            reg.RegSetDevice = DeviceObj
            reg.Intrf = DeviceObj.objIF

            ee.ColEEPROMS = New List(Of EEPROM)
            ee.ColEEPROMS.Add(DeviceObj.EEMBI2C)
            ee.ColEEPROMS.Add(DeviceObj.EESPI)

            reg.DoNotAddBaseAddr = False
            reg.InitControl()
            ee.RefreshEEPROM()

            ' The title is the device name followed by its interface TAG in angle brackets.
            Me.Text = DeviceObj.DeviceName(0) & "   <" & DeviceObj.objIF.TAG & ">"

            InitializePlot()

            ' Index 0 means all points. Setting it fires the decimation handler, which does
            ' nothing because no gate is selected yet.
            cmbShowFewPoints.SelectedIndex = 0

            txtFrontEndGain.Text = DeviceObj.FrontEndGain
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Form_load")
        End Try
    End Sub

    Private Sub lstDigRawData_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstDigRawData.SelectedIndexChanged
        Dim sel As Short

        sel = lstDigRawData.SelectedIndex
        ' A cleared selection gives -1, which makes ShowStats read live stats from the device.
        ShowStats(sel)

        ' The gate is plotted only once raw data is loaded, which a disabled download button
        ' signals.
        If cmdDownloadData.Enabled = False Then
            sel = lstDigRawData.SelectedIndex + 1
            PlotResult(sel)
        End If

        cmdSaveDataToFile.Enabled = True
    End Sub

    Private Sub tmrBufferDelay_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrBufferDelay.Tick
        ' Turning the timer off and on around StartDigitize times the next delay from the end of
        ' this start. It turns on again only while repeat mode is checked.
        tmrBufferDelay.Enabled = False
        DeviceObj.StartDigitize()
        tmrBufferDelay.Enabled = chkContineous.CheckState
    End Sub

    ''' <summary>
    ''' Grabs and plots Data
    ''' </summary>
    ''' <param name="acqnum"></param>
    ''' <remarks></remarks>
    Friend Sub PlotResult(ByRef acqnum As Short)
        ' acqnum is 1-based. GetRawData refills the XVals/YVals fields, with the fourth flag True
        ' when the apply-gain-and-offset box is unchecked.
        Dim UBYVals As Integer
        Dim GND As Single = Nothing
        Dim i As Integer
        Dim plotSubsets As Short = 1
        Dim numSubsets As Short
        Dim startSubset As Short
        Dim gain As Single

        Dim ShowXValues() As Single = Nothing
        Dim ShowYValues() As Single = Nothing

        Try

            DeviceObj.GetRawData(acqnum, XVals, YVals, chkApplyGainandOffset.CheckState = CheckState.Unchecked)

            ' With the box checked, GND takes the device's item 0, which shifts the null value
            ' below; unchecked, GND is 0.
            If chkApplyGainandOffset.CheckState Then
                '.020
                GND = DeviceObj(0)
                gain = DeviceObj.FrontEndGain * DeviceObj(1) / 1000

            Else
                GND = 0
            End If

            ' Index 0 shows every point, and index k above 0 shows every 8th point starting at
            ' sample k-1. For UBound 999 and index 3, 125 points come from samples 2, 10, ... 994.
            ' X and Y are indexed alike, so they must be the same length.
            If cmbShowFewPoints.SelectedIndex = 0 Then
                numSubsets = 1
                startSubset = 0
                UBYVals = UBound(XVals) + 1
            Else
                startSubset = cmbShowFewPoints.SelectedIndex - 1
                numSubsets = 8

                ReDim ShowXValues(UBound(YVals) \ numSubsets)
                ReDim ShowYValues(UBound(YVals) \ numSubsets)

                For i = 0 To UBound(ShowYValues)
                    ShowXValues(i) = XVals(i * numSubsets + startSubset)
                    ShowYValues(i) = YVals(i * numSubsets + startSubset)
                Next i

                UBYVals = UBound(ShowYValues) + 1
            End If

            With grfData
                .PeData.AutoScaleData = False
                .PeConfigure.PrepareImages = True
                .PeString.MainTitle = VB.Now.ToString()
                ' Always one subset, whatever decimation is chosen.
                .PeData.Subsets = plotSubsets
                .PeData.Points = UBYVals
                .PeColor.SubsetColors(0) = System.Drawing.Color.LightGreen

                .PePlot.SubsetLineTypes(0) = Gigasoft.ProEssentials.Enums.LineType.ThinSolid

                If cmbShowFewPoints.SelectedIndex = 0 Then
                    ' Points are copied straight from the arrays with UBYVals as the count, so it
                    ' must match the array being sent.
                    Gigasoft.ProEssentials.Api.PEvsetEx(grfData.PeSpecial.HObject, 2135, 0, UBYVals, XVals, 0) 'X data
                    Gigasoft.ProEssentials.Api.PEvsetEx(grfData.PeSpecial.HObject, 2140, 0, UBYVals, YVals, 0) 'Y data
                Else
                    Gigasoft.ProEssentials.Api.PEvsetEx(grfData.PeSpecial.HObject, 2135, 0, UBYVals, ShowXValues, 0) 'X data
                    Gigasoft.ProEssentials.Api.PEvsetEx(grfData.PeSpecial.HObject, 2140, 0, UBYVals, ShowYValues, 0) 'Y data
                End If

                .PeData.ScaleForXData = 0
                .PeData.ScaleForYData = 0
                ' Points equal to -1 - GND are drawn as null; with GND 0 that is -1.
                .PeData.NullDataValue = -1 - GND
                .PeData.RandomSubsetsToGraph(0) = 0
                .PeFunction.ReinitializeResetImage()

            End With

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "PlotResult")
        End Try
    End Sub

    ''' <summary>
    ''' Sets fixed axis labels, manual scaling and line plotting once at load; PlotResult supplies
    ''' data and the title on each plot.
    ''' </summary>
    Private Sub InitializePlot()
        Try
            With grfData
                .PeString.MainTitle = "-"
                .PeString.SubTitle = ""
                .PeString.YAxisLabel = "Amplitude"
                .PeString.XAxisLabel = "Time (uS)"
                .PeData.AutoScaleData = False
                'you have the choice of zooming or scrolling when zoomed in
                .PeUserInterface.Scrollbar.ScrollingHorzZoom = True

                'set the plotting method for the first graph
                .PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Line
                .PePlot.MethodII = Gigasoft.ProEssentials.Enums.SGraphPlottingMethodII.Line
            End With

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "InitializePlot")
        End Try
    End Sub

    Private Sub txtFrontEndGain_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFrontEndGain.TextChanged
        Dim g As Single
        ' The current culture is tried first, then Val, which reads only a leading number with a
        ' period decimal; text such as abc yields 0.
        If Not Single.TryParse(txtFrontEndGain.Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, g) Then g = CSng(VB.Val(txtFrontEndGain.Text))
        ' A gain of 0, from a zero entry or unparsable text, is stored as 1.
        If g = 0 Then
            DeviceObj.FrontEndGain = 1
        Else
            DeviceObj.FrontEndGain = g
        End If
    End Sub


    ''' <summary>
    ''' Declared so the form satisfies frmMain.subForm.
    ''' </summary>
    Public Event UpdateProgress As frmMain.subForm.UpdateProgressEventHandler Implements frmMain.subForm.UpdateProgress
    Public Event UpdateStatus As frmMain.subForm.UpdateStatusEventHandler Implements frmMain.subForm.UpdateStatus

End Class
