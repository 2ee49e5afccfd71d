' Runs test toggles and small settings on the bar calibration form, and declares helper types for
' its calibration data. A gain timer writes each value of a semicolon list to the gain register in
' turn. A shared check-box handler starts a Timer whose Tick cycles the ELG or aux output pins of
' one channel. The toggler and teout fields link that start to the later stop, so only one toggle
' can run at a time. Text boxes and combos write straight into BarG3, and the AC gain button sends
' a hex byte as eight masked words over serial.
Partial Friend Class frm2xBarCalibration

    Private Sub tmrToggleGains_Tick(sender As Object, e As EventArgs) Handles tmrToggleGains.Tick
        Try
            ' The timer is switched off while the loop runs, because ControlledSleep blocks
            ' between writes and a tick must not start again mid-loop. It is switched back on only
            ' if chkToggleGain is still checked.
            tmrToggleGains.Enabled = False
            Dim tmp() As String
            Dim dly As Single = txtGainsDelay.Text
            ' For example, "0;3;7" with a delay of 100 gives three register writes, each followed
            ' by a sleep. An empty entry, as from a trailing ";", makes Short.Parse throw, and the
            ' timer then stays off.
            tmp = txtGains.Text.Split(";")
            For i As Int32 = 0 To UBound(tmp)
                BarG3.GainSetRegister(Short.Parse(tmp(i)))
                CStopWatchMM.ControlledSleep(dly, False)
            Next
            tmrToggleGains.Enabled = chkToggleGain.Checked
        Catch ex As Exception
            ExceptionHandler("ToggleGains ", ex, ErrModID)
        End Try
    End Sub

    Private Sub chkToggleELG_CheckedChanged(sender As Object, e As EventArgs) Handles chkToggleELG.CheckedChanged, chkToggleAux.CheckedChanged
        Dim Cnt As CheckBox = sender
        ' The Static local keeps the Timer between calls. Both check boxes share it because one
        ' handler serves both of them.
        Static tmrELGToggle As Timer
        If Cnt.Checked Then
            Try

                If Not Quasi.Start Then
                    gUserMsgBox("ToggleELGOutput: Click START first", MsgBoxStyle.OkOnly, "Quasi 97", 0)
                    Cnt.Checked = False
                    Exit Sub
                End If
                ' A non-null toggler means a toggle is already running. The sub exits here without
                ' unchecking the box.
                If toggler IsNot Nothing Then
                    gUserMsgBox("its already running", MsgBoxStyle.OkOnly, "Quasi 97", 0)
                    Exit Sub
                End If
                ' Tag -1 marks a timer that has not ticked yet. A non-numeric delay makes
                ' Integer.Parse throw, and the Catch below handles it.
                tmrELGToggle = New Timer With {.Tag = -1, .Interval = Integer.Parse(txtToggleELGDelay.Text), .Enabled = True}
                If Cnt Is chkToggleAux Then
                    teout = New EventHandler(AddressOf ToggleAuxOut)
                Else
                    teout = New EventHandler(AddressOf ToggleELGOut)
                End If
                AddHandler tmrELGToggle.Tick, teout
                toggler = Cnt
                ep1.SetError(Cnt, "Toggle ELG is in progress!")

            Catch ex As Exception
                ExceptionHandler("chkToggleELG", ex, ErrModID)
            End Try
        Else
            If tmrELGToggle IsNot Nothing Then
                If tmrELGToggle.Enabled Then
                    Cnt.Checked = False
                    ' Running the tick handler once with the box unchecked sends it down its stop
                    ' branch. That branch disables the timer, removes the handler, restores the
                    ' saved pins and clears toggler.
                    teout.Invoke(tmrELGToggle, Nothing)
                End If
            End If
        End If
    End Sub

    Private Sub ToggleELGOut(sender As Object, e As EventArgs)
        Static arr() As cls2xBarG3.eELGPins = {cls2xBarG3.eELGPins.none, cls2xBarG3.eELGPins.ELGA, cls2xBarG3.eELGPins.ELGB, cls2xBarG3.eELGPins.ELGC, cls2xBarG3.eELGPins.ELGD, cls2xBarG3.eELGPins.RD}
        Dim tmr1 As Timer = sender
        Static OldCFG As cls2xBarG3.eELGPins
        If toggler IsNot Nothing Then
            ' Unchecking the box or leaving START both stop the toggle.
            If Not toggler.Checked Or Not Quasi.Start Then
                tmr1.Enabled = False
                RemoveHandler tmr1.Tick, teout
                toggler.Checked = False
                toggler.Enabled = True
                ' This puts back the pin setting saved on the first tick.
                BarG3.ELGPins(cls2xBarG3.eDACCHAN.elg0) = OldCFG
                ep1.SetError(toggler, "")
                toggler = Nothing
            Else
                ' On the first tick the channel's current setting is saved so that stopping can
                ' restore it.
                If tmr1.Tag = -1 Then
                    OldCFG = BarG3.ELGPins(cls2xBarG3.eDACCHAN.elg0)
                    tmr1.Tag = 0
                End If
                ' Tag holds the last index used. From Tag 0 the ticks give 1 (ELGA), 2, 3, 4, 5
                ' (RD), and then 6 wraps to 0 (none), so the cycle is six steps long.
                Dim c As Short = tmr1.Tag + 1
                If c >= arr.Length Then c = 0
                BarG3.ELGPins(cls2xBarG3.eDACCHAN.elg0) = arr(c)
                ' Each channel's aux bias is read and written back, so its setter runs again after
                ' the pin change.
                BarG3.AuxBias(cls2xBarG3.eDACCHAN.elg0) = BarG3.AuxBias(cls2xBarG3.eDACCHAN.elg0)
                BarG3.AuxBias(cls2xBarG3.eDACCHAN.elg1) = BarG3.AuxBias(cls2xBarG3.eDACCHAN.elg1)
                tmr1.Tag = c
            End If
        End If
    End Sub

    Private Sub ToggleAuxOut(sender As Object, e As EventArgs)
        Static arr() As cls2xBarG3.eELGPins = {cls2xBarG3.eELGPins.none, cls2xBarG3.eELGPins.ELGA, cls2xBarG3.eELGPins.ELGB}
        Dim tmr1 As Timer = sender
        Static OldCFG As cls2xBarG3.eELGPins
        If toggler IsNot Nothing Then
            If Not toggler.Checked Or Not Quasi.Start Then
                tmr1.Enabled = False
                RemoveHandler tmr1.Tick, teout
                toggler.Checked = False
                toggler.Enabled = True
                BarG3.ELGPins(cls2xBarG3.eDACCHAN.dfh0) = OldCFG
                ep1.SetError(toggler, "")
                toggler = Nothing
            Else
                If tmr1.Tag = -1 Then
                    OldCFG = BarG3.ELGPins(cls2xBarG3.eDACCHAN.dfh0)
                    tmr1.Tag = 0
                End If
                ' Here the cycle has three steps: 1 (ELGA), 2 (ELGB), then 3 wraps to 0 (none).
                Dim c As Short = tmr1.Tag + 1
                If c >= arr.Length Then c = 0
                BarG3.ELGPins(cls2xBarG3.eDACCHAN.dfh0) = arr(c)
                ' The dfh0 and dfh1 bias setters run again after the pin change.
                BarG3.AuxBias(cls2xBarG3.eDACCHAN.dfh0) = BarG3.AuxBias(cls2xBarG3.eDACCHAN.dfh0)
                BarG3.AuxBias(cls2xBarG3.eDACCHAN.dfh1) = BarG3.AuxBias(cls2xBarG3.eDACCHAN.dfh1)
                tmr1.Tag = c
            End If
        End If
    End Sub

    Private Sub txtISOMeasGain_lostfocus(sender As Object, e As EventArgs) Handles txtISOMeasGain.LostFocus
        ' The value is stored in the entry of the shield selected in cmbShield. Choose the shield
        ' before editing this box.
        BarG3.ISOMeasureGain(cmbShield.SelectedIndex) = Single.Parse(txtISOMeasGain.Text)
    End Sub

    Private Sub txtISOMeasOffs_lostfocus(sender As Object, e As EventArgs) Handles txtISOMeasOffs.LostFocus
        BarG3.ISOMeasureOffset(cmbShield.SelectedIndex) = Single.Parse(txtISOMeasOffs.Text)
    End Sub

    Private Sub txtISOAmpOffs_lostfocus(sender As Object, e As EventArgs) Handles txtISOAmpOffs.LostFocus
        BarG3.ISOAmpOffset(cmbShield.SelectedIndex) = Single.Parse(txtISOAmpOffs.Text)
    End Sub

    Private Sub cmbSliderType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSliderType.SelectedIndexChanged
        ' The combo index is passed through as the slider mode. See the SliderTypes enum below.
        BarG3.SliderType = cmbSliderType.SelectedIndex
    End Sub

    Private Sub cmdSetACGain_Click(sender As Object, e As EventArgs) Handles cmdSetACGain.Click
        Dim board As Integer = 0
        Try
            ' The text is read as hex. For example, "A5" is 165.
            Dim gainMsb As Integer = Int16.Parse(txtACGain.Text, Globalization.NumberStyles.HexNumber)

            Dim gains(7) As Int16
            Dim mask As Integer = &H80

            ' Each word keeps its masked bit value, not 0 or 1. With A5 the words are &H80, 0,
            ' &H20, 0, 0, 4, 0, 1. Only the low eight bits are sent.
            For i As Integer = 0 To 7
                gains(i) = gainMsb And mask
                mask = mask >> 1
            Next
            ' Preset 29 + board is turned on before the write. The Finally turns it off again even
            ' if SerialWrite throws.
            BarG3.SerialComPreset(29 + board, True)
            Try
                CurHdw.SerialWrite(gains)
            Finally
                BarG3.SerialComPreset(29 + board, False)
            End Try

        Catch ex As Exception
            ExceptionHandler("setACGain", ex, ErrModID)
        End Try

    End Sub

    Private Sub chkToggleAux_CheckedChanged(sender As Object, e As EventArgs) Handles chkToggleAux.CheckedChanged

    End Sub

    Private Sub TabPage2_Click(sender As Object, e As EventArgs) Handles TabPage2.Click

    End Sub

    Private Sub cmbManual_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbManual.SelectedIndexChanged

    End Sub


    Private Class eADC
        ''' <summary>
        ''' These fields describe one ADC channel: its gain selection, reference, and linear gain
        ''' and offset, with the last voltage read.
        ''' </summary>
        Public Property channel As Byte = 0
        Public Property gainsel As Byte = 0
        Public Property refvoltage As Byte = 0
        Public Property Gain As Single = 1
        Public Property Offs As Single = 0
        Public Property currentvoltage As Single = 0

    End Class

    Private Class eDAC
        ''' <summary>
        ''' The DAC's range label, with its gain and offset. Gain defaults to 1 and offset to 0.
        ''' </summary>
        Public Property Range As String = ""
        Public Property Gain As Single = 1.0
        Public Property Offs As Single = 0
        Public Sub New(Rng As String)
            Range = Rng
        End Sub

    End Class

    Private Class ERegs
        ''' <summary>
        ''' One register bit: its name, whether it can be written and read, and the register address
        ''' and mask.
        ''' </summary>
        Public Property BitName As String = ""
        Public Property WR As Boolean
        Public Property RD As Boolean
        Public Property RegAddr As Short
        Public Property BitMask As Integer
        Public Sub New(btName As String)
            BitName = btName
        End Sub
    End Class

    Private Class eWrCal
        Public Property CH As Byte
        Public Property CFG As String = ""
        Public Property CalA As Single
        Public Property CalB As Single
        Public Property CalC As Single
        Public Property LastValue As Single
        Public Sub New()
        End Sub
        ''' <summary>
        ''' lCH is narrowed to Byte, so a value outside 0 to 255 throws OverflowException.
        ''' </summary>
        Public Sub New(lCH As Short, lCFG As String, A As Single, B As Single, C As Single)
            CH = lCH
            CFG = lCFG
            CalA = A
            CalB = B
            CalC = C
        End Sub

    End Class

    Private Class eWrCalVals
        Public Sub New()
        End Sub
        Public Property TargetRes As Single

        ''' <summary>
        ''' AllVals(3) holds four elements, indexed 0 to 3.
        ''' </summary>
        Public AllVals(3) As Single
    End Class

    'writer calibration polynomial term (WriteCalibrationFactor Npolynom): CalA, CalB, CalC
    Private Enum RefType As Short
        RESREF = 0
        RESNEG = 1
        RESPOS = 2
    End Enum

    'BarG3.SliderType values (cls2xBarG3.SliderMode)
    Private Enum SliderTypes As Short
        DN = cls2xBarG3.SliderMode.DOWN
        UP = cls2xBarG3.SliderMode.UP
    End Enum

    'bias mode argument of AuxBiasDACGain/Offs: -1 uses the channel's current mode
    Private Enum eSIGN As Short
        dummy = -1
    End Enum

    'bar interface EEPROM fields of the test reference sources, 0 = 2 V, 1 = 200 mV, 2 = 20 mV
    Private Enum eEETypes As Short
        eeEE2XBARREFSRC0POS = 7
        eeEE2XBARREFSRC0NEG = 8
        eeEE2XBARREFSRC1POS = 9
        eeEE2XBARREFSRC1NEG = 10
        eeEE2XBARREFSRC2POS = 11
        eeEE2XBARREFSRC2NEG = 12
    End Enum

    'the same fields named by the source that the reference measurement writes
    Private Enum eEEnum As Short
        ''' <summary>
        ''' Each POS/NEG pair shares one source index. The GAIN_2 entries map to fields 7 and 8,
        ''' GAIN_1 to 9 and 10, and DIRECT to 11 and 12.
        ''' </summary>
        eTEST_REF_GAIN_2 = eEETypes.eeEE2XBARREFSRC0POS
        eTEST_REF_NEG_GAIN_2 = eEETypes.eeEE2XBARREFSRC0NEG
        eTEST_REF_GAIN_1 = eEETypes.eeEE2XBARREFSRC1POS
        eTEST_REF_NEG_GAIN_1 = eEETypes.eeEE2XBARREFSRC1NEG
        eTEST_REF_DIRECT = eEETypes.eeEE2XBARREFSRC2POS
        eTEST_REF_NEG_DIRECT = eEETypes.eeEE2XBARREFSRC2NEG
    End Enum

End Class
