' Sets up a magnetic sweep test: its parameter fields and defaults, its editable parameter list,
' its registered result names, and the unit labels shown next to those results. The constructor
' first rebuilds channels, then binds each parameter, then creates the result definitions and
' fills them through MyRegisterResults, and finally subscribes to the iterator's preview event.
' MyRegisterResults lists single-channel names, their dual-channel "_0"/"_1" forms, and prefixed
' copies built from the registered result types. ResultDefs_CheckUnits runs when the result
' definitions raise CheckUnits and rewrites a result name in place to add a unit suffix based on
' the selected amplitude units.
Option Strict On
Imports Quasi97

Partial Public Class clsAngleVBias
    Inherits clsQSTTestNET
    Implements iMultiChannel

    ''' <summary>
    ''' Two separate stress configurations that differ only by ID here: one for the main stress and
    ''' one for preconditioning.
    ''' </summary>
    Public Stress As New clsStress With {.ID = "Stress"}
    Public Precond As New clsStress With {.ID = "Preconditioning"}

    ''' <summary>
    ''' Two elements, indices 0 and 1.
    ''' </summary>
    Private SavedVB(1) As Single

    ''' <summary>
    ''' These four instances are used here only as sources of result-name strings, both when results
    ''' are registered and when unit suffixes are matched.
    ''' </summary>
    Private myURExtremas As New urExtremas()
    Private myNV As New NV()
    Private myNVdual As New NVdual()
    Private myRsType As New rsTypes()

    ''' <summary>
    ''' Field initializers run before the constructor body, so these defaults are already in place
    ''' when the constructor reads the properties to get their types.
    ''' </summary>
    Private _Average As Short = 10
    Private _Cycles As Short = 1
    Private _CoarseSweep As Single = 250
    Private _CoarseInc As Single = 1
    Private _FineSweep As Single = 0
    Private _FineInc As Single = 1

    Private _DevicelName As String = ""

    Private _FieldSettle As Single = 0
    Private _HystComp As Boolean = False
    Private _MRChan As eMRChan = eMRChan.Selected
    Private MuxChnlTypes As New List(Of String)
    Private algStep As New clsAlgState
    Private AmpUnitsAr As String() = {"uA", "uV", "mV", "Ohm", "mV*"}
    Private ChartOptAr As String() = {"All", "AvgCurve", "RangeCurve"}

    Private dbgAlwaysRun As Boolean = False

    ''' <summary>
    ''' Any exception in the body is reported and swallowed, so a failure partway leaves the object
    ''' only partly set up: parameters added after the failing step and the iterator handler are
    ''' missing.
    ''' </summary>
    Sub New()
        Iterator = New clsIterator(1)
        SavedVals.Initialize()
        Try
            ' Called before any parameter or result is registered.
            RebuildChannels()
            ' Each entry binds a display label to a property name on this object. The type is
            ' taken from the property's current value, so Average's Short backing field gives
            ' Short.
            colParameters.Add(New clsTestParam("Average", "Average", Me, Average.GetType))
            colParameters.Add(New clsTestParam("Cycles", "Cycles", Me, Cycles.GetType))
            colParameters.Add(New clsTestParam("Coarse Sweep (Oe)", "CoarseSweep", Me, CoarseSweep.GetType))
            colParameters.Add(New clsTestParam("Coarse Inc (Oe)", "CoarseInc", Me, CoarseInc.GetType))
            colParameters.Add(New clsTestParam("Fine Sweep (Oe)", "FineSweep", Me, FineSweep.GetType))
            colParameters.Add(New clsTestParam("Fine Inc (Oe)", "FineInc", Me, FineInc.GetType))
            colParameters.Add(New clsTestParam("Sweep Center (Oe)", "SweepCenter", Me, SweepCenter.GetType))
            colParameters.Add(New clsTestParam("VBias (mV)", "VBias", Me, VBias.GetType))
            ' The last argument is a delegate, here DeviceTypeStr, passed in the same slot as
            ' AmpUnitsStr, chartoptstr and modMain.sweepplanestr below. FieldSettleTime passes
            ' Nothing there instead.
            colParameters.Add(New clsTestParam("Device Type", "DeviceType", Me, DeviceType.GetType, False, False, Nothing, AddressOf DeviceTypeStr))
            colParameters.Add(New clsTestParam("Measure Range", "MeasureRange", Me, MeasureRange.GetType))
            colParameters.Add(New clsTestParam("Field Amplitude (Oe)", "FieldAmplitude", Me, FieldAmplitude.GetType))
            colParameters.Add(New clsTestParam("Amp Units", "AmpUnits", Me, AmpUnits.GetType, False, False, Nothing, AddressOf AmpUnitsStr))
            colParameters.Add(New clsTestParam("Chart Option", "ChartOption", Me, ChartOption.GetType, False, False, Nothing, AddressOf chartoptstr))
            colParameters.Add(New clsTestParam("Field Settle Time (ms)", "FieldSettleTime", Me, FieldSettleTime.GetType, False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Sweep Plane", "SweepPlane", Me, SweepPlane.GetType, False, False, Nothing, AddressOf modMain.sweepplanestr))
            colParameters.Add(New clsTestParam("Offset Field (Oe)", "OffsetField", Me, OffsetField.GetType))
            colParameters.Add(New clsTestParam("Pretest offset (deg)", "OvrsAngle_deg", Me, OvrsAngle_deg.GetType))
            ' ResultDefs must exist before MyRegisterResults, which works entirely through it.
            ' Because CheckUnits is bound with Handles, assigning the field also attaches
            ' ResultDefs_CheckUnits to the new instance.
            ResultDefs = New clsResultsDefinition
            MyRegisterResults()
            ' The iterator was created at the top of the constructor, so the handler is attached
            ' only once the parameters and results are in place.
            AddHandler Iterator.PreviewStartTestEvent, AddressOf myIteratorListener
        Catch ex As Exception
            UTILS.ExceptionHandler("Initialize", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the full set of result names. Native results are cleared first, so calling this
    ''' again does not add duplicates.
    ''' </summary>
    Public Sub MyRegisterResults()
        Try
            With ResultDefs
                .NativeResults.Clear()
                '- main result types
                .RegisterResultType(myRsType.slp, "Enter a single value for +/- Oe range (from Sweep Center Oe) for measuring slope; or two values separated by ','.", AllFields(gurSlope))
                .RegisterResultType(myRsType.atTest, "Enter a single value for +/- Oe range where to generate subset results. Or two values separate by ',' - this will be measured around Sweep Center.", AllFields(GurAtTest))
                .RegisterResultType(myRsType.HcMax, "Enter a single value for +/- Oe range (from Sweep Center Oe) for measuring slope; or two values separated by ','.", AllFields(gurHCMax))
                .RegisterResultType(myRsType.CycleRep, "Analyzes Repeatability of results. Enter a single value for +/- Oe range (from Sweep Center Oe) for measuring slope; or two values separated by ','.", AllFields(gurCycleRep))
                .RegisterResultType(myRsType.MaxSlope, "Enter 3 values separated by ',': (1) +/- range in Oe around Sweep Center, (2) window size in Oe and (3) step size in Oe", AllFields(gUrMaxSlope))
                .RegisterResultType(myRsType.HSAt, "no parameters are required", AllFields(gurHSAT))
                .RegisterResultType(myRsType.Extremas, "Enter a single value for +/- Oe range where to generate subset results. Or two values separate by ',' - this will be measured around Sweep Center.", AllFields(myURExtremas))
                .RegisterResultType(myRsType.AmpAtDeg, "Returns amplitude at specified field. Two parameters separated by ',' FieldRange and ['CENTER','HOFFS' or 0]", AllFields(gurAmpat))

                'complete list of all possible native results
                .RegisterNativeResult(myNV.OF, "1 if measuring close or over the channel saturation limit", True)
                .RegisterNativeResult(myNV.volt, "Voltage measured across the device", True)
                .RegisterNativeResult(myNV.cur, "IBias set during the test", True)
                .RegisterNativeResult(myNV.res, "Resistance measured using 4pts, invalid on bridge measurement", True)
                .RegisterNativeResult(myNV.TwoptRes, "Calculated resistance used in the test", True)
                .RegisterNativeResult(myNV.Min, "Absolute minimum found on the curve", True)
                .RegisterNativeResult(myNV.Max, "Absolute maximum found on the curve", True)
                .RegisterNativeResult(myNV.PkpKAmp, "Max-Min", True)
                .RegisterNativeResult(myNV.PkPkAsym, "Difference between max and min data points divided by amplitude at 0", True)
                .RegisterNativeResult(myNV.Hyst, "Area between forward and reverse curves", True)
                .RegisterNativeResult(myNV.HystPerc, "Ratio of hysteresis to the area under curve pkpk", True)
                .RegisterNativeResult(myNV.MaxHyst, "Maximum hysteresis", True)
                .RegisterNativeResult(myNV.Drr, "PkPk over resistance or TMR", True)
                .RegisterNativeResult(myNV.DrRmin, "Delta R over Rmin", True)
                .RegisterNativeResult(myNV.BJump, "The difference between two adjacent data points", True)
                .RegisterNativeResult(myNV.BJumpPerc, "Ratio of Barkhausen jump to pkpkAmplitude", True)
                .RegisterNativeResult(myNV.BJumpAt, "Location of the BJ", True)
                .RegisterNativeResult(myNV.MaxHystAt, "Location of the largest delta between Forw and Reverse Curves", True)
                .RegisterNativeResult(myNV.MeanAmp, "The averate between min and max points. Ampunits determine the unit for this result", True)
                .RegisterNativeResult(myNV.HOffs, "Mean Amp @ (average of Frow and Reverse)", True)
                .RegisterNativeResult(myNV.HC, "Difference of H at ForwMeanAmp and RevMeanAmp", True)

                ' Dual-channel forms of the same results, one per channel with the suffixes _0 and
                ' _1.
                .RegisterNativeResult(myNVdual.OF_0, "1 if measuring close or over the channel saturation limit", True)
                .RegisterNativeResult(myNVdual.OF_1, "1 if measuring close or over the channel saturation limit", True)
                .RegisterNativeResult(myNVdual.volt_0, "Voltage measured across the device", True)
                .RegisterNativeResult(myNVdual.volt_1, "Voltage measured across the device", True)
                .RegisterNativeResult(myNVdual.cur_0, "IBias set during the test", True)
                .RegisterNativeResult(myNVdual.cur_1, "IBias set during the test", True)
                .RegisterNativeResult(myNVdual.res_0, "Resistance measured using 4pts, invalid on bridge measurement", True)
                .RegisterNativeResult(myNVdual.res_1, "Resistance measured using 4pts, invalid on bridge measurement", True)
                .RegisterNativeResult(myNVdual.TwoptRes_0, "Calculated resistance used in the test", True)
                .RegisterNativeResult(myNVdual.TwoptRes_1, "Calculated resistance used in the test", True)
                .RegisterNativeResult(myNVdual.Min_0, "Absolute minimum found on the curve", True)
                .RegisterNativeResult(myNVdual.Min_1, "Absolute minimum found on the curve", True)
                .RegisterNativeResult(myNVdual.Max_0, "Absolute maximum found on the curve", True)
                .RegisterNativeResult(myNVdual.Max_1, "Absolute maximum found on the curve", True)
                .RegisterNativeResult(myNVdual.PkpKAmp_0, "Max-Min", True)
                .RegisterNativeResult(myNVdual.PkpKAmp_1, "Max-Min", True)
                .RegisterNativeResult(myNVdual.PkPkAsym_0, "Difference between max and min data points divided by amplitude at 0", True)
                .RegisterNativeResult(myNVdual.PkPkAsym_1, "Difference between max and min data points divided by amplitude at 0", True)
                .RegisterNativeResult(myNVdual.Hyst_0, "Area between forward and reverse curves", True)
                .RegisterNativeResult(myNVdual.Hyst_1, "Area between forward and reverse curves", True)
                .RegisterNativeResult(myNVdual.HystPerc_0, "Ratio of hysteresis to the area under curve pkpk", True)
                .RegisterNativeResult(myNVdual.HystPerc_1, "Ratio of hysteresis to the area under curve pkpk", True)
                .RegisterNativeResult(myNVdual.MaxHyst_0, "Maximum hysteresis", True)
                .RegisterNativeResult(myNVdual.MaxHyst_1, "Maximum hysteresis", True)
                .RegisterNativeResult(myNVdual.Drr_0, "PkPk over resistance or TMR", True)
                .RegisterNativeResult(myNVdual.Drr_1, "PkPk over resistance or TMR", True)
                .RegisterNativeResult(myNVdual.DrRmin_0, "Delta R over Rmin", True)
                .RegisterNativeResult(myNVdual.DrRmin_1, "Delta R over Rmin", True)
                .RegisterNativeResult(myNVdual.BJump_0, "The difference between two adjacent data points", True)
                .RegisterNativeResult(myNVdual.BJump_1, "The difference between two adjacent data points", True)
                .RegisterNativeResult(myNVdual.BJumpPerc_0, "Ratio of Barkhausen jump to pkpkAmplitude", True)
                .RegisterNativeResult(myNVdual.BJumpPerc_1, "Ratio of Barkhausen jump to pkpkAmplitude", True)
                .RegisterNativeResult(myNVdual.BJumpAt_0, "Location of the BJ", True)
                .RegisterNativeResult(myNVdual.BJumpAt_1, "Location of the BJ", True)
                .RegisterNativeResult(myNVdual.MaxHystAt_0, "Location of the largest delta between Forw and Reverse Curves", True)
                .RegisterNativeResult(myNVdual.MaxHystAt_1, "Location of the largest delta between Forw and Reverse Curves", True)
                .RegisterNativeResult(myNVdual.MeanAmp_0, "The averate between min and max points. Ampunits determine the unit for this result", True)
                .RegisterNativeResult(myNVdual.MeanAmp_1, "The averate between min and max points. Ampunits determine the unit for this result", True)
                .RegisterNativeResult(myNVdual.HOffs_0, "Mean Amp @ (average of Frow and Reverse)", True)
                .RegisterNativeResult(myNVdual.HOffs_1, "Mean Amp @ (average of Frow and Reverse)", True)
                .RegisterNativeResult(myNVdual.HC_0, "Difference of H at ForwMeanAmp and RevMeanAmp", True)
                .RegisterNativeResult(myNVdual.HC_1, "Difference of H at ForwMeanAmp and RevMeanAmp", True)

                ' For each name in these four result types' lists, three more names are added. If
                ' the slp list held "Slope", this would register "Fine Slope", "CH0.Fine Slope"
                ' and "CH1.Fine Slope". A type missing from ResultTypes makes the lookup fail, and
                ' the Catch below ends registration there.
                For Each rsName As String In {myRsType.slp, myRsType.atTest, myRsType.HcMax, myRsType.CycleRep}
                    Dim rsLst As List(Of String) = .ResultTypes(rsName).RsList
                    For i As Integer = 0 To rsLst.Count - 1
                        .RegisterNativeResult("Fine " & rsLst(i), "", True)
                        .RegisterNativeResult("CH0.Fine " & rsLst(i), "", True)
                        .RegisterNativeResult("CH1.Fine " & rsLst(i), "", True)
                    Next
                Next
                ' The "Hoffs" prefix is applied only to the slope result type's names, again in
                ' plain, CH0 and CH1 forms.
                Dim rsNameS As List(Of String) = .ResultTypes(myRsType.slp).RsList
                For i As Integer = 0 To rsNameS.Count - 1
                    .RegisterNativeResult("Hoffs " & rsNameS(i), "", True)
                    .RegisterNativeResult("CH0.Hoffs " & rsNameS(i), "", True)
                    .RegisterNativeResult("CH1.Hoffs " & rsNameS(i), "", True)
                Next

                ' Runs after every name is registered, so the rebuilt dictionary holds the
                ' complete list.
                .RebuildNRDict()
            End With
        Catch ex As Exception
            UTILS.ExceptionHandler("MyRegisterResults", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Fills fbuf from orig. When software field reverse is on, 180 is added to each value, with no
    ''' wrap: {0, 90, 270} becomes {180, 270, 450}.
    ''' </summary>
    Private Sub MirrorTransferIfNeeded(ByRef orig As Double(), ByRef fbuf As Double())
        ' Sizes fbuf to match orig's upper bound, which the offset loop relies on.
        ReDim fbuf(orig.GetUpperBound(0))
        If qst.SystemParameters.SoftwareFieldReverse Then
            For i As Integer = 0 To fbuf.GetUpperBound(0)
                fbuf(i) = 180.0 + orig(i)
            Next
        Else
            ' Array assignment copies the reference, so in this branch fbuf and orig are the same
            ' array and the buffer from ReDim is dropped. A write through either one shows in
            ' both.
            fbuf = orig
        End If
    End Sub

#Region "tbd"

    ''' <summary>
    ''' resName is ByRef, so the caller receives the name with its unit suffix. rsltType is not
    ''' used.
    ''' </summary>
    Private Sub ResultDefs_CheckUnits(ByRef resName As String, rsltType As String) Handles ResultDefs.CheckUnits
        ' When SkipUnitSet is set, names are returned without any suffix.
        If SkipUnitSet Then
            Exit Sub
        End If
        Dim tmpRs As String = resName
        ' InStr is 1-based, so a result of 1 means the name starts with "Fine ". For example,
        ' "Fine Slope" is reduced to "Slope" for matching. Names with other prefixes, such as
        ' "CH0.Fine ", are not stripped and match only if the whole string equals a listed name.
        If InStr(1, resName, "Fine ") = 1 Then
            tmpRs = Microsoft.VisualBasic.Strings.Right(resName, resName.Length - "Fine ".Length)
        Else
            tmpRs = resName
        End If
        Select Case tmpRs
            Case myNV.Min,
            myNV.Max, myNV.PkpKAmp,
            myNV.BJump, myNV.MaxHyst,
            GurAtTest.PkPk, gUrMaxSlope.MaxForwSlope,
            gUrMaxSlope.MaxRevSlope,
            gUrMaxSlope.MinForwSlope,
            gUrMaxSlope.MinRevSlope, myNV.MeanAmp, gurSlope.SlpDev, gurCycleRep.MaxVarFWD, gurCycleRep.MaxVarRev,
            myURExtremas.ForwMax, myURExtremas.ForwMin, myURExtremas.RevMax, myURExtremas.RevMin
                ' The suffix is added to the original name, keeping any "Fine " prefix. If
                ' AmpUnitsStr gives "mV", a matching name X becomes "X (mV)".
                resName = resName & " (" & AmpUnitsStr(_AmpUnits) & ")"
            ' Hysteresis is an area over field and amplitude, so the unit is a product, for
            ' example "(Oe*mV)".
            Case myNV.Hyst, GurAtTest.Hyst
                resName = resName & " (Oe*" & AmpUnitsStr(_AmpUnits) & ")"
            ' Slope is amplitude per field, for example "(mV/Oe)".
            Case gurSlope.Slope
                resName = resName & " (" & AmpUnitsStr(_AmpUnits) & "/Oe)"
            ' uSlope gets the same per-Oe unit followed by a 10^6 scale note, for example
            ' "(mV/Oe)*10^6".
            Case gurSlope.uSlope
                resName = resName & " (" & AmpUnitsStr(_AmpUnits) & "/Oe)*10^6"
            ' Names that match no case are returned unchanged.
            Case Else
                resName = resName
        End Select
    End Sub
#End Region
End Class
