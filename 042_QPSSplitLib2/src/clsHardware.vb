Option Explicit On
Option Infer Off
Imports Quasi97
Imports QPSSplitLib
Imports System.Runtime.InteropServices
<ClassInterface(ClassInterfaceType.AutoDual), _
ComVisible(True)> _
Partial Public Class clsHardware
    Implements iSplitIntrf, iCooling, iSplitSweepIntrf, iSweepFieldIntrf

    ''' <summary>
    ''' Raised with a status text for the user; every raise in this class passes 0 as the progress
    ''' value.
    ''' </summary>
    Public Event UserFeedbackChanged(ByRef laststatus As String, ByRef prg As Single)
    ''' <summary>
    ''' Holds the main-board EEPROM and both EEPROM images of each power supply. Initialize and
    ''' InitEEPROM replace any entry with the same ID, so running initialization again does not add
    ''' duplicates.
    ''' </summary>
    <ComVisible(False)> Friend EEPROMS As New List(Of EEPROM)
    ''' <summary>
    ''' One power-supply object per axis channel, indexed by axis (0..2) and filled in Initialize.
    ''' CheckStatus, CheckMagnetResistance, MaxField360 and the MagnetConfig setter index it
    ''' directly, so they need Initialize to have run first.
    ''' </summary>
    <ComVisible(False)> Friend PSCol As New List(Of clsPowerSupply)

    ''' <summary>
    ''' Main-board EEPROM created by InitEEPROM. FieldGain, the saturation getters, the voltage
    ''' limits and the zoom read all read through it, so it must exist before any of them is used.
    ''' </summary>
    Friend MAINEE As EEPROM
    Private mvarReg As clsInterface
    Private mvarPresent As Boolean

    ''' <summary>
    ''' Board ID that ScanForDevice compares with the ID read back from the EEPROM; it is also the
    ''' default for that EEPROM field.
    ''' </summary>
    Const brdID As String = "11861"

    ''' <summary>
    ''' Serves three roles: the full-scale DAC count, the all-16-bits mask passed to register reads
    ''' and writes, and the "nothing buffered" value of mvarBufCoolStep.
    ''' </summary>
    Const maxDACV As Integer = 65535
    Private Const ErrModID As String = "clsHardware: "

    ''' <summary>
    ''' Drive level used by MagnetResistance when the caller passes 0.
    ''' </summary>
    Const MAGNETRESISTANCEMEASURECURRENT As Single = 0.5 '0.5 A
    Private GTimer As New CStopWatchMM

    ''' <summary>
    ''' Number of axes; GetLowestMagIdx also wraps axis indexes with it (axis 2 + 1 wraps to 0).
    ''' </summary>
    Const mvarQPSCnt As Short = 3 '3
    Const Deg2Rad As Single = Math.PI / 180.0#

    ''' <summary>
    ''' Total master channels, set in New as ChannelsPerAxis * 3 = 6; FieldDirection uses it as its
    ''' range limit and Initialize uses it for its resistance loop.
    ''' </summary>
    Dim mvarTotMasterChan As Short

    ''' <summary>
    ''' When bit 0 is set, the angle, zoom and static-field setters still range-check and raise
    ''' errors but do not apply the value.
    ''' </summary>
    Public ValidateOption As Short
    ''' <summary>
    ''' Zoom divides every FieldGain result and also divides the DAC full scale in FieldPercent, so
    ''' one percent maps to fewer DAC counts when zoom is higher.
    ''' </summary>
    Private mvarfieldzoom As Single = 1.0#
    Private mvarMaxFieldFactor As Single = 1.05#
    ''' <summary>
    ''' Maps logical axis (0 = X, 1 = Y, 2 = Z) to the master channel of that axis's first
    ''' sub-channel; Initialize sets {0, 2, 4}, so XQPS_Axis and the others come out as 0, 1, 2.
    ''' </summary>
    Private mvarPoleAssign(2) As Short
    Dim mvarUseLocalFieldOutput As Boolean
    Dim mvarStaticFieldOverridesAngle As Boolean
    Private mvarXY As Single, mvarXZ As Single
    Private mvarDirChnl() As Short
    ''' <summary>
    ''' Static field per master channel in the same units as the field, indexed through
    ''' PoleAssignment; a value of 0 means no static field on that axis.
    ''' </summary>
    Private mvarStaticField() As Single

    ''' <summary>
    ''' AxisControl value per master channel. Values below 2 let UpdateFieldForStaticFields force
    ''' the output type to match the local/QST mode, and value 1 also marks StaticFieldNotSet.
    ''' </summary>
    Dim mvarStaticFieldFlag() As Short
    ''' <summary>
    ''' Copy of the QST field polarity taken in UpdateFieldForStaticFields; polarity 1 negates
    ''' static-field targets.
    ''' </summary>
    Friend qstFieldPolarity As Short
    ''' <summary>
    ''' Bit mask indexed by master channel, set in UpdateFieldForStaticFields for channels whose
    ''' flag is 1 and that have a static field that was not applied.
    ''' </summary>
    Friend StaticFieldNotSet As Short
    ''' <summary>
    ''' Field value used instead of the QST reading while UseLocalFieldOutput is on; SetField and
    ''' SetFieldandAngle write it.
    ''' </summary>
    Friend LocalInputFieldValOe As Single

    ''' <summary>
    ''' Settling lookup table read by ApproximateFromLUT: column 0 of rows 1 and up holds row
    ''' thresholds (target amplitude), and row 0 from column 2 on holds column thresholds (signed
    ''' step). The slope and offset matrices hold one linear fit per cell.
    ''' </summary>
    Private MagnetSettlingRanges(,) As Double
    Private MagnetSettlingSlopeMatrix(,) As Double
    Private MagnetSettlingOffsMatrix(,) As Double

    Public WithEvents QST2001Events As QST2001Plus
    Public WithEvents CalEvents As Calibration

    Private mvarSaveOnExit As Boolean = True

    ''' <summary>
    ''' Kept as a plain flag; nothing in this class reads it.
    ''' </summary>
    Property SaveOnExit As Boolean
        Get
            Return mvarSaveOnExit
        End Get
        Set(value As Boolean)
            mvarSaveOnExit = value
        End Set
    End Property

    ReadOnly Property TotMasterChan() As Short
        Get
            TotMasterChan = mvarTotMasterChan
        End Get
    End Property


    ''' <summary>
    ''' Default property mapping an axis index to its master channel; indexes outside 0..2 return -1
    ''' instead of raising.
    ''' </summary>
    Default Public ReadOnly Property PoleAssignment(ByVal axisChan As Short) As Short
        Get
            If axisChan < 0 Or axisChan >= mvarQPSCnt Then
                Return -1
            End If
            Return mvarPoleAssign(axisChan)
        End Get
    End Property

    Property StaticFieldOverridesAngle() As Boolean
        Get
            Return mvarStaticFieldOverridesAngle
        End Get
        Set(ByVal Value As Boolean)
            mvarStaticFieldOverridesAngle = Value
        End Set
    End Property

    ''' <summary>
    ''' Text form "xy;xz" of both angles. The setter raises when fewer than two parts are given or
    ''' either angle is outside ±360, and then applies through SetFieldAngle; for example "30;45"
    ''' becomes SetFieldAngle(30, 45).
    ''' </summary>
    Public Property BothAngles() As String
        Get
            Return CStr(mvarXY) & ";" & CStr(mvarXZ)
        End Get
        Set(ByVal Value As String)
            Dim angles() As String = Value.Split(";"c)
            If UBound(angles) < 1 Then
                Err.Raise(1001, ErrModID, "BothAngles: Supply two parameters")
            ElseIf Val(angles(0)) < -360.0# Or Val(angles(0)) > 360.0# Or CDbl(angles(1)) < -360.0# Or CDbl(angles(1)) > 360.0# Then
                Err.Raise(1001, ErrModID, "BothAngles: Invalid Angle")
            ElseIf (ValidateOption And 1) = 0 Then
                SetFieldAngle(Single.Parse(angles(0)), Single.Parse(angles(1)))
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the last applied angle, which the SetFieldAngleAsynch paths store with
    ''' the offsets added back. The setter keeps the current XZ angle and changes only XY.
    ''' </summary>
    Public Property XYAngle() As Single
        Get
            XYAngle = mvarXY
        End Get
        Set(ByVal Value As Single)
            ' Err.Raise throws, so an out-of-range value never reaches SetFieldAngle.
            If Math.Abs(Value) > 360.0! Then
                Err.Raise(1001, ErrModID, "XYAngle: angle must be set between +/-360 deg")
            End If
            If (ValidateOption And 1) = 0 Then
                SetFieldAngle(Value, mvarXZ)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Switching mode resets the local field value to zero, so the new mode does not start from a
    ''' value left over from the previous one.
    ''' </summary>
    Public Property UseLocalFieldOutput() As Boolean
        Get
            UseLocalFieldOutput = mvarUseLocalFieldOutput
        End Get
        Set(ByVal Value As Boolean)
            If mvarUseLocalFieldOutput <> Value Then
                LocalInputFieldValOe = 0.0!
            End If
            mvarUseLocalFieldOutput = Value
        End Set
    End Property

    Public ReadOnly Property XQPS() As Short
        Get
            XQPS = mvarPoleAssign(0)
        End Get
    End Property

    ''' <summary>
    ''' Master channel divided by channels per axis gives the physical axis index; with the default
    ''' map, master channel 4 gives axis 2.
    ''' </summary>
    Public ReadOnly Property XQPS_Axis() As Short
        Get
            XQPS_Axis = CShort(mvarPoleAssign(0) \ ChannelsPerAxis)
        End Get
    End Property

    Public ReadOnly Property YQPS() As Short
        Get
            YQPS = mvarPoleAssign(1)
        End Get
    End Property

    Public ReadOnly Property YQPS_Axis() As Short
        Get
            YQPS_Axis = CShort(mvarPoleAssign(1) \ ChannelsPerAxis)
        End Get
    End Property

    Public ReadOnly Property ZQPS() As Short
        Get
            ZQPS = mvarPoleAssign(2)
        End Get
    End Property

    Public ReadOnly Property ZQPS_Axis() As Short
        Get
            ZQPS_Axis = CShort(mvarPoleAssign(2) \ ChannelsPerAxis)
        End Get
    End Property

    ''' <summary>
    ''' Changing the factor rebuilds the limit table at once; for example 1.05 turns the 15K
    ''' open-loop limit into 15750.
    ''' </summary>
    Public Property MaxFieldFactor() As Single
        Get
            MaxFieldFactor = mvarMaxFieldFactor
        End Get
        Set(ByVal Value As Single)
            mvarMaxFieldFactor = Value
            RebuildFieldLimits()
        End Set
    End Property

    ''' <summary>
    ''' The per-axis trig offsets OffsetAngleX and OffsetAngleY shift only the X or Y component
    ''' inside the angle math, while OffsetXYAngle and OffsetXZAngle shift the whole requested
    ''' angle.
    ''' </summary>
    Public Property OffsetAngleY() As Single = 0.0

    Public Property OffsetAngleX() As Single = 0.0

    Public Property OffsetXZAngle() As Single = 0.0

    Public Property OffsetXYAngle() As Single = 0.0

    ''' <summary>
    ''' Accepts 1 to 99. The three percentages are read before the zoom changes and written back
    ''' afterwards, because the percent-to-DAC conversion divides by zoom; the same percentages
    ''' therefore come out as new DAC counts (for example 50% is about 32768 counts at zoom 1 and
    ''' about 16384 at zoom 2). The QST gain and field ceiling are then refreshed.
    ''' </summary>
    Public Property FieldZoom() As Single
        Get
            FieldZoom = mvarfieldzoom
        End Get
        Set(ByVal Value As Single)
            If Value < 1.0# Or Value > 99.0# Then
                Err.Raise(1001, ErrModID, "FieldZoom: Invalid Zoom")
            Else
                If (ValidateOption And 1) = 0 Then
                    Dim currPerc() As Single = {FieldPercent(XQPS), FieldPercent(YQPS), FieldPercent(ZQPS)}
                    mvarfieldzoom = Value
                    FieldPercent(XQPS) = currPerc(0)
                    FieldPercent(YQPS) = currPerc(1)
                    FieldPercent(ZQPS) = currPerc(2)
                    If Not HQST Is Nothing Then
                        HQST.QSTHardware.FieldGain = MinFieldGainValue()
                        HQST.QSTHardware._MaxFieldExt = Math.Max(CSng(Math.Round(MagnetSaturationField(), 3)), MagnetMaxField())
                    End If
                End If
            End If
        End Set
    End Property

    Public Function PSPresent() As Boolean
        ' True only when the QST hardware object and its power-supply board parameters both exist.
        Return ((Not HQST Is Nothing) AndAlso (Not HQST.PSBoardParameters Is Nothing))
    End Function

    ''' <summary>
    ''' Estimates the field magnitude from the current channel settings. Each axis takes percent
    ''' times direction (zero if that channel has a static field), then percent times gain / 100.
    ''' QST-routed axes are scaled by the QST field per unit of gain, voltage-routed axes by the 10
    ''' V full scale. The result is the Euclidean length of the three values.
    ''' </summary>
    Public Function CheckField() As Single
        Dim maxquasi As Short = MaxQPSNumber - 1
        Dim ChanPerAx As Short = ChannelsPerAxis
        Dim mvarField(maxquasi) As Single, qstout(maxquasi) As Short, i As Short, axchan As Short
        Dim qstFieldPerGain As Single
        If HQST Is Nothing Then
            qstFieldPerGain = 0.0#
        Else
            ' Field per unit of gain as currently reported by the QST hardware; it stays 0 without
            ' QST, so QST-routed axes then contribute nothing.
            qstFieldPerGain = HQST.QSTHardware.GetField(0) / HQST.QSTHardware.FieldGain
        End If

        For i = 0 To maxquasi
            axchan = PoleAssignment(i)
            ' The static-field array is indexed by master channel, so the pole assignment is
            ' applied before the lookup.
            If mvarStaticField(axchan) = 0.0 Then
                mvarField(i) = FieldPercent(axchan) * FieldDirection(axchan)
            Else
                mvarField(i) = 0
            End If
            qstout(i) = FieldOutputType(axchan)
            mvarField(i) = mvarField(i) * FieldGain(i) * 0.01
            If qstout(i) = OutputTypes.OutputQST Then
                mvarField(i) = qstFieldPerGain * mvarField(i)
            Else
                mvarField(i) = 10.0# * mvarField(i)
            End If
        Next
        CheckField = Math.Sqrt(mvarField(0) ^ 2.0# + mvarField(1) ^ 2.0# + mvarField(2) ^ 2.0#)
    End Function

    Friend Function Registry() As clsInterface
        Return mvarReg
    End Function

    ''' <summary>
    ''' For each axis with a static field that either overrides the angle or meets a zero angle
    ''' target, replaces the target with that static field as a percent of the 10 V full scale and
    ''' routes the channel to voltage output. Other axes get their output type aligned with the
    ''' local/QST mode. The array is changed in place for SetTargetPercent to use.
    ''' </summary>
    Private Sub UpdateFieldForStaticFields(ByRef TargetPercent() As Single)
        Dim i As Short, outs As Short, curchan As Short
        Dim j As iNormMagCtrl.eDataType
        Dim NomCF As Short = ChannelsPerAxis
        Dim nmc As iNormMagCtrl = Nothing
        Dim sf As Single
        ' Rebuilt from scratch on each call; only channels found unset in this pass end up
        ' flagged.
        StaticFieldNotSet = 0
        If Not HQST Is Nothing Then
            nmc = HQST.QSTHardware.FieldNormCtrl
            qstFieldPolarity = HQST.QSTHardware.FieldPolarity
        End If

        For i = 0 To MaxQPSNumber - 1
            curchan = PoleAssignment(i)
            outs = FieldOutputType(curchan)
            ' The angle target is rounded to 5 decimals, so a component that is zero only up to
            ' rounding error still counts as "zero" and lets the static field take over.
            If StaticField(i) <> 0.0# And _
                    (mvarStaticFieldOverridesAngle Or _
                     Math.Round(TargetPercent(i), 5) = 0.0#) Then
                'Look for Static Field
                If Not nmc Is Nothing Then
                    ' Picks the normalization data type for the axis this master channel belongs
                    ' to, so AdjX corrects the static field with that axis's calibration.
                    Select Case curchan
                        Case ZQPS
                            j = iNormMagCtrl.eDataType.Phi
                        Case YQPS
                            j = iNormMagCtrl.eDataType.YData
                        Case XQPS
                            j = iNormMagCtrl.eDataType.XData
                    End Select
                    sf = CSng(nmc.AdjX(j, StaticField(i)))
                Else
                    sf = StaticField(i)
                End If
                ' Converts field to percent of full-scale voltage; for example a static field of
                ' 500 with FieldGain 1000 gives 500 / 1000 / 10 * 100 = 5%.
                TargetPercent(i) = sf / FieldGain(i) / 10.0! * 100.0!
                If qstFieldPolarity = 1 Then
                    TargetPercent(i) = -1.0# * TargetPercent(i)
                End If

                ' The percent is zeroed before the output type changes, so the old percentage is
                ' not briefly applied through the new output path.
                If outs <> OutputTypes.OutputVolt Then
                    FieldPercent(curchan) = 0.0#
                    FieldOutputType(curchan) = OutputTypes.OutputVolt
                End If

            ElseIf mvarStaticFieldFlag(curchan) < 2 Then
                If UseLocalFieldOutput And Not (outs = OutputTypes.OutputVolt) Then
                    FieldPercent(curchan) = 0.0#
                    FieldOutputType(curchan) = OutputTypes.OutputVolt
                ElseIf Not UseLocalFieldOutput And outs <> OutputTypes.OutputQST Then
                    FieldPercent(curchan) = 0.0#
                    FieldOutputType(curchan) = OutputTypes.OutputQST
                End If

                ' The channel index is masked to 0..15 so the shift stays within a 16-bit mask.
                If mvarStaticFieldFlag(curchan) = 1 And StaticField(i) <> 0.0# Then _
                    StaticFieldNotSet = StaticFieldNotSet Or CShort(1 << (curchan And 15))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies target percentages, given signed and per axis, to the hardware. It records which
    ''' axes differ from their current signed percent, sets polarity where the sign changes, and
    ''' then, only if the device is present, writes magnitudes one axis at a time in the order
    ''' picked by GetLowestMagIdx. Finally it pushes the given gain to the QST hardware.
    ''' </summary>
    Private Sub SetTargetPercent(ByRef TargetPercent() As Single, ByVal theFieldGain As Single)
        Dim maxquasi As Short = MaxQPSNumber - 1
        Dim mvarFieldPercent(maxquasi) As Single
        Dim similarMagnets(maxquasi, 1) As Short
        Dim i As Short, j As Short, k As Short
        Dim hasDir As Boolean

        'Closed loop or open
        For i = 0 To maxquasi
            ' Current signed percent per axis, used both to detect changes and as the "current"
            ' vector while the write order is chosen.
            mvarFieldPercent(i) = FieldPercent(PoleAssignment(i)) * FieldDirection(PoleAssignment(i))
        Next i

        hasDir = False

        ' True only for the perpendicular configurations (values 1 to 3); in-plane and 3D values
        ' have no bits in the low nibble.
        If MagnetConfig And MagConf.Prep_Mask Then
            Select Case MagnetConfig
                ' In these configurations SetOtherChnls copies X's settings to all six channels,
                ' so only X is scheduled and it carries the largest of the three targets.
                Case MagConf.Perp_10K, MagConf.Perp_15K
                    hasDir = True
                    'Special case for perp 10k, 15k; these must use X polarity
                    If TargetPercent(0) < TargetPercent(1) Then _
                        TargetPercent(0) = TargetPercent(1)
                    If TargetPercent(0) < TargetPercent(2) Then _
                        TargetPercent(0) = TargetPercent(2)

                Case Else
                    hasDir = False

            End Select
        End If

        'Test for zero requirement
        j = 0
        ' Each row of similarMagnets holds an axis index and a "still to do" flag; rows left
        ' unfilled stay 0 and are skipped by GetLowestMagIdx.
        If TargetPercent(0) <> mvarFieldPercent(0) Then
            similarMagnets(j, 0) = 0
            similarMagnets(j, 1) = 1
            j += 1
        End If
        If Not hasDir Then
            If TargetPercent(1) <> mvarFieldPercent(1) Then
                similarMagnets(j, 0) = 1
                similarMagnets(j, 1) = 1
                j += 1
            End If
            If TargetPercent(2) <> mvarFieldPercent(2) Then
                similarMagnets(j, 0) = 2
                similarMagnets(j, 1) = 1
                j += 1
            End If
        End If
        ' When the requested sign differs from the current direction, the percent is zeroed before
        ' polarity flips, so the channel is at zero output when the polarity bit changes.
        For k = 0 To maxquasi
            'QPS Direction change
            If FieldDirection(PoleAssignment(k)) <> CShort(IIf(TargetPercent(k) >= 0.0#, eFieldDirection.POS, eFieldDirection.NEG)) Then
                FieldPercent(PoleAssignment(k)) = 0.0#
                FieldDirection(PoleAssignment(k)) = CShort(IIf(TargetPercent(k) >= 0.0#, eFieldDirection.POS, eFieldDirection.NEG))
            End If
        Next k

        'similarMagnets initialized
        Dim t As Boolean = mvarPresent
        ' Signed targets are kept for GetAnglePercent even when the device is absent and nothing
        ' is written.
        mvarAnglePercent(0) = TargetPercent(0)
        mvarAnglePercent(1) = TargetPercent(1)
        mvarAnglePercent(2) = TargetPercent(2)
        If t Then
            Do
                ' Each pass applies the pending axis whose completion gives the smallest field and
                ' clears its flag; the loop ends when GetLowestMagIdx reports none left.
                j = GetLowestMagIdx(similarMagnets, mvarFieldPercent, TargetPercent)
                If j >= 0 Then
                    ' Only the magnitude is written here, because the sign was already set through
                    ' FieldDirection above.
                    FieldPercent(PoleAssignment(similarMagnets(j, 0))) = _
                        Math.Abs(TargetPercent(similarMagnets(j, 0)))
                    mvarFieldPercent(similarMagnets(j, 0)) = _
                        Math.Abs(TargetPercent(similarMagnets(j, 0)))
                    similarMagnets(j, 1) = 0
                End If
            Loop While j >= 0
            If Not HQST Is Nothing Then
                ' The gain passed in is the effective field-per-unit-command gain, so the QST
                ' field scale matches the angle that was just applied.
                HQST.QSTHardware.FieldGain = theFieldGain
                HQST.QSTHardware._MaxFieldExt = Math.Max(CSng(Math.Round(MagnetSaturationField(), 3)), MagnetMaxField())
            End If
        End If
    End Sub

    Public Sub ResetFieldAngle()
        ' Reapplies the stored angles without waiting for settling; SetField uses it in local
        ' output mode.
        SetFieldAngleAsynch(mvarXY, mvarXZ)
    End Sub

    ''' <summary>
    ''' For each pending row, computes the squared field that would result if only that axis moved
    ''' to its target while the other two stayed at their current percents, each scaled by gain /
    ''' 100. Returns the row with the smallest value, or -1 when none is pending. Example with equal
    ''' gains: X going 100→0 and Z going 0→100; X first gives 0, Z first gives 2 units, so X is
    ''' chosen and the field drops before it rises.
    ''' </summary>
    Private Function GetLowestMagIdx(ByRef Operations(,) As Short, ByRef Current() As Single, ByRef Target() As Single) As Short
        Dim i As Short, x As Single = -1, iM As Short
        Dim c As Single, ai As Short
        For i = 0 To UBound(Operations)
            If Operations(i, OperAr.opneeded) > 0 Then
                ai = Operations(i, OperAr.axs)
                c = (Target(ai) * FieldGain(ai) / 100.0!) ^ 2.0#
                ' The other two axes are reached by wrapping the index, e.g. axis 2 is followed by
                ' axes 0 and 1.
                ai = (ai + 1) Mod mvarQPSCnt
                c = c + (Current(ai) * FieldGain(ai) / 100.0!) ^ 2.0#
                ai = (ai + 1) Mod mvarQPSCnt
                c = c + (Current(ai) * FieldGain(ai) / 100.0!) ^ 2.0#
                If x < 0.0# Or c < (x) Then
                    x = c
                    iM = i
                End If
            End If
        Next
        If x >= 0.0# Then
            GetLowestMagIdx = iM
        Else
            GetLowestMagIdx = -1
        End If
    End Function

    ''' <summary>
    ''' Same as MaxFieldAngleSaturation, with the saturation level discarded.
    ''' </summary>
    Public Function MaxFieldAngle(ByVal XY_Degree As Single, ByVal XZ_Degree As Single) As Single
        Dim satPoint As Single
        Return MaxFieldAngleSaturation(XY_Degree, XZ_Degree, satPoint)
    End Function

    ''' <summary>
    ''' Finds the largest field reachable at the given angle. Each axis's limit is its gain divided
    ''' by that axis's share of the direction, capped at the gain; the smallest non-zero limit wins
    ''' and is multiplied by that axis's saturation level, which is also returned. If every
    ''' component is zero the result is 0 and SaturationPoint keeps the value passed in.
    ''' </summary>
    Public Function MaxFieldAngleSaturation(ByVal XY_Degree As Single, ByVal XZ_Degree As Single, ByRef SaturationPoint As Single) As Single
        Dim CosX As Single, SinY As Single, SinZ As Single, MaxField As Single
        Dim cosXZ As Single, ThXY As Single, ThXZ As Single, adjZ_Degree As Single

        UserToHrdwAngle(XY_Degree, XZ_Degree, ThXY, ThXZ, adjZ_Degree)

        ' Rounding to 5 decimals makes components such as cos 90° exactly zero, so that axis is
        ' left out instead of dividing by a tiny number.
        CosX = Math.Round(Math.Abs(Math.Cos(ThXY * Deg2Rad)), 5)

        SinY = Math.Round(Math.Abs(Math.Sin(ThXZ * Deg2Rad)), 5)
        SinZ = Math.Round(Math.Abs(Math.Sin(adjZ_Degree * Deg2Rad)), 5)

        cosXZ = Math.Round(Math.Abs(Math.Cos(adjZ_Degree * Deg2Rad)), 5)


        ' X and Y limits are also scaled by cos of the XZ angle, so at XZ = 90 both become 0 and
        ' only Z limits the field.
        If CosX > 0.0# Then CosX = FieldGain(XQPS_Axis) / CosX * cosXZ
        If SinY > 0.0# Then SinY = FieldGain(YQPS_Axis) / SinY * cosXZ
        If SinZ > 0.0# Then SinZ = FieldGain(ZQPS_Axis) / SinZ

        ' Example: at XY = 60 the X component is 0.5, so gain / 0.5 would be twice the gain; the
        ' cap brings it back to the gain itself.
        If CosX > FieldGain(XQPS_Axis) Then CosX = FieldGain(XQPS_Axis)
        If SinY > FieldGain(YQPS_Axis) Then SinY = FieldGain(YQPS_Axis)
        If SinZ > FieldGain(ZQPS_Axis) Then SinZ = FieldGain(ZQPS_Axis)
        If Math.Round(CosX, 5) > 0 Then
            MaxField = CosX
            SaturationPoint = GetMagnetSaturationValue(XQPS_Axis)
        End If
        If Math.Round(SinY, 5) > 0 Then
            If MaxField > 0.0# Then
                If SinY < MaxField Then
                    MaxField = SinY
                    SaturationPoint = GetMagnetSaturationValue(YQPS_Axis)
                End If
            Else
                MaxField = SinY
                SaturationPoint = GetMagnetSaturationValue(YQPS_Axis)
            End If
        End If
        If Math.Round(SinZ, 5) > 0 Then
            If MaxField > 0.0# Then
                If SinZ < MaxField Then
                    MaxField = SinZ
                    SaturationPoint = GetMagnetSaturationValue(ZQPS_Axis)
                End If
            Else
                MaxField = SinZ
                SaturationPoint = GetMagnetSaturationValue(ZQPS_Axis)
            End If
        End If
        ' Example for XY = 0, XZ = 0 outside the 3D configuration: only X contributes, MaxField
        ' equals the X gain, and the result is X gain times X saturation.
        Return (MaxField * SaturationPoint)
    End Function

    ''' <summary>
    ''' The channel argument is ignored; every channel uses the one time-constant field parsed from
    ''' the EEPROM text.
    ''' </summary>
    Public Function GetMagnetTimeConstant(Optional ByVal chan As Short = 0) As Single
        Return (Single.Parse(MAINEE.EEGetField(EEMAINFLDS.MAGRESP))) 'Time is Constant
    End Function

    Public Function GetMagnetSN() As String
        Return MAINEE.EEGetField(EEMAINFLDS.MAGSN)
    End Function

    ''' <summary>
    ''' Saturation level per axis index from EEPROM fields 17..19 (defaults 5, 4, 10); other indexes
    ''' return 1.
    ''' </summary>
    Public Function GetMagnetSaturationValue(ByVal axisChan As Short) As Single
        'This functions returns the value in Oe at which the magnet saturates
        Select Case axisChan
            Case 0
                Return CSng(MAINEE.EEGetField(EEMAINFLDS.MAGSAT1))

            Case 1
                Return CSng(MAINEE.EEGetField(EEMAINFLDS.MAGSAT2))

            Case 2
                Return CSng(MAINEE.EEGetField(EEMAINFLDS.MAGSAT3))

            Case Else
                Return 1.0!
        End Select
    End Function

    ''' <summary>
    ''' Selects the open-loop gain block (fields 8..10) or the closed-loop block (13..15) and adds
    ''' the axis index; when the caller gives no mode, the hardware loop setting decides. The value
    ''' is divided by zoom. A zero result becomes 1, so callers can divide by it, and
    ''' MaximumFieldMagnitude treats a gain of 1 or less as an axis that is not present. Example:
    ''' closed loop, axis 2, stored 100, zoom 2 → 50.
    ''' </summary>
    Public Function FieldGain(ByVal axisChan As Short, _
        Optional ByVal forClosedLoop As Boolean? = Nothing) As Single
        'FieldGain=MaxField * MagnetSatVal (magnetfile) * ZoomFieldOffset (EEPROM Main)
        Dim outAddr As EEMAINFLDS
        If Not forClosedLoop.HasValue Then _
            forClosedLoop = GetClosedLoop()

        outAddr = CShort(IIf(forClosedLoop.Value, EEMAINFLDS.HMAGGainCL1, EEMAINFLDS.HMAGGain1))
        Select Case axisChan
            Case 0, 1, 2
                FieldGain = CSng(MAINEE.EEGetField(CShort(outAddr) + axisChan))
            Case Else
                FieldGain = 1.0#
                gUserMsgBox("[FieldGain] Internal error: invalid axis channel (" & axisChan.ToString & ")")
        End Select

        FieldGain /= mvarfieldzoom

        If FieldGain = 0.0# Then
            FieldGain = 1
        End If
    End Function

    ''' <summary>
    ''' Drives an axis's first master channel directly as a voltage: the percent is |Volt - Vmin| /
    ''' Vmax * 100, so with Vmin 0 and Vmax 10 a request of 0.5 V gives 5%. The sign is dropped
    ''' here; direction is set separately.
    ''' </summary>
    Public Sub SetFieldVoltage(ByVal axisChan As Short, ByVal Volt As Single)
        FieldOutputType(axisChan * ChannelsPerAxis) = OutputTypes.OutputVolt
        FieldPercent(axisChan * ChannelsPerAxis) = Math.Abs(Volt - MinFieldVoltage) / MaxFieldVoltage * 100.0!
    End Sub

    ''' <summary>
    ''' Inverted register sense: a SwOut bit of 0 reads as bypass on.
    ''' </summary>
    Public Property QSTByPass() As Boolean
        Get
            Return mvarReg.GetRegBits(RegOutputControl.Addr, RegOutputControl.SwOut) = 0
        End Get
        Set(ByVal Value As Boolean)
            mvarReg.SetRegBits(RegOutputControl.Addr, RegOutputControl.SwOut, CUShort(IIf(Value, 0, 1)))
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the masked output-type bits from the register image. The setter writes only
    ''' when the value differs from the cached type, which Initialize resets to Undefined so the
    ''' first write always goes out. Setting an even channel also sets its odd partner; the partner
    ''' does not recurse further.
    ''' </summary>
    Public Property FieldOutputType(ByVal masterChan As Short) As OutputTypes
        Get
            Return CByte(mvarReg.GetImageBits(RegOutputControl.Addr, mvarFldOutMask(masterChan)))
        End Get
        Set(ByVal Value As OutputTypes)
            If Value <> mvarFldOType(masterChan) Then
                mvarReg.SetRegBits(RegOutputControl.Addr, mvarFldOutMask(masterChan), CByte(Value))
                mvarFldOType(masterChan) = Value
                If (masterChan And 1) = 0 Then
                    FieldOutputType(masterChan + 1) = Value
                End If
            End If
        End Set
    End Property

    Public Function HReadADC_obsolete(ByVal chan As Short) As Single
        Return 0.0!
    End Function

    ''' <summary>
    ''' Opens a matching splitter on the USB bus. Device IDs are used from index 1, so an upper
    ''' bound of 0 means none were found. With a serial number, each device is opened, bus-tested
    ''' and its EEPROM read, its serial is added to AllSplitters, and the first device with a valid
    ''' image, the right board ID and the same serial is kept. Without one, only the first device is
    ''' tried. The read image is copied to the write image so later EEPROM writes start from the
    ''' device's own contents.
    ''' </summary>
    Friend Function ScanForDevice(ByVal targetSN As String, ByRef AllSplitters As List(Of String)) As Boolean
        Dim id() As String = Nothing, i As Short
        ScanForDevice = False
        mvarReg.USB.DetectAll(id, &H100DUI)
        If UBound(id) = 0 Then
            RaiseEvent UserFeedbackChanged("No compatible USB Devices were found", 0)
            ScanForDevice = False
        ElseIf targetSN <> "" Then
            ' Accepts serials with or without the "SN" prefix by stripping it before comparison.
            If Left(targetSN, 2) = "SN" Then
                targetSN = Right(targetSN, Len(targetSN) - 2)
            End If
            For i = 1 To UBound(id)
                mvarReg.USB.Initialize(id(i), &H100DUI)
                VerifyBus()
                MAINEE.EEReceive()
                If Not AllSplitters Is Nothing Then
                    AllSplitters.Add("SN" + MAINEE.EEGetReadField(EEMAINFLDS.SYSSN))
                End If

                If MAINEE.Initialized = EEPROM.EEINIT.SUCCESS And MAINEE.EEGetReadField(EEMAINFLDS.BOARDID) = brdID _
                    And MAINEE.EEGetReadField(EEMAINFLDS.SYSSN) = targetSN Then
                    MAINEE.EEImageCopyReadToWrite()
                    ScanForDevice = True
                    Exit For
                End If
            Next i
            If Not ScanForDevice Then
                RaiseEvent UserFeedbackChanged("Could not find device with SN=" & targetSN, 0)
                ' No match leaves the interface initialized with an empty ID instead of on the
                ' last device probed.
                mvarReg.USB.Initialize("", &H100DUI)
            Else
                RaiseEvent UserFeedbackChanged("QPSSplitter2 SN" & targetSN & " Detected", 0)
            End If
        Else
            If UBound(id) > 0 Then
                mvarReg.USB.Initialize(id(1), &H100DUI)
                VerifyBus()
                MAINEE.EEReceive()
                If MAINEE.Initialized = EEPROM.EEINIT.SUCCESS And MAINEE.EEGetReadField(EEMAINFLDS.BOARDID) = brdID Then
                    MAINEE.EEImageCopyReadToWrite()
                    ScanForDevice = True
                    RaiseEvent UserFeedbackChanged("QPSSplitter2 Detected", 0)
                Else
                    RaiseEvent UserFeedbackChanged("EEPROM CRC is wrong or Board ID", 0)
                End If
            End If

        End If
    End Function

    ''' <summary>
    ''' Writes two complementary patterns to the test register and reads each back, so every data
    ''' bit is checked at both levels. A mismatch reports the value read and clears mvarPresent; a
    ''' success changes nothing, and nothing is done when no USB device is open.
    ''' </summary>
    Public Sub VerifyBus()
        Dim reg As UInt16

        If Not mvarReg.USB.Present Then
            Exit Sub
        End If
        mvarReg.SetRegister(RegTestRegister.Addr, &HAAAA)
        reg = mvarReg.GetRegister(RegTestRegister.Addr)
        If reg <> &HAAAA Then
            RaiseEvent UserFeedbackChanged("Bus test failed: 0xAAAA <> 0x" & Hex(reg), 0)
            mvarPresent = False
            Exit Sub
        End If
        mvarReg.SetRegister(RegTestRegister.Addr, &H5555)
        reg = mvarReg.GetRegister(RegTestRegister.Addr)
        If reg <> &H5555 Then
            RaiseEvent UserFeedbackChanged("Bus test failed: 0x5555 <> 0x" & Hex(reg), 0)
            mvarPresent = False

        End If
    End Sub

    ''' <summary>
    ''' Brings the board to a known state. The order matters: caches are reset before any register
    ''' write, the EEPROM layout exists before the scan reads it, the supplies are created before
    ''' the resistance checks, and MagnetConfig is reapplied only once PSCol is filled. Any
    ''' exception is passed to ExceptionHandler and ends the sequence where it happened.
    ''' </summary>
    Public Sub Initialize(Optional ByVal disableobj As Boolean = False, Optional ByRef targetSN As String = "")
        Dim objPowerSupply As clsPowerSupply
        Dim allPS As New Collection
        Dim i As Integer

        Try
            For i = 0 To UBound(mvarFldOType)
                mvarFldOType(i) = OutputTypes.Undefined
                ' These caches suppress writes that repeat the cached value, so they are set to
                ' values the first real settings will differ from, forcing those writes out.
                mvarFldPercDac(i) = &HAAAA
            Next
            RebuildFieldLimits()

            InitEEPROM()
            ' 4 is MsgBoxResult.Retry, so the scan repeats while the user picks Retry and stops on
            ' Cancel or once a device is found.
            Dim stx As Integer = 4 ' Start value
            If Not disableobj Then
                Do
                    mvarPresent = ScanForDevice(targetSN, New List(Of String))
                    If Not mvarPresent Then
                        stx = CInt(gUserMsgBox("Could not locate QPSSplitter2. Please check connection.", _
                        MsgBoxStyle.RetryCancel Or _
                        MsgBoxStyle.SystemModal))
                    End If
                Loop Until mvarPresent Or stx <> 4
            Else
                mvarPresent = False
                RaiseEvent UserFeedbackChanged("Device was disabled", 0)
            End If


            ' Perpendicular configurations start with the field along Z (XZ = 90); others start
            ' in-plane.
            mvarXZ = CSng(IIf(mvarMagConf And MagConf.Prep_Mask, 90, 0))

            QSTByPass = False 'remove jumper so relay is active
            ' Default map: X on master channel 0, Y on 2, Z on 4, one pair per axis.
            mvarPoleAssign(0) = 0 'posXQPS
            mvarPoleAssign(1) = mvarPoleAssign(0) + ChannelsPerAxis
            mvarPoleAssign(2) = mvarPoleAssign(1) + ChannelsPerAxis

            mvarfieldzoom = CSng(MAINEE.EEGetField(EEMAINFLDS.eFieldZoom)) 'ReadZoom()

            ' Pulsing the clear bit high then low clears any latched Hall-loop error from before
            ' this session.
            mvarReg.SetRegBits(RegHELoop.Addr, RegHELoop.HEErrClear, 1)
            mvarReg.SetRegBits(RegHELoop.Addr, RegHELoop.HEErrClear, 0)
            mvarReg.SetRegBits(RegRelayCtrl.Addr, RegRelayCtrl.Reset, 0)
            RelayOn = True

            SweepStop()

            FieldPercent(XQPS) = 100.0#
            FieldPercent(YQPS) = 0.0#
            FieldPercent(ZQPS) = 0.0#

            FieldDirection(XQPS) = 1
            FieldDirection(YQPS) = 1
            FieldDirection(ZQPS) = 1

            FieldOutputType(XQPS) = OutputTypes.OutputQST
            FieldOutputType(YQPS) = OutputTypes.OutputQST
            FieldOutputType(ZQPS) = OutputTypes.OutputQST

            ' Runs before RestoreParameters, so the configuration loaded from file triggers its
            ' own angle reset afterwards.
            SetFieldAngle(0.0#, 0.0#)
            mvarReg.QSTMaster = 0 'QST Control
            RestoreParameters()
            PSCol.Clear()
            While PSCol.Count < MaxQPSNumber
                objPowerSupply = New clsPowerSupply(Me)
                ' Supplies are named "Channel A", "Channel B", "Channel C" from their position in
                ' PSCol.
                objPowerSupply.HardwareInitialize(CShort(PSCol.Count), "Channel " & Chr(AscW("A") + PSCol.Count), mvarReg)
                If objPowerSupply.Present Then
                    RaiseEvent UserFeedbackChanged("QPS-1050 at " & objPowerSupply.Axis & " detected", 0)
                Else
                    RaiseEvent UserFeedbackChanged("QPS-1050 at " & objPowerSupply.Axis & " not detected", 0)
                End If
                PSCol.Add(objPowerSupply)

                ' Each supply has two EEPROM images; an older entry with the same ID is removed
                ' first. The Exit For right after Remove matters because the enumeration cannot
                ' continue once the list has changed.
                For i = 0 To 1
                    For Each eeProm As EEPROM In EEPROMS
                        If eeProm.ID = objPowerSupply.psEE(i).ID Then
                            EEPROMS.Remove(eeProm)
                            Exit For
                        End If
                    Next eeProm
                    EEPROMS.Add(objPowerSupply.psEE(i))
                Next
            End While

            mvarLastPSGood = True

            For i = 0 To mvarTotMasterChan - 1
                ' QST-based check, not silent, so an out-of-range magnet raises a message for each
                ' channel at startup.
                CheckMagnetResistance(CShort(i), , , False, , , True)
            Next i

            ' Self-assignment runs the MagnetConfig setter again, now that PSCol exists, so
            ' sub-channel usage and coupled channels are configured.
            MagnetConfig = MagnetConfig

            LEDState = 0
            CoolingSteps = 0
            CoolingOn = False
            AutoCooling = mvarAutoCooling
            AutoInterval_Min = mvarAutoInterval_Min
            SetClosedLoop(False, False)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Initialize")
        End Try

    End Sub

    ''' <summary>
    ''' Reads the LED bit field at the test-register address and reports power loss when it differs
    ''' from the expected pattern; reports no loss when the device is absent.
    ''' </summary>
    Public Function CheckPowerLoss() As Boolean
        If mvarPresent Then
            Return (mvarReg.GetRegBits(RegTestRegister.Addr, RegLED.AllLED) <> 5)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Polls the masked status up to five times, about 200 ms apart including Status's own delay,
    ''' until it clears. It then compares every present supply's status with the first supply's
    ''' all-good value. On an error it shows the messages once (only when the previous status was
    ''' clean), sets the fault or overload LED, zeroes the field and stops cooling. Returns True
    ''' only when no masked error remains and all supplies agree.
    ''' </summary>
    Public Function CheckStatus() As Boolean
        'returns true if all good; false if there is an error
        'sets LEDState
        'sets CoolingOn to 0
        Dim i As Short, stEr As UInt32, stRaw As UInt32
        For i = 1 To 5
            stRaw = Status
            stEr = stRaw And StatusMask
            If stEr Then
                System.Threading.Thread.Sleep(100)
            Else
                Exit For
            End If
        Next
        Dim Good As Boolean = True
        ' Requires at least one supply in PSCol; the first supply's all-good code is the reference
        ' every present supply must match.
        Dim currPolBit As UShort = PSCol(0).StatusAllGood
        For i = 0 To PSCol.Count - 1
            If PSCol(i).Present Then
                If PSCol(i).PSStatus <> currPolBit Then
                    Good = False
                    Exit For
                End If
            End If
        Next i
        Dim ss As iSplitIntrf.LEDItem
        If stEr Then
            If mvarLastStatus = 0 Then
                Dim msg As String = ""
                Dim err() As String = GetStatusMessages(stEr)
                For Each e As String In err
                    If msg <> "" Then
                        msg = msg & ", " & e
                    Else
                        msg = "Error: " & e
                    End If
                Next
                gUserMsgBox(msg)
            End If
            'Set led to Green,orange, red
            ss = 0
            ' Overheat lights the fault LED; any other masked error lights the overload LED; both
            ' can be on together.
            If stEr And RegStatus.MagnetOverheat Then ss = ss Or iSplitIntrf.LEDItem.Fault
            If stEr And (Not RegStatus.MagnetOverheat) Then ss = ss Or iSplitIntrf.LEDItem.Overload
            LEDState = ss
            SetField(0)
            CoolingSteps = 0
            CoolingOn = False
        End If

        ' HandleFault runs on every change of the masked status and also whenever the raw status
        ' has any bit set, so latched errors are cleared even when the masked value is steady.
        If stEr <> mvarLastStatus Then
            If stEr = 0 Then
                LEDState = 0
            End If
            HandleFault(stRaw, mvarLastStatus)
            mvarLastStatus = stEr
        ElseIf stRaw Then
            HandleFault(stRaw, mvarLastStatus)
        End If

        ' The relay is reset only when supplies go from good to not good, not on every poll while
        ' they stay bad.
        If mvarLastPSGood Then

            If Not Good Then
                ResetRelay()
                RelayOn = True
            End If
        End If

        mvarLastPSGood = Good


        If stEr = 0 Then Return Good
        Return False
    End Function

    ''' <summary>
    ''' Measures one master channel's magnet resistance and compares it with the reference stored in
    ''' that supply's EEPROM. The check is skipped, returning True, when the QST hardware sets its
    ''' no-resistance-check feature bit, and nothing is compared when the reference is 0. Defaults
    ''' accept 0.9 to 1.3 times the reference, e.g. reference 3.5 allows 3.15 to 4.55. The
    ''' out-parameters are written only when the caller passes a value, which is why callers pass
    ''' 0.0 instead of Nothing.
    ''' </summary>
    Public Function CheckMagnetResistance(ByVal masterChan As Short, _
                                          Optional ByRef retMagRes As Single? = Nothing, _
                                          Optional ByRef refMagRes As Single? = Nothing, _
                                          Optional ByVal silent As Boolean = False, _
                                          Optional ByVal lowLimitRatio As Single = 0.9, _
                                          Optional ByVal upLimitRatio As Single = 1.3, _
                                          Optional ByVal useQST As Boolean = False) As Boolean
        Dim retVal As Boolean = True, msg As String, MagRes As Single = 0.0!, magRef As Single
        Dim axisChan As Short, psChan As Short

        If (HQST Is Nothing) OrElse _
            (Not HQST.QSTHardware.CheckFeatureBit(clsDynaCool.FeatureCodes.NoMagnetResCheck)) Then

            MasterChan2SubChan(masterChan, axisChan, psChan)
            If PSCol(axisChan).Present Then

                If useQST Then
                    MagRes = MagnetResistanceQST(masterChan, 0)
                Else
                    MagRes = MagnetResistance(masterChan, 0)
                End If

                ' In closed loop the Hall-loop error bit is unmasked for one status check, so a
                ' loop error caused by the test current is seen; the Finally restores the previous
                ' mask even if the check throws.
                If GetClosedLoop() Then
                    Dim saveMsk As UInt32 = StatusMask
                    Try
                        StatusMask = StatusMask Or RegStatus.HELoopError
                        CheckStatus()
                    Catch ex As Exception
                        ExceptionHandler(ex, ErrModID, "CheckMagnetResistance")
                    Finally
                        StatusMask = saveMsk
                    End Try
                End If

                magRef = PSCol(axisChan).MagnetResistance(CUShort(psChan))
                If magRef <> 0.0! Then
                    If MagRes < (magRef * lowLimitRatio) _
                    OrElse (magRef * upLimitRatio) < MagRes Then
                        If Not silent Then
                            msg = "Magnet " & GetMasterChannelNames()(masterChan) & _
                                ": Measured magnet resistance (" & _
                                MagRes.ToString() & ") is out of range.  " & vbCrLf & _
                                "The expected range: Min (" & (magRef * lowLimitRatio).ToString("F2") & _
                                ") <= Optimal (" & magRef.ToString("F2") & _
                                ") <= Max (" & (magRef * upLimitRatio).ToString("F2") & _
                                "). Please double check the cable connection." & vbCr
                            gUserMsgBox(msg)
                        End If ' Not silent
                        retVal = False
                    End If
                End If
            End If

            If retMagRes.HasValue Then retMagRes = MagRes
            If refMagRes.HasValue Then refMagRes = magRef
        End If

        Return retVal
    End Function


    ''' <summary>
    ''' Builds the main-board EEPROM layout with default values. The order of the AddItem calls
    ''' lines up one to one with EEMAINFLDS, from Board ID at 0 to ADC V6 Gain Negative at 45.
    ''' Inserting or reordering an item shifts every index that FieldGain and the other readers use.
    ''' </summary>
    Public Sub InitEEPROM()
        Try
            MAINEE = New EEPROM
            With MAINEE
                .ID = "Main Board EEPROM"
                .Address = &H8002
                .AddressType = EEPROM.EETYPE.SPI
                .AddrWidth = 16
                .MaxFields = 256
                .objIF = mvarReg
                .AddItem("Board ID", brdID)
                .AddItem("CRC", "0")
                .AddItem("Board Rev.", "A-A")
                .AddItem("Board SN.", "001")

                'ADC Setup
                .AddItem("ADC Steps", "16383")
                .AddItem("Magnet1 Resistance", "0")
                .AddItem("Magnet2 Resistance", "0")
                .AddItem("Magnet3 Resistance", "0")
                .AddItem("Magnet1 Open Lp Gain", "100")
                .AddItem("Magnet2 Open Lp Gain", "100")
                .AddItem("Magnet3 Open Lp Gain", "100")

                .AddItem("Field V Max", "10")
                .AddItem("Field V Min", "0")

                .AddItem("Magnet1 Closed Lp Gain", "100")
                .AddItem("Magnet2 Closed Lp Gain", "100")
                .AddItem("Magnet3 Closed Lp Gain", "100")

                .AddItem("Feature Vector", "0") 'TiltedV or New Magnet cal
                .AddItem("Magnet1 Saturation", "5") 'Saturation Level x10
                .AddItem("Magnet2 Saturation", "4")
                .AddItem("Magnet3 Saturation", "10")
                .AddItem("Magnet Time Constant", "5") ' Sec
                .AddItem("System SN", "001")
                .AddItem("Magnet SN", "001")
                .AddItem("Pole Assign Map (TLZ)", "123")
                .AddItem("Startup Field Zoom", "1")

                .AddItem("Magnet1 Offs", "0") 'No reset Offset
                .AddItem("Magnet2 Offs", "0")
                .AddItem("Magnet3 Offs", "0")

                .AddItem("ADC V1 Offset mV", "3.296")
                .AddItem("ADC V1 Gain Positive", "1")
                .AddItem("ADC V1 Gain Negative", "1")
                .AddItem("ADC V2 Offset mV", "3.296")
                .AddItem("ADC V2 Gain Positive", "1")
                .AddItem("ADC V2 Gain Negative", "1")
                .AddItem("ADC V3 Offset mV", "3.296")
                .AddItem("ADC V3 Gain Positive", "1")
                .AddItem("ADC V3 Gain Negative", "1")
                .AddItem("ADC V4 Offset mV", "3.296")
                .AddItem("ADC V4 Gain Positive", "1")
                .AddItem("ADC V4 Gain Negative", "1")
                .AddItem("ADC V5 Offset mV", "3.296")
                .AddItem("ADC V5 Gain Positive", "1")
                .AddItem("ADC V5 Gain Negative", "1")
                .AddItem("ADC V6 Offset mV", "3.296")
                .AddItem("ADC V6 Gain Positive", "1")
                .AddItem("ADC V6 Gain Negative", "1")
                .CRCField = CShort(EEMAINFLDS.BRDCRC)
            End With

            ' Replaces any earlier main-board entry so repeated calls leave exactly one copy in
            ' EEPROMS.
            EEPROMS.RemoveAll(Function(ee As EEPROM) ee.ID = MAINEE.ID)
            EEPROMS.Add(MAINEE)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "InitEEPROM")
        End Try

    End Sub

    ''' <summary>
    ''' Zeroes all three axes, sets positive polarity and routes them back to QST output, leaving
    ''' the board in a neutral state.
    ''' </summary>
    Public Sub UnloadHardware()
        FieldPercent(XQPS) = 0.0#
        FieldPercent(YQPS) = 0.0#
        FieldPercent(ZQPS) = 0.0#
        FieldDirection(XQPS) = 1
        FieldDirection(YQPS) = 1
        FieldDirection(ZQPS) = 1

        FieldOutputType(XQPS) = OutputTypes.OutputQST
        FieldOutputType(YQPS) = OutputTypes.OutputQST
        FieldOutputType(ZQPS) = OutputTypes.OutputQST

        mvarReg.QSTMaster = 0
    End Sub

    ''' <summary>
    ''' Effective gain at the current angle: the reachable field divided by the saturation level of
    ''' the limiting axis. It is the field per unit of command given to the QST hardware and used to
    ''' turn field values into command amplitudes.
    ''' </summary>
    Public Function MinFieldGainValue() As Single
        Dim magningain As Single
        MinFieldGainValue = MaxFieldAngleSaturation(mvarXY, mvarXZ, magningain) / magningain
    End Function

    ''' <summary>
    ''' Loads user settings from the XML config only when the file exists and is not empty; each
    ''' item has its own default. Assigning MagnetConfig runs its setter, which can force open loop,
    ''' change QST bypass and reset the angle. The calibration file is read whether or not the XML
    ''' exists.
    ''' </summary>
    Public Sub RestoreParameters()
        'Read Sys File
        Dim s As String
        Try
            s = AppDataPath & "\" & ConfigFile & ".xml"
            If IO.File.Exists(s) Then
                If FileLen(s) > 0 Then
                    mvarStaticFieldOverridesAngle = ADOUtils.GetXMLItem(Of Short)(s, "Hardware", "StaticOverridesAngle", 0, True)
                    mvarUserClosedLoopOn = ADOUtils.GetXMLItem(Of Short)(s, "Hardware", "ClosedLoopOn", 0, True)
                    MagnetConfig = CType(ADOUtils.GetXMLItem(Of UInt16)(s, "Hardware", "MagnetConfig", MagConf.Perp_15K, True), MagConf)

                    mvarUserCoolOn = ADOUtils.GetXMLItem(Of Short)(s, "Cooling", "CoolOn", 0, True)
                    mvarUserCoolStep = ADOUtils.GetXMLItem(Of UInt16)(s, "Cooling", "CoolStep", 0, True)
                    mvarAutoCooling = ADOUtils.GetXMLItem(Of Short)(s, "Cooling", "AutoCooling", 0, True)
                    mvarAutoInterval_Min = ADOUtils.GetXMLItem(Of Single)(s, "Cooling", "AutoInterval_Min", 15, True)
                    mvarUserTestMag = ADOUtils.GetXMLItem(Of Short)(s, "Cooling", "TestMag", 0, True)
                End If
            End If

            ReadCalibrationFile("")

        Catch ex As Exception
            ExceptionHandler(ex, "RestoreParameters", ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Booleans are stored as Math.Abs of their Short value, so True (-1) is written as 1 and False
    ''' as 0.
    ''' </summary>
    Public Sub StoreParameters()
        Dim s As String = AppDataPath & "\" & ConfigFile & ".xml"

        ADOUtils.SetXMLitem(s, "Hardware", "StaticOverridesAngle", Math.Abs(CType(StaticFieldOverridesAngle, Short)))
        ADOUtils.SetXMLitem(s, "Hardware", "ClosedLoopOn", Math.Abs(CType(mvarUserClosedLoopOn, Short)))
        ADOUtils.SetXMLitem(s, "Hardware", "MagnetConfig", CUShort(MagnetConfig))

        ADOUtils.SetXMLitem(s, "Cooling", "CoolOn", Math.Abs(CType(mvarUserCoolOn, Short)))
        ADOUtils.SetXMLitem(s, "Cooling", "CoolStep", mvarUserCoolStep)

        ADOUtils.SetXMLitem(s, "Cooling", "AutoCooling", Math.Abs(CType(mvarAutoCooling, Short)))
        ADOUtils.SetXMLitem(s, "Cooling", "AutoInterval_Min", mvarAutoInterval_Min)
        ADOUtils.SetXMLitem(s, "Cooling", "TestMag", mvarUserTestMag)

    End Sub

    ''' <summary>
    ''' Creates the register interface and sizes every per-master-channel array to six entries; no
    ''' device is opened until Initialize.
    ''' </summary>
    Public Sub New()
        mvarReg = New clsInterface
        mvarTotMasterChan = ChannelsPerAxis * 3
        Dim maxChan As Short = mvarTotMasterChan - 1
        ReDim mvarDirChnl(maxChan)
        ReDim mvarStaticField(maxChan)
        ReDim mvarStaticFieldFlag(maxChan)
        ReDim mvarSweepFieldStartDac(maxChan)
        ReDim mvarSweepFieldStepDac(maxChan)
        ReDim mvarSweepFieldEnb(maxChan)
        ReDim mvarFldOType(maxChan)
        ReDim mvarFldPercDac(maxChan)
    End Sub

    ''' <summary>
    ''' Snapshot of each axis's signed output amplitude, used as the "from" state for settling
    ''' estimates. Each axis takes its first master channel's percent times direction, scaled by
    ''' inpAmp (or by 10 V in local mode); for example 50% positive with inpAmp 2 gives 1.0. In
    ''' local mode inpAmp is recomputed from the local field divided by the effective gain.
    ''' </summary>
    Public Sub RememberFieldOutput(ByVal inpAmp As Single, ByRef currentOutput() As Single)
        Dim i As Short
        Dim maxquasi As Short = MaxQPSNumber - 1
        Dim ChanPerAx As Short = ChannelsPerAxis
        If UseLocalFieldOutput Then
            inpAmp = LocalInputFieldValOe / MinFieldGainValue()
        End If
        ' ReDim replaces the caller's array, so the caller can pass Nothing.
        ReDim currentOutput(maxquasi)
        For i = 0 To maxquasi
            currentOutput(i) = FieldPercent(i * ChanPerAx) * FieldDirection(i * ChanPerAx)
            If UseLocalFieldOutput Then
                currentOutput(i) = 10.0! * (currentOutput(i) / 100.0!)
            Else
                currentOutput(i) = inpAmp * (currentOutput(i) / 100.0!)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recomputes the output amplitudes for the new field and, for each axis whose amplitude
    ''' changes by more than 1e-5, estimates its settling time. It returns the largest estimate
    ''' times 1000, or 0 when nothing changes; callers divide by 1000 before GTimer.Wait.
    ''' </summary>
    Public Function MagnetSettlingDelayuS(ByVal newAmp As Single, ByVal fromAmp() As Single) As Single
        Dim i As Short, toAmp() As Single = Nothing
        Dim delay As Single, maxDelay As Single
        RememberFieldOutput(newAmp, toAmp)
        For i = 0 To 2
            If Math.Round(Math.Abs(toAmp(i) - fromAmp(i)), 5) > 0 Then
                delay = EstimateMagnetSettlingDelay(fromAmp(i), toAmp(i))
                If delay * 1000.0! > maxDelay Then
                    maxDelay = 1000.0! * delay
                End If
            End If
        Next
        MagnetSettlingDelayuS = maxDelay
    End Function

    ''' <summary>
    ''' Interpolates the settling lookup table. It finds the row bracket for RowVal and the column
    ''' bracket for ColVal, evaluates slope * ColVal + offset for that row and the next, and blends
    ''' the two linearly by where RowVal falls between their thresholds; the last row is used
    ''' without blending. Any exception is reported and gives 0.
    ''' </summary>
    Private Function ApproximateFromLUT(ByVal RowVal As Double, ByVal ColVal As Double) As Double
        Try
            Dim ratio As Double, col As Integer, row As Integer
            Dim rowVal1 As Double, rowVal2 As Double
            Dim i As Integer
            For i = 1 To UBound(MagnetSettlingRanges, 1) - 1
                If RowVal < MagnetSettlingRanges(i, 0) Then Exit For
            Next
            row = i - 1 - 1
            For i = 2 To UBound(MagnetSettlingRanges, 2) - 1
                If ColVal < MagnetSettlingRanges(0, i) Then Exit For
            Next
            col = i - 1 - 1
            rowVal1 = MagnetSettlingSlopeMatrix(row, col) * ColVal + MagnetSettlingOffsMatrix(row, col)
            If row = UBound(MagnetSettlingSlopeMatrix, 1) Then
                ApproximateFromLUT = rowVal1
            Else
                ratio = (RowVal - MagnetSettlingRanges(row + 1, 0)) / (MagnetSettlingRanges(row + 2, 0) - MagnetSettlingRanges(row + 1, 0))
                rowVal2 = MagnetSettlingSlopeMatrix(row + 1, col) * ColVal + MagnetSettlingOffsMatrix(row + 1, col)
                ApproximateFromLUT = (1.0# - ratio) * rowVal1 + ratio * rowVal2
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "ApproximateFromLUT")
            ApproximateFromLUT = 0.0#
        End Try
    End Function

    ''' <summary>
    ''' The table's row is the target amplitude and its column the signed step: positive when the
    ''' magnitude grows, negative when it shrinks. For example 2→5 looks up (5, 3) and 5→2 looks up
    ''' (2, -3). The result is never below the QST magnet response time when QST is present.
    ''' </summary>
    Private Function EstimateMagnetSettlingDelay(ByVal fromAmp As Single, ByVal toAmp As Single) As Single
        If Math.Abs(fromAmp) <= Math.Abs(toAmp) Then
            EstimateMagnetSettlingDelay = ApproximateFromLUT(Math.Abs(toAmp), Math.Abs(toAmp - fromAmp))
        Else
            EstimateMagnetSettlingDelay = ApproximateFromLUT(Math.Abs(toAmp), -Math.Abs(toAmp - fromAmp))
        End If
        If Not HQST Is Nothing AndAlso EstimateMagnetSettlingDelay < HQST.QSTHardware.MagnetResp Then
            EstimateMagnetSettlingDelay = HQST.QSTHardware.MagnetResp
        End If
    End Function

    ''' <summary>
    ''' Stored offsets are applied on the next angle calculation; nothing is sent to the hardware
    ''' here.
    ''' </summary>
    Public Sub SetOffsetAngle(ByVal xy As Single, ByVal xz As Single)
        OffsetXYAngle = xy
        OffsetXZAngle = xz
    End Sub

    Public Sub GetOffsetAngle(ByRef xy As Single, ByRef xz As Single)
        xy = OffsetXYAngle
        xz = OffsetXZAngle
    End Sub

    ''' <summary>
    ''' Combines each axis's saturation level with its share of the current direction and its gain,
    ''' then takes the Euclidean length. Shares are floored at 1e-4, so an axis perpendicular to the
    ''' field still adds a small amount. Callers set the QST field ceiling to the larger of this and
    ''' MagnetMaxField.
    ''' </summary>
    Public Function MagnetSaturationField() As Double
        Dim adjX_Degree As Single, adjY_Degree As Single, adjZ_Degree As Single
        UserToHrdwAngle(mvarXY, mvarXZ, adjX_Degree, adjY_Degree, adjZ_Degree)
        Dim cosX As Double = Math.Max(0.0001, Math.Abs(Math.Cos(adjX_Degree * Deg2Rad)))
        Dim sinY As Double = Math.Max(0.0001, Math.Abs(Math.Sin(adjY_Degree * Deg2Rad)))
        Dim sinZ As Double = Math.Max(0.0001, Math.Abs(Math.Sin(adjZ_Degree * Deg2Rad)))
        Dim satX As Double = GetMagnetSaturationValue(0) * cosX * FieldGain(0)
        Dim satY As Double = GetMagnetSaturationValue(1) * sinY * FieldGain(1)
        Dim satZ As Double = GetMagnetSaturationValue(2) * sinZ * FieldGain(2)
        Return Math.Sqrt(satX ^ 2.0# + satY ^ 2.0# + satZ ^ 2.0#)
    End Function

    Public ReadOnly Property Present() As Boolean Implements iSplitIntrf.Present
        Get
            Return mvarPresent
        End Get
    End Property

    Public ReadOnly Property MaxQPSNumber() As Short Implements iSplitIntrf.MaxQPSNumber
        Get
            MaxQPSNumber = mvarQPSCnt
        End Get
    End Property

    Public ReadOnly Property MaxFieldVoltage() As Single Implements iSplitIntrf.MaxFieldVoltage
        Get
            MaxFieldVoltage = CSng(MAINEE.EEGetField(EEMAINFLDS.FieldVMax)) 'FieldVMax
        End Get
    End Property

    Public ReadOnly Property MinFieldVoltage() As Single Implements iSplitIntrf.MinFieldVoltage
        Get
            MinFieldVoltage = CSng(MAINEE.EEGetField(EEMAINFLDS.FieldVMin))
        End Get
    End Property

    Public ReadOnly Property MaxAngle() As Double Implements iSplitIntrf.MaxAngle
        Get
            Return 360.0#
        End Get
    End Property

    Public ReadOnly Property MinAngle() As Double Implements iSplitIntrf.MinAngle
        Get
            Return -360.0#
        End Get
    End Property


    Public ReadOnly Property ChannelsPerAxis() As Short Implements iSplitIntrf.ChannelsPerAxis
        Get
            Return 2
        End Get
    End Property

    ''' <summary>
    ''' Turns internal polling on, waits 100 ms for fresh values, reads the whole status register,
    ''' and turns polling off in Finally even if the read throws.
    ''' </summary>
    Public ReadOnly Property Status() As UInt32 Implements iSplitIntrf.Status
        Get
            Try
                mvarReg.SetRegBits(RegQPSConfig.Addr, RegQPSConfig.InternalPolling, 1US)
                System.Threading.Thread.Sleep(100)
                Return mvarReg.GetRegBits(RegStatus.Addr, maxDACV)
            Finally
                mvarReg.SetRegBits(RegQPSConfig.Addr, RegQPSConfig.InternalPolling, 0)
            End Try
        End Get
    End Property

    Private m_AbortOpr As Boolean
    ''' <summary>
    ''' Polled inside MagnetResistance's averaging loop; that method clears it before it starts.
    ''' </summary>
    Public Property AbortOpr As Boolean Implements iSplitIntrf.AbortOpr
        Get
            Return m_AbortOpr
        End Get
        Set(value As Boolean)
            m_AbortOpr = value
        End Set
    End Property

    Public ReadOnly Property Features As iSplitIntrf.FeatureBits Implements iSplitIntrf.Features
        Get
            Return mvarFeatures
        End Get
    End Property

    Public ReadOnly Property [ID]() As String Implements iSplitIntrf.ID
        Get
            Return "QPSSplitter2"
        End Get
    End Property

    ''' <summary>
    ''' One message per set bit, checked in register bit order; a status of 0 gives an empty array.
    ''' </summary>
    Public Shadows Function GetStatusMessages(ByVal status As UInt32) _
    As String() Implements iSplitIntrf.GetStatusMessages
        Dim msgs As New List(Of String)
        If status And RegStatus.MagnetOverheat Then msgs.Add("Magnet overheat")
        If status And RegStatus.HELoopError Then msgs.Add("HE loop error")
        If status And RegStatus.FieldDrv Then msgs.Add("Field disabled")
        If status And RegStatus.Jumper1 Then msgs.Add("Jumper1 installed")
        If status And RegStatus.Jumper2 Then msgs.Add("Jumper2 installed")
        If status And RegStatus.Jumper3 Then msgs.Add("Jumper3 installed")
        If status And RegStatus.Jumper4 Then msgs.Add("Jumper4 installed")
        If status And RegStatus.A1Fault Then msgs.Add("Channel A1 fault")
        If status And RegStatus.A2Fault Then msgs.Add("Channel A2 fault")
        If status And RegStatus.B1Fault Then msgs.Add("Channel B1 fault")
        If status And RegStatus.B2Fault Then msgs.Add("Channel B2 fault")
        If status And RegStatus.C1Fault Then msgs.Add("Channel C1 fault")
        If status And RegStatus.C2Fault Then msgs.Add("Channel C2 fault")
        If status And RegStatus.AMSx6Falut Then msgs.Add("QMSx6 fault")
        If status And RegStatus.RelayControlOff Then msgs.Add("6x Relay Control off")
        Return msgs.ToArray()

    End Function

    Public Property LEDState() As iSplitIntrf.LEDItem Implements iSplitIntrf.LEDState
        Get
            Return mvarReg.GetRegBits(RegLED.Addr, RegLED.AllLED)
        End Get
        Set(ByVal Value As iSplitIntrf.LEDItem)
            mvarReg.SetRegBits(RegLED.Addr, RegLED.AllLED, CUShort(Value))
        End Set
    End Property

    ''' <summary>
    ''' The getter returns 0 for channels out of range. The setter ignores out-of-range channels,
    ''' unchanged values and unused channels; a negative value stores -1 and sets the polarity bit,
    ''' and zero or positive stores 1 and clears it. The new value is then copied to coupled
    ''' channels.
    ''' </summary>
    Public Property FieldDirection(ByVal masterChan As Short) As Short Implements iSplitIntrf.FieldDirection
        Get
            If (masterChan < 0 Or masterChan >= mvarTotMasterChan) Then
                Return 0
            Else
                Return mvarDirChnl(masterChan)
            End If
        End Get

        Set(ByVal Value As Short)
            Dim v As UShort
            If masterChan < 0 OrElse masterChan >= mvarTotMasterChan Then
            ElseIf mvarDirChnl(masterChan) <> Value AndAlso Not ChnlNotUsed(masterChan) Then
                If Value < 0 Then
                    v = 1
                    mvarDirChnl(masterChan) = -1
                Else
                    mvarDirChnl(masterChan) = 1
                End If
                mvarReg.SetRegBits(RegOutputControl.Addr, mvarFldDirMask(masterChan), v)
                Me.SetOtherChnls(Of Short)(masterChan, Value, Sub(chan As Short, dirVal As Short) FieldDirection(chan) = dirVal, _
                mvarFldDirInProgress, "FieldDirection")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter converts the register image back to percent: full-scale 65535 always reads 100,
    ''' otherwise DAC / (65535 / zoom) * 100. The setter skips unused channels, clamps the magnitude
    ''' to 0..100 and writes percent * 65535 / zoom / 100; at zoom 2, 100% gives 32767.5, which
    ''' CUShort rounds to 32768.
    ''' </summary>
    Public Property FieldPercent(ByVal masterChan As Short) As Single Implements iSplitIntrf.FieldPercent
        Get

            Dim dacTrad As Integer = FieldPercentDac(masterChan)

            If dacTrad = maxDACV Then Return 100.0!
            FieldPercent = 100.0! * (Math.Abs(dacTrad) / (65535.0! / FieldZoom))
            If dacTrad < 0 Then FieldPercent = 100.0! - FieldPercent
        End Get
        Set(ByVal Value As Single)
            If ChnlNotUsed(masterChan) Then Exit Property
            Dim v As UShort
            Value = Math.Abs(Value)
            If Value > 100.0! Then Value = 100.0!
            If Value < 0.0! Then Value = 0.0!
            v = CUShort(0.01 * Value * (65535.0! / FieldZoom))
            ' FieldPercentDac copies the DAC count to coupled channels first while holding the
            ' shared in-progress flag; the percent copy that follows then finds those DACs already
            ' at the value, so their writes are skipped.
            FieldPercentDac(masterChan) = v
            Me.SetOtherChnls(Of Single)(masterChan, Value, Sub(chan As Short, percVal As Single) FieldPercent(chan) = percVal, _
               mvarFldPercInProgress, "FieldPercent")

        End Set
    End Property

    ''' <summary>
    ''' Reads the QST field, or 0 without QST, unless local output is on, in which case it returns
    ''' the stored local field.
    ''' </summary>
    Public Function GetField() As Single
        Dim fld As Single = 0.0!
        If Not UseLocalFieldOutput Then
            If (Not HQST Is Nothing) Then _
                fld = HQST.QSTHardware.GetField(0)
        Else
            fld = LocalInputFieldValOe
        End If
        Return fld
    End Function

    Public Sub SetField(ByVal fieldval As Single) Implements iSplitIntrf.SetField
        SetField(fieldval, Nothing)
    End Sub

    ''' <summary>
    ''' Combines the reachable field along pure X (0,0), pure Y (90,0) and pure Z (0,90). Only axes
    ''' whose gain is above 1 count, since FieldGain turns an uncalibrated zero into 1.
    ''' </summary>
    Public Function MaximumFieldMagnitude() As Single Implements iSplitIntrf.MaximumFieldMagnitude
        MaximumFieldMagnitude = 0.0!

        If FieldGain(0) > 1 Then  'Polarity 1 present
            MaximumFieldMagnitude += MaxFieldAngle(0, 0) ^ 2.0#
        End If

        If FieldGain(1) > 1 Then  'Polarity 2 present
            MaximumFieldMagnitude += MaxFieldAngle(90, 0) ^ 2.0#
        End If

        If FieldGain(2) > 1 Then  'Polarity 3 present
            MaximumFieldMagnitude += MaxFieldAngle(0, 90) ^ 2.0#
        End If

        MaximumFieldMagnitude ^= 0.5
    End Function

    ''' <summary>
    ''' Stored per master channel through PoleAssignment. The setter estimates the settling time
    ''' from old to new value (both divided by the axis gain), stores the value, reapplies the
    ''' current angle so the static field takes effect, then spins until the stopwatch's elapsed
    ''' milliseconds reach the estimate.
    ''' </summary>
    Public Property StaticField(ByVal axisChan As Short) As Single Implements iSplitIntrf.StaticField
        Get
            Return mvarStaticField(PoleAssignment(axisChan))
        End Get
        Set(ByVal Value As Single)
            ' A local stopwatch that hides the class-level GTimer inside this setter.
            Dim delayuS As Single, GTimer As New CStopWatchMM
            Dim FieldChan As Short = PoleAssignment(axisChan)

            delayuS = _
            EstimateMagnetSettlingDelay(mvarStaticField(FieldChan) / FieldGain(axisChan),
                 Value / FieldGain(axisChan))

            mvarStaticField(FieldChan) = Value

            GTimer.Reset()
            SetFieldAngle(mvarXY, mvarXZ)
            Do 'until time has elapsed
            Loop While GTimer.ElapsedTimems < delayuS
        End Set
    End Property

    ''' <summary>
    ''' Rejects values whose magnitude exceeds gain times saturation for the axis; the error text
    ''' names the axis by adding the axis index to "X", so axis 1 reads "Y".
    ''' </summary>
    Public Property StaticFieldX() As Single Implements iSplitIntrf.StaticFieldX
        Get
            Return StaticField(XQPS_Axis)
        End Get
        Set(ByVal Value As Single)
            Dim axisIdx As Short = XQPS_Axis
            If Math.Abs(Value) > (FieldGain(axisIdx) * GetMagnetSaturationValue(axisIdx)) Then
                Err.Raise(1001, ErrModID, "StaticField: saturation " & _
                "field on axis " & Chr(AscW("X") + axisIdx) & " is " & _
                (FieldGain(axisIdx) * GetMagnetSaturationValue(axisIdx)))
            End If
            If (ValidateOption And 1) = 0 Then
                StaticField(axisIdx) = Value
            End If
        End Set
    End Property

    Public Property StaticFieldY() As Single Implements iSplitIntrf.StaticFieldY
        Get
            Return StaticField(YQPS_Axis)
        End Get
        Set(ByVal Value As Single)
            Dim axisIdx As Short = YQPS_Axis
            If Math.Abs(Value) > (FieldGain(axisIdx) * GetMagnetSaturationValue(axisIdx)) Then
                Err.Raise(1001, ErrModID, "StaticField: saturation " & _
                "field on axis " & Chr(AscW("X") + axisIdx) & " is " & _
                (FieldGain(axisIdx) * GetMagnetSaturationValue(axisIdx)))
            End If
            If (ValidateOption And 1) = 0 Then
                StaticField(axisIdx) = Value
            End If
        End Set
    End Property

    Public Property StaticFieldZ() As Single Implements iSplitIntrf.StaticFieldZ
        Get
            Return StaticField(ZQPS_Axis)
        End Get
        Set(ByVal Value As Single)
            Dim axisIdx As Short = ZQPS_Axis
            If Math.Abs(Value) > (FieldGain(axisIdx) * GetMagnetSaturationValue(axisIdx)) Then
                Err.Raise(1001, ErrModID, "StaticField: saturation " & _
                "field on axis " & Chr(AscW("X") + axisIdx) & " is " & _
                (FieldGain(axisIdx) * GetMagnetSaturationValue(axisIdx)))
            End If
            If (ValidateOption And 1) = 0 Then
                StaticField(axisIdx) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Takes a snapshot of the outputs at the present field, applies the new angle, re-sends the
    ''' same field to QST without its own delay so the output follows the new gain, and then blocks
    ''' for the settling time measured from the snapshot.
    ''' </summary>
    Public Sub SetFieldAngle(ByVal xy As Single, ByVal xz As Single) Implements iSplitIntrf.SetFieldAngle
        Dim fromfield() As Single = Nothing, delayus As Single
        Dim tf As Single = GetField()
        RememberFieldOutput(tf / MinFieldGainValue(), fromfield)
        SetFieldAngleAsynch(xy, xz)
        If Not UseLocalFieldOutput AndAlso Not HQST Is Nothing Then
            HQST.QSTHardware.SetFieldNoDelay(0, tf)
        End If
        delayus = MagnetSettlingDelayuS(tf / MinFieldGainValue(), fromfield)
        GTimer.Wait(delayus / 1000.0!)
    End Sub

    ''' <summary>
    ''' Angle path for configurations without the 3D static-field case. Offsets are removed, unit
    ''' components are taken (X and Y scaled by cos XZ), and each component becomes a percent: 100 *
    ''' effectiveGain / axisGain * component. Example with equal gains G: XY = 60 gives effective
    ''' gain G, so X 50% and Y 86.6%. Static fields are then swapped in, the angles stored with
    ''' offsets added back, and the targets applied.
    ''' </summary>
    Public Sub SetFieldAngleAsynch0(Optional ByVal XY_Degree As Single = 0.0!, Optional ByVal XZ_Degree As Single = 0.0!)
        Dim maxquasi As Short = MaxQPSNumber - 1
        Dim ChanPerAx As Short = ChannelsPerAxis
        Dim mvarFieldPercent(maxquasi) As Single

        XY_Degree -= OffsetXYAngle
        XZ_Degree -= OffsetXZAngle

        Dim cosXZxField As Single, satPoint As Single, angleGain As Single
        Dim adjX_Degree As Single, adjY_Degree As Single, adjZ_Degree As Single
        UserToHrdwAngle(XY_Degree, XZ_Degree, adjX_Degree, adjY_Degree, adjZ_Degree)

        'X & Y Angles calculated respect to the Unitary vector along Z, so the
        'component vectors need to be multiplied by the Hz
        mvarFieldPercent(0) = CSng(Math.Round(Math.Cos((adjX_Degree - OffsetAngleX) * Deg2Rad), 10))
        mvarFieldPercent(1) = CSng(Math.Round(Math.Sin((adjY_Degree - OffsetAngleY) * Deg2Rad), 10))
        mvarFieldPercent(2) = CSng(Math.Round(Math.Sin(adjZ_Degree * Deg2Rad), 10))
        cosXZxField = CSng(Math.Round(Math.Cos(adjZ_Degree * Deg2Rad), 10))

        angleGain = MaxFieldAngleSaturation(XY_Degree, XZ_Degree, satPoint)
        'Max field angle can be thought of as m*cos(theta), 
        'therefore if theta=90 then corresponding max value would be zero
        angleGain /= satPoint

        mvarFieldPercent(0) = mvarFieldPercent(0) * cosXZxField
        mvarFieldPercent(1) = mvarFieldPercent(1) * cosXZxField
        mvarFieldPercent(0) = (100.0! * angleGain) / FieldGain(XQPS_Axis) * mvarFieldPercent(0)
        mvarFieldPercent(1) = (100.0! * angleGain) / FieldGain(YQPS_Axis) * mvarFieldPercent(1)
        mvarFieldPercent(2) = (100.0! * angleGain) / FieldGain(ZQPS_Axis) * mvarFieldPercent(2)

        ' In local mode the percentages are rescaled to the local field as a fraction of the 10 V
        ' full scale, since no QST command sets the amplitude.
        If UseLocalFieldOutput Then
            mvarFieldPercent(0) = mvarFieldPercent(0) * LocalInputFieldValOe / (angleGain * 10.0!)
            mvarFieldPercent(1) = mvarFieldPercent(1) * LocalInputFieldValOe / (angleGain * 10.0!)
            mvarFieldPercent(2) = mvarFieldPercent(2) * LocalInputFieldValOe / (angleGain * 10.0!)
        End If

        'MX, MY, MZ
        UpdateFieldForStaticFields(mvarFieldPercent)
        mvarXY = XY_Degree + OffsetXYAngle
        mvarXZ = XZ_Degree + OffsetXZAngle
        SetTargetPercent(mvarFieldPercent, angleGain)
    End Sub

    ''' <summary>
    ''' Angle path for the 3D configuration, writing its results into cnf without touching hardware.
    ''' It forms the field vector from magnitude and angle, lets non-zero static fields replace
    ''' components, and rotates X/Y into the tilted pole axes. For example a target of 100 along X
    ''' gives about 70.71 on both the X and Y poles, and 100 along Y gives +70.71 on X and -70.71 on
    ''' Y. Normalization is then applied and each axis is converted to percent.
    ''' </summary>
    Private Sub CalcFieldAngleAsynch1(ByVal XY_Degree As Single, ByVal XZ_Degree As Single, ByVal field As Single, ByRef cnf As clsAsynConfig)
        With cnf
            Dim maxquasi As Short = MaxQPSNumber - 1
            ReDim .TargetPercent(maxquasi)
            ReDim .TargetField(maxquasi)
            ReDim .FinalField(maxquasi)
            ReDim .OutputSel(maxquasi)

            XY_Degree -= OffsetXYAngle
            XZ_Degree -= OffsetXZAngle

            Dim cosXZxField As Single = CSng(Math.Round(Math.Cos(XZ_Degree * Deg2Rad), 10)) * field
            'X & Y Angles calculated respect to the Unitary vector along Z, so the
            'component vectors need to be multiplied by the Hz
            .TargetField(0) = CSng(Math.Round(Math.Cos((XY_Degree - OffsetAngleX) * Deg2Rad), 10) * cosXZxField)
            .TargetField(1) = CSng(Math.Round(Math.Sin((XY_Degree - OffsetAngleY) * Deg2Rad), 10) * cosXZxField)
            .TargetField(2) = CSng(Math.Round(Math.Sin(XZ_Degree * Deg2Rad), 10) * field)

            ' Only while sweeping the Z axis in sweep-output mode does Z stay on the QST path;
            ' every other case drives all three axes as voltages.
            If TestSweepMode = iSweepFieldIntrf.SweepMode.SweepOutput AndAlso SweepingZAxis Then
                'X & Y are in volt, Z is in field
                .OutputSel(XQPS_Axis) = OutputTypes.OutputVolt
                .OutputSel(YQPS_Axis) = OutputTypes.OutputVolt
                .OutputSel(ZQPS_Axis) = OutputTypes.OutputQST

            Else
                'X & Y are in volt, Z is in volt
                .OutputSel(XQPS_Axis) = OutputTypes.OutputVolt
                .OutputSel(YQPS_Axis) = OutputTypes.OutputVolt
                .OutputSel(ZQPS_Axis) = OutputTypes.OutputVolt

            End If


            If StaticFieldX <> 0.0! Then
                .TargetField(0) = StaticFieldX
            End If

            If StaticFieldY <> 0.0! Then
                .TargetField(1) = StaticFieldY
            End If

            If StaticFieldZ <> 0.0! Then
                .TargetField(2) = StaticFieldZ
            End If


            .FinalField(XQPS_Axis) = .TargetField(0) * Cos_TiltedX
            .FinalField(YQPS_Axis) = .TargetField(0) * Sin_TiltedX
            .FinalField(XQPS_Axis) += .TargetField(1) * Sin_TiltedY
            .FinalField(YQPS_Axis) += .TargetField(1) * Cos_TiltedY
            .FinalField(ZQPS_Axis) = .TargetField(2)


            Dim satPoint As Single
            If Not HQST Is Nothing Then

                Dim nmc As iNormMagCtrl = HQST.QSTHardware.FieldNormCtrl
                If Not nmc Is Nothing Then
                    .FinalField(XQPS_Axis) = CSng(nmc.AdjX(iNormMagCtrl.eDataType.XData, .FinalField(XQPS_Axis)))
                    .FinalField(YQPS_Axis) = CSng(nmc.AdjX(iNormMagCtrl.eDataType.YData, .FinalField(YQPS_Axis)))
                    .FinalField(ZQPS_Axis) = CSng(nmc.AdjX(iNormMagCtrl.eDataType.Phi, .FinalField(ZQPS_Axis)))
                End If
            End If

            ' Effective gain at the offset-corrected angle, saturation divided out as in the
            ' non-3D path.
            .MinFieldGain = MaxFieldAngleSaturation(XY_Degree, XZ_Degree, satPoint)
            .MinFieldGain = .MinFieldGain / satPoint

            Dim setPerc As Action(Of Short, Short) = _
                Sub(masterChan As Short, axisChan As Short)
                    ' QST-routed axes are a fraction of the commanded field scaled by gain ratio;
                    ' voltage-routed axes are field / gain as a percent of 10 V. A zero field
                    ' gives 0% on QST axes, avoiding division by zero. Results are rounded to 5
                    ' decimals.
                    If .OutputSel(axisChan) = OutputTypes.OutputQST Then
                        If field = 0 Then
                            .TargetPercent(axisChan) = 0.0!
                        Else
                            .TargetPercent(axisChan) = _
                                .FinalField(axisChan) / field * 100.0! _
                                * .MinFieldGain / FieldGain(axisChan)
                        End If
                    Else
                        .TargetPercent(axisChan) = _
                            .FinalField(axisChan) / FieldGain(axisChan) / 10.0! * 100.0!
                    End If
                    .TargetPercent(axisChan) = Math.Round(.TargetPercent(axisChan), 5)
                End Sub
            setPerc(XQPS, XQPS_Axis)
            setPerc(YQPS, YQPS_Axis)
            setPerc(ZQPS, ZQPS_Axis)
        End With

    End Sub

    ''' <summary>
    ''' Writes the precomputed percentages first and switches output routing afterwards.
    ''' </summary>
    Private Sub SetFieldAngleSetting(ByRef cnf As clsAsynConfig)
        With cnf
            SetTargetPercent(.TargetPercent, .MinFieldGain)
            FieldOutputType(XQPS) = .OutputSel(XQPS_Axis)
            FieldOutputType(YQPS) = .OutputSel(YQPS_Axis)
            FieldOutputType(ZQPS) = .OutputSel(ZQPS_Axis)
        End With
    End Sub

    ''' <summary>
    ''' A field value stored by the SetFieldInitiate handler is used once and then cleared, so the
    ''' angle is computed for the field about to be commanded rather than the one currently read.
    ''' </summary>
    Public Sub SetFieldAngleAsynch1(Optional ByVal XY_Degree As Single = 0.0!, Optional ByVal XZ_Degree As Single = 0.0!)
        Dim cnf As New clsAsynConfig, fld As Single

        If mvarLocField.HasValue Then
            fld = mvarLocField.Value
            mvarLocField = Nothing
        Else
            fld = GetField()
        End If
        CalcFieldAngleAsynch1(XY_Degree, XZ_Degree, fld, cnf)

        mvarXY = XY_Degree + OffsetXYAngle
        mvarXZ = XZ_Degree + OffsetXZAngle
        SetFieldAngleSetting(cnf)
    End Sub

    Public Sub SetFieldAngleAsynch(Optional ByVal XY_Degree As Single = 0.0!, Optional ByVal XZ_Degree As Single = 0.0!)
        ' The 3D path is taken only for 3D configurations with at least one static field and
        ' outside sweep-output mode.
        If Use3DMagPole() Then
            SetFieldAngleAsynch1(XY_Degree, XZ_Degree)
        Else
            SetFieldAngleAsynch0(XY_Degree, XZ_Degree)
        End If
    End Sub

    Public Sub GetFieldAngle(ByRef XY_Degree As Single, ByRef XZ_Degree As Single) Implements iSplitIntrf.GetFieldAngle
        XY_Degree = mvarXY
        XZ_Degree = mvarXZ
    End Sub

    ''' <summary>
    ''' When the new magnitude is smaller, the field is lowered before the angle changes; when it is
    ''' larger, the angle changes first, so the reorientation happens at the lower of the two
    ''' fields. In local mode the field value is always stored first because the angle calculation
    ''' reads it. The call then waits for settling from the snapshot.
    ''' </summary>
    Public Sub SetFieldandAngle(ByVal fieldval As Single, _
    ByVal xy As Single, ByVal xz As Single) Implements iSplitIntrf.SetFieldandAngle
        Dim fromfield() As Single = Nothing, delayus As Single, tf As Single
        If (Not UseLocalFieldOutput) Then
            If Not HQST Is Nothing Then _
                tf = HQST.QSTHardware.GetField(0)
        Else
            tf = LocalInputFieldValOe
        End If
        RememberFieldOutput(tf / MinFieldGainValue(), fromfield)
        If Math.Abs(fieldval) < Math.Abs(tf) Then
            If Not UseLocalFieldOutput Then
                If Not HQST Is Nothing Then HQST.QSTHardware.SetField(0, fieldval)
            Else
                LocalInputFieldValOe = fieldval
            End If
            SetFieldAngleAsynch(xy, xz)
        Else
            If Not UseLocalFieldOutput Then
                SetFieldAngleAsynch(xy, xz)
                If Not HQST Is Nothing Then HQST.QSTHardware.SetField(0, fieldval)
            Else
                LocalInputFieldValOe = fieldval
                SetFieldAngleAsynch(xy, xz)
            End If
        End If
        delayus = MagnetSettlingDelayuS(fieldval / MinFieldGainValue(), fromfield)
        GTimer.Wait(delayus / 1000.0!)

    End Sub

    ''' <summary>
    ''' Reads or writes the per-master-channel flag that UpdateFieldForStaticFields checks; indexes
    ''' outside 0..2 read as 0 and are ignored on write.
    ''' </summary>
    Public Property AxisControl(ByVal axisChan As Short) As Short
        Get
            If (axisChan < 0) Or (axisChan > 2) Then
                Return 0
            Else
                Return mvarStaticFieldFlag(PoleAssignment(axisChan))
            End If
        End Get
        Set(ByVal Value As Short)
            If Not (axisChan < 0 Or axisChan > 2) Then
                mvarStaticFieldFlag(PoleAssignment(axisChan)) = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Worst-case field reachable in any direction: the lowest saturation level among the three
    ''' axes times the lowest gain among present supplies.
    ''' </summary>
    Public ReadOnly Property MaxField360() As Single Implements iSplitIntrf.MaxField360
        Get
            Dim maxZ As Single = GetMagnetSaturationValue(XQPS_Axis)
            If GetMagnetSaturationValue(1) < maxZ Then
                maxZ = GetMagnetSaturationValue(YQPS_Axis)
            End If
            If GetMagnetSaturationValue(2) < maxZ Then
                maxZ = GetMagnetSaturationValue(ZQPS_Axis)
            End If

            MaxField360 = FieldGain(0)
            For i As Short = 0 To MaxQPSNumber - 1
                If PSCol(i).Present Then
                    If FieldGain(i) < MaxField360 Then
                        MaxField360 = FieldGain(i)
                    End If

                End If
            Next i
            MaxField360 *= maxZ
        End Get
    End Property

    ''' <summary>
    ''' Reverse lookup of vSwitch; returns -1 for monitor inputs not tied to a master channel.
    ''' </summary>
    Friend Function VMonToMasterChan(ByVal v As VMon) As Short
        For i As Short = 0 To CShort(vSwitch.Length) - 1
            If vSwitch(i) = v Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Saves the channel's direction, percent, output type and monitor selection, drives a small
    ''' voltage through the magnet and averages ten monitor readings. Multiplying by zoom before
    ''' SetFieldVoltage cancels the zoom division in the percent-to-DAC conversion, so the DAC count
    ''' matches Volt / Vmax * 65535 at any zoom. Everything is restored in Finally, even on error.
    ''' </summary>
    Public Function MagnetResistance(ByVal masterChan As Short, _
                   Optional ByVal Volt As Single = 0.0) As Single
        Dim axisChan As Short, subChan As Short
        Dim vmS As VMon = VMonSwitch, efd As Short = FieldDirection(masterChan), efp As Single = FieldPercent(masterChan)
        Dim efo As OutputTypes = FieldOutputType(masterChan), mvarMagRes As Single = 0.0!

        Try
            MasterChan2SubChan(masterChan, axisChan, subChan)
            VMonSwitch = vSwitch(masterChan)
            If Volt = 0.0! Then
                Volt = MAGNETRESISTANCEMEASURECURRENT 'QST supports up to 1 A
            End If
            FieldDirection(masterChan) = 1S
            SetFieldVoltage(axisChan, mvarDirChnl(masterChan) * Volt * FieldZoom)
            Dim c As Integer = 10
            Dim avg As ULong = 0
            AbortOpr = False
            For i As Integer = 1 To c
                avg += VMon_ADC_DAC
                ' DoEvents keeps the UI responsive and lets AbortOpr be set during the loop; on
                ' abort the average uses only the samples taken so far.
                System.Windows.Forms.Application.DoEvents()
                If AbortOpr Then
                    c = i
                    Exit For
                End If
            Next
            avg = CULng(avg / c)
            ' Converts the averaged ADC count to millivolts, then to resistance with a fixed scale
            ' factor divided by the drive in millivolts.
            mvarMagRes = Adc2Val(CUShort(avg)) * 7.8! / (Volt * 1000.0!)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "MagnetResistance")
        Finally
            VMonSwitch = vmS
            FieldDirection(masterChan) = efd
            FieldPercent(masterChan) = efp
            FieldOutputType(masterChan) = efo
        End Try
        Return mvarMagRes
    End Function

    ''' <summary>
    ''' Linear estimate from the resistance rise over the reference: 22 + (R - Rref) / (Rref *
    ''' 0.00393). For example Rref 3.5 and R 3.85 give about 47.4. A missing reference falls back to
    ''' DefaultMagRes.
    ''' </summary>
    Public Function MagnetTemperature(ByVal masterChan As Short, _
    ByVal res As Single) As Single
        Dim axisChan As Short, subChan As Short
        MasterChan2SubChan(masterChan, axisChan, subChan)
        Dim refres As Single = PSCol(axisChan).MagnetResistance(CUShort(subChan))
        If refres = 0.0! Then
            refres = DefaultMagRes
        End If

        Return (22.0! + (res - refres) / (refres * 0.00393!))

    End Function

    Public Function SubChannelToMasterChannel(ByVal axisChan As Short, _
      ByVal subChan As Short) As Short Implements iSplitIntrf.SubChannelToMasterChannel
        ' Example: axis 1, sub-channel 1 → master channel 3.
        Return (axisChan * ChannelsPerAxis + subChan)

    End Function

    ''' <summary>
    ''' Names master channels A1, A2, B1, B2, C1, C2; the list is built once and cached.
    ''' </summary>
    Public Shadows Function GetMasterChannelNames() As String()
        If mvarMasterNames Is Nothing Then
            Dim subc() As String = {"A", "B", "C"}
            Dim rx As Integer = ChannelsPerAxis, i As Integer, j As Integer
            mvarMasterNames = New List(Of String)
            For i = 0 To UBound(subc)
                For j = 1 To rx
                    mvarMasterNames.Add(subc(i) & j.ToString())
                Next
            Next

        End If

        Return mvarMasterNames.ToArray()
    End Function

    Public Shadows Function GetClosedLoop() As Boolean Implements iSplitIntrf.GetClosedLoop
        Return (mvarReg.GetRegBits(RegHELoop.Addr, RegHELoop.HEOn)) <> 0
    End Function

    ''' <summary>
    ''' Sets the Hall-loop enable bit. Closed loop turns off QST field normalization. Both modes
    ''' drop the Hall-loop error from the status mask. The effective gain is then pushed to QST; a
    ''' gain of 1 or less means the stored gains for that mode are uncalibrated, since FieldGain
    ''' turns zero into 1.
    ''' </summary>
    Public Shadows Sub SetClosedLoop(ByVal OnOff As Boolean, Optional ByVal silent As Boolean = True) _
        Implements iSplitIntrf.SetClosedLoop
        mvarReg.SetRegBits(RegHELoop.Addr, RegHELoop.HEOn, CUShort(IIf(OnOff, 1, 0)))
        If OnOff Then
            StatusMask = StatusMask And (Not RegStatus.HELoopError) 'disable open loop status
            If Not HQST Is Nothing AndAlso _
            HQST.Hardware.FieldNormCtrl.ApplyNormalization Then
                HQST.Hardware.FieldNormCtrl.ApplyNormalization = False
                If Not silent Then _
                    gUserMsgBox("Field Linearization is turned off because Closed Loop mode is on.")
            End If
        Else
            StatusMask = StatusMask And (Not RegStatus.HELoopError) 'disable open loop status
        End If

        If Not HQST Is Nothing Then
            Dim minGain As Single = MinFieldGainValue()
            If minGain <= 1.0! AndAlso Not silent Then
                gUserMsgBox("Field Gains for " & _
                    IIf(OnOff, "Closed", "Open") & _
                    " loop mode are invalid. Possibly they are not calibrated." & _
                    "  Please calibrate the field gains before switching to this mode.")
            End If

            HQST.QSTHardware.FieldGain = minGain
            HQST.QSTHardware._MaxFieldExt = Math.Max(CSng(Math.Round(MagnetSaturationField(), 3)), MagnetMaxField())


        End If


    End Sub

    ''' <summary>
    ''' "ZAvailable" is true for the 3D configuration. "GetMaxField_Plane" returns the smaller of
    ''' the two axis maxima of plane 0 (X, Y), 1 (X, Z) or 2 (Y, Z). "GetMaxField_Axis" returns one
    ''' axis's maximum. "AngleToComponent" returns hardware unit components, rounded to 5 decimals,
    ''' for {XY, XZ}. Bad input shows a message and returns Nothing.
    ''' </summary>
    Public Function GetCustom(ByVal id As String, ByVal param As Object) As Object Implements iSplitIntrf.GetCustom
        Select Case id
            Case "ZAvailable"
                Return IIf(MagnetConfig And MagConf.Axis_Mask, True, False)

            Case "GetMaxField_Plane"
                Dim plane As UShort
                If Not UShort.TryParse(param.ToString(), plane) Then
                    gUserMsgBox("[GetCustom." & id & "] param (" & param.ToString() & ") cannot be converted to UShort")
                    Return Nothing
                End If
                Select Case plane
                    Case 0
                        Return Math.Min(MaxFieldAngle(0, 0), CDbl(MaxFieldAngle(90, 0)))
                    Case 1
                        Return Math.Min(MaxFieldAngle(0, 0), CDbl(MaxFieldAngle(0, 90)))
                    Case 2
                        Return Math.Min(MaxFieldAngle(90, 0), CDbl(MaxFieldAngle(0, 90)))
                    Case Else
                        gUserMsgBox("[GetCustom." & id & "] unsupported param (" & param.ToString() & ") value")
                        Return Nothing
                End Select

            Case "GetMaxField_Axis"
                Dim axis As UShort
                If Not UShort.TryParse(param.ToString(), axis) Then
                    gUserMsgBox("[GetCustom." & id & "] param (" & param.ToString() & ") cannot be converted to UShort")
                    Return Nothing
                End If
                Select Case axis
                    Case 0
                        Return MaxFieldAngle(0, 0)
                    Case 1
                        Return MaxFieldAngle(90, 0)
                    Case 2
                        Return MaxFieldAngle(0, 90)
                    Case Else
                        gUserMsgBox("[GetCustom." & id & "] unsupported param (" & param.ToString() & ") value")
                        Return Nothing
                End Select

            Case "AngleToComponent"
                Dim xy As Single, xz As Single
                Try
                    Dim angles() As Single = CType(param, Single())
                    xy = angles(0)
                    xz = angles(1)
                Catch ex As Exception
                    gUserMsgBox("[GetCustom." & id & "] param must be a Single array {XYAngle_Degree, XZAngle_Degree}")
                    Return Nothing
                End Try
                Dim adjX_Degree As Single, adjY_Degree As Single, adjZ_Degree As Single
                UserToHrdwAngle(xy, xz, adjX_Degree, adjY_Degree, adjZ_Degree)
                Return New Single() {CSng(Math.Round(Math.Cos(adjX_Degree * Deg2Rad), 5)), _
                                     CSng(Math.Round(Math.Sin(adjY_Degree * Deg2Rad), 5)), _
                                     CSng(Math.Round(Math.Sin(adjZ_Degree * Deg2Rad), 5))}

            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' "SweepFieldMode" takes param as the Z-sweep flag and val as the sweep mode; other IDs are
    ''' ignored.
    ''' </summary>
    Public Sub SetCustom(ByVal id As String, ByVal param As Object, ByVal val As Object) Implements iSplitIntrf.SetCustom
        Select Case id
            Case "SweepFieldMode"
                SweepingZAxis = CBool(param)
                TestSweepMode = CUInt(val)
        End Select
    End Sub

    ''' <summary>
    ''' Turning cooling on applies any step count buffered while it was off, then marks the buffer
    ''' empty with maxDACV. Example: while off, setting steps to 2 only buffers it; CoolingOn = True
    ''' then writes 2.
    ''' </summary>
    Public Property CoolingOn() As Boolean Implements iCooling.CoolingOn
        Get
            Return mvarReg.GetRegBits(RegCoolCtrl.Addr, RegCoolCtrl.OnOff) <> 0
        End Get
        Set(ByVal Value As Boolean)
            mvarReg.SetRegBits(RegCoolCtrl.Addr, RegCoolCtrl.OnOff, CUShort(IIf(Value, 1, 0)))
            If Value AndAlso mvarBufCoolStep <> maxDACV Then
                CoolingSteps = mvarBufCoolStep
                mvarBufCoolStep = maxDACV
            End If
        End Set
    End Property

    ''' <summary>
    ''' Writes directly when cooling is on or the value is 0; otherwise the value is buffered until
    ''' CoolingOn is set.
    ''' </summary>
    Public Property CoolingSteps() As UShort Implements iCooling.CoolingSteps
        Get
            Return mvarReg.GetRegBits(RegCoolCtrl.Addr, RegCoolCtrl.Steps)
        End Get
        Set(ByVal Value As UShort)
            If CoolingOn Or Value = 0 Then
                mvarReg.SetRegBits(RegCoolCtrl.Addr, RegCoolCtrl.Steps, Value)
                mvarBufCoolStep = maxDACV
            Else
                mvarBufCoolStep = Value
            End If
        End Set
    End Property

    Public ReadOnly Property MaxCoolingSteps() As UShort Implements iCooling.MaxCoolingSteps
        Get
            Return 4
        End Get
    End Property

    ''' <summary>
    ''' Enabling auto cooling schedules the next check one interval from now.
    ''' </summary>
    Public Property AutoCooling() As Boolean Implements iCooling.AutoCooling
        Get
            Return mvarAutoCooling
        End Get
        Set(ByVal Value As Boolean)
            mvarAutoCooling = Value
            If mvarAutoCooling Then
                mvarNextCoolingCheck = Now.AddMinutes(mvarAutoInterval_Min)
            End If
        End Set
    End Property

    Public Property AutoInterval_Min() As Single Implements iCooling.AutoInterval_Min
        Get
            Return mvarAutoInterval_Min
        End Get
        Set(ByVal Value As Single)
            mvarAutoInterval_Min = Value
            If mvarAutoCooling Then
                mvarNextCoolingCheck = Now.AddMinutes(mvarAutoInterval_Min)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Meant to be called periodically; acts only when auto cooling is on, the scheduled time has
    ''' passed and the magnet configuration supports cooling.
    ''' </summary>
    Public Sub CheckCooling() Implements iCooling.CheckCooling
        If AutoCooling AndAlso Now >= mvarNextCoolingCheck AndAlso (MagnetFeatures And MagFeatBits.Cooling) Then
            CheckCoolingNow()
        End If
    End Sub

    Public Function GetCustomC(ByVal id As String, ByVal param As Object) As Object Implements iCooling.GetCustom
        Return Nothing
    End Function

    Public Sub SetCustomC(ByVal id As String, ByVal param As Object, ByVal val As Object) Implements iCooling.SetCustom
    End Sub

    ''' <summary>
    ''' Measures the test magnet through QST against an upper limit of CoolingStartRate (1.1x
    ''' reference). If out of range it picks a cooling step and returns, and SetAutoCoolingStep
    ''' reschedules; otherwise cooling is turned off and the next check scheduled. magRes starts at
    ''' 0.0 so the measurement is returned through it.
    ''' </summary>
    Public Sub CheckCoolingNow() Implements iCooling.CheckCoolingNow
        Dim magRes As Single? = 0.0!
        If AutoCooling Then
            If Not CheckMagnetResistance(UserTestMag, magRes, , True, , CoolingStartRate, True) Then
                SetAutoCoolingStep(UserTestMag, magRes.Value)
                Exit Sub
            End If
            CoolingSteps = 0
            CoolingOn = False
            mvarNextCoolingCheck = Now.AddMinutes(AutoInterval_Min)
        End If
    End Sub

    ''' <summary>
    ''' One direction bit per master channel, found by shifting the channel-0 bit left by the
    ''' channel index.
    ''' </summary>
    Friend Property SwFieldDirection(ByVal masterChan As Short) As Boolean
        Get
            Return mvarReg.GetImageBits(RegSweepConf.Addr, CUShort(RegSweepConf.Direction_X << (masterChan And 15))) <> 0
        End Get
        Set(ByVal Value As Boolean)
            If Not ChnlNotUsed(masterChan) Then
                mvarReg.SetRegBits(RegSweepConf.Addr, CUShort(RegSweepConf.Direction_X << (masterChan And 15)), CUShort(IIf(Value, 1, 0)))
                Me.SetOtherChnls(Of Boolean)(masterChan, Value, Sub(chan As Short, dirVal As Boolean) SwFieldDirection(chan) = dirVal, _
                    mvarSwFldDirInProgress, "SwFieldDirection")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Offset-binary start level: 32768 is zero and ±32767 counts is ±100%. Start and step
    ''' registers alternate per channel, hence the 2 * channel stride. Example: 50% → 16383 + 32768
    ''' = 49151, -50% → 16385; 49151 reads back as 50.0 after rounding.
    ''' </summary>
    Public Property SwStartPercent(ByVal masterChan As Short) As Single Implements iSplitSweepIntrf.StartPercent
        Get
            Dim dac As UShort = mvarReg.GetImageBits(RegSweepStartDAC_X.Addr + 2US * CUShort(masterChan), maxDACV)
            Dim fullScale As UShort = 32767
            If dac >= SwZeroLevel Then
                SwStartPercent = CUShort(dac - SwZeroLevel) / fullScale * 100.0#
            Else
                SwStartPercent = -(CUShort(SwZeroLevel - dac) / fullScale * 100.0#)
            End If
            SwStartPercent = Math.Round(SwStartPercent, 2)
        End Get
        Set(ByVal Value As Single)
            If Not ChnlNotUsed(masterChan) Then
                Dim positive As Boolean = Value >= 0.0!
                Value = Math.Abs(Value)
                If Value > 100.0! Then Value = 100.0!
                Dim dac As UShort
                Dim fullScale As UShort = 32767
                If positive Then
                    dac = CUShort(Fix(Value * fullScale / 100.0!)) + SwZeroLevel
                Else
                    dac = SwZeroLevel - CUShort(Fix(Value * fullScale / 100.0!))
                End If
                mvarReg.SetRegBits(RegSweepStartDAC_X.Addr + 2US * CUShort(masterChan), maxDACV, CUShort(dac And &HFFFF))
                mvarSweepFieldStartDac(masterChan) = dac
                Me.SetOtherChnls(Of Single)(masterChan, CSng(IIf(positive, Value, -Value)), Sub(chan As Short, percVal As Single) SwStartPercent(chan) = percVal, _
                    mvarFldStartInProgress, "SwStartPercent")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The DAC holds only the magnitude; the sign lives in the channel's direction bit. At least
    ''' one count is written, so a 0% request still steps by the smallest amount.
    ''' </summary>
    Public Property SwStepPercent(ByVal masterChan As Short) As Single Implements iSplitSweepIntrf.StepPercent
        Get
            Dim dac As UShort = mvarReg.GetImageBits(RegSweepStepDAC_X.Addr + 2US * CUShort(masterChan), maxDACV)
            Dim fullScale As UShort = 32767
            SwStepPercent = dac / fullScale * 100.0#
            If Not SwFieldDirection(masterChan) Then
                SwStepPercent = -SwStepPercent
            End If
            SwStepPercent = Math.Round(SwStepPercent, 2)
        End Get
        Set(ByVal Value As Single)
            If Not ChnlNotUsed(masterChan) Then
                SwFieldDirection(masterChan) = CBool(IIf(Value >= 0.0!, True, False))
                Value = Math.Abs(Value)
                If Value > 100.0! Then Value = 100.0!
                Dim fullScale As UShort = 32767
                Dim dac As UShort = CUShort(Fix(Value * fullScale / 100.0!))
                If dac < 1 Then dac = 1
                mvarReg.SetRegBits(RegSweepStepDAC_X.Addr + 2US * CUShort(masterChan), maxDACV, CUShort(dac And &HFFFF))
                mvarSweepFieldStepDac(masterChan) = dac
                Me.SetOtherChnls(Of Single)(masterChan, CSng(IIf(SwFieldDirection(masterChan), Value, -Value)), Sub(chan As Short, percVal As Single) SwStepPercent(chan) = percVal, _
                    mvarFldStepInProgress, "SwStepPercent")
            End If
        End Set
    End Property

    Public Property SwEnable(ByVal masterChan As Short) As Boolean Implements iSplitSweepIntrf.Enable
        Get
            Return mvarReg.GetImageBits(RegSweepConf.Addr, CUShort(RegSweepConf.Enable_X << (masterChan And 15))) <> 0
        End Get
        Set(ByVal Value As Boolean)
            If Not ChnlNotUsed(masterChan) Then
                mvarReg.SetRegBits(RegSweepConf.Addr, CUShort(RegSweepConf.Enable_X << (masterChan And 15)), CUShort(IIf(Value, 1, 0)))
                mvarSweepFieldEnb(masterChan) = Value
                Me.SetOtherChnls(Of Boolean)(masterChan, Value, Sub(chan As Short, enbVal As Boolean) SwEnable(chan) = enbVal, _
                    mvarSwFldEnbInProgress, "SwEnable")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The register holds count minus one; requests of 0 are raised to 1, so 100 writes 99 and
    ''' reads back as 100.
    ''' </summary>
    Public Property StepCount() As UShort Implements iSplitSweepIntrf.StepCount
        Get
            Return CUShort(mvarReg.GetImageBits(RegSweepCount.Addr, maxDACV) + 1)
        End Get
        Set(ByVal Value As UShort)
            Dim cnt As UShort = Math.Max(Value, 1US) - 1US
            mvarReg.SetRegBits(RegSweepCount.Addr, maxDACV, cnt)
        End Set
    End Property

    ''' <summary>
    ''' Stops any sweep, then loads each enabled axis's start level into its static DAC as magnitude
    ''' plus direction, routed as voltage. The shift left by one turns the 15-bit offset-binary
    ''' magnitude into a 16-bit DAC count (start 49151 → 16383 → 32766). With QST present it fills a
    ''' FIFO alternating one field step and zero, StepCount * sweepCnt entries long, with
    ''' normalization off while writing.
    ''' </summary>
    Public Sub SweepPrepare(ByRef context As Object, ByVal splitSelectInput As Boolean, _
                            Optional ByVal sweepCnt As Integer = 1, Optional ByVal average As Integer = 1, _
                            Optional ByVal cycleCnt As Integer = 1) Implements iSplitSweepIntrf.SweepPrepare
        SweepStop()
        Dim ctx As New clsSwContext With {.SweepCount = sweepCnt, .Average = CByte(average), .CycleCount = cycleCnt}
        context = ctx
        Dim fieldStep As Double, zeroLevel As Double
        Dim bufLen As Integer
        Dim buf() As Double
        Dim normOn As Boolean

        For Each chan As Short In New Short() {XQPS, YQPS, ZQPS}
            If mvarSweepFieldEnb(chan) Then
                Dim dir As Short
                Dim dac As UShort = mvarSweepFieldStartDac(chan)
                If dac < SwZeroLevel Then
                    dir = -1
                    dac = SwZeroLevel - dac
                Else
                    dir = 1
                    dac = dac - SwZeroLevel
                End If
                FieldPercentDac(chan) = dac << 1
                FieldDirection(chan) = dir
                FieldOutputType(chan) = OutputTypes.OutputVolt
            End If
        Next

        QSTByPass = False
        If HQST Is Nothing OrElse HQST.Hardware Is Nothing Then
            gUserMsgBox("[SweepPrepare] Quasi hardware is not present.  Sweep preparation is incomplete.")
            Exit Sub
        End If

        fieldStep = HQST.QSTHardware.FieldGain * HQST.QSTHardware.FieldDacGain * 10.0! * 0.1
        zeroLevel = 0.0#
        bufLen = StepCount
        bufLen = bufLen * sweepCnt
        If bufLen < 1 Then bufLen = 1
        ctx.PGBufLen = bufLen
        ReDim buf(ctx.PGBufLen - 1)
        ' With an odd length the last entry gets only the field step, since there is no slot for
        ' the following zero.
        For i As Integer = 0 To UBound(buf) Step 2
            buf(i) = fieldStep
            If i < UBound(buf) Then buf(i + 1) = zeroLevel
        Next

        normOn = HQST.Hardware.FieldNormCtrl.ApplyNormalization
        HQST.Hardware.FieldNormCtrl.ApplyNormalization = False
        Try
            HQST.QSTHardware.SetField(0, 0)
            HQST.QSTHardware.FieldPolarity = 0
            HQST.QSTHardware.TCSplitSelectInput(splitSelectInput)
            HQST.QSTHardware.WriteFIFO(buf)
            HQST.QSTHardware.TCSplitSetAvg(ctx.Average)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "SweepPrepare")
        Finally
            HQST.Hardware.FieldNormCtrl.ApplyNormalization = normOn
        End Try
    End Sub

    ''' <summary>
    ''' Pulses the load-all bit so every channel DAC latches at once, waits 10 ms, starts the sweep
    ''' and captures into a buffer sized [2, PGBufLen * samples, CycleCount], where samples counts
    ''' the wasted samples plus the averages; for example 200 entries, 2 wasted and 1 average gives
    ''' 600 per cycle.
    ''' </summary>
    Public Sub DoSweep(ByRef context As Object) Implements iSplitSweepIntrf.DoSweep
        If Not TypeOf context Is clsSwContext Then
            gUserMsgBox("[DoSweep] Invalid context object")
            Exit Sub
        End If
        mvarReg.SetRegBits(RegDACLoad.Addr, RegDACLoad.LoadAll, 0)
        mvarReg.SetRegBits(RegDACLoad.Addr, RegDACLoad.LoadAll, 1)
        mvarReg.SetRegBits(RegDACLoad.Addr, RegDACLoad.LoadAll, 0)
        System.Threading.Thread.Sleep(10)
        SweepStart()
        Dim ctx As clsSwContext = CType(context, clsSwContext)
        Dim samples As Short = CShort(HQST.QSTHardware.TCSplitWastedSamples() + ctx.Average)
        Dim buf(1, ctx.PGBufLen * samples - 1, ctx.CycleCount - 1) As Single
        ctx.pdBuffer = buf
        HQST.QSTHardware.TCSplitCaptureWaveform(ctx.pdBuffer, 1, 1)
        SweepStop()
    End Sub

    ''' <summary>
    ''' Returns the captured buffer, zeroes the QST field, routes all three axes back to QST and
    ''' sets bypass.
    ''' </summary>
    Public Sub SweepWrapup(ByRef context As Object, Optional ByRef pdBuffer(,,) As Single = Nothing) Implements iSplitSweepIntrf.SweepWrapup
        If Not TypeOf context Is clsSwContext Then
            gUserMsgBox("[SweepWrapup] Invalid context object")
            Exit Sub
        End If
        pdBuffer = CType(context, clsSwContext).pdBuffer
        HQST.QSTHardware.SetField(0, 0)
        For Each chan As Short In New Short() {XQPS, YQPS, ZQPS}
            FieldOutputType(chan) = OutputTypes.OutputQST
        Next
        QSTByPass = True
    End Sub

    Public Sub SweepStart() Implements iSplitSweepIntrf.SweepStart
        mvarReg.SetRegBits(RegSweepConf.Addr, RegSweepConf.Start, 1)
    End Sub

    Public Sub SweepStop() Implements iSplitSweepIntrf.SweepStop
        mvarReg.SetRegBits(RegSweepConf.Addr, RegSweepConf.Start, 0)
    End Sub

    Public Function SwGetCustom(ByVal id As String, ByVal param As Object) As Object Implements iSplitSweepIntrf.GetCustom
        Return Nothing
    End Function

    Public Sub SwSetCustom(ByVal id As String, ByVal param As Object, ByVal val As Object) Implements iSplitSweepIntrf.SetCustom
    End Sub

    ''' <summary>
    ''' For 3D configurations, a Z angle, a Z field or an XY side field (unless the Z axis is swept)
    ''' needs local output; everything else can use sweep output.
    ''' </summary>
    Public Function ModeToUse(ByVal config As iSweepFieldIntrf.TransConfig) As iSweepFieldIntrf.SweepMode Implements iSweepFieldIntrf.ModeToUse
        If MagnetConfig And MagConf.Axis_Mask Then
            If config.ZAngle_Deg <> 0.0! OrElse config.ZField <> 0.0! OrElse _
                (config.XYSideField <> 0.0! AndAlso Not config.SweepingZAxis) Then
                Return iSweepFieldIntrf.SweepMode.LocalOutput
            Else
                Return iSweepFieldIntrf.SweepMode.SweepOutput
            End If
        Else
            Return iSweepFieldIntrf.SweepMode.SweepOutput
        End If
    End Function

    ''' <summary>
    ''' Saves the current UseLocalFieldOutput in the context so EndTest can restore it; only
    ''' local-output mode changes it.
    ''' </summary>
    Public Function BeginTest(ByVal sm As iSweepFieldIntrf.SweepMode) As Object Implements iSweepFieldIntrf.BeginTest
        Dim ctx As New clsSweepFieldContext
        ctx.sMode = sm
        ctx.UseLocalFieldOutput = UseLocalFieldOutput
        Select Case sm
            Case iSweepFieldIntrf.SweepMode.LocalOutput
                UseLocalFieldOutput = True
            Case iSweepFieldIntrf.SweepMode.SweepOutput
            Case iSweepFieldIntrf.SweepMode.FieldOutput
        End Select
        Return ctx
    End Function

    Public Sub EndTest(ByVal c As Object) Implements iSweepFieldIntrf.EndTest
        Dim ctx As clsSweepFieldContext
        Try
            ctx = CType(c, clsSweepFieldContext)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "EndTest")
            Exit Sub
        End Try
        Select Case ctx.sMode
            Case iSweepFieldIntrf.SweepMode.LocalOutput
                UseLocalFieldOutput = ctx.UseLocalFieldOutput
            Case iSweepFieldIntrf.SweepMode.SweepOutput
        End Select
    End Sub

    ''' <summary>
    ''' Caches one precomputed angle configuration per field value in the test context, so a field
    ''' that repeats skips the angle math and reuses the settling delay that SetField stores in the
    ''' configuration on first use. Only valid in local-output mode.
    ''' </summary>
    Public Sub OptSetField(ByVal c As Object, ByVal field As Single) Implements iSweepFieldIntrf.OptSetField
        Dim ctx As clsSweepFieldContext
        Dim cnf As clsAsynConfig
        Try
            ctx = CType(c, clsSweepFieldContext)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "OptSetField")
            Exit Sub
        End Try
        If ctx.sMode <> iSweepFieldIntrf.SweepMode.LocalOutput Then
            gUserMsgBox("[OptSetField] Internal error: unexpected sweep mode (" & ctx.sMode.ToString() & ")")
            Exit Sub
        End If
        If Not ctx.FieldSetting.ContainsKey(field) Then
            cnf = New clsAsynConfig
            CalcFieldAngleAsynch1(mvarXY, mvarXZ, field, cnf)
            ctx.FieldSetting.Add(field, cnf)
        Else
            cnf = ctx.FieldSetting(field)
        End If
        SetField(field, cnf)
    End Sub

    Public Function isMyType(ByRef boardid As String) As Boolean
        Return brdID = boardid
    End Function

    ''' <summary>
    ''' Selects which monitor input the board's monitor ADC reads.
    ''' </summary>
    Public Property VMonSwitch() As VMon
        Get
            Return CType(mvarReg.GetRegBits(RegADCSetup.Addr, RegADCSetup.VMon), VMon)
        End Get
        Set(ByVal Value As VMon)
            mvarReg.SetRegBits(RegADCSetup.Addr, RegADCSetup.VMon, CUShort(Value))
        End Set
    End Property

    Public ReadOnly Property HE_Sns_DAC() As UInt16
        Get
            Return mvarReg.GetRegBits(RegHE_Sns.Addr, maxDACV)
        End Get
    End Property

    Public ReadOnly Property QST_In_DAC() As UInt16
        Get
            Return mvarReg.GetRegBits(RegQST_In.Addr, maxDACV)
        End Get
    End Property

    Public ReadOnly Property Gnd_DAC() As UInt16
        Get
            Return mvarReg.GetRegBits(RegGnd.Addr, maxDACV)
        End Get
    End Property

    Public ReadOnly Property R2_5Ref_DAC() As UInt16
        Get
            Return mvarReg.GetRegBits(Reg2_5Ref.Addr, maxDACV)
        End Get
    End Property

    Public ReadOnly Property VMon_QST_DAC() As UInt16
        Get
            Return mvarReg.GetRegBits(RegVMon_QST.Addr, maxDACV)
        End Get
    End Property

    ''' <summary>
    ''' Raw monitor ADC count; MagnetResistance averages this after routing the monitor with
    ''' VMonSwitch.
    ''' </summary>
    Public ReadOnly Property VMon_ADC_DAC() As UInt16
        Get
            Return mvarReg.GetRegBits(RegVMon_ADC.Addr, maxDACV)
        End Get
    End Property

    ''' <summary>
    ''' Inverted register sense: a bit value of 0 means the relay is on.
    ''' </summary>
    Public Property RelayOn() As Boolean
        Get
            Return mvarReg.GetRegBits(RegRelayCtrl.Addr, RegRelayCtrl.OnOff) = 0
        End Get
        Set(ByVal Value As Boolean)
            mvarReg.SetRegBits(RegRelayCtrl.Addr, RegRelayCtrl.OnOff, CUShort(IIf(Value, 0, 1)))
        End Set
    End Property

    Public Property HELoopGain() As UShort
        Get
            Return mvarReg.GetRegBits(RegHELoop.Addr, RegHELoop.LoopGain)
        End Get
        Set(ByVal Value As UShort)
            mvarReg.SetRegBits(RegHELoop.Addr, RegHELoop.LoopGain, Value)
        End Set
    End Property

    ''' <summary>
    ''' Created on first use and linked back to this object; CalibFormClosed clears it so the next
    ''' access builds a fresh form.
    ''' </summary>
    Public ReadOnly Property CalibrationForm() As frmCalibration
        Get
            If mvarCalibForm Is Nothing Then
                mvarCalibForm = New frmCalibration
                mvarCalibForm.curHDW = Me
                AddHandler mvarCalibForm.FormClosed, AddressOf CalibFormClosed
            End If
            Return mvarCalibForm
        End Get
    End Property

    ''' <summary>
    ''' Setting the configuration reconfigures everything that depends on it: closed loop is allowed
    ''' only for 10K/15K, cooling and its event hook exist for all but Perp_5K and Inplane_3K,
    ''' sub-channel usage, QST bypass, normalization calibration, default angle and QST gains. With
    ''' no supplies yet, the channel-usage block is skipped, which is why Initialize assigns the
    ''' configuration again.
    ''' </summary>
    Public Property MagnetConfig() As MagConf
        Get
            Return mvarMagConf
        End Get
        Set(ByVal Value As MagConf)
            mvarMagConf = Value
            If mvarMagConf = MagConf.Perp_10K OrElse mvarMagConf = MagConf.Perp_15K Then
                mvarFeatures = mvarFeatures Or iSplitIntrf.FeatureBits.ClosedLoop
            Else
                mvarFeatures = mvarFeatures And Not iSplitIntrf.FeatureBits.ClosedLoop
                SetClosedLoop(False, True)
            End If

            If mvarMagConf <> MagConf.Perp_5K AndAlso mvarMagConf <> MagConf.Inplane_3K Then
                mvarMagFeatures = mvarMagFeatures Or MagFeatBits.Cooling
                If Not QST2001Events Is Nothing Then
                    RemoveHandler QST2001Events.AirCoolMagnet, AddressOf QST2001Events_OnAirCoolMagnet
                    ' Removing before adding keeps repeated assignments from subscribing the
                    ' handler more than once.
                    AddHandler QST2001Events.AirCoolMagnet, AddressOf QST2001Events_OnAirCoolMagnet
                End If
            Else
                mvarMagFeatures = mvarMagFeatures And Not MagFeatBits.Cooling
                If Not QST2001Events Is Nothing Then
                    RemoveHandler QST2001Events.AirCoolMagnet, AddressOf QST2001Events_OnAirCoolMagnet
                End If
                CoolingSteps = 0
                CoolingOn = False
            End If

            If PSCol.Count > 0 Then
                For Each ps As clsPowerSupply In PSCol
                    ps.Required = True
                    ps.SubChanInUse = 2
                Next
                Try
                    ' With the in-progress flags held, SetOtherChnls does nothing, so each of the
                    ' six channels is zeroed on its own, including ones about to be marked unused.
                    mvarFldPercInProgress = True
                    mvarFldDirInProgress = True
                    For i As Short = 0 To CShort(PSCol.Count * 2) - 1
                        FieldPercent(i) = 0.0!
                        FieldDirection(i) = 1
                    Next
                Finally
                    mvarFldPercInProgress = False
                    mvarFldDirInProgress = False
                End Try
                Select Case mvarMagConf
                    ' Perp_5K uses only the first sub-channel of the Z supply; Inplane_3K drops Z
                    ' and uses one sub-channel each on X and Y.
                    Case MagConf.Perp_5K
                        PSCol(ZQPS_Axis).SubChanInUse = 1
                        PSCol(YQPS_Axis).Required = False
                        PSCol(YQPS_Axis).SubChanInUse = 0
                        PSCol(XQPS_Axis).Required = False
                        PSCol(XQPS_Axis).SubChanInUse = 0
                    Case MagConf.Inplane_3K
                        PSCol(ZQPS_Axis).Required = False
                        PSCol(ZQPS_Axis).SubChanInUse = 0
                        PSCol(XQPS_Axis).SubChanInUse = 1
                        PSCol(YQPS_Axis).SubChanInUse = 1
                End Select
            End If

            ' QST bypass ends up off for Perp_5K and the non-perpendicular configurations, and on
            ' for Perp_10K and Perp_15K.
            If mvarMagConf = MagConf.Perp_5K Then
                QSTByPass = False
            Else
                QSTByPass = (mvarMagConf And MagConf.Prep_Mask) <> 0
            End If

            If Not HQST Is Nothing AndAlso Not HQST.Hardware Is Nothing AndAlso Not HQST.Hardware.FieldNormCtrl Is Nothing Then
                Dim magSN As String = MAINEE.EEGetField(EEMAINFLDS.MAGSN)
                With HQST.Hardware.FieldNormCtrl
                    ' Reloads normalization for this magnet's serial from the configured
                    ' calibration file, otherwise from ExtHall.csv in the data path if it exists.
                    If .CalibFilename <> "" Then
                        .OpenAndCalc(.CalibFilename, magSN)
                    Else
                        Dim s As String = QuasiDataPath & "\ExtHall.csv"
                        If IO.File.Exists(s) Then
                            .OpenAndCalc(s, magSN)
                        End If
                    End If
                End With
            End If

            ' Perpendicular and 3D configurations default to full Z at (0, 90); in-plane defaults
            ' to full X at (0, 0).
            If mvarMagConf And (MagConf.Prep_Mask Or MagConf.Axis_Mask) Then
                FieldPercent(ZQPS) = 100.0!
                SetFieldAngle(0, 90)
            Else
                FieldPercent(XQPS) = 100.0!
                SetFieldAngle(0, 0)
            End If

            If Not HQST Is Nothing Then
                HQST.QSTHardware.FieldGain = MinFieldGainValue()
                HQST.QSTHardware._MaxFieldExt = Math.Max(CSng(Math.Round(MagnetSaturationField(), 3)), MagnetMaxField())
            End If
        End Set
    End Property

    Public ReadOnly Property MagnetFeatures() As MagFeatBits
        Get
            Return mvarMagFeatures
        End Get

    End Property

    Public ReadOnly Property MagnetMinField(Optional ByVal forClosedLoop As Boolean? = Nothing) As Single Implements iSplitIntrf.MagnetMinField
        Get
            Return -MagnetMaxField(forClosedLoop)
        End Get
    End Property

    ''' <summary>
    ''' Looks up [open, closed] in the limit table for the current configuration; configurations
    ''' without closed loop have a closed-loop limit of 0. The hardware loop setting is used when
    ''' none is given.
    ''' </summary>
    Public ReadOnly Property MagnetMaxField(Optional ByVal forClosedLoop As Boolean? = Nothing) As Single Implements iSplitIntrf.MagnetMaxField
        Get
            If Not forClosedLoop.HasValue Then
                forClosedLoop = GetClosedLoop()
            End If
            Return mvarMagMaxLimit(mvarMagConf)(CInt(IIf(forClosedLoop.Value, 1, 0)))
        End Get
    End Property

    ''' <summary>
    ''' Warns when the overheat bit is being masked out, but stores the value anyway.
    ''' </summary>
    Public Property StatusMask() As UInteger Implements iSplitIntrf.StatusMask
        Get
            Return mvarStatusMask
        End Get
        Set(ByVal value As UInteger)
            If (value And RegStatus.MagnetOverheat) = 0 Then _
            gUserMsgBox("Trying to disable MagnetOverheat status checking.  HandleFault may not work correctly.")
            mvarStatusMask = value
        End Set
    End Property

    ''' <summary>
    ''' Reads six monitor ADC counts in one block; millivolts are filled in only when the caller
    ''' passes a non-Nothing array.
    ''' </summary>
    Public Sub ADC_BurstRead(ByRef dac() As UInt16, Optional ByRef mV() As Single = Nothing)
        Dim ichan As Short

        ichan = 5
        ReDim dac(ichan)
        mvarReg.GetRegBlock(RegADC_Burst.Addr, dac)
        If Not mV Is Nothing Then
            ReDim mV(ichan)
            For i As Integer = 0 To ichan
                mV(i) = Adc2Val(dac(i))
            Next
        End If
    End Sub

    Public Sub ResetRelay()
        mvarReg.SetRegBits(RegRelayCtrl.Addr, RegRelayCtrl.Reset, 1)
        mvarReg.SetRegBits(RegRelayCtrl.Addr, RegRelayCtrl.Reset, 0)
    End Sub

    ''' <summary>
    ''' The relay is reset only when overheat goes from set to clear. The default previous state has
    ''' all bits set, so a call without it treats overheat as previously active. Hall-loop or
    ''' field-drive errors get their latch pulsed clear.
    ''' </summary>
    Public Sub HandleFault(ByVal currState As UInt32, Optional ByVal prevState As UInt32 = &HFFFFUI)

        If ((prevState And RegStatus.MagnetOverheat) <> 0) _
         AndAlso ((currState And RegStatus.MagnetOverheat) = 0) Then
            ResetRelay()
            RelayOn = True
        End If

        If (currState And RegStatus.HELoopError) OrElse (currState And RegStatus.FieldDrv) Then
            mvarReg.SetRegBits(RegHELoop.Addr, RegHELoop.HEErrClear, 1)
            mvarReg.SetRegBits(RegHELoop.Addr, RegHELoop.HEErrClear, 0)
        End If

    End Sub

    ''' <summary>
    ''' Measures through the QST power-supply board: the monitor is routed, bypass turned on and the
    ''' loop opened, then the monitor, loop mode and bypass are restored in Finally. Returns 0
    ''' without QST.
    ''' </summary>
    Public Function MagnetResistanceQST(ByVal masterChan As Short, Optional ByVal Volt As Single = 0.0!) As Single
        Dim vmS As VMon = VMonSwitch
        Dim cst As Boolean = GetClosedLoop(), st As Boolean = QSTByPass
        Dim MagRes As Single = 0.0!

        If HQST Is Nothing Then Return 0

        Try

            VMonSwitch = vSwitch(masterChan)
            QSTByPass = True
            SetClosedLoop(False, True)
            If Volt = 0.0! Then Volt = 0.5
            MagRes = HQST.PSBoardParameters.MagnetResistance(Volt)

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "MagnetResistanceQST")
        Finally
            VMonSwitch = vmS
            SetClosedLoop(cst, True)
            QSTByPass = st
        End Try


        Return MagRes
    End Function

    ''' <summary>
    ''' The caller must pass an array with at least three elements.
    ''' </summary>
    Public Sub GetAnglePercent(ByRef percent() As Single)
        percent(0) = mvarAnglePercent(0)
        percent(1) = mvarAnglePercent(1)
        percent(2) = mvarAnglePercent(2)
    End Sub

    ''' <summary>
    ''' One DAC register per master channel, starting at address 5. A write goes out only when the
    ''' value differs from the cache; the channel's load bit is then pulsed so the DAC latches the
    ''' new value, and the value is copied to coupled channels.
    ''' </summary>
    Public Property FieldPercentDac(ByVal masterChan As Short) As UShort
        Get
            Return (mvarReg.GetImageBits(CUShort(RegDAC_X.Addr + CUShort(masterChan)), maxDACV))
        End Get
        Set(ByVal Value As UShort)
            If Value <> mvarFldPercDac(masterChan) Then
                mvarReg.SetRegBits(CUShort(RegDAC_X.Addr + CUShort(masterChan)), maxDACV, Value)
                mvarFldPercDac(masterChan) = Value
                Dim msk As UShort = CUShort(1 << (masterChan And &HF))
                mvarReg.SetRegBits(RegDACLoad.Addr, msk, 1US)
                mvarReg.SetRegBits(RegDACLoad.Addr, msk, 0US)
                Me.SetOtherChnls(Of UShort)(masterChan, Value, Sub(chan As Short, dacVal As UShort) FieldPercentDac(chan) = dacVal, _
                mvarFldPercInProgress, "FieldPercentDac")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Turns a three-element per-pole array into logical axes: 3D uses the same tilt rotation as
    ''' CalcFieldAngleAsynch1, perpendicular keeps only Z, and in-plane copies straight through.
    ''' </summary>
    Public Sub MagChnlToAxis(ByRef PhyFld() As Single, ByRef LogFld() As Single)
        If UBound(PhyFld) <> 2 Then Throw New Exception("Internal errorl: wrong field magnitude array size.")

        'LogFld must be in percent
        ReDim LogFld(UBound(PhyFld))
        Dim cnf As MagConf = MagnetConfig
        If (cnf And MagConf.Axis_Mask) <> 0 Then
            LogFld(0) = Cos_TiltedX * PhyFld(0)
            LogFld(1) = Sin_TiltedX * PhyFld(0)
            LogFld(0) += Sin_TiltedY * PhyFld(1)
            LogFld(1) += Cos_TiltedY * PhyFld(1)
            LogFld(2) = PhyFld(2)

        ElseIf (cnf And MagConf.Prep_Mask) <> 0 Then
            LogFld(0) = 0.0!
            LogFld(1) = 0.0!
            LogFld(2) = PhyFld(2)

        Else
            LogFld(0) = PhyFld(0)
            LogFld(1) = PhyFld(1)
            LogFld(2) = PhyFld(2)

        End If
    End Sub

    ''' <summary>
    ''' In QST mode it only commands the QST field. In local mode it stores the field, reapplies the
    ''' angle (or the cached configuration), computes the settling delay on first use and stores it
    ''' in cnf, and waits. The "from" snapshot is taken only when a delay has to be computed.
    ''' </summary>
    Public Sub SetField(ByVal fieldval As Single, ByVal cnf As clsAsynConfig)
        ' cnf.Delay_us=0 for open loop
        Dim fromfield() As Single = Nothing, delayus As Single
        ' This local variable hides the FieldGain method for the rest of the routine.
        Dim FieldGain As Single = MinFieldGainValue()
        Dim tf As Single = GetField()
        If (cnf Is Nothing) OrElse (cnf.Delay_us = 0.0!) Then _
            RememberFieldOutput(tf / FieldGain, fromfield)
        If (Not UseLocalFieldOutput) Then
            If Not HQST Is Nothing Then HQST.QSTHardware.SetField(0, fieldval)
        Else
            LocalInputFieldValOe = fieldval
            If cnf Is Nothing Then
                ResetFieldAngle()
            Else
                SetFieldAngleSetting(cnf)
            End If
            If (cnf Is Nothing) OrElse (cnf.Delay_us = 0.0!) Then
                delayus = MagnetSettlingDelayuS(fieldval / MinFieldGainValue(), fromfield)
                If Not cnf Is Nothing Then cnf.Delay_us = delayus
            Else
                delayus = cnf.Delay_us
            End If
            GTimer.Wait(delayus / 1000.0!)
        End If
    End Sub

    Public Property UserCoolingOn As Boolean
        Get
            Return mvarUserCoolOn
        End Get
        Set(value As Boolean)
            mvarUserCoolOn = value
        End Set
    End Property

    Public Property UserCoolingSteps As UShort
        Get
            Return mvarUserCoolStep
        End Get
        Set(value As UShort)
            mvarUserCoolStep = value
        End Set
    End Property

    Public Property UserTestMag As Short
        Get
            Return mvarUserTestMag
        End Get
        Set(value As Short)
            mvarUserTestMag = value
        End Set
    End Property

    Public Property UserClosedLoopOn As Boolean
        Get
            Return mvarUserClosedLoopOn
        End Get
        Set(value As Boolean)
            mvarUserClosedLoopOn = value
        End Set
    End Property

    ''' <summary>
    ''' With On Error Resume Next the raised error does not propagate; it only sets Err, which
    ''' leaves the calibration request unhandled here.
    ''' </summary>
    Private Sub CalEvents_CalibrateFieldInitiate() Handles CalEvents.CalibrateFieldInitiate
        'reserved So that the NormCtrl does not operate on this callback.
        On Error Resume Next
        Err.Raise(1001, "QPS Splitter", "Quad-pole magnet calibration must be done from QPSSplitter2 software")

    End Sub

    ''' <summary>
    ''' Called before QST changes the field. In 3D configurations (unless sweep output is used
    ''' without a Z sweep) the angle is recomputed for the target field through mvarLocField. The
    ''' settling delay is returned so the QST side can wait.
    ''' </summary>
    Private Sub QST2001Events_SetFieldInitiate(ByVal chan As Short, _
     ByRef Fromfield As Single, ByRef toField As Single, _
    ByRef delayuS As Single) Handles QST2001Events.SetFieldInitiate
        'field normalization is not working for theta-phi at the moment
        Dim FieldGain As Single, fromOutput() As Single = Nothing

        If (MagnetConfig And MagConf.Axis_Mask) Then
            If TestSweepMode <> iSweepFieldIntrf.SweepMode.SweepOutput _
             OrElse SweepingZAxis Then
                mvarLocField = toField
                SetFieldAngleAsynch1(mvarXY, mvarXZ)
            End If
        End If
        FieldGain = MinFieldGainValue()
        RememberFieldOutput(Fromfield / FieldGain, fromOutput)
        delayuS = MagnetSettlingDelayuS(toField / FieldGain, fromOutput)

    End Sub

    ''' <summary>
    ''' Checks all six channels through QST using the multipliers it supplies, stopping at the first
    ''' failure and building its message; afterwards i points at the failing channel. Unless an
    ''' air-cooling event is running and the magnet has cooling, a passing check runs
    ''' CheckCoolingNow, and a failure with auto cooling picks a cooling step for that channel.
    ''' </summary>
    Private Sub QST2001Events_VerifyMagnetResistanceInitiate(ByRef MagResTooLowMult As Single, _
        ByRef MagResTooHighMult As Single, ByRef MagResOk As Boolean, _
        ByRef StopMagResChecking As Boolean, ByRef MagResError As String) _
        Handles QST2001Events.VerifyMagnetResistanceInitiate

        MagResOk = True
        StopMagResChecking = True
        Dim i As Short
        Dim magRes As Single? = 0.0!, refRes As Single? = 0.0!
        For i = 0 To mvarTotMasterChan - 1
            If Not CheckMagnetResistance(i, magRes, refRes, True, MagResTooLowMult, MagResTooHighMult, True) Then
                MagResOk = False
                MagResError = "Magnet " & GetMasterChannelNames()(i) & _
                       " resistance (" & CStr(magRes.Value) & _
                                                ") is out of range. " & vbCrLf & "Expected range: Min (" & _
                                                CStr(Math.Round(refRes.Value * MagResTooLowMult, 1)) & ") <= Optimal (" & _
                                                CStr(refRes.Value) & ") <= Max (" & CStr(Math.Round(refRes.Value * MagResTooHighMult, 1)) & ")"
                Exit For
            End If
        Next

        If Not mvarEvtAirMonitoring AndAlso (MagnetFeatures And MagFeatBits.Cooling) Then

            If (MagResOk) Then
                CheckCoolingNow()
            ElseIf (AutoCooling) Then
                SetAutoCoolingStep(i, magRes.Value)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Phase 0 saves the cooling state and suspends auto cooling, phase 1 switches cooling to the
    ''' highest step (3) or off, and phase 2 restores the saved state. The monitoring flag keeps
    ''' resistance checks from changing cooling in between.
    ''' </summary>
    Private Sub QST2001Events_OnAirCoolMagnet(ByVal Phase As Integer, _
     ByVal OnOff As Boolean)
        Select Case Phase
            Case 0 'air cooling initialize phase
                mvarEvtAirCoolState = CoolingOn
                mvarEvtAirCoolStep = CoolingSteps
                mvarEvtAutoCooling = AutoCooling
                AutoCooling = False
                mvarEvtAirMonitoring = True
            Case 1
                If OnOff Then
                    CoolingSteps = CUShort(MaxCoolingSteps - 1)
                    CoolingOn = True
                Else
                    CoolingSteps = 0
                    CoolingOn = False
                End If
            Case 2
                mvarEvtAirMonitoring = False
                CoolingSteps = mvarEvtAirCoolStep
                CoolingOn = mvarEvtAirCoolState
                AutoCooling = mvarEvtAutoCooling
        End Select
    End Sub

    Const adcRes As Single = 0.305
    Const maxAdcVolt_mV As Single = 10000.0!

    ''' <summary>
    ''' Bit 15 marks a negative reading stored as magnitude minus 10000 mV, at 0.305 mV per count;
    ''' 1000 counts gives 305 mV, and 0x8000 + 1000 gives -9695 mV.
    ''' </summary>
    Friend Function Adc2Val(ByVal adc As UInt16) As Single
        If adc And &H8000 Then
            adc = adc And &H7FFF
            Adc2Val = adc * adcRes - maxAdcVolt_mV
        Else
            Adc2Val = adc * adcRes
        End If
    End Function

    ''' <summary>
    ''' Inverse of Adc2Val: -9695 mV adds 10000, divides by 0.305 to 1000 counts, and sets bit 15.
    ''' </summary>
    Friend Function Val2Adc(ByVal Value As Single) As UInt16
        If Value >= 0.0! Then
            Val2Adc = CUShort(Value / adcRes)
        Else
            Val2Adc = CUShort((Value + maxAdcVolt_mV) / adcRes) Or &H8000US
        End If
    End Function

    ''' <summary>
    ''' Shifting the master channel right by one gives its physical pole pair, which is mapped back
    ''' to the logical axis holding that pair; the low bit is the sub-channel. With the default map,
    ''' master channel 3 gives axis 1, sub-channel 1. If no assignment matches, the physical pair
    ''' index is kept.
    ''' </summary>
    Friend Sub MasterChan2SubChan(ByVal masterChan As Short, _
                                  ByRef axisChan As Short, _
                                  ByRef subChan As Short)
        axisChan = CShort(masterChan >> 1)
        For subChan = 0 To UBound(mvarPoleAssign)
            If axisChan = (mvarPoleAssign(subChan) >> 1) Then
                axisChan = subChan
                Exit For
            End If
        Next
        subChan = masterChan And 1
    End Sub

    Private Sub CalibFormClosed(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.FormClosedEventArgs)
        mvarCalibForm.curHDW = Nothing
        mvarCalibForm = Nothing
    End Sub

    ''' <summary>
    ''' Picks a cooling step from how far resistance exceeds its reference: up to 1.15x → step 1, up
    ''' to 1.20x → step 2, above that → step 3, the highest allowed. For example reference 3.5 and
    ''' 4.1 (1.17x) gives step 2. A missing reference or a resistance at or below it gives step 1.
    ''' Cooling is turned on and the next check scheduled.
    ''' </summary>
    Private Sub SetAutoCoolingStep(ByVal masterChan As Short, ByVal magRes As Single)
        Dim axisChan As Short, psChan As Short
        Dim t As UShort = 0
        Dim refres As Single

        MasterChan2SubChan(masterChan, axisChan, psChan)

        refres = PSCol(axisChan).MagnetResistance(CUShort(psChan))

        If refres <> 0.0! AndAlso refres < magRes Then
            Dim InterStep As Single = 0.05!
            Dim CoolSt As Single = CoolingStartRate + InterStep
            While t < (MaxCoolingSteps - 1)
                t += 1US
                If magRes <= (refres * CoolSt) Then Exit While
                CoolSt += InterStep
            End While
        Else
            t = 1
        End If
        CoolingSteps = t
        CoolingOn = True
        mvarNextCoolingCheck = Now.AddMinutes(AutoInterval_Min)
    End Sub

    ''' <summary>
    ''' Only the 3D configuration shifts the XY angle per pole (X by -45°, Y by +135°) and returns
    ''' True; other configurations pass the angles through unchanged and return False.
    ''' </summary>
    Friend Function UserToHrdwAngle(ByVal XY_Degree As Single, ByVal XZ_Degree As Single, _
                            ByRef adjX_Degree As Single, ByRef adjY_Degree As Single, ByRef adjZ_Degree As Single) As Boolean
        Select Case MagnetConfig
            Case MagConf.Axis_3
                adjX_Degree = XY_Degree - TiltedX_Degree
                adjY_Degree = XY_Degree + TiltedY_Degree
                adjZ_Degree = XZ_Degree
                Return True

            Case Else
                adjX_Degree = XY_Degree
                adjY_Degree = XY_Degree
                adjZ_Degree = XZ_Degree
                Return False

        End Select

    End Function


    ''' <summary>
    ''' Output-type bit per master channel in the output control register; the polarity bits in
    ''' mvarFldDirMask sit in the same register.
    ''' </summary>
    Private mvarFldOutMask() As UInt16 = {RegOutputControl.QST1, RegOutputControl.QST2, RegOutputControl.QST3, _
                                          RegOutputControl.QST4, RegOutputControl.QST5, RegOutputControl.QST6}
    Private mvarFldOType() As OutputTypes
    Private ConfigFile As String = "QPSSplitter2"

    Private mvarFldDirMask() As UInt16 = {RegOutputControl.Polarity1, RegOutputControl.Polarity2, _
                                          RegOutputControl.Polarity3, RegOutputControl.Polarity4, _
                                          RegOutputControl.Polarity5, RegOutputControl.Polarity6}
    ''' <summary>
    ''' Reentrancy guards passed ByRef to SetOtherChnls; FieldPercent and FieldPercentDac share one.
    ''' </summary>
    Private mvarFldDirInProgress As Boolean = False
    Private mvarFldPercInProgress As Boolean = False
    ''' <summary>
    ''' One-shot field override read and cleared by SetFieldAngleAsynch1.
    ''' </summary>
    Dim mvarLocField As Single? = Nothing

    ''' <summary>
    ''' Monitor input for each master channel; VMonToMasterChan searches it in reverse.
    ''' </summary>
    Friend vSwitch() As VMon = {VMon.VMon1, VMon.VMon2, VMon.VMon3, _
                            VMon.VMon4, VMon.VMon5, VMon.VMon6}
    ''' <summary>
    ''' Sweep state set through SetCustom; it decides output routing in CalcFieldAngleAsynch1 and
    ''' the path chosen by Use3DMagPole.
    ''' </summary>
    Dim SweepingZAxis As Boolean = False
    Dim TestSweepMode As iSweepFieldIntrf.SweepMode = iSweepFieldIntrf.SweepMode.PercOutput

    ''' <summary>
    ''' Step count waiting for cooling to turn on; maxDACV means nothing is pending.
    ''' </summary>
    Dim mvarBufCoolStep As UShort = maxDACV
    ''' <summary>
    ''' Zero point of the offset-binary sweep start DACs.
    ''' </summary>
    Const SwZeroLevel As UShort = 32768
    Dim mvarSweepFieldStartDac() As UShort
    Dim mvarSweepFieldStepDac() As UShort
    Dim mvarSweepFieldEnb() As Boolean
    Dim mvarSwFldDirInProgress As Boolean = False
    Dim mvarFldStartInProgress As Boolean = False
    Dim mvarFldStepInProgress As Boolean = False
    Dim mvarSwFldEnbInProgress As Boolean = False
    Dim mvarSwStepCntInProgress As Boolean = False
    Dim InitDone As Boolean = False
    Dim mvarFldPercDac() As UShort

    Dim mvarEvtAirCoolState As Boolean
    Dim mvarEvtAirCoolStep As UShort
    Dim mvarEvtAutoCooling As Boolean
    Dim mvarEvtAirMonitoring As Boolean = False

    Const DefaultMagRes As Single = 3.5! 'defaultres
    Const CoolingStartRate As Single = 1.1!

    Dim mvarUserCoolOn As Boolean = False
    Dim mvarUserCoolStep As UShort = 0
    Dim mvarUserTestMag As Short = 0
    Dim mvarAutoCooling As Boolean = False
    Dim mvarAutoInterval_Min As Single = 5.0!
    Dim mvarNextCoolingCheck As Date
    Dim mvarUserClosedLoopOn As Boolean = False

    Dim mvarMagConf As MagConf = MagConf.Perp_15K
    Dim mvarMagFeatures As MagFeatBits = 0
    ''' <summary>
    ''' Default mask checks all 16 status bits.
    ''' </summary>
    Dim mvarStatusMask As UInt32 = &HFFFF
    Dim mvarMagMaxLimit As New Dictionary(Of MagConf, Single())
    Dim mvarMasterNames As List(Of String) = Nothing
    Dim mvarFeatures As iSplitIntrf.FeatureBits = iSplitIntrf.FeatureBits.FieldAngle Or _
                                                  iSplitIntrf.FeatureBits.MagnetResistance Or _
                                                  iSplitIntrf.FeatureBits.Cooling

    Dim mvarCalibForm As frmCalibration = Nothing

    ''' <summary>
    ''' Last masked status seen by CheckStatus; an error popup appears only when this was 0.
    ''' </summary>
    Dim mvarLastStatus As UInt32 = 0
    Dim mvarLastPSGood As Boolean = True
    Dim mvarAnglePercent(2) As Single

    Const TiltedX_Degree As Single = 45.0!
    Const TiltedX_Radian As Single = TiltedX_Degree * Deg2Rad
    ''' <summary>
    ''' Computed once and rounded to 10 decimals, as the tilt rotation coefficients.
    ''' </summary>
    Dim Cos_TiltedX As Single = Math.Round(Math.Cos(TiltedX_Radian), 10)
    Dim Sin_TiltedX As Single = Math.Round(Math.Sin(TiltedX_Radian), 10)

    Const TiltedY_Degree As Single = 135.0!
    Const TiltedY_Radian As Single = TiltedY_Degree * Deg2Rad
    Dim Cos_TiltedY As Single = Math.Round(Math.Cos(TiltedY_Radian), 10)
    Dim Sin_TiltedY As Single = Math.Round(Math.Sin(TiltedY_Radian), 10)

    ''' <summary>
    ''' Rebuilds the [open loop, closed loop] limits per configuration scaled by MaxFieldFactor and
    ''' rounded to whole units; with 1.05, Perp_10K becomes 10500 and 5250, and a closed-loop 0
    ''' marks configurations without closed loop.
    ''' </summary>
    Private Sub RebuildFieldLimits()
        With mvarMagMaxLimit
            .Clear()
            'Open Loop, Closed Loop
            .Add(MagConf.Perp_5K, New Single() { _
                    CSng(Math.Round(5000 * MaxFieldFactor, 0)), _
                    0 _
                    }) 'radial 5K
            .Add(MagConf.Perp_10K, New Single() { _
                    CSng(Math.Round(10000 * MaxFieldFactor, 0)), _
                    CSng(Math.Round(5000 * MaxFieldFactor, 0)) _
                    }) 'radial 10K
            .Add(MagConf.Perp_15K, New Single() { _
                    CSng(Math.Round(15000 * MaxFieldFactor, 0)), _
                    CSng(Math.Round(7500 * MaxFieldFactor, 0)) _
                    }) 'radial 15K
            .Add(MagConf.Inplane_3K, New Single() { _
                    CSng(Math.Round(3000 * MaxFieldFactor, 0)), _
                    0 _
                    }) 'inplane 3K
            .Add(MagConf.Axis_3, New Single() { _
                    CSng(Math.Round(15000 * MaxFieldFactor, 0)), _
                    0 _
                    }) 'TiltedV
        End With
    End Sub

    ''' <summary>
    ''' True when the channel's supply is absent, not required, or its sub-channel is beyond the
    ''' number in use. Channels whose axis has no supply in PSCol yet are treated as used. Example:
    ''' under Inplane_3K both Z channels and sub-channel 1 of X and Y report unused.
    ''' </summary>
    Private Function ChnlNotUsed(ByVal masterChan As Short) As Boolean
        Dim axisChan As Short, subChan As Short

        MasterChan2SubChan(masterChan, axisChan, subChan)
        If axisChan < PSCol.Count Then
            With PSCol(axisChan)
                If Not .Present Or Not .Required Or subChan >= .SubChanInUse Then
                    Return True
                End If
            End With
        End If
        ChnlNotUsed = False

    End Function

    ''' <summary>
    ''' Setter callback used by SetOtherChnls to write one coupled channel.
    ''' </summary>
    Delegate Sub genSetProp(Of T)(ByVal masterChan As Short, ByVal val As T)
    ''' <summary>
    ''' Copies a value set on one channel to the channels coupled to it: all other five for
    ''' Perp_10K/15K, none for Perp_5K or in-plane, and the odd partner of an even channel
    ''' otherwise. The ByRef flag stays set while setProp calls back into the same setter, so that
    ''' call does not copy again; Finally clears it even after an error.
    ''' </summary>
    Private Sub SetOtherChnls(Of T)(ByVal masterChan As Short, ByVal v As T, _
    ByVal setProp As genSetProp(Of T), ByRef ctrlFlag As Boolean, ByVal propID As String)
        Dim i As Short

        If (Not ctrlFlag) Then
            ctrlFlag = True
            Try
                If (MagnetConfig And MagConf.Prep_Mask) Then
                    Select Case MagnetConfig
                        Case MagConf.Perp_5K
                            'nothing

                        Case MagConf.Perp_10K, MagConf.Perp_15K
                            For i = 0 To CShort(mvarTotMasterChan - 1)
                                If i <> masterChan Then setProp(i, v)
                            Next

                        Case Else
                            ' An unknown perpendicular configuration throws here and is reported
                            ' through ExceptionHandler.
                            Throw New Exception("Unhandled perp magnet type in " & propID)
                    End Select
                Else
                    If MagnetConfig And MagConf.Inplane_Mask Then
                        'two independent axis
                    ElseIf (masterChan And 1) = 0 Then
                        setProp(masterChan + 1, v)
                    End If
                End If
            Catch ex As Exception
                ExceptionHandler(ex, ErrModID, propID)
            Finally
                ctrlFlag = False
            End Try
        End If

    End Sub

    ''' <summary>
    ''' True only for 3D configurations with at least one non-zero static field and not in
    ''' sweep-output mode.
    ''' </summary>
    Private Function Use3DMagPole() As Boolean
        Return ((MagnetConfig And MagConf.Axis_Mask) <> 0 AndAlso _
        (StaticFieldX <> 0.0! OrElse StaticFieldY <> 0.0! OrElse StaticFieldZ <> 0.0!) AndAlso _
        Not (TestSweepMode = iSweepFieldIntrf.SweepMode.SweepOutput))
    End Function

    ''' <summary>
    ''' Precomputed results of CalcFieldAngleAsynch1 for one field; Delay_us 0 means the settling
    ''' delay is still to be measured.
    ''' </summary>
    Public Class clsAsynConfig
        Public TargetField() As Single
        Public FinalField() As Single
        Public TargetPercent() As Single
        Public OutputSel() As OutputTypes
        Public MinFieldGain As Single
        Public Delay_us As Single
    End Class

    ''' <summary>
    ''' Sweep state passed from SweepPrepare through DoSweep to SweepWrapup.
    ''' </summary>
    Friend Class clsSwContext
        Public SweepCount As Integer
        Public Average As Byte
        Public CycleCount As Integer
        Public PGBufLen As Integer
        Public pdBuffer(,,) As Single
    End Class

    ''' <summary>
    ''' Per-test state: sweep mode, the UseLocalFieldOutput setting to restore, and per-field cached
    ''' angle configurations.
    ''' </summary>
    Private Class clsSweepFieldContext
        Friend sMode As iSweepFieldIntrf.SweepMode
        Public FieldSetting As New Dictionary(Of Single, clsAsynConfig)
        Public UseLocalFieldOutput As Boolean
    End Class

    ''' <summary>
    ''' Field positions in the main-board EEPROM, matching InitEEPROM's item order. FieldGain
    ''' depends on the three open-loop gains (8..10) and the three closed-loop gains (13..15) being
    ''' consecutive, since it adds the axis index.
    ''' </summary>
    Friend Enum EEMAINFLDS As Short
        BOARDID = 0
        BRDCRC = 1
        BoardRev = 2
        BoardSN = 3
        ADCStepsEE_notused = 4
        HMAGRES1_notused = 5
        HMAGRES2_notused = 6
        HMAGRES3_notused = 7
        HMAGGain1 = 8
        HMAGGain2 = 9
        HMAGGain3 = 10
        FieldVMax = 11
        FieldVMin = 12
        HMAGGainCL1 = 13
        HMAGGainCL2 = 14
        HMAGGainCL3 = 15
        Feature = 16
        MAGSAT1 = 17
        MAGSAT2 = 18
        MAGSAT3 = 19
        MAGRESP = 20
        SYSSN = 21
        MAGSN = 22
        poleassignmap = 23
        eFieldZoom = 24
        MagOff1_notused = 25
        MagOff2_notused = 26
        MagOff3_notused = 27
        ADCOffset1 = 28
        ADCGainPos1 = 29
        ADCGainNeg1 = 30
        ADCOffset2 = 31
        ADCGainPos2 = 32
        ADCGainNeg2 = 33
        ADCOffset3 = 34
        ADCGainPos3 = 35
        ADCGainNeg3 = 36
        ADCOffset4 = 37
        ADCGainPos4 = 38
        ADCGainNeg4 = 39
        ADCOffset5 = 40
        ADCGainPos5 = 41
        ADCGainNeg5 = 42
        ADCOffset6 = 43
        ADCGainPos6 = 44
        ADCGainNeg6 = 45
    End Enum

    ''' <summary>
    ''' The low nibble codes perpendicular magnets, the next nibble in-plane, the third nibble 3D;
    ''' each *_Mask value tests a family with And.
    ''' </summary>
    Enum MagConf As UShort
        'no value assigned are reserved
        Perp_5K = 1
        Perp_10K = 2
        Perp_15K = 3
        Prep_Mask = 15
        Inplane_3K = &H10
        Inplane_Mask = &HF0
        Axis_3 = 256
        Axis_Mask = &HF00
        Inp_3K = Inplane_3K
        ThreeD = Axis_3
    End Enum

    Enum MagFeatBits As UInt32
        Cooling = 1
    End Enum

    ''' <summary>
    ''' Columns of the schedule array shared by SetTargetPercent and GetLowestMagIdx.
    ''' </summary>
    Private Enum OperAr As Byte
        axs = 0
        opneeded = 1
    End Enum

    ''' <summary>
    ''' Undefined is used only to reset the output-type cache so the first real write is not
    ''' skipped.
    ''' </summary>
    Public Enum OutputTypes As Byte
        OutputQST = 0
        OutputVolt = 1
        Undefined = 255
    End Enum

    Friend Enum Reg2_5Ref As UShort
        Addr = 30
    End Enum

    Friend Enum RegADCReadBits As Integer
        Mask = &HFFFF
    End Enum

    Friend Enum RegADCSetup As UShort
        Addr = 33
        VMon = 7
    End Enum

    Friend Enum RegADC_Burst As UShort
        Addr = 26
    End Enum

    Friend Enum RegCoolCtrl As UShort
        Addr = 15
        OnOff = 1
        Steps = &H30
    End Enum

    ''' <summary>
    ''' Per-channel load bits are 1 shifted by the master channel, as FieldPercentDac uses; LoadAll
    ''' latches every channel at once in DoSweep.
    ''' </summary>
    Friend Enum RegDACLoad As UShort
        Addr = 11
        Load1 = 1
        Load2 = 2
        Load3 = 4
        Load4 = 8
        Load5 = 16
        Load6 = 32
        LoadAll = 256
    End Enum

    Friend Enum RegDAC_X As UShort
        Addr = 5
        Dac = &HFFFF
    End Enum

    Friend Enum RegGnd As UShort
        Addr = 29
    End Enum

    Friend Enum RegHELoop As UShort
        Addr = 16
        FieldDrv = 1
        HEOn = 2
        HEErrClear = 4
        LoopGain = &H70
    End Enum

    Friend Enum RegHE_Sns As UShort
        Addr = 27
    End Enum

    Friend Enum RegLED As UShort
        Addr = 0
        LED2 = 1
        LED3 = 2
        LED4 = 4
        AllLED = 15
    End Enum

    ''' <summary>
    ''' Polarity and output-type bits alternate per master channel; SwOut controls QST bypass with
    ''' inverted sense.
    ''' </summary>
    Friend Enum RegOutputControl As UShort
        Addr = 4
        Polarity1 = 1
        QST1 = 2
        Polarity2 = 4
        QST2 = 8
        Polarity3 = 16
        QST3 = 32
        Polarity4 = 64
        QST4 = 128
        Polarity5 = 256
        QST5 = 512
        Polarity6 = 1024
        QST6 = 2048
        SwOut = 4096
    End Enum

    Friend Enum RegQPSConfig As UShort
        Addr = 18
        QSTMaster = 15
        InternalPolling = 512
    End Enum

    Friend Enum RegQST_In As UShort
        Addr = 28
    End Enum

    Friend Enum RegRelayCtrl As UShort
        Addr = 17
        OnOff = 1
        Reset = 2
    End Enum

    ''' <summary>
    ''' Status bit layout shared by Status, CheckStatus, HandleFault and GetStatusMessages.
    ''' </summary>
    Friend Enum RegStatus As UShort
        Addr = 1
        MagnetOverheat = 1
        HELoopError = 2
        FieldDrv = 4
        Jumper1 = 16
        Jumper2 = 32
        Jumper3 = 64
        Jumper4 = 128
        A1Fault = 256
        A2Fault = 512
        B1Fault = 1024
        B2Fault = 2048
        C1Fault = 4096
        C2Fault = 8192
        AMSx6Falut = 16384
        RelayControlOff = 32768
    End Enum

    Friend Enum RegStatus1 As UShort
        Addr = 21
    End Enum

    Friend Enum RegStatus2 As UShort
        Addr = 20
    End Enum

    Friend Enum RegStatus3 As UShort
        Addr = 19
    End Enum

    Friend Enum RegStatusBits As UShort
        C148NFalut = 4
        C148PFault = 8
        C1PowerOn = 16
        C1Overheat = 32
        C1Overload = 64
        C248NFalut = 1024
        C248PFault = 2048
        C2PowerOn = 4096
        C2Overheat = 8192
        C2Overload = 16384
        AllStatus = &HFFFF
    End Enum

    ''' <summary>
    ''' Direction bits start at 16 and enable bits at 1024, each shifted by master channel, so six
    ''' channels fill bits 4–9 and 10–15.
    ''' </summary>
    Friend Enum RegSweepConf As UShort
        Addr = 34
        Start = 1
        Direction_X = 16
        Enable_X = 1024
    End Enum

    Friend Enum RegSweepCount As UShort
        Addr = 35
        Dac = &HFFFF
    End Enum

    ''' <summary>
    ''' Start and step DAC registers alternate, so channel n uses start address 36 + 2n and step
    ''' address 37 + 2n.
    ''' </summary>
    Friend Enum RegSweepStartDAC_X As UShort
        Addr = 36
        Dac = &HFFFF
    End Enum

    Friend Enum RegSweepStepDAC_X As UShort
        Addr = 37
        Dac = &HFFFF
    End Enum

    Friend Enum RegTestRegister As UShort
        Addr = 2
        ALLBITS = &HFFFF
    End Enum

    Friend Enum RegVMon_ADC As UShort
        Addr = 32
    End Enum

    Friend Enum RegVMon_QST As UShort
        Addr = 31
    End Enum

    ''' <summary>
    ''' Monitor selector codes written to the ADC setup register; vSwitch maps each master channel
    ''' to one of them.
    ''' </summary>
    Public Enum VMon As UShort
        VMon5 = 0
        VMon6 = 1
        VMon3 = 2
        VMon4 = 3
        VMon1 = 4
        VMon2 = 5
        HE_Sensor = 6
        Gnd = 7
    End Enum

    Friend Enum eFieldDirection As Short
        POS = 1
        NEG = -1
    End Enum

End Class
