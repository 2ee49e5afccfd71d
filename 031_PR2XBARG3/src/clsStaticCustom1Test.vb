' Runs a two-pass measurement across the ELG A and B channels of the 2xBar G3 board and reports
' three derived resistances. Execute first records the board's mux, gain, ELG pin and aux bias
' settings. It then calls DoExecute twice, swapping the bias and ground channels; each call routes
' a channel through ELGMux, biases it at 1 mA, and takes low-gain reads on it and then on the
' other channel. The four voltages feed the Custom R1 to R3 formulas, and the recorded settings
' are written back in Finally. Initialize registers the three resistance results.
Imports Quasi97

<System.Runtime.InteropServices.ComVisible(True)>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)>
Partial Public Class clsStaticCustom1Test
    Implements PreampBaseNET.iPreampTest

    ''' <summary>
    ''' Fixed by the constructor and only exposed through the read-only ID property, which also tags
    ''' errors raised from Execute.
    ''' </summary>
    Private mvarID As String
    Public ReadOnly Property ID As String Implements PreampBaseNET.iPreampTest.ID
        Get
            Return mvarID
        End Get
    End Property

    Public Sub New()
        mvarID = "Custom1 Test"
    End Sub


    ''' <summary>
    ''' Logical channel selector; ELGMux has a case for every member, so its ByRef outputs are
    ''' always assigned.
    ''' </summary>
    Private Enum eChnlTypes As Byte
        reader14 = 0
        reader16 = 1
        aux = 2
        elga = 3
        elgb = 4
        elgc = 5
        elgd = 6
    End Enum
    ''' <summary>
    ''' Maps a logical channel to the ELG pin and mux address the caller applies. For some channels
    ''' it also changes board state directly, which Execute records beforehand and restores.
    ''' </summary>
    Private Sub ELGMux(ByVal nChnl As eChnlTypes, ByRef elgp As cls2xBarG3.eELGPins, ByRef mAddr As Short)
        Dim q2 As cls2xBarG3
        q2 = QST.Barx2G3Parameters
        Select Case nChnl
            Case eChnlTypes.aux
                elgp = cls2xBarG3.eELGPins.pinA_TGL
                mAddr = cls2xBarG3.MUXCOMBO.DFH4PT
            Case eChnlTypes.elga
                elgp = cls2xBarG3.eELGPins.pinA_TGL
                mAddr = cls2xBarG3.MUXCOMBO.ELGA4PT
            Case eChnlTypes.elgb
                elgp = cls2xBarG3.eELGPins.pinB_TGH
                mAddr = cls2xBarG3.MUXCOMBO.ELGb4PT
            Case eChnlTypes.elgc
                elgp = cls2xBarG3.eELGPins.pinC_TSH
                mAddr = cls2xBarG3.MUXCOMBO.ELGC4PT
            Case eChnlTypes.elgd
                elgp = cls2xBarG3.eELGPins.pinD_TSL
                mAddr = cls2xBarG3.MUXCOMBO.ELGD4Pt
                ' Only the elgd case touches ISOMuxAddr, which is why Execute saves and restores
                ' it.
                q2.ISOMuxAddr = 48
            Case eChnlTypes.reader14, eChnlTypes.reader16
                elgp = cls2xBarG3.eELGPins.pinNC_REV
                ' A SliderType of 1 selects rdup; any other value selects rddown.
                mAddr = IIf(q2.SliderType = 1, cls2xBarG3.MUXCOMBO.rdup, cls2xBarG3.MUXCOMBO.rddown)
                q2.DeviceType = 0
        End Select
        q2 = Nothing
    End Sub
    ''' <summary>
    ''' Takes two low-gain reads on one route. voltA is read with bias applied on biasChnl. voltB is
    ''' read after the ELG pin and mux are switched to gndChnl, without changing the bias.
    ''' </summary>
    Private Sub DoExecute(ByRef curhdw As QST2001Plus, ByVal biasmA As Single, ByVal average As Short, ByVal biasChnl As eChnlTypes, ByVal gndChnl As eChnlTypes, ByRef voltA As Single, ByRef voltB As Single)
        Dim biasN As cls2xBarG3.eDACCHAN
        Dim gndN As cls2xBarG3.eDACCHAN
        Dim gndELGp As cls2xBarG3.eELGPins
        Dim mAddr As Short

        Dim q2 As cls2xBarG3
        q2 = QST.Barx2G3Parameters
        ChannelSetup(curhdw, biasChnl, biasN, gndN)
        ELGMux(biasChnl, gndELGp, mAddr)
        q2.MuxAddr = mAddr
        ' lowgain read of one channel in read mode
        Dim am As Single() = New Single(1) {}
        ' The low bit picks which slot of the channel pair gets the current. For example, an odd
        ' biasN gives am(1)=biasmA and am(0)=0, so its partner is driven with zero.
        Dim idx As Short = biasN And &H1S
        am(idx) = biasmA
        q2.SafeSwitch(biasN, gndELGp, cls2xBarG3.EAuxMode.aux6mA, am(0), am(1), 1)
        q2.AuxBiasOnInReadMode(biasN) = 1
        voltA = curhdw.HReadLoGain(curhdw.MRChannel, average, 0)

        ' now negate the bias on the other channel and read it in direct mode
        Dim savedDirectMode As Boolean = q2.DirectMode
        Try
            ' This overwrites biasN with gndChnl's DAC channel, so the ELGPins write below targets
            ' the ground channel, not the biased one.
            ChannelSetup(curhdw, gndChnl, biasN, gndN)
            ' DirectMode is forced on only while the pin and mux change, and is restored even if
            ' they throw. The second read runs under the restored mode.
            q2.DirectMode = True
            ELGMux(gndChnl, gndELGp, mAddr)
            q2.ELGPins(biasN) = gndELGp
            q2.MuxAddr = mAddr
        Finally
            q2.DirectMode = savedDirectMode
        End Try
        voltB = curhdw.HReadLoGain(curhdw.MRChannel, average, 0)

        q2 = Nothing
    End Sub

    Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
        'this sub is called to perform the measurements
        Dim average As Short
        average = test.Average
        Dim savedFloatUnselected As Boolean
        Dim savedStart As Boolean
        ' In each saved array, index 0 holds elga state and index 1 holds elgb state.
        Dim savedELGPins(0 To 1) As cls2xBarG3.eELGPins
        Dim savedAuxMode(0 To 1) As cls2xBarG3.EAuxMode
        Dim savedAuxBias(0 To 1, 0 To 1) As Single
        Dim savedAuxEnable(0 To 1) As Short
        Dim savedAuxOnInRead(0 To 1) As Short
        Dim savedMuxAddr, savedGainSelect As Short
        Dim savedIsoMuxAddr, savedDeviceType As Short
        Dim bsw, bchw, abbsw, abachw As cls2xBarG3.eDACCHAN
        Dim va, vareturn, vb, vbreturn As Single
        Dim saved As Boolean = False
        Dim q2 As cls2xBarG3
        Dim curhdw As Object
        curhdw = QST.QSTHardware
        q2 = QST.Barx2G3Parameters
        Try
            ChannelSetup(curhdw, eChnlTypes.elga, bsw, bchw)
            ChannelSetup(curhdw, eChnlTypes.elgb, abbsw, abachw)
            savedMuxAddr = q2.MuxAddr
            savedGainSelect = q2.ResistanceGainSelect
            savedIsoMuxAddr = q2.ISOMuxAddr
            savedDeviceType = q2.DeviceType
            savedELGPins(0) = q2.ELGPins(bsw)
            savedELGPins(1) = q2.ELGPins(abbsw)

            Dim cnst As cls2xBarG3.eDACCHAN
            ' Clearing the low bit gives the even member of the pair, so both bias values are
            ' captured. For example, channel 5 gives 4, and channels 4 and 5 are saved.
            cnst = bsw And Not &H1S
            savedAuxBias(0, 0) = q2.AuxBias(cnst)
            savedAuxBias(0, 1) = q2.AuxBias(CType(cnst + 1, cls2xBarG3.eDACCHAN))
            cnst = abbsw And Not &H1S
            savedAuxBias(1, 0) = q2.AuxBias(cnst)
            savedAuxBias(1, 1) = q2.AuxBias(CType(cnst + 1, cls2xBarG3.eDACCHAN))

            savedAuxMode(0) = q2.AuxBiasMode(bsw)
            savedAuxMode(1) = q2.AuxBiasMode(abbsw)

            savedAuxEnable(0) = q2.AuxBiasEnable(bsw)
            savedAuxEnable(1) = q2.AuxBiasEnable(abbsw)
            ' determine if read bias is on before or after
            savedAuxOnInRead(0) = q2.AuxBiasOnInReadMode(bsw)
            savedAuxOnInRead(1) = q2.AuxBiasOnInReadMode(abbsw)

            savedStart = QST.QuasiParameters.Start
            savedFloatUnselected = QST.SystemParameters.FloatUnselectedChannels
            ' Set only after every value is captured, so Finally never writes back defaults for
            ' settings that were never read.
            saved = True
            q2.ResistanceGainSelect = 3 'both high and low gain elgs on, so both bias's and reads cause the same input voltage
            QST.SystemParameters.FloatUnselectedChannels = True
            If savedStart Then QST.QuasiParameters.Start = True
            ' we need 1mA
            DoExecute(curhdw, 1, average, eChnlTypes.elga, eChnlTypes.elgb, va, vb)
            DoExecute(curhdw, 1, average, eChnlTypes.elgb, eChnlTypes.elga, vareturn, vbreturn)

            Dim Custom1 As Single
            test.colResults.item(1).AddResult("VoltAA", va, 1)
            test.colResults.item(1).AddResult("VoltAB", vb, 1)
            test.colResults.item(1).AddResult("VoltBB", vareturn, 1)
            test.colResults.item(1).AddResult("VoltBA", vbreturn, 1)
            ' calculate usefull
            If vb <> 0 Then
                ' Example: va=0.5, vb=0.2, vareturn=0.4, vbreturn=0.1. This gives
                ' (0.2-0.02)/0.0002 = 900, which then gives R2 = 900*0.1/0.3 = 300 and R3 =
                ' 900*0.2/0.3 = 600.
                Custom1 = (vareturn * va - vb * vbreturn) / (vb * 0.001F)
            Else
                Custom1 = Single.NaN
            End If
            Dim Custom2 As Single

            test.colResults.item(1).AddResult("Custom R1 (Ohm)", Custom1, 1)
            Dim den As Single
            den = vareturn - vbreturn
            ' R2 and R3 become NaN when their denominator is zero or R1 is already NaN.
            If den <> 0 AndAlso Not Single.IsNaN(Custom1) Then
                Custom2 = Custom1 * vbreturn / den
            Else
                Custom2 = Single.NaN
            End If
            test.colResults.item(1).AddResult("Custom R2 (Ohm)", Custom2, 1)
            Dim Custom3 As Single
            den = va - vb
            If den <> 0 AndAlso Not Single.IsNaN(Custom1) Then
                Custom3 = Custom1 * vb / den
            Else
                Custom3 = Single.NaN
            End If
            test.colResults.item(1).AddResult("Custom R3 (Ohm)", Custom3, 1)

        Catch ex As Exception
            ' Results not yet added at the point of failure are simply missing; the board is still
            ' restored in Finally.
            ExceptionHandler("Execute", ex, ID)
        Finally
            If saved Then
                QST.SystemParameters.FloatUnselectedChannels = savedFloatUnselected
                ' Start is only written when its value differs from the saved one.
                If savedStart <> QST.QuasiParameters.Start Then QST.QuasiParameters.Start = savedStart
                q2.DeviceType = savedDeviceType
                q2.ISOMuxAddr = savedIsoMuxAddr
                q2.ResistanceGainSelect = savedGainSelect
                q2.MuxAddr = savedMuxAddr
                q2.SafeSwitch(bsw, savedELGPins(0), savedAuxMode(0), savedAuxBias(0, 0), savedAuxBias(0, 1), savedAuxEnable(0))
                q2.AuxBiasOnInReadMode(bsw) = savedAuxOnInRead(0)
                ' When both ELG channels resolve to the same DAC channel, one restore covers both.
                If bsw <> abbsw Then
                    q2.SafeSwitch(abbsw, savedELGPins(1), savedAuxMode(1), savedAuxBias(1, 0), savedAuxBias(1, 1), savedAuxEnable(1))
                    q2.AuxBiasOnInReadMode(abbsw) = savedAuxOnInRead(1)
                End If
            End If
        End Try
        q2 = Nothing
    End Sub
    Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
        'this sub is called when the test is initialized.
        ' generally this is when the test result is being setup (registered)
        ' note: when writing results from the initialize function
        ' flag the implicit register/write result process to be active
        Dim implregison As Boolean
        ' The flag is set on just while the results are registered, and the caller's value is put
        ' back afterwards.
        implregison = test.ImplicitRegHdResultsNow
        test.ImplicitRegHdResultsNow = True
        test.RegisterResult("Custom R1 (Ohm)")
        test.RegisterResult("Custom R2 (Ohm)")
        test.RegisterResult("Custom R3 (Ohm)")

        test.ImplicitRegHdResultsNow = implregison
    End Sub

End Class
