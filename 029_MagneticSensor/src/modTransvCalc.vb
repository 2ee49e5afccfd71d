' Derives parameters from sweep data, where field values are paired with forward and reverse
' readings, and posts each figure as a named result through clsResultsDefinition.AddUserResult
' (CalcHsf can use AddNativeResult instead). The small classes, each with a shared instance, hold
' the label texts that the routines post under. Most Calc routines parse a comma-separated FuncArg
' into a field window, usually centred on SwCenter or an offset argument, and find the window ends
' with BinarySearch. They then fit, scan or interpolate the readings inside that window. Several
' routines first flatten the buffers with ConvertTC_2Dto1D and read the result as two halves,
' indexing the second half by an offset or by its mirrored index. CalcSttparams instead rebuilds
' an out-and-back loop from rslt.Data, and most of the array helpers at the end serve it.
Option Explicit On 

Module modTransvCalc
    ''' <summary>
    ''' Passed to ExceptionHandler together with the routine name. Every Calc routine except
    ''' CalcPeakAveraging catches its exceptions there instead of letting them reach the caller, so
    ''' any results posted before a failure stay in rslt.
    ''' </summary>
    Private Const ErrModID As String = "modTransvCalc: "


    ''' <summary>
    ''' Each field holds one result label text; GurAtTest is the shared instance through which the
    ''' labels are read.
    ''' </summary>
    Public Class urAtTest
        Public PkPk As String = "PkPk"
        Public Min As String = "Min"
        Public Max As String = "Max"
        Public Hyst As String = "Hyst."
        Public HystP As String = "Hyst. (%)"
        Public AsymPerc As String = "Asym (%)"
        Public BJ As String = "Barkh. Jump"
        Public BJPerc As String = "Barkh. Jump (%)"
        Public BJAt As String = "Barkh. Jump at (Oe)"
        Public drr As String = "Delta R/R (%)"
    End Class
    Public GurAtTest As New urAtTest

    ''' <summary>
    ''' Labels posted by CalcHSat: one figure for each branch, one for their mean, and the fit
    ''' quality.
    ''' </summary>
    Public Class urHSAT
        Public HSATFor As String = "HSat Forw (Oe)"
        Public HSATRev As String = "HSat Rev (Oe)"
        Public HSATAvg As String = "HSat Avg (Oe)"
        Public HSATfit As String = "HSat Avg Fit"
    End Class
    Public gurHSAT As New urHSAT

    ''' <summary>
    ''' Labels posted by calcAmpAt for the two branches at the positive and negative ends of its
    ''' window.
    ''' </summary>
    Public Class urAmpat
        Public AmpFPos As String = "F Pos Amp"
        Public AmpFNeg As String = "F Neg Amp"
        Public AmpRPos As String = "R Pos Amp"
        Public AmpRNeg As String = "R Neg Amp"
    End Class
    Public gurAmpat As New urAmpat

    ''' <summary>
    ''' Labels posted by CalcHCMax: the largest gap and the field where it occurs.
    ''' </summary>
    Public Class urHCMax
        Public HcMax As String = "HcMax (Oe)"
        Public HcMaxAt As String = "HcMax at (Oe)"
    End Class
    Public gurHCMax As New urHCMax

    ''' <summary>
    ''' Labels posted by CalcSlope.
    ''' </summary>
    Public Class urSlope
        Public Lin As String = "Linearity"
        Public Slope As String = "Slope"
        Public uSlope As String = "uSlope"
        Public SlpDev As String = "Slope Dev"
        Public SlpDevAt As String = "Slope Dev at (Oe)"
    End Class
    Public gurSlope As New urSlope

    ''' <summary>
    ''' Labels posted by CalcMaxSlope: one maximum and one minimum per sweep direction, each with
    ''' the window centre where it occurred.
    ''' </summary>
    Public Class URMaxSlope
        Public MaxForwSlope As String = "Max Forw Slope"
        Public MaxForwSlopeat As String = "Max Forw Slope at (Oe)"
        Public MaxRevSlope As String = "Max Rev Slope"
        Public MaxRevSlopeat As String = "Max Rev Slope at (Oe)"
        Public MinForwSlope As String = "Min Forw Slope"
        Public MinForwSlopeAt As String = "Min Forw Slope at (Oe)"
        Public MinRevSlope As String = "Min Rev Slope"
        Public MinRevSlopeAt As String = "Min Rev Slope at (Oe)"
    End Class
    Public gUrMaxSlope As New URMaxSlope

    ''' <summary>
    ''' Labels posted by CalcCycleRep, once per result id.
    ''' </summary>
    Public Class UrCycleRep
        Public MaxVarFWD As String = "Max Var Forw"
        Public MaxVarFWDAt As String = "Max Var Forw at (Oe)"
        Public MaxVarRev As String = "Max Var Rev"
        Public MaxVarRevAt As String = "Max Var Rev at (Oe)"
    End Class
    Public gurCycleRep As New UrCycleRep
    ''' <summary>
    ''' Labels posted by CalcHsf; its NTres flag decides whether the same texts go to native or to
    ''' user results.
    ''' </summary>
    Public Class urHSF
        Public forw As String = "Hsf Forw (Oe)"
        Public Rev As String = "Hsf Rev (Oe)"
        Public Avg As String = "Hsf Avg (Oe)"
    End Class
    Public gurHSF As New urHSF

    ''' <summary>
    ''' Labels posted by CalcFieldParams.
    ''' </summary>
    Public Class urFieldParams
        Public Hoffs As String = "Hoffs (Oe)"
        Public Hc As String = "Hc (Oe)"
    End Class
    Public gurFieldParams As New urFieldParams

    ''' <summary>
    ''' Labels for CalcSttparams, which posts every one of them except iBias and res.
    ''' </summary>
    Public Class urSTTParams
        Public iBias As String = "I Bias (uA)"
        Public res As String = "Resistance (Ohm)"
        Public Rl As String = "Rl (Ohm)"
        Public Rh As String = "Rh (Ohm)"
        Public hl As String = "Hl (Oe)"
        Public hh As String = "Hh (Oe)"
        Public hoffs As String = "Hoffs (Oe)"
        Public hc As String = "Hc (Oe)"
        Public tmr As String = "TMR"
        Public pkpkasym As String = "Pk-Pk Asym (%)"
        Public hystperc As String = "Hysteresis (%)"
        Public bjfwdat As String = "Barkh. Jump Fwd At (Oe)"
        Public bjrevat As String = "Barkh. Jump Rev At (Oe)"

        Public min As String = "Min (Ohm)"
        Public max As String = "Max (Ohm)"
        Public pkpk As String = "Pk-Pk Amp (Ohm)"
        Public hyst As String = "Hysteresis (Ohm*Oe)"
        Public bjfwd As String = "Barkh. Jump Fwd (Ohm)"
        Public bjrev As String = "Barkh. Jump Rev (Ohm)"
        Public slope As String = "Slope (Ohm/Oe)"

        Public Rlatzero As String = "Rl_at 0 Oe_(Ohm)"
        Public Rhatzero As String = "Rh_at 0 Oe_(Ohm)"
        Public hlatzero As String = "Hl_at 0 Oe_(Oe)"
        Public hhatzero As String = "Hh_at 0 Oe_(Oe)"
        Public hoffsatzero As String = "Hoffs_at 0 Oe_(Oe)"
        Public hcatzero As String = "Hc_at 0 Oe_ (Oe)"
        Public tmratzero As String = "TMR_at 0 Oe"
    End Class

    Public gurSTTParams As New urSTTParams

    ''' <summary>
    ''' Finds, over a field window, the largest spread between the reading columns of dtTable, once
    ''' for the first half of the rows and once for the second half. Column 0 holds the field and
    ''' columns 1 onward hold readings. The rows are copied into plain arrays so the scans do not go
    ''' back through DataRow.
    ''' </summary>
    Public Sub CalcCycleRep(ByRef Func As String, ByRef FuncArg As String, ByRef usrPrefix As String, ByRef dtTable As DataTable, ByRef ResultDefs As clsResultsDefinition, ByVal SwCenter As Single, ByRef rslt As Quasi97.ResultNet)
        Dim r As Integer
        Dim c As Integer
        Dim c2 As Integer
        Dim k As Integer
        Dim j As Integer
        Dim p1 As Double
        Dim p2 As Double
        Dim stra() As String
        Dim cId As Short
        Dim reps As Integer
        Dim varLen As Integer
        Dim rngStartEndNdx(1) As Integer
        Dim rngStopEndNdx(1) As Integer
        Dim avrs() As Double
        Dim hc(,) As Double
        Dim MaxVar As Double
        Dim maxVarAt As Double


        Try

            ' avrs holds column 0 for BinarySearch and hc is a full copy of the table. Each cell
            ' is converted by assignment to Double, so a DBNull cell raises an exception and the
            ' routine ends in the Catch.
            ReDim avrs(dtTable.Rows.Count - 1)
            ReDim hc(avrs.GetUpperBound(0), dtTable.Columns.Count - 1)

            Dim dr As DataRow
            For r = 0 To dtTable.Rows.Count - 1
                dr = dtTable.Rows(r)
                For c = 0 To dtTable.Columns.Count - 1
                    hc(r, c) = dr(c)
                Next
                avrs(r) = dr(0)
            Next

            ' reps is the last index of the first half: 202 rows give reps 100, and the second
            ' half then starts at row 101.
            reps = avrs.Length \ 2 - 1
            ' Without a numeric FuncArg the window spans the whole first half. Otherwise the first
            ' comma field gives the lower end as -|a|, pushed down to -10 if it is higher (so 5
            ' becomes -10). The optional second field gives the upper end and defaults to the same
            ' magnitude. Both ends are then shifted by SwCenter. Example: "50,30" with SwCenter 2
            ' gives -48 to 32.
            If Not Double.TryParse(FuncArg, p1) Then
                p1 = avrs(0)
                p2 = avrs(reps)
            Else
                stra = FuncArg.Split(",")
                p1 = -Math.Abs(myVal(stra(0)))
                If p1 > -10.0# Then p1 = -10.0#

                If stra.GetUpperBound(0) > 0 Then
                    p2 = Math.Abs(myVal(stra(1)))
                Else
                    p2 = Math.Abs(p1)
                End If
                p1 += SwCenter
                p2 += SwCenter
            End If
            rngStartEndNdx(0) = BinarySearch(avrs, p1, reps, 0)
            rngStopEndNdx(0) = BinarySearch(avrs, p2, reps, 0)
            ' The second-half window reuses the first-half indices shifted by reps + 1.
            rngStartEndNdx(1) = reps + 1 + rngStartEndNdx(0)
            rngStopEndNdx(1) = reps + 1 + rngStopEndNdx(0)
            varLen = rngStopEndNdx(0) - rngStartEndNdx(0) + 1

            ' For each row, c2 and k track the columns holding the highest and lowest reading from
            ' column 1 onward, and their difference is the spread at that field. Example: readings
            ' 2.0, 2.5 and 1.8 give a spread of 0.7. Because MaxVar starts at 0, a window of
            ' all-equal rows leaves the location at 0.
            For r = rngStartEndNdx(0) To rngStopEndNdx(0)
                c2 = 1
                k = 1
                For c = 2 To dtTable.Columns.Count - 1
                    If hc(r, c) > hc(r, c2) Then
                        c2 = c
                    End If
                    If hc(r, c) < hc(r, k) Then
                        k = c
                    End If
                Next
                If Math.Abs(hc(r, c2) - hc(r, k)) > MaxVar Then
                    MaxVar = Math.Abs(hc(r, c2) - hc(r, k))
                    maxVarAt = hc(r, 0)
                End If
            Next
            ' One pair of results is posted for every two data columns, with cId counting 1, 2 and
            ' so on, and every pair carries the same overall maximum. A field column plus four
            ' reading columns posts cId 1 and 2.
            cId = 1
            For c = 1 To dtTable.Columns.Count - 1 Step 2
                ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurCycleRep.MaxVarFWD, Math.Round(MaxVar, 3), cId, True)
                ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurCycleRep.MaxVarFWDAt, Math.Round(maxVarAt, 1), cId, True)
                cId += 1
            Next

            ' MaxVar is cleared for the second scan, but maxVarAt keeps the first-half location
            ' until a second-half spread above zero replaces it.
            MaxVar = 0.0#
            For r = rngStartEndNdx(1) To rngStopEndNdx(1)
                Dim dr2 As DataRow = dtTable.Rows(r)
                c2 = 1
                k = 1
                For c = 2 To dtTable.Columns.Count - 1
                    If hc(r, c) > hc(r, c2) Then
                        c2 = c
                    End If
                    If hc(r, c) < hc(r, k) Then
                        k = c
                    End If
                Next
                If Math.Abs(hc(r, c2) - hc(r, k)) > MaxVar Then
                    MaxVar = Math.Abs(hc(r, c2) - hc(r, k))
                    maxVarAt = hc(r, 0)
                End If
            Next
            cId = 1
            For c = 1 To dtTable.Columns.Count - 1 Step 2
                ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurCycleRep.MaxVarRev, Math.Round(MaxVar, 3), cId, True)
                ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurCycleRep.MaxVarRevAt, Math.Round(maxVarAt, 1), cId, True)
                cId += 1
            Next

        Catch ex As Exception
            ExceptionHandler("CalcCycleRep", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Slides a window of width hW in steps of hs across the span from -|a| to +|a| about SwCenter.
    ''' For each window and each sweep direction it fits a straight line to the readings inside,
    ''' then posts the steepest and shallowest slopes with the mid-field of their window. FuncArg
    ''' needs at least three comma fields (half-span, width, step); with fewer, the routine returns
    ''' without posting anything.
    ''' </summary>
    Public Sub CalcMaxSlope(ByRef Func As String, ByRef FuncArg As String, ByRef usrPrefix As String, ByRef fBuf2() As Double, ByRef vbuf2(,) As Double, ByVal cycleNum As Short, ByRef ResultDefs As clsResultsDefinition, ByVal SwCenter As Single, ByRef rslt As Quasi97.ResultNet)
        Dim r As Integer
        Dim p As Integer
        Dim rngStartEndNdx(1) As Integer
        Dim rngStopEndNdx(1) As Integer
        Dim k As Integer
        Dim varLen As Integer

        Dim slopeF() As Double
        Dim slopeFR() As Double
        Dim slopeR() As Double
        Dim slopeRR() As Double
        Dim hmid As Double

        Dim slope As Double
        Dim slopeErr As Double
        Dim hBegin As Double
        Dim hEnd As Double
        Dim hW As Double
        Dim hs As Double

        Dim strs() As String
        Dim reps As Integer

        Dim maxSlope(1) As Double
        Dim minSlope(1) As Double
        Dim maxSlopeAt(1) As Double
        Dim minSlopeAt(1) As Double

        Dim hc() As Double = Nothing
        Dim fb() As Double = Nothing

        Try
            ConvertTC_2Dto1D(fBuf2, vbuf2, hc, fb)

            ' The flattened arrays are read as two halves; reps is the last index of the first
            ' half.
            reps = hc.Length \ 2 - 1
            strs = FuncArg.Split(",")
            If strs.GetUpperBound(0) < 2 Then Exit Sub

            hBegin = -Math.Abs(myVal(strs(0)))
            hEnd = Math.Abs(myVal(strs(0)))
            hW = Math.Abs(myVal(strs(1)))
            hs = Math.Abs(myVal(strs(2)))

            hBegin += SwCenter
            hEnd += SwCenter
            ' Each window is copied into these buffers, which can hold up to reps points; the fit
            ' reads only the first p of them.
            ReDim slopeF(reps - 1), slopeFR(slopeF.GetUpperBound(0)), slopeR(reps - 1), slopeRR(slopeR.GetUpperBound(0))

            k = 0
            ' The body runs at least once and repeats while the next window still ends at or below
            ' hEnd. Example: "100,20,10" with SwCenter 0 fits windows -100..-80, then -90..-70,
            ' and so on up to 80..100, nineteen in all.
            Do
                rngStartEndNdx(0) = BinarySearch(hc, hBegin + k * hs, reps, 0)
                rngStopEndNdx(0) = BinarySearch(hc, (hBegin + k * hs) + hW, reps, 0)
                varLen = rngStopEndNdx(0) - rngStartEndNdx(0) + 1

                p = 0
                For r = rngStartEndNdx(0) To rngStopEndNdx(0)
                    slopeF(p) = hc(r)
                    slopeFR(p) = fb(r)
                    p += 1
                Next
                ' A fit needs at least two points, and p - 1 is passed as the last filled index.
                ' hmid averages the end fields actually found in hc, not the requested limits.
                If p >= 2 Then
                    hmid = (hc(rngStartEndNdx(0)) + hc(rngStopEndNdx(0))) / 2
                    Quasi97.regress.RegressionLin2(slopeF, slopeFR, CShort(p - 1), 0.0#, slope, slopeErr)
                    ' The k = 0 test seeds both extremes from the first window, so a negative
                    ' slope can still be the maximum. If that window has fewer than two points,
                    ' the extremes start from 0 instead.
                    If slope < minSlope(0) Or k = 0 Then
                        minSlope(0) = slope
                        minSlopeAt(0) = hmid
                    End If
                    If slope > maxSlope(0) Or k = 0 Then
                        maxSlope(0) = slope
                        maxSlopeAt(0) = hmid
                    End If
                End If

                ' The reverse window takes the forward indices shifted by reps + 1 and is copied
                ' from its high index downward.
                rngStartEndNdx(1) = reps + 1 + rngStartEndNdx(0)
                rngStopEndNdx(1) = reps + 1 + rngStopEndNdx(0)
                p = 0
                For r = rngStopEndNdx(1) To rngStartEndNdx(1) Step -1
                    slopeR(p) = hc(r)
                    slopeRR(p) = fb(r)
                    p += 1
                Next
                If p >= 2 Then
                    hmid = (hc(rngStartEndNdx(1)) + hc(rngStopEndNdx(1))) / 2
                    Quasi97.regress.RegressionLin2(slopeR, slopeRR, CShort(p - 1), 0.0#, slope, slopeErr)
                    If slope < minSlope(1) Or k = 0 Then
                        minSlope(1) = slope
                        minSlopeAt(1) = hmid
                    End If
                    If slope > maxSlope(1) Or k = 0 Then
                        maxSlope(1) = slope
                        maxSlopeAt(1) = hmid
                    End If
                End If
                k += 1
            Loop While hBegin + (k * hs) + hW <= hEnd
            ' The slopes and their locations are posted unrounded under cycleNum.
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gUrMaxSlope.MaxForwSlope, maxSlope(0), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gUrMaxSlope.MaxForwSlopeat, maxSlopeAt(0), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gUrMaxSlope.MinForwSlope, minSlope(0), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gUrMaxSlope.MinForwSlopeAt, minSlopeAt(0), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gUrMaxSlope.MaxRevSlope, maxSlope(1), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gUrMaxSlope.MaxRevSlopeat, maxSlopeAt(1), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gUrMaxSlope.MinRevSlope, minSlope(1), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gUrMaxSlope.MinRevSlopeAt, minSlopeAt(1), cycleNum, True)
        Catch ex As Exception
            ExceptionHandler("CalcMaxSlope", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Fits a line to the mean of the two branches over a field window. It posts the slope, the
    ''' slope times 1e6, the square of the fit's third output as linearity, and the largest distance
    ''' of either branch from the line with the field where it occurs.
    ''' </summary>
    Public Sub CalcSlope(ByRef Func As String, ByRef FuncArg As String, ByRef usrPrefix As String, ByRef fBuf2() As Double, ByRef vbuf2(,) As Double, ByVal cycleNum As Short, ByRef ResultDefs As clsResultsDefinition, ByVal SwCenter As Single, ByVal Hoffs As Single, ByRef rslt As Quasi97.ResultNet)
        Dim r As Integer
        Dim varLen As Integer
        Dim Hc(), fb1() As Double
        Dim intercept As Double
        Dim slope As Double
        Dim slopeErr As Double


        Dim strs() As String
        Dim startNdx As Integer
        Dim stopNdx As Integer
        Dim p1 As Double
        Dim p2 As Double
        Dim SlpDev As Double
        Dim slpDevAt As Double
        Dim slpVal As Double

        Try
            Dim hoffs2 As Double
            ' An empty FuncArg uses the whole field array. Otherwise the fields are low, high and
            ' an optional centre: low is -|a|, no higher than -10, and high defaults to |low|. A
            ' numeric third field sets the centre, and "HOFFS" in any case selects Hoffs. Any
            ' other third-field text leaves the centre at 0, because the failed TryParse writes 0
            ' into hoffs2. Example: "40,60,HOFFS" with Hoffs 5 gives -35 to 65.
            If FuncArg.Length = 0 Then
                p1 = fBuf2(0)
                p2 = fBuf2(fBuf2.GetUpperBound(0))
            Else
                hoffs2 = SwCenter
                strs = FuncArg.Split(",")
                p1 = -Math.Abs(myVal(strs(0)))
                If p1 > -10.0# Then p1 = -10.0#
                If strs.Length > 1 Then
                    p2 = Math.Abs(myVal(strs(1)))
                Else
                    p2 = Math.Abs(p1)
                End If
                If strs.Length > 2 Then
                    If Double.TryParse(strs(2), hoffs2) Then
                        hoffs2 = myVal(strs(2))
                    Else
                        If strs(2).ToUpper() = "HOFFS" Then
                            hoffs2 = Hoffs
                        End If
                    End If
                End If
                p1 += hoffs2
                p2 += hoffs2
            End If
            startNdx = BinarySearch(fBuf2, p1, -1, 0)
            stopNdx = BinarySearch(fBuf2, p2, -1, 0)

            ' One entry per index from startNdx to stopNdx; fb1 is the mean of vbuf2 columns 0 and
            ' 1 at that field.
            ReDim Hc(stopNdx - startNdx + 1 - 1), fb1(Hc.GetUpperBound(0))
            varLen = 0
            For r = startNdx To stopNdx
                Hc(varLen) = fBuf2(r)
                fb1(varLen) = (vbuf2(r, 0) + vbuf2(r, 1)) / 2
                varLen += 1
            Next
            ' The upper bound goes in as the count argument, the same convention as p - 1 in
            ' CalcMaxSlope.
            Quasi97.regress.RegressionLin2(Hc, fb1, Hc.GetUpperBound(0), intercept, slope, slopeErr)

            ' Each branch, not their mean, is compared with the fitted line, so branches that open
            ' apart show a deviation even when their mean is straight. Only a strictly larger
            ' deviation moves slpDevAt, so the earliest point of the maximum is reported.
            SlpDev = 0.0#
            For r = startNdx To stopNdx
                slpVal = fBuf2(r) * slope + intercept
                If Math.Abs(vbuf2(r, 0) - slpVal) > SlpDev Then
                    SlpDev = Math.Abs(vbuf2(r, 0) - slpVal)
                    slpDevAt = fBuf2(r)
                End If
                If Math.Abs(vbuf2(r, 1) - slpVal) > SlpDev Then
                    SlpDev = Math.Abs(vbuf2(r, 1) - slpVal)
                    slpDevAt = fBuf2(r)
                End If
            Next

            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSlope.Slope, slope, cycleNum, True)
            ' uSlope rescales by 1e6: a slope of 0.0025 posts as 2500.
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSlope.uSlope, slope * 1000000.0#, cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSlope.Lin, Math.Round(slopeErr ^ 2, 2), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSlope.SlpDev, Math.Round(SlpDev, 2), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSlope.SlpDevAt, Math.Round(slpDevAt, 2), cycleNum, True)
        Catch ex As Exception
            ExceptionHandler("CalcSlope", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Measures the largest horizontal gap between the two branches inside a field window. For each
    ''' forward point it finds where the reverse branch reaches the same reading, interpolates the
    ''' field there, and compares that with the forward point's field. The window is parsed as in
    ''' CalcCycleRep.
    ''' </summary>
    Public Sub CalcHCMax(ByRef Func As String, ByRef FuncArg As String, ByRef usrPrefix As String, ByRef fBuf2() As Double, ByRef vbuf2(,) As Double, ByVal cycleNum As Short, ByRef ResultDefs As clsResultsDefinition, ByVal SwCenter As Single, ByRef rslt As Quasi97.ResultNet)
        Dim r As Integer
        Dim varLen As Integer 'range len
        Dim ax1() As Double
        Dim inRange() As Double
        Dim p1 As Double
        Dim p2 As Double
        Dim stra() As String
        Dim reps As Integer
        Dim rngStartEndNdx(1) As Integer
        Dim rngStopEndNdx(1) As Integer
        Dim HCup() As Double
        Dim i As Integer
        Dim sgnCur As Integer
        Dim sameSign As Integer
        Dim slope As Double
        Dim hcx As Double
        Dim hcFlat As Double
        Dim hInterp As Double
        Dim MaxVar As Double
        Dim fb() As Double = Nothing
        Dim hc() As Double = Nothing

        Try
            ConvertTC_2Dto1D(fBuf2, vbuf2, hc, fb)

            reps = (hc.GetUpperBound(0) + 1) \ 2 - 1

            If Not Double.TryParse(FuncArg, p1) Then
                p1 = hc(0)
                p2 = hc(reps)
            Else
                stra = FuncArg.Split(",")
                p1 = -Math.Abs(myVal(stra(0)))
                If p1 > -10.0# Then p1 = -10.0#
                If stra.GetUpperBound(0) > 0 Then
                    p2 = Math.Abs(myVal(stra(1)))
                Else
                    p2 = Math.Abs(p1)
                End If
                p1 += SwCenter
                p2 += SwCenter
            End If
            rngStartEndNdx(0) = BinarySearch(hc, p1, reps, 0)
            rngStopEndNdx(0) = BinarySearch(hc, p2, reps, 0)
            rngStartEndNdx(1) = reps + 1 + rngStartEndNdx(0)
            rngStopEndNdx(1) = reps + 1 + rngStopEndNdx(0)

            ' HCup is the second half of fb read from its last entry backward, so HCup(i) is
            ' paired with the first-half field hc(i).
            ReDim inRange(rngStopEndNdx(0) - rngStartEndNdx(0) + 1 - 1), ax1(inRange.GetUpperBound(0)), HCup(reps - 1)
            varLen = 0
            For r = rngStartEndNdx(0) To rngStopEndNdx(0)
                inRange(varLen) = hc(r)
                ax1(varLen) = fb(r)
                varLen += 1
            Next
            For r = 0 To HCup.GetUpperBound(0)
                HCup(r) = fb(fb.GetUpperBound(0) - r)
            Next
            ' sgnCur stays 0, so every search scans from the start of HCup.
            sgnCur = 0
            hcx = 0.0#
            ' The inner loop stops at the first segment whose two ends lie on opposite sides of
            ' the forward reading. If no segment does, the For leaves i one past its limit, so the
            ' last segment of HCup is used and the field is extrapolated from it.
            For r = 0 To ax1.GetUpperBound(0)
                For i = sgnCur To HCup.GetUpperBound(0) - 2
                    If Sign(ax1(r) - HCup(i)) <> Sign(ax1(r) - HCup(i + 1)) Then Exit For
                Next
                ' A flat segment would divide by zero, so the field at its start is used instead.
                ' Otherwise the field is interpolated: hc 10 and 12 with HCup 1.0 and 2.0 and a
                ' reading of 1.5 give a slope of 2 and a field of 11.
                If HCup(i) = HCup(i + 1) Then
                    hcFlat = hc(i)
                    hInterp = hcFlat
                Else
                    slope = (hc(i + 1) - hc(i)) / (HCup(i + 1) - HCup(i))
                    hInterp = hc(i) + slope * (ax1(r) - HCup(i))
                End If
                ' hcx keeps the largest absolute gap and MaxVar the forward field where it
                ' occurred. Both start at 0 and are posted unrounded.
                If Math.Abs(hInterp - inRange(r)) > hcx Then
                    hcx = Math.Abs(hInterp - inRange(r))
                    MaxVar = inRange(r)
                End If
            Next
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurHCMax.HcMax, hcx, cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurHCMax.HcMaxAt, MaxVar, cycleNum, True)
        Catch ex As Exception
            ExceptionHandler("CalcHCMax", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Estimates one figure each for the forward branch, the mirrored reverse branch and their
    ''' mean. It fits a line to ln((v - min) / (max - v)) for each reading against twice the field's
    ''' offset from a centre. The hc argument supplies only that centre, taken as the mean of its
    ''' first two entries.
    ''' </summary>
    Public Sub CalcHSat(ByRef Func As String, ByRef FuncArg As String, ByRef usrPrefix As String, ByRef fBuf2() As Double, ByRef vbuf2(,) As Double, ByVal cycleNum As Short, ByRef ResultDefs As clsResultsDefinition, ByVal SwCenter As Single, ByRef rslt As Quasi97.ResultNet, ByRef hc() As Double)
        Dim r As Integer
        Dim c As Integer
        Dim p As Integer
        Dim varLen As Integer
        Dim ax1() As Double
        Dim rv1(,) As Double
        Dim fNsat() As Double
        Dim hoffs As Double
        Dim slope As Double
        Dim slopeErr As Double

        Dim p1 As Double
        Dim p2 As Double
        Dim stra() As String
        Dim reps As Integer
        Dim rngStartEndNdx(1) As Integer
        Dim rngStopEndNdx(1) As Integer

        Dim hf() As Double = Nothing
        Dim fb() As Double = Nothing

        Dim resNat(2) As String
        resNat(0) = gurHSAT.HSATFor
        resNat(1) = gurHSAT.HSATRev
        resNat(2) = gurHSAT.HSATAvg

        Dim sNat As String
        Dim bval As Double
        Dim ax2() As Double
        Dim mnVal() As Double
        Dim mxval() As Double
        Dim fval As Double

        Dim hoff As Double
        Try
            ConvertTC_2Dto1D(fBuf2, vbuf2, hf, fb)

            ' Same halves and window parsing as CalcCycleRep, applied to the flattened hf array.
            reps = hf.Length \ 2 - 1

            If Not Double.TryParse(FuncArg, p1) Then
                p1 = hf(0)
                p2 = hf(reps)
            Else
                stra = FuncArg.Split(",")
                p1 = -Math.Abs(myVal(stra(0)))
                If p1 > -10.0# Then p1 = -10.0#
                If stra.GetUpperBound(0) > 0 Then
                    p2 = Math.Abs(myVal(stra(1)))
                Else
                    p2 = Math.Abs(p1)
                End If
                p1 += SwCenter
                p2 += SwCenter
            End If
            rngStartEndNdx(0) = BinarySearch(hf, p1, reps, 0)
            rngStopEndNdx(0) = BinarySearch(hf, p2, reps, 0)
            rngStartEndNdx(1) = reps + 1 + rngStartEndNdx(0)
            rngStopEndNdx(1) = reps + 1 + rngStopEndNdx(0)

            p = rngStopEndNdx(0) - rngStartEndNdx(0) + 1
            ReDim fNsat(p - 1), rv1(2, fNsat.GetUpperBound(0)), ax1(p - 1), ax2(p - 1)


            ' fNsat is twice the field's distance from hoff: a field of 30 with hoff 5 gives 50.
            hoff = (hc(1) + hc(0)) / 2
            varLen = 0
            For r = rngStartEndNdx(0) To rngStopEndNdx(0)
                fNsat(varLen) = 2.0# * (hf(r) - hoff)
                ' rv1 row 0 is the forward reading, row 1 the reading at the mirrored index of fb
                ' (its end minus r), and row 2 their mean.
                rv1(0, varLen) = fb(r)
                rv1(1, varLen) = fb(fb.GetUpperBound(0) - r)
                rv1(2, varLen) = (rv1(1, varLen) + rv1(0, varLen)) / 2
                varLen += 1
            Next
            ' Each branch's range is seeded from its first reading and the scan continues from
            ' index 1.
            ReDim mnVal(2), mxval(2)
            For c = 0 To 2
                mxval(c) = rv1(c, 0)
                mnVal(c) = rv1(c, 0)
                For r = 1 To varLen - 1
                    If rv1(c, r) > mxval(c) Then mxval(c) = rv1(c, r)
                    If rv1(c, r) < mnVal(c) Then mnVal(c) = rv1(c, r)
                Next
                p = 0
                slopeErr = 0.0#
                ' A flat branch posts nothing for that branch. For the others, fval / bval equals
                ' (max - min) / (max - v), so fval / bval - 1 is (v - min) / (max - v). Readings
                ' at the maximum (bval 0) and at the minimum (ratio 0) are skipped. Example: min
                ' 0, max 4 and v 3 give 3, whose log is about 1.10.
                If mxval(c) <> mnVal(c) Then
                    fval = mnVal(c) - mxval(c)
                    ' This scan starts at index 1, so the window's first reading never enters the
                    ' fit.
                    For r = 1 To fNsat.GetUpperBound(0)
                        bval = rv1(c, r) - mxval(c)
                        If bval <> 0.0# Then
                            If fval / bval - 1.0# > 0.0# Then
                                ax1(p) = Math.Log(fval / bval - 1.0#)
                                ax2(p) = fNsat(r)
                                p += 1
                            End If
                        End If
                    Next
                    If p >= 2 Then
                        ' The fit's slope output lands in slopeErr and its third output in slope,
                        ' the opposite of how CalcSlope names them. The posted figure is 1 /
                        ' slope, so 0.04 gives 25; with fewer than two points, 0 is posted.
                        Quasi97.regress.RegressionLin2(ax2, ax1, CShort(p - 1), hoffs, slopeErr, slope)
                        If slopeErr <> 0 Then
                            slopeErr = 1.0# / slopeErr
                        End If
                    Else
                        slopeErr = slopeErr
                    End If
                    ResultDefs.AddUserResult(rslt, Func, usrPrefix, resNat(c), Math.Round(slopeErr, 3), cycleNum, True)
                End If
            Next
            ' Posted once per cycle from the most recent fit's third output squared; if no branch
            ' was fitted, it is 0.
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurHSAT.HSATfit, Math.Round(slope ^ 2, 2), cycleNum, True)
        Catch ex As Exception
            ExceptionHandler("CalcHSat", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' For the forward branch, the reverse branch and their mean, finds the field where the reading
    ''' first drops a given percentage below its peak. The search starts at the peak and moves away
    ''' from the middle of the field array. FuncArg is that percentage, and NTres chooses native or
    ''' user results for the same labels.
    ''' </summary>
    Public Sub CalcHsf(ByRef Func As String, ByRef FuncArg As String, ByRef usrPrefix As String, ByRef fBuf() As Double, ByRef vbuf(,) As Double, ByVal cycleNum As Short, ByRef ResultDefs As clsResultsDefinition, ByVal SwCenter As Single, ByRef rslt As Quasi97.ResultNet, ByVal NTres As Boolean)
        Dim resNat(2) As String
        Dim pcx As Single
        Dim r As Integer
        Dim c As Integer
        Dim p As Integer
        Dim varsLen As Integer
        Dim forw_rev_avg As Double
        resNat(0) = gurHSF.forw
        resNat(1) = gurHSF.Rev
        resNat(2) = gurHSF.Avg

        Dim rngStartEndNdx(1) As Integer
        Dim rngStopEndNdx(1) As Integer
        Dim reps As Integer
        Try

            ' reps is the middle index used to choose the search direction: 201 fields give 99.
            reps = fBuf.Length \ 2 - 1
            ' A FuncArg that is not a number posts zeros and the calculation is skipped.
            If Single.TryParse(FuncArg, pcx) Then
                pcx = Single.Parse(FuncArg)
            Else
                If NTres Then
                    ResultDefs.AddNativeResult(rslt, resNat(0), 0, cycleNum)
                    ResultDefs.AddNativeResult(rslt, resNat(1), 0, cycleNum)
                    ResultDefs.AddNativeResult(rslt, resNat(2), 0, cycleNum)
                Else
                    ResultDefs.AddUserResult(rslt, Func, usrPrefix, resNat(0), 0, cycleNum, True)
                    ResultDefs.AddUserResult(rslt, Func, usrPrefix, resNat(1), 0, cycleNum, True)
                    ResultDefs.AddUserResult(rslt, Func, usrPrefix, resNat(2), 0, cycleNum, True)
                End If
                Exit Sub
            End If


            ' Copies the buffers into one array of three rows (forward, reverse, mean) so a single
            ' loop scans all three curves.
            Dim ndToMx As Integer
            ndToMx = fBuf.Length - 1
            Dim fNsat(ndToMx) As Double
            Dim rv1(2, fNsat.GetUpperBound(0)) As Double
            p = 0
            For r = 0 To ndToMx
                fNsat(p) = fBuf(r)
                rv1(0, p) = vbuf(r, 0)
                rv1(1, p) = vbuf(r, 1)
                rv1(2, p) = (rv1(1, p) + rv1(0, p)) / 2
                p += 1
            Next
            Dim mnval(2) As Double, mxval(2) As Double
            Dim mxvalIdx As Integer, mnvalIdx As Integer
            Dim fval As Single
            Dim bval As Double

            For c = 0 To 2
                mxvalIdx = 0
                mnvalIdx = 0
                ' Strict comparisons keep the first index of a repeated extreme.
                For r = 1 To p - 1
                    If rv1(c, r) > rv1(c, mxvalIdx) Then mxvalIdx = r
                    If rv1(c, r) < rv1(c, mnvalIdx) Then mnvalIdx = r
                Next

                forw_rev_avg = 0.0#
                mxval(c) = rv1(c, mxvalIdx)
                mnval(c) = rv1(c, mnvalIdx)
                If mxval(c) <> mnval(c) Then
                    ' The threshold is pcx percent of the peak-to-peak range below the peak: max
                    ' 10, min 2 and 10 percent give 9.2. fval is a Single, so the threshold is
                    ' held at single precision.
                    bval = mxval(c) - mnval(c)
                    fval = mxval(c) - 0.01 * pcx * bval
                    ' A peak whose field is above that at the middle index is searched toward
                    ' higher indices, otherwise toward lower ones. The first reading below the
                    ' threshold supplies the field; if none is found, or the curve is flat, 0 is
                    ' posted.
                    If fNsat(mxvalIdx) > fNsat(reps) Then
                        For r = mxvalIdx To rv1.GetUpperBound(1)
                            If rv1(c, r) < fval Then
                                forw_rev_avg = fNsat(r)
                                Exit For
                            End If
                        Next
                    Else
                        For r = mxvalIdx To 0 Step -1
                            If rv1(c, r) < fval Then
                                forw_rev_avg = fNsat(r)
                                Exit For
                            End If
                        Next
                    End If
                End If
                If NTres Then
                    ResultDefs.AddNativeResult(rslt, resNat(c), Math.Round(forw_rev_avg, 1), cycleNum)
                Else
                    ResultDefs.AddUserResult(rslt, Func, usrPrefix, resNat(c), Math.Round(forw_rev_avg, 1), cycleNum, True)
                End If
            Next
        Catch ex As Exception
            ExceptionHandler("CalcHsf", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Reads both branches at two fields, centre minus and centre plus a half-span, without fitting
    ''' or averaging. FuncArg is "half-span,centre", where centre is a number, "HOFFS" for hoffs or
    ''' "CENTER" for SwCenter. A lone field has no strs(1), so it ends in the Catch with nothing
    ''' posted. Unrecognised centre text gives 0 through the failed TryParse.
    ''' </summary>
    Public Sub calcAmpAt(ByRef Func As String, ByRef FuncArg As String, ByRef usrPrefix As String, ByRef fBuf() As Double, ByRef vBuf(,) As Double, ByVal cycleNum As Short, ByRef ResultDefs As clsResultsDefinition, ByVal SwCenter As Single, ByVal hoffs As Single, ByRef rslt As Quasi97.ResultNet)
        Dim ax1() As Double
        Dim rv1() As Double
        Dim nd1() As Integer


        Dim p1 As Double
        Dim p2 As Double
        Dim stra() As String
        Dim reps As Integer
        Dim rngStartEndNdx(1) As Integer
        Dim rngStopEndNdx(1) As Integer
        Try
            Dim strs() As String = FuncArg.Split(",")
            Dim hoff As Double
            If Double.TryParse(strs(1), hoff) Then
                hoff = myVal(strs(1))
            Else
                If strs(1).ToUpper() = "HOFFS" Then
                    hoff = hoffs
                Else
                    If strs(1).ToUpper() = "CENTER" Then
                        hoff = SwCenter
                    End If
                End If
            End If

            ' Example: "50,HOFFS" with hoffs 3 reads at the indices BinarySearch finds for -47 and
            ' 53.
            p2 = Math.Abs(myVal(strs(0)))
            p1 = -p2
            p1 += hoff
            p2 += hoff

            Dim start As Integer
            Dim [stop] As Integer
            start = BinarySearch(fBuf, p1, -1, 0)
            [stop] = BinarySearch(fBuf, p2, -1, 0)

            ' vBuf column 0 is posted as the forward reading and column 1 as the reverse, each
            ' sent as its ToString text.
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurAmpat.AmpFPos, vBuf([stop], 0).ToString, cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurAmpat.AmpFNeg, vBuf(start, 0).ToString, cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurAmpat.AmpRPos, vBuf([stop], 1).ToString, cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurAmpat.AmpRNeg, vBuf(start, 1).ToString, cycleNum, True)
        Catch ex As Exception
            ExceptionHandler("CalcAmpAt", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Finds two crossing fields: the forward column crossing 1.1 times the window minimum, and the
    ''' reverse column crossing 0.9 times the window maximum. It posts their mean as Hoffs and half
    ''' their distance as Hc.
    ''' </summary>
    Public Sub CalcFieldParams(ByRef Func As String, ByRef FuncArg As String, ByRef usrPrefix As String, ByRef fBuf2() As Double, ByRef vbuf2(,) As Double, ByVal cycleNum As Short, ByRef ResultDefs As clsResultsDefinition, ByVal SwCenter As Single, ByRef rslt As Quasi97.ResultNet)

        Dim fLen As Integer

        Dim fb() As Double = Nothing
        Dim hc() As Double = Nothing


        Dim r As Integer
        Dim p0 As Integer
        Dim rngStartEndNdxHc(0) As Integer
        Dim rngStopEndNdxHc(0) As Integer

        Dim ax0() As Double
        Dim ax1() As Double
        Dim varF() As Double
        Dim varR() As Double

        Dim dif As Double
        Dim p As Double


        Dim strs() As String
        Dim p1 As Double
        Dim p2 As Double
        Dim var2() As Double
        Dim med As Double
        Dim vMax As Double
        Dim vMin As Double
        Dim v1p As Double
        Dim v2p As Double
        Dim h1p As Double
        Dim h2p As Double
        Dim hoff As Double
        Dim h12 As Long
        Dim h12p As Long

        Try
            ConvertTC_2Dto1D(fBuf2, vbuf2, hc, fb)

            fLen = (hc.GetUpperBound(0) + 1) \ 2 - 1

            ' Without a numeric FuncArg, the window runs between the fields of the largest and
            ' smallest branch mean over all of vbuf2, ordered so p1 is the one at the lower index.
            ' Example: a maximum at index 160 and a minimum at index 40 give p1 = fBuf2(40) and p2
            ' = fBuf2(160).
            If Not Double.TryParse(FuncArg, p1) Then
                'p At max,min
                vMax = (vbuf2(0, 0) + vbuf2(0, 1)) / 2.0#
                vMin = vMax
                v1p = fBuf2(0)
                v2p = fBuf2(0)
                For r = 0 To vbuf2.GetUpperBound(0)
                    p = (vbuf2(r, 0) + vbuf2(r, 1)) / 2.0#
                    If p > vMax Then
                        vMax = p
                        v1p = fBuf2(r)
                        h12 = r
                    End If
                    If p < vMin Then
                        vMin = p
                        v2p = fBuf2(r)
                        h12p = r
                    End If
                Next
                If h12 > h12p Then
                    Dim tmp As Double = v1p
                    v1p = v2p
                    v2p = tmp
                    h12 = h12p
                    h12p = h12
                End If
                p1 = v1p
                p2 = v2p
            Else
                'p_,Hoffs?
                hoff = SwCenter

                ' Parsed as in CalcSlope, except that the third field can only be a number; other
                ' text leaves the centre at 0 through the failed TryParse.
                strs = FuncArg.Split(",")
                p1 = -Math.Abs(myVal(strs(0)))
                If p1 > -10.0# Then p1 = -10.0#
                If strs.Length > 1 Then
                    p2 = Math.Abs(myVal(strs(1)))
                Else
                    p2 = Math.Abs(p1)
                End If

                If strs.Length > 2 Then
                    If Double.TryParse(strs(2), hoff) Then
                        hoff = myVal(strs(2))
                    End If
                End If
                p1 += hoff
                p2 += hoff
            End If


            ' The indices found in hc are used directly as rows of vbuf2, so both columns are read
            ' at the same field.
            rngStartEndNdxHc(0) = BinarySearch(hc, p1, fLen, 0)
            rngStopEndNdxHc(0) = BinarySearch(hc, p2, fLen, 0)
            ReDim ax0(rngStopEndNdxHc(0) - rngStartEndNdxHc(0) + 1 - 1), ax1(ax0.GetUpperBound(0)), varF(ax0.GetUpperBound(0)), varR(ax0.GetUpperBound(0)), var2(fLen - 1)


            p0 = 0
            For r = rngStartEndNdxHc(0) To rngStopEndNdxHc(0)
                ax0(p0) = hc(r)
                ax1(p0) = fb(r)
                varF(p0) = vbuf2(r, 0)
                varR(p0) = vbuf2(r, 1)
                ' vMax and vMin are the extremes of the branch average within the range, which for
                ' the range of the maximum and minimum are those found above.
                p = (varF(p0) + varR(p0)) / 2.0#
                If p0 = 0 OrElse p > vMax Then vMax = p
                If p0 = 0 OrElse p < vMin Then vMin = p
                p0 += 1
            Next
            v1p = 0.0#
            v2p = 0.0#
            h1p = 0.0#
            h2p = 0.0#
            med = (vMax + vMin) / 2.0#
            ' The levels scale the extremes themselves rather than the span: vMax 10 and vMin 2
            ' give 9 and 2.2.
            v1p = vMax * 0.9
            v2p = vMin * 1.1
            ' Forward crossing: the first pair of neighbours lying on opposite sides of v2p,
            ' scanning upward. Equal neighbours would divide by zero, so the field at r is used;
            ' otherwise the field is interpolated linearly to the level.
            For r = 1 To varF.GetUpperBound(0)
                If Sign(varF(r - 1) - v2p) <> Sign(varF(r) - v2p) Then Exit For
            Next r
            If varF(r - 1) = varF(r) Then
                h1p = ax0(r)
            Else
                dif = (ax0(r) - ax0(r - 1)) / (varF(r) - varF(r - 1))
                h1p = ax0(r - 1) + dif * (v2p - varF(r - 1))
            End If


            ' Reverse crossing of v1p, scanning downward from the next-to-last pair, with the same
            ' flat-pair rule.
            For r = varR.GetUpperBound(0) - 1 To 1 Step -1
                If Sign(varR(r - 1) - v1p) <> Sign(varR(r) - v1p) Then Exit For
            Next
            If varR(r - 1) = varR(r) Then
                h2p = ax0(r)
            Else
                dif = (ax0(r) - ax0(r - 1)) / (varR(r) - varR(r - 1))
                h2p = ax0(r - 1) + dif * (v1p - varR(r - 1))
            End If

            ' Example: crossings at -20 and 30 give Hoffs 5 and Hc 25.
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurFieldParams.Hoffs, Math.Round((h1p + h2p) / 2.0#, 3), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurFieldParams.Hc, Math.Round(Math.Abs(h1p - h2p) / 2.0#, 3), cycleNum, True)
        Catch ex As Exception
            ExceptionHandler("CalcFieldParams", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Treats one cycle of rslt.Data as an out-and-back loop and posts its levels, switching
    ''' fields, ratios, amplitude, hysteresis, jumps and slope. The first Try block repeats
    ''' CalcSlope's parse, fit and deviation scan, keeping the results in locals. The second block
    ''' has its own Try, so a failure in the first still lets the loop analysis run.
    ''' </summary>
    Public Sub CalcSttparams(ByRef Func As String, ByRef FuncArg As String, ByRef usrPrefix As String, ByRef fBuf2() As Double, ByRef vbuf2(,) As Double, ByVal cycleNum As Short, ByRef ResultDefs As clsResultsDefinition, ByVal SwCenter As Single, ByVal Hoffs As Single, ByRef rslt As Quasi97.ResultNet)
        Dim r As Integer
        Dim varLen As Integer
        Dim Hc(), fb1() As Double
        Dim intercept As Double
        Dim slope As Double
        Dim slopeErr As Double


        Dim strs() As String
        Dim startNdx As Integer
        Dim stopNdx As Integer
        Dim p1 As Double
        Dim p2 As Double
        Dim SlpDev As Double
        Dim slpDevAt As Double
        Dim slpVal As Double

        Try
            Dim hoffs2 As Double
            If FuncArg.Length = 0 Then
                p1 = fBuf2(0)
                p2 = fBuf2(fBuf2.GetUpperBound(0))
            Else
                hoffs2 = SwCenter
                strs = FuncArg.Split(",")
                p1 = -Math.Abs(myVal(strs(0)))
                If p1 > -10.0# Then p1 = -10.0#
                If strs.Length > 1 Then
                    p2 = Math.Abs(myVal(strs(1)))
                Else
                    p2 = Math.Abs(p1)
                End If
                If strs.Length > 2 Then
                    If Double.TryParse(strs(2), hoffs2) Then
                        hoffs2 = myVal(strs(2))
                    Else
                        If strs(2).ToUpper() = "HOFFS" Then
                            hoffs2 = Hoffs
                        End If
                    End If
                End If
                p1 += hoffs2
                p2 += hoffs2
            End If
            startNdx = BinarySearch(fBuf2, p1, -1, 0)
            stopNdx = BinarySearch(fBuf2, p2, -1, 0)

            ReDim Hc(stopNdx - startNdx + 1 - 1), fb1(Hc.GetUpperBound(0))
            varLen = 0
            For r = startNdx To stopNdx
                Hc(varLen) = fBuf2(r)
                fb1(varLen) = (vbuf2(r, 0) + vbuf2(r, 1)) / 2
                varLen += 1
            Next
            Quasi97.regress.RegressionLin2(Hc, fb1, Hc.GetUpperBound(0), intercept, slope, slopeErr)

            SlpDev = 0.0#
            For r = startNdx To stopNdx
                slpVal = fBuf2(r) * slope + intercept
                If Math.Abs(vbuf2(r, 0) - slpVal) > SlpDev Then
                    SlpDev = Math.Abs(vbuf2(r, 0) - slpVal)
                    slpDevAt = fBuf2(r)
                End If
                If Math.Abs(vbuf2(r, 1) - slpVal) > SlpDev Then
                    SlpDev = Math.Abs(vbuf2(r, 1) - slpVal)
                    slpDevAt = fBuf2(r)
                End If
            Next
        Catch ex As Exception
            ExceptionHandler("CalcSttparams", ex, ErrModID)
        End Try


        Dim AvgI As Double
        Dim vb() As Double
        Dim med As Single
        Dim v1p As Double
        Dim v2p As Double
        Dim csl As Double
        Dim h1p As Integer
        Dim h2p As Double
        Dim rl As Double
        Dim bl As Single
        Dim hoffsEx As Double
        Dim h12 As Single
        Dim h12p As Double

        Dim hmax As Double
        Dim hmin As Double
        Dim fwbjOfs As Double
        Dim fwbjat As Integer
        Dim fwdbjmax As Double
        Dim fwdbjmin As Double
        Dim revbjmax As Double
        Dim revbjmin As Double
        Dim PpAmp As Double
        Dim AsymPerc As Double
        Dim hystPerc As Double
        Dim bjmed As Double
        Dim midFwd As Double
        Dim twSlope As Double
        Dim HcNP As Single
        Dim HcPP As Single
        Dim HcNminus As Single
        Dim HcPminus As Single
        Dim hoffsNP As Single
        Dim hoffsPP As Single
        Dim HoffsMinus As Single
        Dim hoffsP As Single

        ' avgId multiplies both hysteresis sums; hystPerc is their ratio, so it does not depend on
        ' this factor.
        Dim avgId As Single = 2.5F
        Try
            Dim twsg() As Double
            ' From an n-row table this builds 2n samples: rows 0 to n-1 on column cid0, then rows
            ' n-1 down to 0 on column cid0 + 1.
            ReDim twsg(rslt.Data.Rows.Count * 2 - 1)
            Dim trWave() As Double
            ReDim trWave(UBound(twsg))
            Dim pointToPointSlope(UBound(twsg)) As Double
            With rslt.Data.Rows
                ' Column 0 is the field, and cycle c uses columns 2c - 1 and 2c, so cycle 1 reads
                ' columns 1 and 2 and cycle 3 reads columns 5 and 6.
                Dim cid0 As Integer = cycleNum * 2 - 1
                Dim itr As Integer = 1
                twsg(0) = Val(.Item(0).Item(0))
                trWave(0) = Val(.Item(0).Item(cid0))
                ' h12p tracks the largest gap between the cycle's two columns on any row, with h12
                ' and bl the larger and smaller reading there; the TMR result uses them.
                h12p = Math.Abs(trWave(0) - Val(.Item(0).Item(cid0 + 1)))
                h12 = Math.Max(CSng(.Item(0).Item(cid0)), CSng(.Item(0).Item(cid0 + 1)))
                bl = Math.Min(CSng(.Item(0).Item(cid0)), CSng(.Item(0).Item(cid0 + 1)))
                ' h1p holds the current field sign. In the forward pass, the first reading after a
                ' sign change becomes v2p; in the return pass, the reading just before a sign
                ' change becomes v1p.
                h1p = Math.Sign(twsg(0))
                For r = 1 To .Count - 1
                    twsg(itr) = .Item(r).Item(0)
                    trWave(itr) = .Item(r).Item(cid0)
                    ' Each entry is the step from the previous sample. Entry 0 stays 0, and entry
                    ' n is the step between the two columns on the last row.
                    pointToPointSlope(itr) = trWave(itr) - trWave(itr - 1)
                    rl = Math.Abs(CDbl(.Item(r).Item(cid0)) - CDbl(.Item(r).Item(cid0 + 1)))
                    If rl > h12p Then
                        h12p = rl
                        h12 = Math.Max(CSng(.Item(r).Item(cid0)), CSng(.Item(r).Item(cid0 + 1)))
                        bl = Math.Min(CSng(.Item(r).Item(cid0)), CSng(.Item(r).Item(cid0 + 1)))
                    End If
                    If h1p <> Math.Sign(twsg(itr)) Then
                        h1p = Math.Sign(twsg(itr))
                        med = trWave(itr)
                        v2p = trWave(itr)
                    End If
                    itr += 1
                Next

                cid0 += 1
                For r = .Count - 1 To 0 Step -1
                    twsg(itr) = .Item(r).Item(0)
                    trWave(itr) = .Item(r).Item(cid0)
                    pointToPointSlope(itr) = trWave(itr) - trWave(itr - 1)
                    If h1p <> Math.Sign(twsg(itr)) Then
                        h1p = Math.Sign(twsg(itr))
                        med = trWave(itr - 1)
                        v1p = trWave(itr - 1)
                    End If
                    itr += 1
                Next
            End With

            ' Ordered so v1p holds the higher of the two readings taken at the sign changes.
            If v2p > v1p Then
                Dim tmp As Double = v2p
                v2p = v1p
                v1p = tmp
            End If

            ' twi1 and hyst1 are the forward fields and readings. revtw is the return readings
            ' reversed, so revtw(i) belongs to the same row as hyst1(i); fortw holds the return
            ' fields in the same order.
            Dim twi1 As Double() = Subset1D(twsg, 0, (UBound(trWave) + 1) \ 2)

            Dim fortw As Double() = Reverse1D(Subset1D(twsg, (UBound(twsg) + 1) \ 2, (UBound(twsg) + 1) \ 2))
            Dim hyst1 As Double() = Subset1D(trWave, 0, (UBound(trWave) + 1) \ 2)
            Dim revtw As Double() = Reverse1D(Subset1D(trWave, (UBound(twsg) + 1) \ 2, (UBound(trWave) + 1) \ 2))

            MaxMin1D(trWave, hmax, 0, hmin, 0)

            ' hyst2 is the per-row gap between directions and meas the per-row mean shifted down
            ' by hmin. Example: readings 110 and 100 with hmin 100 give a gap of 10 and a meas of
            ' 5.
            Dim hyst2 As Double() = SubArray(hyst1, revtw)
            hyst2 = AbsArray(hyst2)
            Dim meas As Double() = AddArray(hyst1, revtw)
            meas = LinEvArray(meas, 0.5, -hmin)
            Dim hmaxp As Double = SumArray(hyst2) * avgId
            Dim hystp As Double = SumArray(AbsArray(meas)) * avgId


            ' CShort(UBound / 2 + 0.5) equals n for 2n samples (199 / 2 + 0.5 = 100). The forward
            ' jump is therefore the largest absolute step among the first n entries, together with
            ' its field.
            Dim sl1 As Double() = Subset1D(pointToPointSlope, 0, CShort(UBound(twsg) / 2 + 0.5))
            MaxMin1D(AbsArray(sl1), fwbjOfs, fwbjat, Nothing, Nothing)
            fwdbjmax = fwbjOfs
            fwdbjmin = twsg(fwbjat)
            ' The return search starts at n + 1 and covers n - 2 entries, leaving out the step
            ' between columns at entry n. The index found is shifted by n + 1 to read its field.
            sl1 = Subset1D(pointToPointSlope, CShort(UBound(twsg) / 2 + 0.5) + 1, UBound(twsg) - CShort(UBound(twsg) / 2 + 0.5) - 1)
            MaxMin1D(AbsArray(sl1), fwbjOfs, fwbjat, Nothing, Nothing)
            revbjmax = fwbjOfs
            revbjmin = twsg(fwbjat + CShort(UBound(twsg) / 2 + 0.5) + 1)

            ' PpAmp is taken before the zero guard, which only stops the asymmetry denominator
            ' from being zero when both extremes are 0. Example: max 120 and min 100 give 20 / 220
            ' * 100, about 9.09.
            PpAmp = hmax - hmin
            If hmax = 0.0# Then hmax = 0.0000000001
            AsymPerc = ((Math.Abs(hmax) - Math.Abs(hmin)) / (Math.Abs(hmax) + Math.Abs(hmin))) * 100.0#
            Dim yy(UBound(meas)) As Double
            Dim xx(UBound(meas)) As Double
            For r = 0 To UBound(yy)
                yy(r) = meas(r)
                xx(r) = twi1(r)
            Next
            ' The sign of this fit of meas against the forward fields picks the branch below. A
            ' rising loop is searched upward on the forward half and downward on the return half;
            ' a falling loop is searched the other way round.
            Quasi97.regress.RegressionLin2(xx, yy, UBound(yy), 0, twSlope, 0)
            If hystp <> 0.0# Then hystPerc = ((hmaxp / hystp) * 100.0#)
            bjmed = (hmin + hmax) / 2.0#
            midFwd = (v2p + v1p) / 2.0#
            ' bjmed, halfway between the loop extremes, gives Hl and Hh. Their readings are taken
            ' one sample after the crossing unless the crossing is at the scan's last index.
            ' midFwd, halfway between v1p and v2p, gives only the at-zero fields, and v1p and v2p
            ' stand as their readings. Return scans start at n - 1, the last forward sample.
            If twSlope >= 0.0# Then
                For r = 0 To (UBound(trWave) + 1) \ 2 - 1
                    If trWave(r) > bjmed Then
                        Exit For
                    End If
                Next
                HcPminus = twsg(r)
                If r < (UBound(trWave) + 1) / 2 - 1 Then
                    r += 1
                End If
                HcPP = trWave(r)

                For r = 0 To (UBound(trWave) + 1) \ 2 - 1
                    If trWave(r) > midFwd Then
                        Exit For
                    End If
                Next
                hoffsP = twsg(r)
                If r < (UBound(trWave) + 1) / 2 - 1 Then
                    r += 1
                End If
                hoffsPP = v1p

                For r = (UBound(trWave) + 1) \ 2 - 1 To UBound(trWave) - 1
                    If trWave(r) < bjmed Then
                        Exit For
                    End If
                Next
                HcNminus = twsg(r)
                If r < UBound(trWave) - 1 Then
                    r += 1
                End If
                HcNP = trWave(r)

                For r = (UBound(trWave) + 1) \ 2 - 1 To UBound(trWave) - 1
                    If trWave(r) < midFwd Then
                        Exit For
                    End If
                Next
                HoffsMinus = twsg(r)
                If r < UBound(trWave) - 1 Then r += 1
                hoffsNP = v2p
            Else
                For r = 0 To (UBound(trWave) + 1) \ 2 - 1
                    If trWave(r) < bjmed Then
                        Exit For
                    End If
                Next
                HcNminus = twsg(r)
                If r < (UBound(trWave) + 1) \ 2 - 1 Then r += 1
                HcNP = trWave(r)

                For r = 0 To (UBound(trWave) + 1) \ 2 - 1
                    If trWave(r) < midFwd Then
                        Exit For
                    End If
                Next
                HoffsMinus = twsg(r)
                If r < (UBound(trWave) + 1) \ 2 - 1 Then
                    r += 1
                End If
                hoffsNP = v2p

                For r = (UBound(trWave) + 1) \ 2 - 1 To UBound(trWave) - 1
                    If trWave(r) > bjmed Then
                        Exit For
                    End If
                Next
                HcPminus = twsg(r)
                If r < UBound(trWave) - 1 Then
                    r += 1
                End If
                HcPP = trWave(r)

                For r = (UBound(trWave) + 1) \ 2 - 1 To UBound(trWave) - 1
                    If trWave(r) > midFwd Then
                        Exit For
                    End If
                Next
                hoffsP = twsg(r)
                If r < UBound(trWave) - 1 Then r += 1
                hoffsPP = v1p
            End If

            ' Hoffs and Hc are the mean and half-difference of the two bjmed crossing fields: Hh
            ' 30 and Hl -10 give 10 and 20.
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.Rl, Math.Round(HcNP, 3), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.Rh, Math.Round(HcPP, 3), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.hl, Math.Round(HcNminus, 3), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.hh, Math.Round(HcPminus, 3), cycleNum, True)

            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.hoffs, Math.Round((HcPminus + HcNminus) / 2, 1), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.hc, Math.Round((HcPminus - HcNminus) / 2, 1), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.Rlatzero, Math.Round(hoffsNP, 3), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.Rhatzero, Math.Round(hoffsPP, 3), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.hlatzero, Math.Round(HoffsMinus, 3), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.hhatzero, Math.Round(hoffsP, 3), cycleNum, True)

            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.hoffsatzero, Math.Round((hoffsP + HoffsMinus) / 2, 1), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.hcatzero, Math.Round((hoffsP - HoffsMinus) / 2, 1), cycleNum, True)
            ' Both TMR results are 0 when HcNP is 0. Otherwise TMR is (h12 - bl) / bl, so 120 over
            ' 100 gives 0.2, and the at-zero TMR applies the same form to v1p and v2p.
            If HcNP = 0.0# Then
                ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.tmr, 0, cycleNum, True)
                ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.tmratzero, 0, cycleNum, True)
            Else
                ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.tmr, Math.Round((h12 - bl) / bl, 3), cycleNum, True)
                ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.tmratzero, Math.Round((v1p - v2p) / v2p, 3), cycleNum, True)
            End If
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.min, Math.Round(hmin, 2), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.max, Math.Round(hmax, 2), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.pkpk, Math.Round(PpAmp, 2), cycleNum, True)

            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.pkpkasym, Math.Round(AsymPerc, 2), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.hyst, Math.Round(hmaxp, 2), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.hystperc, Math.Round(hystPerc, 2), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.bjfwd, Math.Round(fwdbjmax, 2), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.bjfwdat, Math.Round(fwdbjmin, 2), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.bjrev, Math.Round(revbjmax, 2), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.bjrevat, Math.Round(revbjmin, 2), cycleNum, True)
            ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurSTTParams.slope, Math.Round(twSlope, 4), cycleNum, True)

        Catch ex As Exception
            ExceptionHandler("CalcSttparams", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' A field span: divided by the field step, it gives DoSmooth's half-width in samples, which is
    ''' never below smoothAbsPoints.
    ''' </summary>
    Private smoothAbsLimit As Double = 25.0#
    Private smoothAbsPoints As Integer = 5

    ''' <summary>
    ''' Averages vBuf over a window centred on testPtNdx and clipped to rangeStartNdx..rangeStopNdx.
    ''' The half-width is smoothAbsLimit divided by the field step to the next sample (the previous
    ''' one at the range end), truncated, then raised to at least smoothAbsPoints. Example: a step
    ''' of 2.5 gives 10 samples each side, 21 in all; a step of 10 gives 2, which is raised to 5.
    ''' </summary>
    Private Function DoSmooth(fbuf As Double(), vBuf As Double(), testPtNdx As Integer, rangeStartNdx As Integer, rangeStopNdx As Integer) As Double
        Dim absSlope As Double
        If testPtNdx < rangeStopNdx Then
            'use fwd neighbour
            absSlope = fbuf(testPtNdx + 1) - fbuf(testPtNdx)
        Else
            ' RangeStopNdx, use rev neighbour
            absSlope = fbuf(testPtNdx) - fbuf(testPtNdx - 1)
        End If
        absSlope = Math.Abs(absSlope)
        Dim numAbsPoints As Integer = CInt(Math.Truncate(smoothAbsLimit / absSlope))
        numAbsPoints = Math.Max(numAbsPoints, 1)
        numAbsPoints = Math.Max(numAbsPoints, smoothAbsPoints)

        Dim startIdx As Integer = testPtNdx - numAbsPoints
        startIdx = Math.Max(startIdx, rangeStartNdx)

        Dim stopIdx As Integer = testPtNdx + numAbsPoints
        stopIdx = Math.Min(stopIdx, rangeStopNdx)

        Dim smooth As Double = 0.0#
        For i As Integer = startIdx To stopIdx
            smooth += vBuf(i)
        Next

        ' The divisor counts the clipped window, so a peak at the range start averages only itself
        ' and the samples after it.
        Return smooth / (stopIdx - startIdx + 1)
    End Function

    ''' <summary>
    ''' Reports raw and smoothed extremes of each sweep half, plus the fields where the raw extremes
    ''' occur. i is the number of field points, and the flattened arrays are read as forward entries
    ''' 0 to i - 1 and reverse entries i to 2i - 1. There is no Try here, so exceptions, including
    ''' any from DoSmooth, reach the caller.
    ''' </summary>
    Public Sub CalcPeakAveraging(ByRef Func As String, ByRef FuncArg As String, ByRef usrPrefix As String, ByRef fBuf2() As Double, ByRef vbuf2(,) As Double, ByVal cycleNum As Short, ByRef ResultDefs As clsResultsDefinition, ByRef rslt As Quasi97.ResultNet)
        Dim i As Integer
        i = fBuf2.GetLength(0)

        Dim hc() As Double = Nothing
        Dim fb() As Double = Nothing

        ConvertTC_2Dto1D(fBuf2, vbuf2, hc, fb)

        Dim vRawMaxF As Double
        Dim vRawMinF As Double
        Dim vRawMaxR As Double
        Dim vRawMinR As Double

        'forward
        Dim iRawMaxF As Integer
        Dim iRawMinF As Integer
        gFrCW.MaxMin1D(fb, vRawMaxF, iRawMaxF, vRawMinF, iRawMinF, 0, i - 1)
        Dim iRawMaxR As Integer
        Dim iRawMinR As Integer
        Dim vSmoothMaxF As Double = DoSmooth(hc, fb, iRawMaxF, 0, i - 1)
        Dim vSmoothMinF As Double = DoSmooth(hc, fb, iRawMinF, 0, i - 1)
        ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurPeakAveraging.RawMaxF, Math.Round(vRawMaxF, 3), cycleNum, True)
        ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurPeakAveraging.RawMinF, Math.Round(vRawMinF, 3), cycleNum, True)
        ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurPeakAveraging.SmoothMaxF, Math.Round(vSmoothMaxF, 3), cycleNum, True)
        ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurPeakAveraging.SmoothMinF, Math.Round(vSmoothMinF, 3), cycleNum, True)

        'reverse
        gFrCW.MaxMin1D(fb, vRawMaxR, iRawMaxR, vRawMinR, iRawMinR, i, -1)
        ' Smoothing for the reverse extremes is clipped to the second half, i to 2i - 1.
        Dim vSmoothMaxR As Double = DoSmooth(hc, fb, iRawMaxR, i, i * 2 - 1)
        Dim vSmoothMinR As Double = DoSmooth(hc, fb, iRawMinR, i, i * 2 - 1)
        ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurPeakAveraging.RawMaxR, Math.Round(vRawMaxR, 3), cycleNum, True)
        ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurPeakAveraging.RawMinR, Math.Round(vRawMinR, 3), cycleNum, True)
        ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurPeakAveraging.SmoothMaxR, Math.Round(vSmoothMaxR, 3), cycleNum, True)
        ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurPeakAveraging.SmoothMinR, Math.Round(vSmoothMinR, 3), cycleNum, True)

        ' The fields come from hc at the raw indices, so smoothing does not move them; the average
        ' is the midpoint of the forward and reverse positions.
        Dim vFExtrema As Double = hc(iRawMaxF)
        Dim vRExtrema As Double = hc(iRawMaxR)
        Dim vAvExtrema As Double = (vFExtrema + vRExtrema) / 2.0
        ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurPeakAveraging.ExtremasMaxF, Math.Round(vFExtrema, 3), cycleNum, True)
        ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurPeakAveraging.ExtremasMaxR, Math.Round(vRExtrema, 3), cycleNum, True)
        ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurPeakAveraging.ExtremasAveMax, Math.Round(vAvExtrema, 3), cycleNum, True)

        vFExtrema = hc(iRawMinF)
        vRExtrema = hc(iRawMinR)
        vAvExtrema = (vFExtrema + vRExtrema) / 2.0
        ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurPeakAveraging.ExtremasMinF, Math.Round(vFExtrema, 3), cycleNum, True)
        ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurPeakAveraging.ExtremasMinR, Math.Round(vRExtrema, 3), cycleNum, True)
        ResultDefs.AddUserResult(rslt, Func, usrPrefix, gurPeakAveraging.ExtremasAveMin, Math.Round(vAvExtrema, 3), cycleNum, True)
    End Sub

    ''' <summary>
    ''' Labels posted by CalcPeakAveraging.
    ''' </summary>
    Public Class urPeakAveraging
        Public RawMaxF As String = "Forward Raw Max"
        Public SmoothMaxF As String = "Forward Smooth Max"
        Public RawMinF As String = "Forward Raw Min"
        Public SmoothMinF As String = "Forward Smooth Min"
        Public RawMaxR As String = "Reverse Raw Max"
        Public SmoothMaxR As String = "Reverse Smooth Max"
        Public RawMinR As String = "Reverse Raw Min"
        Public SmoothMinR As String = "Reverse Smooth Min"
        Public ExtremasMaxF As String = "Forward Extremas Max At"
        Public ExtremasMaxR As String = "Reverse Extremas Max At"
        Public ExtremasAveMax As String = "Average Extremas Max At"

        Public ExtremasMinF As String = "Forward Extremas Min At"
        Public ExtremasMinR As String = "Reverse Extremas Min At"
        Public ExtremasAveMin As String = "Average Extremas Min At"
    End Class
    Public gurPeakAveraging As New urPeakAveraging


    ''' <summary>
    ''' Generates nsamples values of Amp times Tri, turning Freq from cycles per sample into degrees
    ''' per sample: Freq 0.01 gives 3.6 degrees, so 100 samples make one cycle. On return, phase
    ''' holds the phase of the last sample, not the next one as in SineWave, so chained calls repeat
    ''' one phase point. With zero samples, phase is left unchanged.
    ''' </summary>
    Public Function TriangleWave(ByVal nsamples As Integer, ByVal Amp As Double, ByVal Freq As Double, ByRef phase As Double) As Double()
        Dim r As Double()
        Dim ph As Double
        ph = phase
        ReDim r(nsamples - 1)
        Freq *= 360.0
        For i As Integer = 0 To UBound(r)
            phase = ph + Freq * i
            r(i) = Amp * Tri(phase)
        Next
        Return r
    End Function

    Private Function Tri(ByVal p As Double) As Double
        ' Mod keeps the sign of p, so a negative phase is moved into 0-360. Output runs 0 to
        ' 1 over 0-90 degrees, 1 to -1 over 90-270, and -1 to 0 over 270-360. 45 gives 0.5 and 300
        ' gives about -0.67.
        p = p Mod 360.0
        If p < 0 Then p = p + 360
        If (p >= 0) And (p < 90) Then
            Return 2 * p / 180
        ElseIf (p >= 90) And (p < 270) Then
            Return 2 * (1 - p / 180)
        Else
            Return 2 * (p / 180 - 2)
        End If
    End Function

    ''' <summary>
    ''' On return phase holds the phase of the next sample, so consecutive blocks join up.
    ''' </summary>
    Public Function SineWave(ByVal nsamples As Integer, ByVal Amp As Double, ByVal Freq As Double, ByRef phase As Double) As Double()
        Dim rmpr As Double()
        Dim rd As Double
        Dim dg2Rd As Double
        dg2Rd = Math.PI / 180
        ReDim rmpr(nsamples - 1)
        ' Example: Freq 0.25 gives 90 degrees per sample, so from phase 0 the samples are 0, Amp,
        ' 0 and -Amp, and phase returns as 360.
        Freq *= 360.0
        For i As Integer = 0 To UBound(rmpr)
            rd = dg2Rd * (phase + Freq * i)
            rmpr(i) = Amp * Math.Sin(rd)
        Next
        phase += Freq * nsamples
        Return rmpr
    End Function

    ''' <summary>
    ''' Returns a new array of src * sl + offs. CalcSttparams uses sl 0.5 and offs -hmin to turn a
    ''' sum of two readings into their mean above the minimum.
    ''' </summary>
    Public Function LinEvArray(ByVal src As Double(), ByVal sl As Double, ByVal offs As Double) As Double()
        Dim var(UBound(src)) As Double
        For i As Int32 = 0 To UBound(src)
            var(i) = src(i) * sl + offs
        Next
        Return var
    End Function

    ''' <summary>
    ''' Element-wise sum sized by a1, so a2 must have at least as many entries.
    ''' </summary>
    Public Function AddArray(ByVal a1 As Double(), ByVal a2 As Double()) As Double()
        Dim var(UBound(a1)) As Double
        For i As Int32 = 0 To UBound(var)
            var(i) = a1(i) + a2(i)
        Next
        Return var
    End Function

    ''' <summary>
    ''' Element-wise a1 - a2, with the same length rule as AddArray.
    ''' </summary>
    Public Function SubArray(ByVal a1 As Double(), ByVal a2 As Double()) As Double()
        Dim var(UBound(a1)) As Double
        For i As Int32 = 0 To UBound(var)
            var(i) = a1(i) - a2(i)
        Next
        Return var
    End Function

    ''' <summary>
    ''' Returns a reversed copy and leaves the input unchanged.
    ''' </summary>
    Public Function Reverse1D(ByVal arr() As Double) As Double()
        Dim rev As Integer = UBound(arr)
        Dim var(UBound(arr)) As Double
        For i As Integer = 0 To UBound(arr)
            var(rev) = arr(i)
            rev -= 1
        Next
        Return var
    End Function

    ''' <summary>
    ''' Copies numElements entries starting at fridx. A count of 0 gives an empty array, and the
    ''' range must lie inside arr.
    ''' </summary>
    Public Function Subset1D(ByVal arr() As Double, ByVal fridx As Integer, ByVal numElements As Integer) As Double()
        Dim c As Integer = 0
        Dim var(numElements - 1) As Double
        For i As Integer = fridx To fridx + numElements - 1
            var(c) = arr(i)
            c += 1
        Next i
        Return var
    End Function

    ''' <summary>
    ''' Overwrites every entry of Arr in place with lev.
    ''' </summary>
    Public Sub SetArray(ByRef Arr() As Double, ByVal lev As Double)
        For ic As Int32 = 0 To UBound(Arr)
            Arr(ic) = lev
        Next
    End Sub

    ''' <summary>
    ''' Returns a new array of absolute values; var itself is not written despite being ByRef.
    ''' </summary>
    Public Function AbsArray(ByRef var() As Double) As Double()
        Dim ar(UBound(var)) As Double
        For i As Int32 = 0 To UBound(var)
            ar(i) = Math.Abs(var(i))
        Next
        Return ar
    End Function

    ''' <summary>
    ''' Any exception, such as the one UBound raises for a Nothing array, returns 0 instead of a
    ''' partial sum.
    ''' </summary>
    Public Function SumArray(ByVal var() As Double) As Double
        Try
            Dim vl As Double = 0
            For i As Int32 = 0 To UBound(var)
                vl += var(i)
            Next
            Return vl
        Catch ex As Exception
            Return 0.0#
        End Try
    End Function

    ''' <summary>
    ''' Scans startIdx to stopidx, where -1 means the last index. imax starts at startIdx and imin
    ''' at stopidx, and both move only on a strict comparison. So the first maximum wins, but a
    ''' minimum that ties the value at stopidx stays there: [5, 1, 4, 1] gives imax 0 and imin 3.
    ''' </summary>
    Public Sub MaxMin1D(ByVal dar() As Double, ByRef VMax As Double, ByRef imax As Integer, ByRef vMin As Double, ByRef imin As Integer, Optional ByVal startIdx As Integer = 0, Optional ByVal stopidx As Integer = -1)
        If stopidx = -1 Then stopidx = UBound(dar)
        imax = startIdx
        imin = stopidx
        For r As Integer = startIdx To stopidx
            If (dar(r) > dar(imax)) Then
                imax = r
            End If
            If (dar(r) < dar(imin)) Then
                imin = r
            End If
        Next
        VMax = dar(imax)
        vMin = dar(imin)
    End Sub
End Module
