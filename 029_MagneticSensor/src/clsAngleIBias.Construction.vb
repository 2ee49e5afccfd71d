' Sets up a magnetic-field sweep test and the names of its results. The constructor creates the
' iterator, rebuilds channels and registers each editable parameter against a property name. It
' then creates a fresh result definition, fills it through MyRegisterResults and hooks the
' iterator's preview-start event. MyRegisterResults registers the result types first and then the
' native results: single-channel names, paired _0/_1 dual-channel names, and prefixed names built
' from the result types' lists. MirrorTransferIfNeeded returns the input buffer offset by 180.0
' when the system's software field reverse is set, and otherwise the input array itself.
Imports System.Math
Imports System.Collections.Generic
Imports Utils = QCWAnalysisLib.UTILS
Imports Microsoft.VisualBasic.CompilerServices
Imports Quasi97.Application
Imports Quasi97.clsTestParam

Partial Public Class clsAngleIBias
    Inherits clsQSTTestNET
    Implements iMultiChannel

    Public Stress As Quasi97.clsStress = New Quasi97.clsStress With {.ID = "Stress"}
    Public Precond As Quasi97.clsStress = New Quasi97.clsStress With {.ID = "Preconditioning"}

    ''' <summary>
    ''' Declared with upper bound 1, so it holds two elements at indices 0 and 1.
    ''' </summary>
    Dim SavedBias(1) As Single

    ''' <summary>
    ''' Name holders read by MyRegisterResults: myURExtremas supplies the field list for the
    ''' Extremas result type, myNV the single-channel native names, myNVdual the _0/_1 channel
    ''' names, and myRsType the result-type names.
    ''' </summary>
    Dim myURExtremas As New urExtremas
    Dim myNV As New NV
    Dim myNVdual As New NVdual
    Dim myRsType As New rsTypes


#Region "Properties"

    ''' <summary>
    ''' Backing defaults: 10 averages, one cycle, a coarse sweep of 250 at increment 1, and a fine
    ''' sweep of 0 at increment 1; the matching parameters are labelled in Oe.
    ''' </summary>
    Dim _Average As Short = 10
    Dim _Cycles As Short = 1
    Dim _CoarseSweep As Single = 250
    Dim _CoarseInc As Single = 1
    Dim _FineSweep As Single = 0
    Dim _FineInc As Single = 1
    Dim _DevicelName As String = ""
    Dim _UseBestRange As Boolean = False
    Dim _FieldSettle As Single = 0
    Dim _HystComp As Boolean = False

    Dim _MRChan As eMRChan = eMRChan.Selected

    ''' <summary>
    ''' Starts empty; nothing in the constructor fills it.
    ''' </summary>
    Dim MuxChnlTypes As New List(Of String)

#End Region

    Dim algStep As New clsAlgState
    ''' <summary>
    ''' Fixed option lists with three entries each, at indices 0 to 2.
    ''' </summary>
    Dim AmpUnitsAr() As String = New String() {"uV", "mV", "Ohm"}
    Dim ChartOptAr() As String = New String() {"All", "AvgCurve", "RangeCurve"}



    Dim _BridgeCircuit As Boolean = False

    Public Sub New()
        MyBase.new()
        ' Iterator must exist before the AddHandler at the end of the constructor, because the
        ' handler is attached to this instance.
        Iterator = New clsIterator(0)
        SavedVals.Initialize()

        ' Any exception during setup goes to ExceptionHandler under "Initialize", so construction
        ' does not throw; steps after the failing one are skipped, and parameters or results may
        ' be left partly registered.
        Try

            RebuildChannels()

            ' Each parameter gets a display label, the property name as a string, this object as
            ' owner, and a type taken by calling GetType on the property's current value. Every
            ' getter therefore runs here and must return a non-Nothing value, or GetType throws.
            colParameters.Add(New clsTestParam("Average", "Average", Me, Average.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Cycles", "Cycles", Me, Cycles.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Coarse Sweep (Oe)", "CoarseSweep", Me, CoarseSweep.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Coarse Inc (Oe)", "CoarseInc", Me, CoarseInc.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Fine Sweep (Oe)", "FineSweep", Me, FineSweep.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Fine Inc (Oe)", "FineInc", Me, FineInc.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Sweep Center (Oe)", "SweepCenter", Me, SweepCenter.GetType, True, True, Nothing, Nothing))
            ' The last argument supplies an optional delegate; IBias and VBias pass a condition
            ' routine, and DeviceType, AmpUnits, ChartOption and SweepPlane pass a string routine.
            colParameters.Add(New clsTestParam("IBias (uA)", "IBias", Me, IBias.GetType, True, True, Nothing, AddressOf ibiasCond))
            colParameters.Add(New clsTestParam("Device Type", "DeviceType", Me, DeviceType.GetType, False, False, Nothing, AddressOf DeviceTypeStr))
            colParameters.Add(New clsTestParam("Measure Range", "MeasureRange", Me, MeasureRange.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Field Amplitude (Oe)", "FieldAmplitude", Me, FieldAmplitude.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Amp Units", "AmpUnits", Me, AmpUnits.GetType, False, False, Nothing, AddressOf AmpUnitsStr))
            colParameters.Add(New clsTestParam("Chart Option", "ChartOption", Me, ChartOption.GetType, False, False, Nothing, AddressOf chartoptstr))
            ' The label and the bound name differ here; the second argument is the property name,
            ' so renaming PreconAfterDeviceSelect requires changing this string too.
            colParameters.Add(New clsTestParam("StressAfterDeviceSelect", "PreconAfterDeviceSelect", Me, PreconAfterDeviceSelect.GetType, False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Bridge Circuit", "BridgeCircuit", Me, BridgeCircuit.GetType, False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("VBias (mV)", "VBias", Me, VBias.GetType, True, True, Nothing, AddressOf vbiasCond))
            colParameters.Add(New clsTestParam("Field Settle Time (ms)", "FieldSettleTime", Me, FieldSettleTime.GetType, False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Sweep Plane", "SweepPlane", Me, SweepPlane.GetType, False, False, Nothing, AddressOf sweepplanestr))
            colParameters.Add(New clsTestParam("Offset Field (Oe)", "OffsetField", Me, OffsetField.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Pretest offset (deg)", "OvrsAngle_deg", Me, OvrsAngle_deg.GetType, True, True, Nothing, Nothing))

            ' A new definitions object is created before MyRegisterResults, which works on
            ' ResultDefs through its With block.
            ResultDefs = New clsResultsDefinition
            MyRegisterResults()
            AddHandler Iterator.PreviewStartTestEvent, AddressOf myIteratorListener

        Catch ex As Exception
            ExceptionHandler("Initialize", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Registration order matters: the loops further down read each result type's RsList, so they
    ''' depend on the RegisterResultType calls above.
    ''' </summary>
    Public Sub MyRegisterResults()
        Try
            With ResultDefs

                ' Only the native list is cleared, so repeated calls do not duplicate native
                ' names; result types are not cleared here.
                .NativeResults.Clear()

                ' Each result type takes its name from myRsType, a help text describing the
                ' parameter format (one range value or two comma-separated values), and the field
                ' list returned by AllFields. Extremas is the only one that takes its list from
                ' the local myURExtremas instead of modTransvCalc.
                .RegisterResultType(myRsType.slp, "Enter a single value for +/- Oe range (from Sweep Center Oe) for measuring slope; or two values separated by ','.", AllFields(modTransvCalc.gurSlope))
                .RegisterResultType(myRsType.atTest, "Enter a single value for +/- Oe range where to generate subset results. Or two values separate by ',' - this will be measured around Sweep Center.", AllFields(modTransvCalc.GurAtTest))
                .RegisterResultType(myRsType.HcMax, "Enter a single value for +/- Oe range (from Sweep Center Oe) for measuring slope; or two values separated by ','.", AllFields(modTransvCalc.gurHCMax))
                .RegisterResultType(myRsType.CycleRep, "Analyzes Repeatability of results. Enter a single value for +/- Oe range (from Sweep Center Oe) for measuring slope; or two values separated by ','.", AllFields(modTransvCalc.gurCycleRep))
                .RegisterResultType(myRsType.MaxSlope, "Enter 3 values separated by ',': (1) +/- range in Oe around Sweep Center, (2) window size in Oe and (3) step size in Oe", AllFields(modTransvCalc.gUrMaxSlope))
                .RegisterResultType(myRsType.HSAt, "no parameters are required", AllFields(modTransvCalc.gurHSAT))
                .RegisterResultType(myRsType.Extremas, "Enter a single value for +/- Oe range where to generate subset results. Or two values separate by ',' - this will be measured around Sweep Center.", AllFields(myURExtremas))
                .RegisterResultType(myRsType.AmpAtDeg, "Returns amplitude at specified field. Two parameters separated by ',' FieldRange and ['CENTER','HOFFS' or 0]", AllFields(modTransvCalc.gurAmpat))

                ' All native results are registered with the same third argument, True.
                .RegisterNativeResult(myNV.OF, "1 if measuring close or over the channel saturation limit", True)
                .RegisterNativeResult(myNV.volt, "Voltage measured across the device", True)
                .RegisterNativeResult(myNV.cur, "IBias set during the test", True)
                .RegisterNativeResult(myNV.res, "Resistance measured using 4pts, invalid on bridge measurement", True)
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

                ' Dual-channel results are registered in pairs, suffix _0 then _1, using the same
                ' descriptions as the single-channel names.
                .RegisterNativeResult(myNVdual.OF_0, "1 if measuring close or over the channel saturation limit", True)
                .RegisterNativeResult(myNVdual.OF_1, "1 if measuring close or over the channel saturation limit", True)
                .RegisterNativeResult(myNVdual.volt_0, "Voltage measured across the device", True)
                .RegisterNativeResult(myNVdual.volt_1, "Voltage measured across the device", True)
                .RegisterNativeResult(myNVdual.cur_0, "IBias set during the test", True)
                .RegisterNativeResult(myNVdual.cur_1, "IBias set during the test", True)
                .RegisterNativeResult(myNVdual.res_0, "Resistance measured using 4pts, invalid on bridge measurement", True)
                .RegisterNativeResult(myNVdual.res_1, "Resistance measured using 4pts, invalid on bridge measurement", True)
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


                ' add to the native result list the ones needed by the resultlist.
                Dim resultTypes() As String = New String() {myRsType.slp, myRsType.atTest, myRsType.HcMax, myRsType.CycleRep}
                ' Four result types are expanded: slope, atTest, HcMax and CycleRep. Each entry of
                ' a type's RsList yields three names, prefixed "Fine ", "CH0.Fine " and "CH1.Fine
                ' ". For example, a list of 2 entries adds 6 names, and all four types with 2
                ' entries each add 24.
                For Each nme As String In resultTypes
                    Dim rl As List(Of String) = .ResultTypes(nme).RsList
                    For i As Integer = 0 To rl.Count - 1
                        .RegisterNativeResult("Fine " + rl(i), "", True)
                        .RegisterNativeResult("CH0.Fine " + rl(i), "", True)
                        .RegisterNativeResult("CH1.Fine " + rl(i), "", True)
                    Next
                Next
                ' The "Hoffs" names are derived only from the slope type's list, again three per
                ' entry: unprefixed, CH0 and CH1.
                Dim resList As List(Of String) = .ResultTypes(myRsType.slp).RsList
                For i As Integer = 0 To resList.Count - 1
                    .RegisterNativeResult("Hoffs " + resList(i), "", True)
                    .RegisterNativeResult("CH0.Hoffs " + resList(i), "", True)
                    .RegisterNativeResult("CH1.Hoffs " + resList(i), "", True)
                Next

                ' Runs after every registration so the dictionary reflects the final native list;
                ' a name registered later would need another rebuild.
                .RebuildNRDict()
            End With

        Catch ex As Exception
            ' Registrations made before the exception stay in place, and RebuildNRDict is skipped.
            ExceptionHandler("MyRegisterResults", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Both arguments are ByRef, so the caller's variable passed as fbuf is replaced, not filled
    ''' element by element.
    ''' </summary>
    Private Sub MirrorTransferIfNeeded(ByRef orig() As Double, ByRef fbuf() As Double)
        ' orig must not be Nothing, because GetUpperBound would throw; fbuf gets the same upper
        ' bound as orig.
        ReDim fbuf(orig.GetUpperBound(0))
        If qst.SystemParameters.SoftwareFieldReverse Then
            For i As Integer = 0 To fbuf.GetUpperBound(0)
                ' The offset is added without wrapping, so an input of 270 becomes 450 and 0
                ' becomes 180.
                fbuf(i) = orig(i) + 180.0
            Next
        Else
            ' This assigns the array reference, so the buffer from the ReDim above is discarded
            ' and fbuf and orig point to the same array; writes through either one change both.
            fbuf = orig
        End If
    End Sub

End Class
