Option Strict On
Option Explicit On 
Imports CWAnalysisAdaptor
Imports System.Reflection
Module modMain

#Region "Core Variables & Enums/Structs"
    Public qst As Quasi97.Application
    Public FieldSplit As QPSSplitLib.iSplitIntrf
    Public FSPresent As Boolean
    Public Const Manufacturer As String = "Northwind Test Systems"
    Private Const ErrModID As String = "ModMain:"
    Friend Const SplitterModName As String = "QPS Splitter"
    Public AssyTitle As String = "MagneticSensor"
    Public AppDataPath As String
    Public Enum ValidateOptions As Short
        enormal = 0
        eQuiet = 1
        eSkip = 2
    End Enum
    Public GValidateOption As ValidateOptions
    Public ShowErrors As Boolean
    Public GEnableFieldPattern As Boolean
    Public gFrCW As New CWAnalysis

    Private BaseChnlTypes() As String = {"Reader", "Aux", "ELG A", "ELG B", "ELG C", "ELG D"}

    Public Enum eGAxis
        X
        Y
        Z
    End Enum

    Friend OfsFldAxis() As eGAxis = {eGAxis.Z, eGAxis.Y, eGAxis.X}

    Public Enum eGSweepPlane As Byte
        XY
        XZ
        YZ
    End Enum

    Public VividColors(7) As Color

    ''' <summary>
    ''' Each value is a single bit, so features combine with Or and are tested with And.
    ''' </summary>
    Public Enum TestFeatures As UInt32
        SweepEnab = 1
        SweepBiasEnab = 2
        SweepRegistersEnab = 4
        StaticHeadCapable = 8
        AdaptiveParameters = 16
        parametersregistered = 32
        localAbort = 64
    End Enum

    Public Enum StressMode As Short
        strStoreParams = 1
        strrestoreparams = 2
        strRunStress = 3
    End Enum

#End Region

#Region " General Library Utilities"
    Public Sub GetAppDataPath()
        ' AppDataPath is Nothing until this runs.
        AppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & Manufacturer & "\Quasi97"
    End Sub

    ''' <summary>
    ''' Returns the ToString of each public field's value, not the field names.
    ''' </summary>
    Public Function AllFields(ByVal ContainerObj As Object) As String()
        Dim fields As FieldInfo() = ContainerObj.GetType().GetFields()
        Dim fieldnames As New ArrayList
        For Each fld As FieldInfo In fields
            fieldnames.Add(fld.GetValue(ContainerObj).ToString())
        Next
        Return CType(fieldnames.ToArray(GetType(String)), String())
    End Function

    ''' <summary>
    ''' Excess kurtosis is the mean of ((x - mean) / StdDev)^4 minus 3, so a normal sample gives
    ''' about 0. The caller's mean and StdDev decide whether sample or population spread is used. A
    ''' StdDev of 0 returns 0 instead of dividing by zero.
    ''' </summary>
    Public Function CalculateKurtosis(ByRef valArray() As Double, ByVal mean As Double _
            , ByVal StdDev As Double) As Double
        If StdDev = 0 Then Return 0
        Dim Kurt As Double = 0, _
        k As Double = 1 / (1 + valArray.GetUpperBound(0)) 'for sample stats (N) or for population statistics (N-1)

        For i As Integer = 0 To valArray.GetUpperBound(0)
            Kurt += k * System.Math.Pow(((valArray(i) - mean) / StdDev), 4)
        Next
        Kurt -= 3 'for kurtosis
        Return Kurt
    End Function

    ''' <summary>
    ''' Skewness is the mean of ((x - mean) / StdDev)^3 over all N values. A StdDev of 0 returns 0.
    ''' </summary>
    Public Function CalculateSkewness(ByRef valArray() As Double, ByVal mean As Double _
            , ByVal StdDev As Double) As Double
        If StdDev = 0 Then Return 0
        Dim Skew As Double = 0, _
        k As Double = 1 / (1 + valArray.GetUpperBound(0))

        For i As Integer = 0 To valArray.GetUpperBound(0)
            Skew += k * System.Math.Pow(((valArray(i) - mean) / StdDev), 3)
        Next
        Return Skew
    End Function

    ''' <summary>
    ''' Returns the largest gap between the rank steps of the sorted normalized values and
    ''' gFrCW.NDist of those values. Only a copy is sorted, so the caller's array order is kept.
    ''' </summary>
    Public Function CalculateKSL(ByRef valArray() As Double, ByVal mean As Double _
          , ByVal StdDev As Double) As Double
        If StdDev = 0 Then Return 0
        Dim k As Double = 1 / (1 + valArray.GetUpperBound(0))
        Dim ValuesNormalized(valArray.GetUpperBound(0)) As Double, j As Integer
        For j = 0 To valArray.GetUpperBound(0)
            ValuesNormalized(j) = (valArray(j) - mean) / StdDev
        Next
        ' D0 starts at 1/N. Example: N = 4 gives k = 0.25, and at j = 1 the level 0.5 is compared
        ' with NDist of the second and first sorted values.
        Dim D0 As Double = System.Math.Abs(k * 1)
        Dim Dt As Double
        Array.Sort(ValuesNormalized)
        For j = 1 To valArray.GetUpperBound(0)
            Dt = System.Math.Abs(k * (j + 1) - _
                    gFrCW.NDist(ValuesNormalized(j)))
            If Dt > D0 Then D0 = Dt
            Dt = System.Math.Abs(k * (j + 1) - _
                    gFrCW.NDist(ValuesNormalized(j - 1)))
            If Dt > D0 Then D0 = Dt
        Next
        Return D0
    End Function
#End Region

#Region "Field Validation Utilities"
    Public Function ValidateField(ByVal NewField As Double) As Boolean
        Try
            ' Both sides are compared as magnitudes, so the sign of the configured maximum does
            ' not matter and a field equal to the maximum passes. Any exception returns False.
            If Math.Abs(NewField) > Math.Abs(qst.SystemParameters.MaximumField) Then
                MyMesgBox("Field out of range: " & _
                                   -qst.SystemParameters.MaximumField & " <= " & NewField & " >= " & _
                                    qst.SystemParameters.MaximumField, MessageBoxButtons.OK, "MagneticSensor", MessageBoxIcon.Information)
                Return False
            End If

            Return True
        Catch ex As Exception
            ExceptionHandler("ValidateField", ex, ErrModID)
            Return False
        End Try
    End Function

    Public Function ValidateSweepPlane(ByRef sp As eGSweepPlane) As Byte
        ' Without a Z axis only XY is allowed, and sp itself is never changed.
        If Not CBool(FieldSplit.GetCustom("ZAvailable", Nothing)) Then
            Return eGSweepPlane.XY
        End If
        Return CByte(sp)
    End Function

    Public Function ValidateSweepPlaneField(ByVal sp As eGSweepPlane, ByVal NewField As Single, ByRef maxField As Single) As Boolean
        Try
            ' The limit the splitter gives for the plane is used when present, else the overall
            ' magnitude. maxField is returned to the caller either way, also when the field
            ' passes.
            Dim obj As Object = FieldSplit.GetCustom("GetMaxField_Plane", CByte(sp).ToString)
            If obj IsNot Nothing Then
                maxField = CSng(obj)
            Else
                maxField = FieldSplit.MaximumFieldMagnitude()
            End If
            If System.Math.Abs(NewField) > maxField Then
                MyMesgBox("Field out of range: " & _
                                    -maxField & " <= " & NewField & " >= " & _
                                    maxField, MessageBoxButtons.OK, "MagneticSensor", MessageBoxIcon.Information)
                Return False
            End If
            Return True
        Catch ex As Exception
            ExceptionHandler("ValidateSweepPlaneField", ex, ErrModID)
            Return False
        End Try
    End Function

    Public Function ValidateOffsetField(ByVal axis As eGAxis, ByVal NewField As Single, ByRef maxField As Single) As Boolean
        Try
            ' The per-axis limit is used when the splitter gives one, else the overall magnitude,
            ' and it is returned through maxField.
            Dim obj As Object = FieldSplit.GetCustom("GetMaxField_Axis", CByte(axis).ToString)
            If obj IsNot Nothing Then
                maxField = CSng(obj)
            Else
                maxField = FieldSplit.MaximumFieldMagnitude()
            End If
            If System.Math.Abs(NewField) > maxField Then
                MyMesgBox("Offset field out of range: " & _
                                    -maxField & " <= " & NewField & " >= " & _
                                    maxField, MessageBoxButtons.OK, "MagneticSensor", MessageBoxIcon.Information)
                Return False
            End If
            Return True
        Catch ex As Exception
            ExceptionHandler("ValidateOffsetField", ex, ErrModID)
            Return False
        End Try
    End Function
#End Region

#Region "Mux/Splitter Utilites"
    'Checks the start mux mode selection against the assembly soft-begin or CWChampions mux settings
    Public Function CheckMuxMode(ByVal thisChnl As Short, ByVal baseChnl As Short, ByVal name As String, ByVal modID As String, ByRef MuxModeOn As Boolean) As Boolean
        ' Channel numbers at or above baseChnl select a mux device, and False is returned only
        ' when that named device is missing. Below baseChnl the pin mux, if present, is switched
        ' off.
        MuxModeOn = thisChnl >= baseChnl
        If MuxModeOn Then
            'See if hardware is available to support mux register
            If qst.ChannelManager.GetChannel(name) Is Nothing Then
                MyMesgBox("[" & modID & "] Device '" & name & "' is not available in current configuration.", MessageBoxButtons.OK, "MagneticSensor", MessageBoxIcon.Information)
                Return False
            End If
        Else
            ' Mux mode is disabled, set QSM2001 MuxState to off
            If qst.Barx2G3Parameters.PinMuxPresent Then
                qst.Barx2G3Parameters.PinMux.State = Quasi97.iPinMuxControl.MuxState.Off
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' The list holds the six base types at indexes 0 to 5, then the user names of the pin-mux
    ''' custom channels in manager order. MuxChnlTypes is cleared and refilled in place, so callers
    ''' holding that list see the new contents.
    ''' </summary>
    Public Sub RebuildChannels(ByRef ChnlTypes() As String, ByRef MuxChnlTypes As List(Of String))
        Dim chnllist As New List(Of String)(BaseChnlTypes)
        Dim ChnlCustomForestRes As List(Of Quasi97.clsChannelManager.CustomChannel) = qst.ChannelManager.GetCustomChannels(GetType(Quasi97.iPinMuxChannel))
        MuxChnlTypes.Clear()
        For Each ccR As Quasi97.clsChannelManager.CustomChannel In ChnlCustomForestRes
            MuxChnlTypes.Add(ccR.UserName)
        Next
        chnllist.AddRange(MuxChnlTypes)
        ChnlTypes = chnllist.ToArray
    End Sub
    'Match saved channel type to device mux register. Update is True if we go thru an indirect source
    Public Function ReMatchChnlType(ByRef chnl As Short, ByVal chnlName As String, ByVal defChnl As Short, ByVal baseMuxChnl As Short, ByVal update As Boolean, _
                                        ByRef MuxChnlTypes As List(Of String), ByVal modID As String) As Boolean
        ' Channels below baseMuxChnl always match. A mux channel matches first by position (chnl -
        ' baseMuxChnl), then by name, which moves chnl to the first entry with that name. With no
        ' match and update False, chnl is left unchanged and False is returned. With update True,
        ' chnl becomes defChnl, which must index BaseChnlTypes.
        Dim isMatch As Boolean = False
        If chnl >= baseMuxChnl Then
            If MuxChnlTypes.Count > 0 Then      'Make sure last chnl type is within list
                Dim idx As Short = chnl - baseMuxChnl
                If idx < MuxChnlTypes.Count Then
                    isMatch = (MuxChnlTypes(idx) = chnlName)
                End If
                'else volume is coming from default so rebuilt length will be less
                If Not isMatch Then
                    If MuxChnlTypes.Contains(chnlName) Then
                        chnl = CShort(MuxChnlTypes.IndexOf(chnlName)) + baseMuxChnl
                        isMatch = True
                    End If
                End If
            End If
            If Not isMatch Then
                If update Then
                    chnl = defChnl      'revert to current default
                    MyMesgBox("[" & modID & "] Saved Device '" & chnlName & "' is not available.  Changed to '" & BaseChnlTypes(chnl) & "'", MessageBoxButtons.OK, "MagneticSensor", MessageBoxIcon.Information)
                End If
            End If
        Else
            isMatch = True      'Dont try to match base type
        End If
        Return isMatch
    End Function

#End Region

    Public Function sweepplanestr(ByVal v As Object) As String
        Return CType(v, eGSweepPlane).ToString()
    End Function

#Region "Generate Sweep Pattern & Setup"
    ''' <summary>
    ''' CoarseSweep and FineSweep are half-widths around SweepCenter, in degrees that wrap at 360.
    ''' </summary>
    Public Structure AngPatSetup
        Public SweepPlane As eGSweepPlane
        Public CoarseSweep As Single      'higher resolution
        Public CoarseInc As Single
        Public FineSweep As Single        'higher resolution
        Public FineInc As Single
        Public SweepCenter As Single
    End Structure
    'generates the angle pattern given the setup structure.
    'This pattern is applicable to all hardware platforms
    Public Function GenerateAnglePattern(ByRef setup As AngPatSetup, _
                                            ByVal forVBias As Boolean, _
                                            ByVal forBestRange As Boolean, _
                                            ByRef angleSeq() As Double, _
                                            ByRef fieldAngles(,) As Double) As Boolean
        Dim XYIdx, XZIdx As UShort
        Dim XYConst As Single
        Dim pInc(), pSweep() As Single
        Try
            Dim bufPointer As Integer
            'return sweepseq in angle. This is used to calculate individual hilbert transform.
            'We only use XY plane
            Dim sweepIdx As Integer
            Dim aIdx As Integer
            Dim cInc, fInc As Single
            If forBestRange Then
                'For best range, we use the pole splitter's angle resolution as the coarse angle resoluiton
                If setup.CoarseInc >= 10 Then
                    cInc = setup.CoarseInc
                Else
                    cInc = 10
                End If
                fInc = setup.FineInc
                If setup.CoarseSweep < setup.FineSweep Then
                    qst.UserMsgBox("Coarse sweep must be wider than then fine sweep", MsgBoxStyle.OkOnly, AssyTitle, 0)
                    Return False
                End If
                ReDim pSweep(1)
                ReDim pInc(pSweep.GetUpperBound(0))
                ' When both widths are equal, the whole sweep uses the fine increment.
                If setup.FineSweep = setup.CoarseSweep Then
                    cInc = fInc
                End If
                pSweep(0) = -setup.CoarseSweep     'start point for coarse
                pInc(0) = 0
                pSweep(1) = setup.CoarseSweep      'end point for coarse
                pInc(1) = cInc
            Else
                cInc = setup.CoarseInc
                fInc = setup.FineInc
                ' A zero fine width or fine increment, or equal widths, gives one segment;
                ' otherwise the sweep is coarse, fine, coarse. Example: coarse 30 by 10, fine 10
                ' by 5 and center 0 give -30, -20, -10, -5, 0, 5, 10, 20, 30.
                If setup.FineSweep = 0 Or setup.FineInc = 0 Or _
                   setup.FineSweep = setup.CoarseSweep Then
                    ReDim pSweep(1)
                    ReDim pInc(pSweep.GetUpperBound(0))
                    If setup.FineSweep = setup.CoarseSweep Then
                        cInc = fInc
                    End If
                    pSweep(0) = -setup.CoarseSweep     'start point for coarse
                    pInc(0) = 0
                    pSweep(1) = setup.CoarseSweep      'end point for coarse
                    pInc(1) = cInc
                ElseIf setup.FineSweep < setup.CoarseSweep Then
                    'resize variable arrays to size of actual sweeps
                    ReDim pSweep(3)
                    ReDim pInc(pSweep.GetUpperBound(0))
                    pSweep(0) = -setup.CoarseSweep     'start point for coarse
                    pInc(0) = 0
                    pSweep(1) = -setup.FineSweep      'end point for -fine
                    pInc(1) = cInc
                    pSweep(2) = setup.FineSweep       'end point for +fine
                    pInc(2) = fInc
                    pSweep(3) = setup.CoarseSweep     'end point for +coarse
                    pInc(3) = cInc  'cInc reuse
                ElseIf setup.CoarseSweep < setup.FineSweep Then
                    qst.UserMsgBox("Coarse sweep must be wider than then fine sweep", MsgBoxStyle.OkOnly, AssyTitle, 0)
                    Return False
                End If
            End If

            ' The forward sweep holds at most 16001 points and stops there. The arrays are trimmed
            ' to the used length at the end.
            ReDim angleSeq(16000)
            ReDim fieldAngles(1, 16000)
            'Set up starting layers for pattern
            Select Case setup.SweepPlane
                Case eGSweepPlane.XY
                    XYIdx = 0
                    XZIdx = 1
                    XYConst = 0
                Case eGSweepPlane.XZ
                    XYIdx = 1
                    XZIdx = 0
                    XYConst = 0
                Case eGSweepPlane.YZ
                    XYIdx = 1
                    XZIdx = 0
                    XYConst = 90
            End Select
            '"Layer1" of pattern is changing XY from -coarsewidth to +coarsewidth.
            'Layer 2 and 3 are symmetrically around coarse and fine pattern
            'Set Starting location of sequence. This is the CCW state of the first coarse sweep
            sweepIdx = 0
            angleSeq(sweepIdx) = pSweep(0) + setup.SweepCenter
            fieldAngles(XYIdx, sweepIdx) = angleSeq(sweepIdx)
            fieldAngles(XZIdx, sweepIdx) = XYConst
            sweepIdx += 1
            Dim rIdx As Integer
            For rIdx = 1 To pSweep.GetUpperBound(0)
                ' Each segment end is moved by whole turns of 360 until it lies past the previous
                ' limit in the direction of the increment, so a segment never runs backwards. A
                ' zero increment leaves the end as is and adds one point at the segment start.
                If pInc(rIdx) > 0 Then
                    Do While pSweep(rIdx) < pSweep(rIdx - 1)
                        pSweep(rIdx) += 360
                    Loop
                ElseIf pInc(rIdx) < 0 Then
                    Do While pSweep(rIdx) > pSweep(rIdx - 1)
                        pSweep(rIdx) -= 360
                    Loop
                End If
                aIdx = 1
                Do
                    'field value is independent of applied polarity
                    angleSeq(sweepIdx) = pSweep(rIdx - 1) + setup.SweepCenter + aIdx * pInc(rIdx)
                    fieldAngles(XYIdx, sweepIdx) = angleSeq(sweepIdx)
                    fieldAngles(XZIdx, sweepIdx) = XYConst
                    sweepIdx += 1
                    aIdx += 1
                    If sweepIdx > angleSeq.GetUpperBound(0) Then
                        Exit For
                    End If
                Loop While (pInc(rIdx) > 0 And pSweep(rIdx - 1) + aIdx * pInc(rIdx) <= pSweep(rIdx)) Or (pInc(rIdx) < 0 And pSweep(rIdx - 1) + aIdx * pInc(rIdx) >= pSweep(rIdx))
                'if exit loop coz of array overflow
                If sweepIdx > angleSeq.GetUpperBound(0) Then
                    Exit For
                End If
            Next
            'Decrement by 1 midpoint of reversed sweep. We want to avoid ending with same point.
            If forVBias Then
                bufPointer = sweepIdx - 2
            Else
                bufPointer = sweepIdx - 1
            End If
            'Reverse the sweep to map out the entire +2sigma angle range.
            'Variable direction of pinc(1) and (-)pinc(0) determine correctrate buffer direction
            ReDim Preserve angleSeq(sweepIdx + bufPointer)
            ReDim Preserve fieldAngles(1, sweepIdx + bufPointer)
            For aIdx = bufPointer To 0 Step -1
                angleSeq(sweepIdx) = angleSeq(aIdx)
                fieldAngles(XYIdx, sweepIdx) = angleSeq(sweepIdx)
                fieldAngles(XZIdx, sweepIdx) = XYConst
                sweepIdx += 1
            Next
            'Prune if necessary
            ReDim Preserve angleSeq(sweepIdx - 1)
            ReDim Preserve fieldAngles(1, sweepIdx - 1)

            Return True

        Catch ex As Exception
            ExceptionHandler("GenerateAnglePattern", ex, ErrModID)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses the same plane mapping as the rows of fieldAngles: XZ sweeps Z with XY at 0, and YZ
    ''' sweeps Z with XY at 90.
    ''' </summary>
    Public Sub CalcSetAngle(ByVal SweepPlane As eGSweepPlane, ByVal angle As Single, _
                                ByRef XY As Single, ByRef Z As Single)
        Select Case SweepPlane
            Case eGSweepPlane.XY
                XY = angle
                Z = 0
            Case eGSweepPlane.XZ
                Z = angle
                XY = 0
            Case eGSweepPlane.YZ
                Z = angle
                XY = 90
        End Select
    End Sub

    'When TCs are computed, we need to add into the data array a much higher resolution sweep than
    'what is available in the master patterns
    Public Structure TransvPatSetup
        ''' <summary>
        ''' Widths are half-widths around SweepCenter in field units. They are clipped to MaxField
        ''' when the pattern is built.
        ''' </summary>
        Public CoarseSweep As Single    'higher resolution
        Public CoarseInc As Single
        Public FineSweep As Single      'higher resolution
        Public FineInc As Single
        Public SweepCenter As Single
        Public Polarity As Short
    End Structure
    Public Structure TransvFieldSetup
        Public XY_Degree As Single
        Public XZ_Degree As Single
    End Structure
    Public Function GenNProgTCFieldPattern(ByRef setup As TransvPatSetup, _
                                           ByRef fldSetup As TransvFieldSetup, _
                                               ByVal forBestRange As Boolean, _
                                               ByRef lfieldBuf() As Double, _
                                               Optional ByVal progHdwr As Boolean = True) As Boolean
        Dim pLimit() As Single
        Dim pInc() As Single
        Try
            Dim sIdx, pIdx As Integer
            Dim curfield As Double
            Dim cInc, fInc As Single
            Dim lfield As Double, resolution As Double, dacoffset As Single
            With qst.QSTHardware
                ' For best range only the coarse span is used. It is stepped by 10 and clipped to
                ' MaxField, and the fine width only has to fit inside it.
                If forBestRange Then
                    'For best range, we use the pole splitter's angle resolution as the coarse angle resoluiton
                    cInc = 10
                    Dim cSweep As Single = setup.CoarseSweep
                    Dim fSweep As Single = setup.FineSweep
                    Dim smx As Single = qst.QSTHardware.MaxField
                    If cSweep > smx Then cSweep = smx
                    If cSweep < fSweep Then
                        qst.UserMsgBox("Coarse sweep must be wider than the fine sweep", MsgBoxStyle.OkOnly, AssyTitle, 0)
                        Return False
                    End If
                    ReDim pInc(1)
                    ReDim pLimit(pInc.GetUpperBound(0))
                    pLimit(0) = -cSweep
                    pInc(0) = 0
                    pLimit(1) = cSweep
                    pInc(1) = cInc
                Else
                    cInc = setup.CoarseInc
                    fInc = setup.FineInc
                    ' Gain times DAC resolution is the smallest field step the hardware can make.
                    ' Smaller increments are raised to it, and so is zero when this step is
                    ' positive.
                    Dim dacres As Single = .FieldGain * .FieldDacRes
                    If cInc < dacres Then cInc = dacres
                    If fInc < dacres Then fInc = dacres
                    Dim cSweep As Single = setup.CoarseSweep
                    Dim fSweep As Single = setup.FineSweep
                    Dim smx As Single = qst.QSTHardware.MaxField
                    If fSweep > smx Then fSweep = smx
                    ' Both widths are clipped to MaxField first. Widths that differ in the setup
                    ' but both exceed MaxField therefore fall into the single-segment branch.
                    If cSweep > smx Then cSweep = smx
                    If fSweep = 0 Or fInc = 0 Or _
                       cSweep = fSweep Then
                        ReDim pInc(1)
                        ReDim pLimit(pInc.GetUpperBound(0))
                        If cSweep = fSweep Then
                            cInc = fInc
                        End If
                        pLimit(0) = -cSweep     'start point for coarse
                        pInc(0) = 0
                        pLimit(1) = cSweep      'end point for coarse
                        pInc(1) = cInc
                    ElseIf setup.FineSweep < setup.CoarseSweep Then
                        'resize variable arrays to size of actual sweeps
                        ReDim pInc(3)
                        ReDim pLimit(pInc.GetUpperBound(0))
                        pLimit(0) = -cSweep     'start point for coarse
                        pInc(0) = 0
                        pLimit(1) = -fSweep      'end point for -fine
                        pInc(1) = cInc
                        pLimit(2) = fSweep       'end point for +fine
                        pInc(2) = fInc
                        pLimit(3) = cSweep     'end point for +coarse
                        pInc(3) = cInc  'cInc reuse
                    ElseIf cSweep < fSweep Then
                        'maybe coarse angle asked in the UI was wider than the availabel sweep of the system.
                        qst.UserMsgBox("Coarse sweep must be wider than the fine sweep", MsgBoxStyle.OkOnly, AssyTitle, 0)
                        Return False
                    End If
                End If
                '"Layer1" of pattern is changing XY from -coarsewidth to +coarsewidth.
                'Layer 2 and 3 are symmetrically around coarse and fine pattern
                'Set Starting location of sequence. This is the CCW state of the first coarse sweep
                Dim Plst As New List(Of Double)
                Plst.Add(pLimit(0) + setup.SweepCenter)
                For pIdx = 1 To pLimit.GetUpperBound(0)
                    'Make sure pInc Sweep is in correct direction
                    If pLimit(pIdx) > pLimit(pIdx - 1) Then
                        pInc(pIdx) = System.Math.Abs(pInc(pIdx))
                    Else
                        pInc(pIdx) = -System.Math.Abs(pInc(pIdx))
                    End If
                    sIdx = 1
                    ' The first step of a segment is always added, so an increment larger than the
                    ' segment span adds one point past its end.
                    Do
                        'field value is independent of applied polarity
                        Plst.Add(pLimit(pIdx - 1) + setup.SweepCenter + sIdx * pInc(pIdx))
                        sIdx += 1
                    Loop While (pInc(pIdx) > 0 And pLimit(pIdx - 1) + sIdx * pInc(pIdx) <= pLimit(pIdx)) Or (pInc(pIdx) < 0 And pLimit(pIdx - 1) + sIdx * pInc(pIdx) >= pLimit(pIdx))
                Next
                'Decrement by 1 midpoint of reversed sweep. We want to avoid ending with same point.
                sIdx = Plst.Count - 2
                Do Until sIdx < 0
                    Plst.Add(Plst(sIdx))
                    sIdx -= 1
                Loop
                ' Padd extra +field sweep to compues stress using efficent loopback sweep.
                ' The extra sweep has no FFT effect because there are 512 samples and 1024 values in FFT array of twice data.
                '*****code assumes that the first two samples is not pad. Second sample is assume pad, first sample is first ch sample, and 3rd sample is second channel etc
                '**then all the even samples are +field with abs(-2) being last +field point
                '**and the odd samples are -field starting at 1.
                'find the field closest to the setup.Sweepcenter to get syncronized with pattern
                Dim tf As Double = 1.0E+99, df As Double = Math.Abs(tf - setup.SweepCenter)
                sIdx = 1
                Do
                    tf = Math.Abs(df - setup.SweepCenter)  'save the last closest field 
                    Plst.Add(Plst(sIdx))            'pad up to next sweep point
                    sIdx += 1
                    df = Plst(sIdx)                 'get next field after the sweep
                Loop While Math.Abs(df - setup.SweepCenter) < tf
                lfieldBuf = Plst.ToArray
                dacoffset = .FieldOffset 'field where field DAC is 0.
                lfield = .FieldGain
                resolution = .FieldDacRes
                For pIdx = 0 To lfieldBuf.GetUpperBound(0)
                    ' Each field is converted to DAC units, rounded to a whole DAC step and
                    ' converted back. Example: offset 0, gain 2 and resolution 0.5 turn a field of
                    ' 10.7 into 5.35, which is 10.7 steps; CInt gives 11 steps, which is 5.5, so
                    ' 11 is written. CInt rounds halves to even.
                    curfield = (lfieldBuf(pIdx) - dacoffset) / lfield
                    curfield = CInt(curfield / resolution) * resolution
                    lfieldBuf(pIdx) = curfield * lfield + dacoffset
                Next
                'write the field pattern into hdwr fifo. 
                If progHdwr Then
                    .FieldPolarity = setup.Polarity
                    .WriteFIFO(lfieldBuf)
                End If
            End With
            Return True
        Catch ex As Exception
            ExceptionHandler("GenerateTCFieldPattern", ex, ErrModID)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True at the first enabled row of module modName whose parameter name is in
    ''' PrecondNames.
    ''' </summary>
    Public Function CheckPrecondEnbItem(ByRef precond As Quasi97.clsStress, ByVal modName As String) As Boolean
        Dim definitionName As String = ""
        Dim moduleName As String = ""
        Dim parameterName As String = ""
        Dim value As String = ""
        Dim enb As Boolean
        Dim propID As Short
        For Each row As System.Data.DataRow In precond.StressList.Table.Rows
            definitionName = CStr(row.Item(1))
            ' Only rows whose name starts with "()" are looked up. Their enabled flag is then
            ' taken from column 2 of the row, replacing the one returned by the lookup.
            If definitionName.StartsWith("()") Then
                qst.CustomStressParameters.GetDescriptionFromName(definitionName, moduleName, parameterName, value, enb, propID)
                enb = CType(row.Item(2), Boolean)
                If enb Then
                    If moduleName = modName Then
                        If Array.IndexOf(PrecondNames, parameterName) <> -1 Then
                            Return True
                        End If
                    End If
                End If
            End If
        Next
        Return False
    End Function

    Private PrecondNames() As String = {"Static Field X-Pole (Oe)", "Static Field Y-Pole (Oe)", "Static Field Z-Pole (Oe)", _
                                             "Field Angle XY", "XYAngle", "Field Angle (XY;XZ)"}
    Private m_SplitterEvents() As String = {"Static Field X-Pole (Oe)", "Static Field Y-Pole (Oe)", "Static Field Z-Pole (Oe)", "Field Angle XY"}
    ''' <summary>
    ''' Builds the splitter configuration with SweepingZAxis False and returns the mode the splitter
    ''' picks, and fldSetup receives the angles. Without the FieldSweep feature NoSweepMode is
    ''' returned and nothing else changes. When XYEnb is False, enabled splitter rows in the
    ''' precondition list supply the Z field and XY angle, and conflicting side-field rows are
    ''' disabled and stored.
    ''' </summary>
    Public Function DetermineTransMode(ByVal XYEnb As Boolean, ByVal XYAngle As Single, ByVal XYField As Single, ByVal ZField As Single _
           , ByRef precond As Quasi97.clsStress, ByVal ErrModID As String, ByRef fldSetup As TransvFieldSetup) As QPSSplitLib.iSweepFieldIntrf.SweepMode

        If (FieldSplit.Features And QPSSplitLib.iSweepFieldIntrf.SplitterFeature.FieldSweep) = 0 Then Return QPSSplitLib.iSweepFieldIntrf.SweepMode.NoSweepMode
        'field angles that are set in application are stated for the convenience the users in deciding the individual component.
        'These fields are derived by the application from the XY field anlges the the field magnitudes.
        'These field are not the fields used in the inverse transform of angle sweep. Only the field magnitude(lower bound) are drived at the QPS level
        Dim Config As New QPSSplitLib.iSweepFieldIntrf.TransConfig
        Dim FS As QPSSplitLib.iSweepFieldIntrf = CType(FieldSplit, QPSSplitLib.iSweepFieldIntrf)
        Config.ZAngle_Deg = 0
        Config.SweepingZAxis = False
        If XYEnb Then
            Config.XYAngle_Deg = XYAngle
            ' Only an angle of exactly 0 or 90 keeps the side field; an angle such as 45 or 89.9
            ' zeroes it.
            If XYAngle <> 0 AndAlso XYAngle <> 90 Then 'XYSweepAngle is not 0 or 90
                'If XY Field is set to something else than zero, reset them to zero.
                Config.XYSideField = 0
            Else
                Config.XYSideField = XYField
            End If
            Config.ZField = ZField
        Else
            Dim definitionName As String = ""
            Dim moduleName As String = ""
            Dim parameterName As String = ""
            Dim value As String = ""
            Dim enb As Boolean
            Dim propID As Short
            ' dblval and dblidx follow the m_SplitterEvents order: 0 X-pole, 1 Y-pole, 2 Z-pole, 3
            ' XY angle. dblidx holds the row position counted over all rows, so it indexes
            ' Table.Rows directly. A value of -1 means no enabled row was found, and a later
            ' duplicate row overwrites an earlier one.
            Dim dblval() As Single = New Single(UBound(m_SplitterEvents)) {}
            Dim dblidx() As Integer = New Integer(UBound(m_SplitterEvents)) {}
            Dim idx As Integer
            For idx = 0 To UBound(dblidx)
                dblidx(idx) = -1
            Next
            Dim cnt As Integer = 0
            For Each row As System.Data.DataRow In precond.StressList.Table.Rows
                definitionName = CStr(row.Item(1))
                If definitionName.StartsWith("()") Then
                    qst.CustomStressParameters.GetDescriptionFromName(definitionName, moduleName, parameterName, value, enb, propID)
                    enb = CType(row.Item(2), Boolean)
                    If enb Then
                        If moduleName = SplitterModName Then
                            For idx = 0 To UBound(m_SplitterEvents)
                                If parameterName = m_SplitterEvents(idx) Then
                                    dblval(idx) = CSng(value)
                                    dblidx(idx) = cnt
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
                cnt += 1
            Next
            Dim disabled As Boolean = False
            Config.ZField = CSng(IIf(dblidx(2) <> -1, dblval(2), ZField))
            ' A missing angle row leaves dblval(3) at 0, which selects Case 0. A dblval entry
            ' stays 0 unless its row was found, so a non-zero dblval always has a valid dblidx.
            Config.XYAngle_Deg = dblval(3)
            Select Case Config.XYAngle_Deg
                ' At 0 degrees the Y-pole field is the side field and a non-zero X-pole row is
                ' disabled; at 90 the roles swap.
                Case 0      'If XYPlane angle = 0 use side field Y
                    Config.XYSideField = dblval(1)
                    If dblval(0) <> 0 Then ' side field x is not disabled
                        MyMesgBox("In preconditioning setting, side field X is not zero while XY plane angle is 0 degrees. The side field X setting is disabled.", MessageBoxButtons.OK, ErrModID, MessageBoxIcon.Information)
                        precond.StressList.Table.Rows(dblidx(0))(2) = False
                        disabled = True
                    End If
                Case 90 'If XY plane angle = 90 use side field X
                    Config.XYSideField = dblval(0)
                    If dblval(1) <> 0 Then 'side field y is not disabled
                        MyMesgBox("In preconditioning setting, side field Y is not zero while XY plane angle is 90 degrees. The side field Y setting is disabled.", MessageBoxButtons.OK, ErrModID, MessageBoxIcon.Information)
                        precond.StressList.Table.Rows(dblidx(1))(2) = False
                        disabled = True
                    End If
                Case Else
                    If dblval(0) <> 0 OrElse dblval(1) <> 0 Then
                        'Side fields is disabled if angle is not zero or 90 degrees.
                        MyMesgBox("In preconditioning setting, side field X or Y is not zero while XY plane angle is not 0 or 90 degrees. The side field settings are disabled.", MessageBoxButtons.OK, ErrModID, MessageBoxIcon.Information)
                        If dblval(0) <> 0 Then
                            precond.StressList.Table.Rows(dblidx(0))(2) = False
                        End If
                        If dblval(1) <> 0 Then
                            precond.StressList.Table.Rows(dblidx(1))(2) = False
                        End If
                        disabled = True
                    End If
            End Select
            ' Parameters are stored only when a row was disabled.
            If disabled Then
                precond.StoreParameters()
            End If
        End If
        fldSetup.XY_Degree = Config.XYAngle_Deg
        ' ZAngle_Deg is always 0 in this module, so XZ_Degree is always 0.
        fldSetup.XZ_Degree = Config.ZAngle_Deg
        Return FS.ModeToUse(Config)
    End Function
    ''' <summary>
    ''' This overload sets SweepingZAxis True. It starts from the given angle and side field and
    ''' replaces each with an enabled splitter row where one exists. An enabled Z-pole row is always
    ''' disabled, whatever its value.
    ''' </summary>
    Public Function DetermineTransMode(ByVal XYAngle As Single, ByVal XYField As Single, ByRef precond As Quasi97.clsStress, ByVal ErrModID As String _
    , ByRef fldSetup As TransvFieldSetup) As QPSSplitLib.iSweepFieldIntrf.SweepMode
        'field angles that are set in application are stated for the convenience the users in deciding the individual component.
        'These fields are derived by the application from the XY field anlges the the field magnitudes.
        'These field are not the fields used in the inverse transform of angle sweep. Only the field magnitude(lower bound) are drived at the QPS level
        If (FieldSplit.Features And QPSSplitLib.iSweepFieldIntrf.SplitterFeature.FieldSweep) = 0 Then Return QPSSplitLib.iSweepFieldIntrf.SweepMode.NoSweepMode
        Dim Config As New QPSSplitLib.iSweepFieldIntrf.TransConfig
        Dim FS As QPSSplitLib.iSweepFieldIntrf = CType(FieldSplit, QPSSplitLib.iSweepFieldIntrf)
        Config.SweepingZAxis = True
        Config.XYAngle_Deg = XYAngle
        Config.XYSideField = XYField
        Config.ZField = 0
        Config.ZAngle_Deg = 0

        Dim definitionName As String = ""
        Dim moduleName As String = ""
        Dim parameterName As String = ""
        Dim value As String = ""
        Dim enb As Boolean
        Dim propID As Short
        Dim dblval() As Single = New Single(UBound(m_SplitterEvents)) {}
        Dim dblidx() As Integer = New Integer(UBound(m_SplitterEvents)) {}
        Dim idx As Integer
        For idx = 0 To UBound(dblidx)
            dblidx(idx) = -1
        Next
        Dim cnt As Integer = 0
        For Each row As System.Data.DataRow In precond.StressList.Table.Rows
            definitionName = CStr(row.Item(1))
            If definitionName.StartsWith("()") Then
                qst.CustomStressParameters.GetDescriptionFromName(definitionName, moduleName, parameterName, value, enb, propID)
                enb = CType(row.Item(2), Boolean)
                If enb Then
                    If moduleName = SplitterModName Then
                        For idx = 0 To UBound(m_SplitterEvents)
                            If parameterName = m_SplitterEvents(idx) Then
                                dblval(idx) = CSng(value)
                                dblidx(idx) = cnt
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
            cnt += 1
        Next
        Dim disabled As Boolean = False
        If dblidx(2) <> -1 Then     'If Z Field is set to something else than zero, reset it to zero.
            MyMesgBox("In preconditioning setting, side field Z is not zero. The side field Z setting is disabled.", MessageBoxButtons.OK, ErrModID, MessageBoxIcon.Information)
            precond.StressList.Table.Rows(dblidx(2))(2) = False
            disabled = True
        End If
        If dblidx(3) <> -1 Then     'If XY Field Angle is different from FieldSetup.XY_Degree, reset it.
            Config.XYAngle_Deg = dblval(3)
        End If
        ' Here 90 degrees takes the Y-pole field and 0 takes the X-pole field. A side-field row is
        ' disabled only if it exists and is non-zero.
        Select Case Config.XYAngle_Deg
            Case 90     'If XYPlane angle = 90 use side field Y
                If dblidx(1) <> -1 Then
                    Config.XYSideField = dblval(1)
                End If
                If dblidx(0) <> -1 And dblval(0) <> 0 Then ' side field x is not disabled
                    MyMesgBox("In preconditioning setting, side field X is not zero while XY plane angle is 90 degrees. The side field X setting is disabled.", MessageBoxButtons.OK, ErrModID, MessageBoxIcon.Information)
                    precond.StressList.Table.Rows(dblidx(0))(2) = False
                    disabled = True
                End If
            Case 0      'If XYPlane angle = 0 use side field X
                If dblidx(0) <> -1 Then
                    Config.XYSideField = dblval(0)
                End If
                If dblidx(1) <> -1 AndAlso dblval(1) <> 0 Then ' side field y is not disabled
                    MyMesgBox("In preconditioning setting, side field Y is not zero while XY plane angle is 0 degrees. The side field Y setting is disabled.", MessageBoxButtons.OK, ErrModID, MessageBoxIcon.Information)
                    precond.StressList.Table.Rows(dblidx(1))(2) = False
                    disabled = True
                End If
            Case Else
                If (dblidx(0) <> -1 AndAlso dblval(0) <> 0) OrElse (dblidx(1) <> -1 AndAlso dblval(1) <> 0) Then
                    'Side fields is disabled if angle is not zero or 90 degrees.
                    MyMesgBox("In preconditioning setting, side field X or Y is not zero while XY plane angle is not 0 or 90 degrees. The side field settings are disabled.", MessageBoxButtons.OK, ErrModID, MessageBoxIcon.Information)
                    If dblidx(0) <> -1 AndAlso dblval(0) <> 0 Then
                        precond.StressList.Table.Rows(dblidx(0))(2) = False
                    End If
                    If dblidx(1) <> -1 AndAlso dblval(1) <> 0 Then
                        precond.StressList.Table.Rows(dblidx(1))(2) = False
                    End If
                    disabled = True
                End If
        End Select
        If disabled Then
            precond.StoreParameters()
        End If
        fldSetup.XY_Degree = Config.XYAngle_Deg
        fldSetup.XZ_Degree = Config.ZAngle_Deg
        Return FS.ModeToUse(Config)
    End Function
#End Region
End Module
