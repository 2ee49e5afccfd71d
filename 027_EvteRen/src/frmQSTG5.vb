' Windows Forms page that drives a clsQSTG5 device: it sets up ADC sources, samples and plots the
' ADC channels, and reads and writes the DAC outputs. On load, the device's packed source
' registers are split into the combo boxes and check boxes. The change handlers pack the
' selections back into the same registers. Measured or memory-loaded samples go into graph subsets
' starting at NextSubset, and Keep, Forget and Clear move that index. btnPrepforPGSeq must run
' before cmdLoadFromMem, because it fills StartingAddrShifted and enables that button. The
' constructor fixes the channel order in chkADCChannels that all sample indexing follows.
Imports EvteRen.frmMain
Friend Class frmQSTG5
    Implements subForm
    ''' <summary>
    ''' Assigned through Dev. The control handlers skip their writes while it is Nothing, but Load
    ''' and the DAC handlers use it directly.
    ''' </summary>
    Public DeviceObj As clsQSTG5
    Private Const ErrModID As String = "frmQSTG5: "
    ''' <summary>
    ''' Index of the first graph subset the next measurement writes. Subsets below it hold plots
    ''' kept with cmdKeep.
    ''' </summary>
    Private NextSubset As Integer = 0
    ' Interface Implementation
    ' ========================
    Public Event UpdateStatus(ByVal sts As String) Implements frmMain.subForm.UpdateStatus
    Public Event UpdateProgress(ByVal prg As Single) Implements frmMain.subForm.UpdateProgress
    Public Property reg As New ctrlRegSet
    Public Property ee As New ctrlEEPROM Implements frmMain.subForm.ee
    Public Property RootObj As cls2010 Implements frmMain.subForm.RootObj
    ''' <summary>
    ''' The setter also passes the device's StatMem to objStatMem, so Dev must be assigned before
    ''' the form loads.
    ''' </summary>
    Public Property Dev As clsUnknownDevice Implements frmMain.subForm.Dev
        Set(value As clsUnknownDevice)
            DeviceObj = value
            objStatMem.DeviceObj = DeviceObj.StatMem
        End Set
        Get
            Return DeviceObj
        End Get
    End Property
    Private Sub frmQSTG5_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        tmrReadADC.Enabled = False
    End Sub

    Private Sub frmQSTG5_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            '******* updateform checks here *******
            Me.Text = DeviceObj.DeviceName(0) & "   <" & DeviceObj.objIF.TAG & ">"
            objStatMem.StatMeMFolder = "\QSTStaticMem"
            reg.RegSetDevice = DeviceObj
            reg.Intrf = DeviceObj.objIF
            reg.DoNotAddBaseAddr = False
            reg.InitControl()
            ee.ColEEPROMS = DeviceObj.EEPROMS
            ee.RefreshEEPROM()
            '****** Init form with current value from IFC *******
            'ADC control registers are automatically done in class

            Dim va1 As Integer = CInt(DeviceObj(clsQSTG5.ADCSources.ADCVA1))
            ' ADCVA1 packs the source index in bits 0-2 and an enable flag in bit 3. For example,
            ' &HB gives index 3 with VA1 ON checked.
            cmbVA1.SelectedIndex = va1 And &H7
            If (va1 >> 3) And &H1 Then
                chkVA1ON.Checked = True
            End If

            Dim va2 As Integer = CInt(DeviceObj(clsQSTG5.ADCSources.ADCVA2))
            cmbVA2.SelectedIndex = va2 And &H7
            If (va2 >> 3) And &H1 Then
                chkVA2ON.Checked = True
            End If

            cmbADCMux2.SelectedIndex = DeviceObj(clsQSTG5.ADCSources.ADCVB1)
            ' ADCVB2 holds the mux 3 selection above bit 1 and the current-sense mux in bits 0-1.
            ' For example, 13 splits into mux 3 index 3 and current-sense index 1.
            cmbADCMux3.SelectedIndex = DeviceObj(clsQSTG5.ADCSources.ADCVB2) >> 2
            cmbCurSenseMux.SelectedIndex = DeviceObj(clsQSTG5.ADCSources.ADCVB2) And &H3

            If DeviceObj.DUTMeasRMS Then chkRMSnDC.Checked = True

            chkVA1.Checked = True
            ' Initialize ADC graph
            With grfData
                .PePlot.PointSize = 3
                .PeString.MainTitle = "ADC Plot"
                .PeString.SubTitle = ""
                .PeString.YAxisLabel = "Input (mV)"
                .PeString.XAxisLabel = "Sample #"
                .PePlot.Method = CType(8, Gigasoft.ProEssentials.Enums.SGraphPlottingMethod)
                .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
                .PeData.NullDataValueX = -1
                .PeData.NullDataValue = -1E+10
            End With

            cmbAdjOffs.SelectedIndex = 0
            ' Fills the DAC and bias boxes once the controls are set up.
            cmdRefresh_Click(cmdRefresh, New EventArgs)

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "form_load")
        End Try
    End Sub

    Private Sub cmbVA1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbVA1.SelectedIndexChanged, chkVA1ON.CheckedChanged
        If DeviceObj Is Nothing Then Exit Sub
        ' Rebuilds the same packing that Load unpacks. For example, ON checked (CheckState 1) with
        ' index 5 gives 8 Or 5 = 13.
        DeviceObj(clsQSTG5.ADCSources.ADCVA1) = chkVA1ON.CheckState << 3 Or cmbVA1.SelectedIndex
    End Sub

    Private Sub cmbVA2_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbVA2.SelectedIndexChanged, chkVA2ON.CheckedChanged
        If DeviceObj Is Nothing Then Exit Sub
        DeviceObj(clsQSTG5.ADCSources.ADCVA2) = chkVA2ON.CheckState << 3 Or cmbVA2.SelectedIndex
    End Sub

    Private Sub cmbADCMux2_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbADCMux2.SelectedIndexChanged
        If DeviceObj Is Nothing Then Exit Sub
        DeviceObj(clsQSTG5.ADCSources.ADCVB1) = cmbADCMux2.SelectedIndex
    End Sub

    Private Sub cmbADCMux3_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbADCMux3.SelectedIndexChanged, cmbCurSenseMux.SelectedIndexChanged
        If DeviceObj Is Nothing Then Exit Sub
        ' While Load sets cmbADCMux3, the current-sense combo can still be at -1. Packing -1 would
        ' overwrite every bit, so the write waits until both combos have a selection.
        If (cmbADCMux3.SelectedIndex < 0 Or cmbCurSenseMux.SelectedIndex < 0) Then Exit Sub
        DeviceObj(clsQSTG5.ADCSources.ADCVB2) = cmbADCMux3.SelectedIndex << 2 Or cmbCurSenseMux.SelectedIndex
    End Sub

    Private Sub chkRMSnDC_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkRMSnDC.CheckedChanged
        If DeviceObj Is Nothing Then Exit Sub
        DeviceObj.DUTMeasRMS = chkRMSnDC.Checked
    End Sub

    ''' <summary>
    ''' Channel order of one sample frame: index 0 is VA2 and index 1 is VA1. Results, text boxes
    ''' and start addresses are all indexed in this order.
    ''' </summary>
    Private chkADCChannels() As CheckBox
    ''' <summary>
    ''' Filled by DeviceObj.PrepMemForPG in btnPrepforPGSeq and indexed by position in
    ''' chkADCChannels.
    ''' </summary>
    Private StartingAddrShifted() As UInt16
    ''' <summary>
    ''' Reads N frames of eight interleaved channel values into one flat array. Checked channels are
    ''' plotted into consecutive subsets from NextSubset, in mV. All eight channels are averaged
    ''' into the text boxes whether or not they are checked.
    ''' </summary>
    Private Sub cmdMeasureADCOnce_Click(sender As Object, e As System.EventArgs) Handles cmdMeasureADCOnce.Click
        Try
            Dim ar() As Single = Nothing
            Dim res(7) As Double
            Dim N As Short
            N = Short.Parse(txtSamples.Text)
            DeviceObj.ReadADC(N, ar)
            Dim pU As Integer = 0 'Pointer to the flat array
            Dim pX As Integer = 0 'Pointer used as channel X value
            Dim cpU(7) As Boolean 'cpa = cpolarityarray

            'count k = checked channel count
            Dim lCheckedChans As New List(Of Integer)
            Dim k As Integer = 0
            'Add checked Chans specified by user and count number of checked channels
            For Chan = 0 To UBound(cpU)
                If chkADCChannels(Chan).Checked Then cpU(Chan) = True : lCheckedChans.Add(Chan) : k += 1
            Next

            'Only change points or subsets if they need to be changed
            If grfData.PeData.Subsets < NextSubset + k Then grfData.PeData.Subsets = NextSubset + k
            For Chan = 0 To k - 1
                grfData.PeString.SubsetLabels(NextSubset + Chan) = chkADCChannels(lCheckedChans.Item(Chan)).Text
            Next

            If N > grfData.PeData.Points Then grfData.PeData.Points = N

            ' Each pass consumes one eight-value frame and advances pX. With N = 2 and a 16-value
            ' array, pU ends at 16 and pX at 2, and each checked channel gets points 0 and 1.
            Do
                Dim jx As Integer = 0
                For CHN = 0 To UBound(res)
                    If cpU(CHN) Then
                        grfData.PeData.X(NextSubset + jx, pX) = pX
                        grfData.PeData.Y(NextSubset + jx, pX) = 1000 * ar(pU)
                        jx += 1
                    End If
                    res(CHN) += ar(pU)
                    pU += 1
                Next
                pX += 1
            Loop While pU <= UBound(ar)

            For CHN = 0 To UBound(res)
                ' pX is the number of frames read, so each result is a plain mean per channel.
                res(CHN) /= pX
            Next

            grfData.PeFunction.ReinitializeResetImage()
            grfData.Invalidate()

            ' The box order parallels chkADCChannels, so the mean at index 0 (VA2) goes to
            ' txtADC1.
            Dim txtADCs() As TextBox = {txtADC1, txtADC0, txtADC2, txtADC3, txtADC4, txtADC5, txtADC6, txtADC7}
            For Ndx As Integer = 0 To UBound(txtADCs)
                txtADCs(Ndx).Text = (1000 * res(Ndx)).ToString("F3")
            Next
        Catch ex As Exception
            ' Unticking repeat runs its handler, which stops the timer and ends repeated failing
            ' reads.
            chkMeasureADC.Checked = False
            ExceptionHandler(ex, ErrModID, "cmdMeasureADCOnce")
        End Try
    End Sub

    Private Sub chkMeasureADC_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkMeasureADC.CheckedChanged
        If chkMeasureADC.Checked Then
            ' The repeat period text is taken in milliseconds. Non-numeric text throws here.
            tmrReadADC.Interval = Integer.Parse(Me.txtRepeatPeriod.Text)
            tmrReadADC.Enabled = True
        Else
            tmrReadADC.Enabled = False
        End If
    End Sub

    Private Sub tmrReadADC_Tick(sender As Object, e As System.EventArgs) Handles tmrReadADC.Tick
        Try
            ' The click handler catches its own errors; a failed read unticks repeat, which stops
            ' the timer.
            cmdMeasureADCOnce_Click(cmdMeasureADCOnce, New EventArgs)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Repeat Read ADC")
        End Try
    End Sub

    Private Sub cmdKeep_Click(sender As Object, e As System.EventArgs) Handles cmdKeep.Click
        ' Moves NextSubset past the channels currently checked, so the next measurement adds new
        ' subsets instead of overwriting these. This assumes the same channels were checked when
        ' the data was measured.
        NextSubset += chkADCChannels.Count(Function(c As CheckBox) c.Checked)
    End Sub

    Private Sub cmdClear_Click(sender As Object, e As System.EventArgs) Handles cmdClear.Click
        ' Resets the graph to one subset and one point and starts writing at subset 0 again.
        grfData.PeData.Subsets = 1
        grfData.PeData.Points = 1
        grfData.PeData.RandomSubsetsToGraph(-1) = 0
        grfData.Invalidate()
        NextSubset = 0
    End Sub

    Private Sub cmdForget_Click(sender As Object, e As System.EventArgs) Handles cmdForget.Click
        Try
            ' Drops as many trailing subsets as channels are checked, and steps NextSubset back by
            ' the same amount, clamped at 0.
            Dim k As Integer = chkADCChannels.Count(Function(c As CheckBox) c.Checked)
            grfData.PeData.Subsets = grfData.PeData.Subsets - k
            grfData.PeFunction.ReinitializeResetImage()
            grfData.Invalidate()
            NextSubset -= k
            If NextSubset < 0 Then NextSubset = 0
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdForget")
        End Try
    End Sub
    Private Sub cmdResetZoom_Click(sender As Object, e As System.EventArgs) Handles cmdResetZoom.Click
        grfData.PeFunction.UndoZoom()
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        chkADCChannels = New CheckBox() _
            {chkVA2, chkVA1, chkVB1, chkVb2, chkCH4, chkCH5, chkCH6, chkCH7}
    End Sub
    Private Sub chkSTART_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkSTART.CheckedChanged
        ' The relay state follows the check box directly, with no null check on DeviceObj.
        DeviceObj.RelaysSwitch = chkSTART.Checked
    End Sub

    ''' <summary>
    ''' Forwards status and progress from the static memory control to the main form through the
    ''' subForm events.
    ''' </summary>
    Private Sub objStatMem_UpdateStatus(sts As String) Handles objStatMem.UpdateStatus
        RaiseEvent UpdateStatus(sts)
    End Sub

    Private Sub objStatMEm_UpdateProg(prg As Single) Handles objStatMem.UpdateProg
        RaiseEvent UpdateProgress(prg)
    End Sub

    ''' <summary>
    ''' For each checked channel, looks up its start address by position in chkADCChannels, loads N
    ''' samples from device memory, and plots them into subset NextSubset plus the channel's rank
    ''' among the checked ones. Only that channel's mean is written to its text box.
    ''' StartingAddrShifted must already be filled by btnPrepforPGSeq.
    ''' </summary>
    Private Sub cmdLoadFromMem_Click(sender As Object, e As System.EventArgs) Handles cmdLoadFromMem.Click
        Dim enadcu As IEnumerable(Of CheckBox) = From cel As CheckBox In chkADCChannels Where cel.Checked
        Dim adcu As CheckBox() = (From cel As CheckBox In enadcu Select cel).ToArray
        Dim Res(7) As UInt16
        Dim N As UInt32
        Dim Mean As Double
        N = UInt32.Parse(txtSamples.Text)

        For adcchan As Integer = 0 To adcu.Count - 1
            Dim ar() As Single = Nothing

            Dim pU As Integer = 0 'Pointer to the flat array
            Dim pX As Integer = 0 'Pointer used as channel X value

            Dim cpU(7) As Boolean 'cpa = cpolarityarray
            Dim StartingAddr As ushort = StartingAddrShifted(Array.IndexOf(chkADCChannels, adcu(adcchan)))
            DeviceObj.LoadADCSamples(StartingAddr, N, ar)
            Dim Chan As Integer
            'Cannot change points or subsets after setting random or it will revert to 0
            For Chan = 0 To UBound(cpU)
                If chkADCChannels(Chan).Checked Then cpU(Chan) = True
            Next
            If grfData.PeData.Subsets < NextSubset + adcu.Length Then grfData.PeData.Subsets = NextSubset + adcu.Length
            For k = 0 To adcu.Length - 1
                grfData.PeString.SubsetLabels(NextSubset + k) = adcu(k).Text
            Next

            ' The graph's point count only grows, so longer earlier plots keep their length.
            If N > grfData.PeData.Points Then grfData.PeData.Points = N
            Mean = 0
            Do
                grfData.PeData.X(NextSubset + adcchan, pX) = pX
                grfData.PeData.Y(NextSubset + adcchan, pX) = 1000 * ar(pU)
                Mean += ar(pU)
                pU += 1
                pX += 1
            Loop While pU <= UBound(ar)

            Mean /= pX
            grfData.PeFunction.ReinitializeResetImage()
            grfData.Invalidate()
            Dim txtADCs() As TextBox = {txtADC1, txtADC0, txtADC2, txtADC3, txtADC4, txtADC5, txtADC6, txtADC7}
            txtADCs(Array.IndexOf(chkADCChannels, adcu(adcchan))).Text = (1000 * Mean).ToString("F3")

        Next
    End Sub

    Private Sub cmdRefresh_Click(sender As Object, e As System.EventArgs) Handles cmdRefresh.Click
        ' The two arrays are parallel: entry n pairs a DAC output with the register shown next to
        ' it.
        Dim TextControlOutputArray() As Windows.Forms.TextBox = {txtDACoffs1, txtDACoffs2, txtDACMR1, txtDACMR2}
        Dim TextControlBiasArray() As Windows.Forms.TextBox = {txtCurOffs1, txtCurOffs2, txtcurBias1, txtCurBias2}
        Dim Numvalue As Single
        For cntr As Byte = 0 To 3
            Numvalue = DeviceObj.DACOutput(CType(cntr, clsQSTG5.DacChan))
            TextControlOutputArray(cntr).Text = Numvalue.ToString("F2")
            ' Register address is BaseAddress + &H11 + cntr. For example, cntr = 2 reads
            ' BaseAddress + &H13, shown as four hex digits.
            TextControlBiasArray(cntr).Text = DeviceObj.objIF.RegValue(CType(DeviceObj.BaseAddress + &H11 + cntr, UInt16), 65535).ToString("X4")
        Next
    End Sub

    Private Sub txtDAC_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtDACoffs1.KeyUp, txtDACoffs2.KeyUp, txtDACMR1.KeyUp, txtDACMR2.KeyUp
        Dim TextControlOutputArray() As Windows.Forms.TextBox = {txtDACoffs1, txtDACoffs2, txtDACMR1, txtDACMR2}
        Dim TextControlBiasArray() As Windows.Forms.TextBox = {txtCurOffs1, txtCurOffs2, txtcurBias1, txtCurBias2}
        ' Uses the sender's position to pick the DAC channel and its paired register box.
        Dim cntr As Byte = Array.IndexOf(TextControlOutputArray, CType(sender, TextBox))
        If e.KeyCode = Keys.Enter Then
            ' On Enter, the parsed value is written and then read back, so the box shows what the
            ' device reports rather than what was typed.
            DeviceObj.DACOutput(cntr) = Single.Parse(TextControlOutputArray(cntr).Text)
            TextControlOutputArray(cntr).Text = DeviceObj.DACOutput(cntr).ToString("F2")
            TextControlBiasArray(cntr).Text = DeviceObj.objIF.RegValue(CType(DeviceObj.BaseAddress + &H11 + cntr, UInt16), 65535).ToString("X4")
            e.Handled = True
        End If
    End Sub

    Private Sub cmdAdjust_Click(sender As Object, e As System.EventArgs) Handles cmdAdjust.Click
        ' The selected index picks which offset to adjust. The refresh then shows the resulting
        ' DAC and register values.
        DeviceObj.AdjustHighGainOffset(cmbAdjOffs.SelectedIndex)
        cmdRefresh_Click(cmdRefresh, New EventArgs)
    End Sub

    Private Sub btnPrepforPGSeq_Click(sender As Object, e As System.EventArgs) Handles btnPrepforPGSeq.Click
        Dim chks As CheckBox() = {chkVA2, chkVA1, chkVB1, chkVb2} 'pattern generator sequence channel names
        Dim N As UInt32 = UInt32.Parse(txtSamples.Text)
        Dim szShifts As UInt16
        For k As Integer = 0 To UBound(chks)
            ' Sets bit k for each checked channel among the first four. For example, VA2 and VB1
            ' checked gives bits 0 and 2, which is 5.
            If chks(k).Checked Then szShifts = szShifts Or (1 << (k And &HF))
        Next
        ' Supplies StartingAddrShifted, which cmdLoadFromMem indexes later. That is why the load
        ' button is only enabled after this call.
        DeviceObj.PrepMemForPG(szShifts, N, StartingAddrShifted, 1)
        cmdLoadFromMem.Enabled = True
    End Sub
End Class
