Option Explicit On

Imports System.Math
''' <summary>
''' Provides access to basic waveform generation and manipulation methods
''' The methods are independent of each other and should be used for basic test and 
''' simulation requirementss. Note that the entire waveform data must be passed every
''' time a method is called and so performance may be of issue. 
''' </summary>
Public Class CWAnalysis


#Region "Enumerations"
#Region "FFT Window types"

    ''' <summary>
    ''' These numeric values go unchanged to the DSP control as its window selector in ScaledWindow.
    ''' Reordering or renumbering members changes which window is applied.
    ''' </summary>
    Enum WindowType As Short
        Uniform = 0
        Hanning
        Hamming
        BlackmanHarris
        ExactBlackman
        Blackman
        Flattop
        FourTermBlackmanHarris
        SevenTermBlackmanHarris
        ' Names the spectrum tests use for the same windows.
        None = Uniform
        HANN_2P = Hanning
    End Enum
#End Region
#Region "Auto and Cross-Power spectrum calculation"
    ''' <summary>
    ''' This enum and the two below are passed unchanged to the control in SpectrumUnitConversion,
    ''' so their numeric values must stay as they are.
    ''' </summary>
    Public Enum eSpectType As Byte
        Power = 0
        Amplitude = 1
        Gain = 2
        ' Names the spectrum tests use. Both pass an averaged auto power spectrum (Vrms^2 per bin;
        ' they scale it by 1e6 for nV units and take RMS as the root of its sum), so both are Power.
        FREQUENCY_SPECTRUM = Power
        AmplitudeSpectrum = Power
    End Enum

    Public Enum eScaleMode As Byte
        Linear = 0
        dB = 1
        dBm = 2
        RMSScale = Linear
    End Enum

    Public Enum eDispUnit As Byte
        Vrms = 0
        Vpk
        Vrms2
        Vpk2
        Vrmsperhz
        vpeakperhz
        vrms2perhz
        Vpk2perHz
        uV = Vrms
    End Enum
#End Region
#End Region

#Region "Waveform generators"
    ''' <summary>
    ''' Returns a triangle wave defined by its Amplitude and frequency
    ''' </summary>
    ''' <param name="nsamples">Number of samples</param>
    ''' <param name="Amp">Amplitude of the triangular wave Peak-Peak/2, for a wave with peak at +1 and trough at -1, Amp = 1, also the magnitude of the ac garin for the spectrum plot</param>
    ''' <param name="Freq">Triangle wave frequency</param>
    ''' <param name="phase">Optional initial phase</param>
    ''' <returns>Array of double value containing the triangle wave</returns>
    Function TriangleWave(ByVal nsamples As Integer, ByVal Amp As Double, ByVal Freq As Double, _
                   ByRef phase As Double) As Double()

        ' Freq is in cycles per sample and phase is in degrees. On return the caller's phase holds
        ' the phase of the last sample, not the next one: 4 samples at Freq 0.25 from phase 0
        ' leave phase at 270. With nsamples 0 the array is empty and phase is unchanged.
        Dim VBuf() As Double
        Dim initialp As Double, i As Integer

        ' The start value is kept here because phase itself is overwritten inside the loop.
        initialp = phase
        ReDim VBuf(0 To nsamples - 1)
        'Convert normalized frequency to degrees

        Freq = Freq * 360

        For i = 0 To UBound(VBuf)
            ' Each phase is computed from the start value rather than accumulated, so rounding
            ' does not build up over long buffers.
            phase = initialp + Freq * i
            VBuf(i) = Amp * Tri(phase)
        Next i

        Return VBuf
    End Function
    ''' <summary>
    ''' Piecewise linear with a period of 360 degrees. It is 0 at 0 and 180, +1 at 90 and -1 at 270.
    ''' For example, 45 and 135 both give 0.5.
    ''' </summary>
    Private Function Tri(ByVal p As Double) As Double
        'Returns the triangle wave amplitude for the input angle p (degrees)
        p = p Mod 360
        If p < 0 Then p = p + 360

        If p >= 0 And p < 90 Then ' 0-90deg
            Return 2 * p / 180
        ElseIf p >= 90 And p < 270 Then '90-270 deg
            Return 2 * (1 - p / 180)
        Else ' 270-360 deg
            Return 2 * (p / 180 - 2)
        End If

    End Function
    ''' <summary>
    ''' Returns a sine wave defined byits Amplitude and frequency
    ''' </summary>
    ''' <param name="nsamples">Number of samples</param>
    ''' <param name="Amp">Amplitude of the sin wave peak</param>
    ''' <param name="Freq">Sine wave frequency</param>
    ''' <param name="phase">Optional initial phase</param>
    ''' <returns>Array of double value containing the sine wave</returns>
    Function SineWave(ByVal nsamples As Integer, ByVal Amp As Double, ByVal Freq As Double, _
                    ByRef phase As Double) As Double()

        ' Freq is in cycles per sample and phase is the start angle in degrees. Freq 0.25 gives 90
        ' degrees per sample, so from phase 0 the samples are about 0, Amp, 0, -Amp. On return
        ' phase holds the phase of the next sample.
        Dim VBuf() As Double
        Dim angle As Double
        Dim deg2rad As Double
        Dim i As Integer

        ReDim VBuf(0 To nsamples - 1)
        ' Equals pi/180.
        deg2rad = 0.0174532925199433 'Convert degrees to radians
        Freq = Freq * 360

        For i = 0 To UBound(VBuf)
            angle = deg2rad * (phase + Freq * i)
            VBuf(i) = Amp * Sin(angle)
        Next i
        phase = phase + Freq * nsamples


        Return VBuf
    End Function
#End Region

#Region "Array manipulations"
    ''' <summary>
    ''' Converts a volt buffer to scan volts using the specified slope and offset
    ''' </summary>
    ''' <param name="src">The source voltage array</param>
    ''' <param name="sl">The slope required</param>
    ''' <param name="offs">The offset required</param>
    ''' <returns>Returns an array with dimension same as the source array containing the result of
    ''' V0 = V * Slope + offset
    ''' </returns>
    Function LinEvArray(ByVal src() As Single, ByVal sl As Double, ByVal offs As Double) As Single()
        ' Each element is computed in Double and narrowed to Single on assignment. An empty src
        ' gives an empty result.
        Dim ReturnVar() As Single
        Dim counter As Integer
        ReDim ReturnVar(0 To UBound(src))
        For counter = 0 To UBound(src)
            ReturnVar(counter) = (src(counter)) * sl + offs
        Next
        Return ReturnVar

    End Function


    ''' <summary>
    ''' Converts a volt buffer to scan volts using the specified slope and offset
    ''' </summary>
    ''' <param name="src">The source voltage array</param>
    ''' <param name="sl">The slope required</param>
    ''' <param name="offs">The offset required</param>
    ''' <returns>Returns an array with dimension same as the source array containing the result of
    ''' V0 = V * Slope + offset
    ''' </returns>
    Function LinEvArray(ByVal src() As Double, ByVal sl As Double, ByVal offs As Double) As Double()
        Dim ReturnVar() As Double
        Dim counter As Integer
        ReDim ReturnVar(0 To UBound(src))
        For counter = 0 To UBound(src)
            ReturnVar(counter) = (src(counter)) * sl + offs
        Next
        Return ReturnVar

    End Function
    ''' <summary>
    ''' Adds two arrays together
    ''' </summary>
    ''' <param name="a1">Array 1</param>
    ''' <param name="a2">Array 2</param>
    ''' <returns>Return an array with dimension same as the first array containing a1 + a2</returns>
    Function AddArray(ByVal a1() As Single, ByVal a2() As Single) As Single()
        Dim ReturnVar() As Single
        Dim counter As Integer
        ' The length comes from a1 only. a2 must have at least as many elements or an
        ' IndexOutOfRangeException is thrown, and any extra elements of a2 are ignored.
        ReDim ReturnVar(0 To UBound(a1))
        For counter = 0 To UBound(ReturnVar)
            ReturnVar(counter) = a1(counter) + a2(counter)
        Next
        Return ReturnVar
    End Function

    ''' <summary>
    ''' Adds two arrays together
    ''' </summary>
    ''' <param name="a1">Array 1</param>
    ''' <param name="a2">Array 2</param>
    ''' <returns>Return an array with dimension same as the first array containing a1 + a2</returns>
    Function AddArray(ByVal a1() As Double, ByVal a2() As Double) As Double()
        Dim ReturnVar() As Double
        Dim counter As Integer
        ' Same length rule as the Single overload.
        ReDim ReturnVar(0 To UBound(a1))
        For counter = 0 To UBound(ReturnVar)
            ReturnVar(counter) = a1(counter) + a2(counter)
        Next
        Return ReturnVar
    End Function

    ''' <summary>
    ''' Subtract a2 from a1
    ''' </summary>
    ''' <param name="a1">Array 1</param>
    ''' <param name="a2">Array 2</param>
    ''' <returns>Returns array with dimensions same as a1 containing elements a1(i) - a2(i)</returns>
    Function SubArray(ByVal a1() As Double, ByVal a2() As Double) As Double()
        Dim ReturnVar() As Double
        Dim counter As Integer
        ' Same length rule: the result is as long as a1, and a2 must be at least that long.
        ReDim ReturnVar(0 To UBound(a1))
        For counter = 0 To UBound(ReturnVar)
            ReturnVar(counter) = a1(counter) - a2(counter)
        Next
        Return ReturnVar
    End Function

    ''' <summary>
    ''' Reverses a one dimensional array
    ''' </summary>
    ''' <param name="arr">Array to be reversed</param>
    ''' <returns>Array with same dimensions containing reversed elements</returns>
    Function Reverse1D(ByVal arr() As Double) As Double()
        Dim counter As Integer, ctr As Integer, ReturnVar() As Double
        ' ctr walks down from the last index while counter walks up, so {1, 2, 3} becomes {3, 2,
        ' 1}.
        ctr = UBound(arr)
        ReDim ReturnVar(0 To UBound(arr))
        For counter = 0 To UBound(arr)
            ReturnVar(ctr) = arr(counter)
            ctr = ctr - 1
        Next
        Return ReturnVar
    End Function

    ''' <summary>
    ''' Returns numElements from an array beginning from fridx
    ''' </summary>
    ''' <param name="arr">Array to subset</param>
    ''' <param name="fridx">Starting index</param>
    ''' <param name="numElements">Number of elements</param>
    ''' <returns>Returns subset of elements</returns>
    Function Subset1D(ByVal arr() As Single, ByVal fridx As Integer, ByVal numElements As Integer) As Single()
        Dim ctr As Integer, Counter As Integer, ReturnVar() As Single

        ctr = 0
        ' fridx + numElements - 1 must not exceed UBound(arr) or an IndexOutOfRangeException is
        ' thrown. numElements 0 returns an empty array. For example, fridx 2 with numElements 3
        ' copies arr(2) through arr(4).
        ReDim ReturnVar(0 To numElements - 1)
        For counter = fridx To (fridx + numElements - 1)
            ReturnVar(ctr) = arr(counter)
            ctr = ctr + 1
        Next
        Return ReturnVar
    End Function

    ''' <summary>
    ''' Returns numElements from an array beginning from fridx
    ''' </summary>
    ''' <param name="arr">Array to subset</param>
    ''' <param name="fridx">Starting index</param>
    ''' <param name="numElements">Number of elements</param>
    ''' <returns>Returns subset of elements</returns>
    Function Subset1D(ByVal arr() As Double, ByVal fridx As Integer, ByVal numElements As Integer) As Double()

        Dim ctr As Integer, Counter As Integer, ReturnVar() As Double

        ctr = 0
        ' Same bounds rule as the Single overload.
        ReDim ReturnVar(0 To numElements - 1)
        For counter = fridx To (fridx + numElements - 1)
            ReturnVar(ctr) = arr(counter)
            ctr = ctr + 1
        Next
        Return ReturnVar
    End Function
#End Region

#Region "Statistics"
    ''' <summary>
    ''' Computes the RMS of a data set
    ''' </summary>
    ''' <param name="Y">Array of voltages</param>
    ''' <returns>The true RMS value of array y</returns>
    Function RMS(ByVal Y() As Single) As Single
        ' The statistics control is given a Double copy. Single values are widened element by
        ' element, and the caller's array itself is never passed to it.
        Dim y1(UBound(Y)) As Double
        Array.Copy(Y, y1, Y.Length)

        ' The control returns an Object, and Return converts it to Single.
        Return gfr.CWStat1.RMS(y1)
    End Function
    ''' <summary>
    ''' Computes the RMS of a data set
    ''' </summary>
    ''' <param name="Y">Array of voltages</param>
    ''' <returns>The true RMS value of array y</returns>
    Function RMS(ByVal Y() As Double) As Double
        ' A copy is passed here too, so Y itself is not handed to the control.
        Dim y1(UBound(Y)) As Double
        Array.Copy(Y, y1, Y.Length)

        Return gfr.CWStat1.RMS(y1)
    End Function
    ''' <summary>
    ''' Set all elements of the array to the same value
    ''' </summary>
    ''' <param name="Arr">Array to be assigned same level</param>
    ''' <param name="lev">Level</param>
    Sub SetArray(ByRef Arr() As Double, ByVal lev As Double)
        Dim counter As Integer
        ' Fills the caller's array in place. Its length is unchanged, and an empty array is left
        ' as it is.
        For counter = 0 To UBound(Arr)
            Arr(counter) = lev
        Next
    End Sub
    ''' <summary>
    ''' Compute absolute value of an array
    ''' </summary>
    ''' <param name="var">Input array</param>
    ''' <returns>Absolute value of input array</returns>
    Function AbsArray(ByRef var() As Double) As Double()
        Dim counter As Integer, ReturnVar() As Double
        ReDim ReturnVar(0 To UBound(var))
        For counter = 0 To UBound(var)
            ReturnVar(counter) = Abs(var(counter))
        Next
        Return ReturnVar
    End Function

    ''' <summary>
    ''' Compute absolute value of an array
    ''' </summary>
    ''' <param name="var">Input array</param>
    ''' <returns>Absolute value of input array</returns>
    Function AbsArray(ByRef var() As Single) As Single()
        Dim counter As Integer, ReturnVar() As Single
        ReDim ReturnVar(0 To UBound(var))
        For counter = 0 To UBound(var)
            ReturnVar(counter) = Abs(var(counter))
        Next
        Return ReturnVar
    End Function

    ''' <summary>
    ''' Sum all the elements of an array
    ''' </summary>
    ''' <param name="var">Array to be summed</param>
    ''' <returns>Sum of all elements</returns>
    Function SumArray(ByVal var() As Double) As Double
        Dim counter As Integer
        Dim sum As Double
        Try
            sum = 0
            ' Any exception, including one from a Nothing array, returns 0. That is the same
            ' result as an empty array or a true zero sum.
            For counter = 0 To UBound(var)
                sum = sum + var(counter)
            Next
            Return sum
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Sum all the elements of an Single precision array
    ''' </summary>
    ''' <param name="var">Array to be summed</param>
    ''' <returns>Sum of all elements</returns>
    Function SumArray(ByVal var() As Single) As Double
        Dim counter As Integer
        ' The sum is kept in Single and only widened to Double on return, so its precision is that
        ' of Single.
        Dim sum As Single
        Try
            sum = 0
            For counter = 0 To UBound(var)
                sum = sum + var(counter)
            Next
            Return sum
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the Max and min values in a data set
    ''' </summary>
    ''' <param name="dar">Input data array</param>
    ''' <param name="VMax">Maximum voltage</param>
    ''' <param name="imax">Maximum value index</param>
    ''' <param name="vMin">Minimum voltage</param>
    ''' <param name="imin">Minimum value index</param>
    ''' <param name="startIdx">Optional start index for search</param>
    ''' <param name="stopidx">Optional stop index for search</param>
    Sub MaxMin1D(ByVal dar() As Single, ByRef VMax As Double, ByRef imax As Integer, ByRef vMin As Double, ByRef imin As Integer, Optional ByVal startIdx As Integer = 0, Optional ByVal stopidx As Integer = -1)

        ' A stopidx of -1, the default, means search to the last element. The returned indexes are
        ' positions in dar, not offsets from startIdx. An empty array throws
        ' IndexOutOfRangeException at the reads after the loop.
        If stopidx = -1 Then
            stopidx = UBound(dar)
        End If
        ' On ties, imax keeps the first index of the largest value. imin starts at stopidx, so it
        ' stays there if dar(stopidx) equals the minimum; otherwise it ends at the first index of
        ' the minimum. So {0, 3, 0} gives imin 2, while {0, 0, 3} gives imin 0.
        imax = startIdx
        imin = stopidx

        For counter As Integer = startIdx To stopidx
            If dar(counter) > dar(imax) Then
                imax = counter
            End If
            If dar(counter) < dar(imin) Then
                imin = counter
            End If
        Next counter
        VMax = dar(imax)
        vMin = dar(imin)
    End Sub
    ''' <summary>
    ''' Returns the Max and min values in a data set
    ''' </summary>
    ''' <param name="dar">Input data array</param>
    ''' <param name="VMax">Maximum voltage</param>
    ''' <param name="imax">Maximum value index</param>
    ''' <param name="vMin">Minimum voltage</param>
    ''' <param name="imin">Minimum value index</param>
    ''' <param name="startIdx">Optional start index for search</param>
    ''' <param name="stopidx">Optional stop index for search</param>
    Sub MaxMin1D(ByVal dar() As Double, ByRef VMax As Double, ByRef imax As Integer, ByRef vMin As Double, ByRef imin As Integer, Optional ByVal startIdx As Integer = 0, Optional ByVal stopidx As Integer = -1)
        ' Same defaults and tie rules as the Single overload.
        If stopidx = -1 Then
            stopidx = UBound(dar)
        End If
        imax = startIdx
        imin = stopidx
        For counter As Integer = startIdx To stopidx
            If dar(counter) > dar(imax) Then
                imax = counter
            End If
            If dar(counter) < dar(imin) Then
                imin = counter
            End If
        Next counter
        VMax = dar(imax)
        vMin = dar(imin)
    End Sub

    ''' <summary>
    ''' Compute the average and standard deviation of a data set
    ''' </summary>
    ''' <param name="RawData">The input data array</param>
    ''' <param name="Avg">The average voltage value</param>
    ''' <param name="Std">The standard deviation</param>
    Sub StdDev(ByVal RawData() As Double, ByRef Avg As Double, ByRef Std As Double)
        ' The control writes the mean and deviation back through these Object holders, which are
        ' converted to Double on assignment.
        Dim mn As Object, stdv As Object
        mn = Nothing : stdv = Nothing
        gfr.CWStat1.StdDev(RawData, mn, stdv)
        Avg = mn
        Std = stdv
    End Sub

#End Region

#Region "Waveform windowing"
    ''' <summary>
    ''' Scales data in applying the appropriate window for FFT and computes coherent gain and ENBW
    ''' </summary>
    ''' <param name="voltbuf">Data array</param>
    ''' <param name="WindowType">Window type</param>
    ''' <param name="VBuf_Out">Input data array scaled with the window</param>
    ''' <param name="ENBW">Equivalent noise BW of the selected window with respect to a rectangular window of the same width as the data window</param>
    ''' <param name="CoherentGain">Gain associated with the window with respect to the rectangular window for the same window width</param>
    Sub ScaledWindow(ByVal voltbuf() As Double, ByVal WindowType As WindowType, ByRef VBuf_Out() As Double, ByRef ENBW As Double, ByRef CoherentGain As Double)

        ' The control's fourth output goes to ENBW and its fifth to CoherentGain. These are the
        ' values SpectrumUnitConversion takes. VBuf_Out is cleared first, so any array passed in
        ' is dropped and the result is only what the control writes back.
        Dim vg As Object, vb As Object

        vg = Nothing : vb = Nothing : VBuf_Out = Nothing
        gfr.CWDSP1.ScaledWindow(voltbuf, WindowType, VBuf_Out, vb, vg)
        CoherentGain = vg
        ENBW = vb
    End Sub

#End Region

#Region "Spectrum computation"
    ''' <summary>
    ''' Compute autopower spectrum of a windowed real data array
    ''' </summary>
    ''' <param name="VBufScaled">The windowed data array</param>
    ''' <param name="dt">The data sample interval</param>
    ''' <param name="Spectrum">Spectrum array</param>
    ''' <param name="dF">Frequency spacing between frequency bins</param>
    Sub AutoPowerSpectrum(ByVal VBufScaled() As Double, ByVal dt As Double, ByRef Spectrum() As Double, ByRef dF As Double)
        ' VBufScaled should already be windowed, for example VBuf_Out from ScaledWindow. For N
        ' samples at interval dt the bin spacing is 1/(N*dt): 1000 samples at 0.001 give 1.
        Dim frq As Object
        frq = Nothing : Spectrum = Nothing
        gfr.CWDSP1.AutoPowerSpectrum(VBufScaled, dt, Spectrum, frq)
        dF = frq
    End Sub

    ''' <summary>
    ''' Convert autopwer spectrum to desired scaled and units
    ''' </summary>
    ''' <param name="SpectrumTot">Spectrum to be converted</param>
    ''' <param name="SpectrumType">Type of the spectrum of the input</param>
    ''' <param name="ScalingMode">Linear or dB</param>
    ''' <param name="DisplayUnit">Displayunit Volts, volts peak, volts peak2, volts rms2 and if spectral density, volts^2 per Hz etc.</param>
    ''' <param name="dF">Frequency spacing between frequency bins</param>
    ''' <param name="ENBW">Equivalent rectangular bandwith of the noise equivalent to the selected window</param>
    ''' <param name="CohGain">Coherent gain of rectangular window of the same width as the window width</param>
    ''' <param name="ConvertedSpectrum">The converted spectrum</param>
    Sub SpectrumUnitConversion(ByVal SpectrumTot() As Double, ByVal SpectrumType As eSpectType, ByVal ScalingMode As eScaleMode, ByVal DisplayUnit As eDispUnit, ByVal dF As Double, ByVal ENBW As Double, ByVal CohGain As Double, ByRef ConvertedSpectrum() As Double)

        ' dF should come from AutoPowerSpectrum, and ENBW and CohGain from ScaledWindow with the
        ' same window. ConvertedSpectrum is cleared first, so an array passed in is not reused.
        ConvertedSpectrum = Nothing
        gfr.CWDSP1.SpectrumUnitConversion(SpectrumTot, SpectrumType, ScalingMode, DisplayUnit, dF, ENBW, CohGain, ConvertedSpectrum)
    End Sub


#End Region

#Region "Statistics"
    ''' <summary>
    ''' Passes the value straight through to the statistics control.
    ''' </summary>
    Function NDist(ByVal vs As Double) As Double
        Return gfr.CWStat1.NDist(vs)
    End Function


    ''' <summary>
    ''' The control's result is converted to Single on return.
    ''' </summary>
    Function NDist(ByVal vs As Single) As Single
        Return gfr.CWStat1.NDist(vs)
    End Function

#End Region

End Class
