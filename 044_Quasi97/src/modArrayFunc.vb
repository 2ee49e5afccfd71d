''' <summary>
''' Provides element-wise helpers for Double arrays: sampled triangle and sine waves, scaling with
''' an offset, adding, subtracting, reversing, slicing, filling, absolute values, summing and
''' locating extremes. The functions that produce arrays build new ones and leave their inputs
''' unchanged, while SetArray fills its argument in place. Both wave generators take a start phase
''' in degrees and write a phase back through their ByRef argument.
''' </summary>
Module modArrayFunc
    Public Function TriangleWave(ByVal nsamples As Integer, ByVal Amp As Double, ByVal Freq As Double, ByRef phase As Double) As Double()
        Dim tr(nsamples - 1) As Double, samplesPeriod As Double
        Dim firstphase As Double = phase

        ' Freq is in cycles per sample; multiplied by 360 it becomes degrees per sample, so Freq
        ' 0.01 steps 3.6 degrees and gives a 100-sample period.
        Freq = Freq * 360
        For i = 0 To UBound(tr)
            samplesPeriod = firstphase + Freq * i
            ' Because phase is overwritten on every iteration, on return it holds the phase of the
            ' last sample written, not the one after it.
            phase = samplesPeriod
            tr(i) = Amp * Tri(samplesPeriod)
        Next
        Return tr
    End Function
    ''' <summary>
    ''' Maps a phase in degrees to a unit triangle: rising 0 to 1 over 0–90, falling 1 to -1 over
    ''' 90–270 and rising -1 to 0 over 270–360; for example 45 gives 0.5, 180 gives 0 and 300 gives
    ''' about -0.667.
    ''' </summary>
    Private Function Tri(ByVal p As Double) As Double
        p = p Mod (360)
        ' Mod keeps the sign of the dividend, so negative phases are shifted into 0–360; for
        ' example -90 becomes 270.
        If p < 0 Then p = p + 360
        If p >= 0 And p < 90 Then
            Return (2 * p / 180)
        ElseIf p >= 90 And p < 270 Then
            Return (2 * (1 - p / 180))
        Else
            Return (2 * (p / 180 - 2))
        End If
    End Function
    Public Function SineWave(ByVal nsamples As Integer, ByVal Amp As Double, ByVal Freq As Double, ByRef phase As Double) As Double()
        ' phase in degree
        Const rad2deg As Double = 0.017453292519943278

        Dim sx(nsamples - 1) As Double, samplesPeriod As Double

        Freq = Freq * 360
        For i = 0 To UBound(sx)
            ' The constant converts the degree phase to radians for Math.Sin.
            samplesPeriod = rad2deg * (phase + Freq * i)
            sx(i) = Amp * Math.Sin(samplesPeriod)
        Next
        ' Advances phase to the sample just after the last one, so passing it back into the next
        ' call continues the sine with no repeated point.
        phase = phase + Freq * nsamples
        Return sx
    End Function
    Public Function LinEvArray(ByVal src() As Double, ByVal sl As Double, ByVal offs As Double) As Double()
        Dim ev(UBound(src)) As Double
        For i = 0 To UBound(src)
            ev(i) = src(i) * sl + offs
        Next
        Return ev
    End Function
    Public Function AddArray(ByVal a1() As Double, ByVal a2() As Double) As Double()
        ' The result length follows a1; a2 must have at least as many elements or an index
        ' exception is thrown.
        Dim dbr(UBound(a1)) As Double
        For i = 0 To UBound(dbr)
            dbr(i) = (a1(i) + a2(i))
        Next
        Return dbr
    End Function
    Public Function SubArray(ByVal a1() As Double, ByVal a2() As Double) As Double()
        Dim dbr(UBound(a1)) As Double
        For i = 0 To UBound(dbr)
            dbr(i) = (a1(i) - a2(i))
        Next
        Return dbr
    End Function

    Public Function Reverse1D(ByVal arr() As Double) As Double()
        Dim ii As Integer = UBound(arr)
        Dim res(UBound(arr)) As Double
        For i = 0 To UBound(arr)
            res(ii) = arr(i)
            ii -= 1
        Next
        Return res
    End Function

    Public Function Subset1D(ByVal arr() As Double, ByVal fridx As Integer, ByVal numElements As Integer) As Double()
        ' A numElements of zero gives an empty array; the range fridx to fridx + numElements - 1
        ' must lie inside arr.
        Dim res(numElements - 1) As Double
        Dim jj As Integer = 0
        For idx As Integer = fridx To fridx + numElements - 1
            res(jj) = arr(idx)
            jj += 1
        Next idx
        Return res
    End Function

    Public Sub SetArray(ByRef Arr() As Double, ByVal lev As Double)
        For i = 0 To UBound(Arr)
            Arr(i) = lev
        Next
    End Sub
    Public Function AbsArray(ByRef var() As Double) As Double()
        Dim outarr(UBound(var)) As Double
        For i = 0 To UBound(var)
            outarr(i) = Math.Abs(var(i))
        Next
        Return outarr
    End Function
    Public Function SumArray(ByVal var() As Double) As Double
        Try
            Dim s As Double = 0
            For i = 0 To UBound(var)
                s += var(i)
            Next
            Return s
        Catch ex As Exception
            Return 0
        End Try

    End Function

    Public Sub MaxMin1D( _
   ByVal dar() As Double, _
   ByRef VMax As Double, ByRef imax As Integer, _
   ByRef vMin As Double, ByRef imin As Integer, _
   Optional ByVal startIdx As Integer = 0, Optional ByVal stopidx As Integer = -1)

        '------------------------------------------------------------
        ' Proc:     MaxMin1D
        ' Returns:  Max & its index and min & its index
        ' Parms:    (i) dar     = 1D matrix to search
        '           (o) VMax    = value of max
        '           (o) imax=  index of max
        '           (o) vMin    = value of min
        '           (o) imin  = index of min
        '------------------------------------------------------------
        If stopidx = -1 Then stopidx = UBound(dar)
        ' A stopidx of -1 means the whole array. The max starts at the first index and the min at
        ' the last, and both comparisons are strict, so ties keep the earliest maximum and a
        ' minimum equal to the value at stopidx leaves imin there.
        imax = startIdx
        imin = stopidx

        For i As Integer = startIdx To stopidx
            If dar(i) > dar(imax) Then imax = i
            If dar(i) < dar(imin) Then imin = i
        Next i
        VMax = dar(imax)
        vMin = dar(imin)

    End Sub

End Module
