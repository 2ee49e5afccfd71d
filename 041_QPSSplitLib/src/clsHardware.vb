Imports System.IO
Imports ISIServdotNet
Imports Quasi97.ADOUtils
Imports Quasi97.CommonTypes
Imports System.Threading
Imports Quasi97

' **************************************************************************************
' The EEPROM Board Configuration is not set in two places.  Where they import is in the
' PDM document for the board.  If the PDM document is updated then the
' EEPROM settings also need to be updated.
'************************************************************************************
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual), System.Runtime.InteropServices.ComVisible(True)> Partial Public Class clsHardware
    Implements iSplitIntrf

    Sub New()
        mvarReg = New clsInterface
    End Sub
    'this is an example EEPROM written for the mainboard.  The axis EEPROMS are declared in another class
    ' these enums are merely a list of the fields that are declared as comments against each EEPROM
    ' the field number matches the order that the item is added to the EEPROM object 
    ' but after adding an item to the EEPROM
    ' you can always use tha value as a string 
    '   example Mem = MainEE.EEGetField("HMAGRES1")

    Enum EEMAINFLDS As Short
        ''' <summary>
        ''' Each value is the index of the matching item added in InitEEPROM, so inserting or moving
        ''' a field means changing both lists.
        ''' </summary>
        BOARDID = 0                'required if we have a software product we need IDs in the eeprom.  Then you want to make sure
        'this is the ID you are looking for ie. "QPSSplitter", "FLDCTRL", "MAGNETBOARD"  You dont have to really
        BoardRev                  'this gets written on the PCB so that you know what it is.
        BoardSN                    'some companies use the system sn for the board sn especially small wntities
        ADCStepsEE                 'number of ADC steps ie 2^14
        HMAGRES1                  'this is the ohms that is valid for this item for an 3010305 magnet as of today 12/13/07
        HMAGRES2
        HMAGRES3
        HMAGGain1                'this is the gain = ohms/volts
        HMAGGain2                  'this is the gain = ohms/volts
        HMAGGain3
        FieldVMax                  'set votage max
        FieldVMin
        ADCMaxEE
        ADCMinEE
        ADCGainEE                  'this is and electronic factor used in the final calc
        Feature                    'this is a bit field representation of what features are avail for the atmelTiny
        BRDCRC                     'this is the EEbit test
        MAGSAT1                    'this is the field at which the field angle and field vector are saturied.
        MAGSAT2
        MAGSAT3
        MAGRESP
        SYSSN                      'this should be the sn of the Quasi360
        MAGSN                      'this is the sn of the magnet that my be used to get gain curve
        poleassignmap              'concatenation of letters representing the axis that output resides on i.e.
        'yzx = 1,2,3 where qps1 ->x, qps2 ->y, qps3 ->z
        eFieldZoom
        MAGOFFS1                   'magoffs1 to 3
        MAGOFFS2                   'the effective ohms for the magnets
        MAGOFFS3
    End Enum

    'OperAr as OperationArray
    Enum OutputTypes As Byte
        OutputQST = 0
        outputvolt = 1
    End Enum

    Private Enum OperAr As Byte
        axs = 0
        opneeded = 1
    End Enum
    Enum eFieldDirection As Short
        POS = 1
        neg = -1
    End Enum

    Enum RegMainEESerCom As UInt16
        ' byte0 = quasi97.clserialrom
        Addr = &H1S                         '0x01
        TOEEPROM = &H1S                    ' 0x01
        FROMEEPROM = &H2S                  '0x02
        BeginReadback = &H4S

    End Enum

    Enum RegOutput1 As UInt16
        ' byte0 = x output, active low, invert | bypass
        Addr = &H5S
        Dac = &HFFFF '0xFFFF
    End Enum

    Enum RegOutput2 As UInt16
        ' byte0 = x output, active low, invert | bypass
        Addr = &H6S
        Dac = &HFFFF
    End Enum

    Enum RegOutput3 As UInt16
        ' byte0 = x output, active low, invert | bypass
        Addr = &H7S
        Dac = &HFFFF
    End Enum

    Enum RegOutputControl As UInt16
        ''' <summary>
        ''' For each channel, the even bit selects the output source and the odd bit inverts the
        ''' field direction.
        ''' </summary>
        Addr = &H4S
        nQST1 = &H1S
        INVERT1 = &H2S
        nQST2 = &H4S
        INVERT2 = &H8S
        nQST3 = &H10S
        INVERT3 = &H20S
    End Enum

    Enum RegQPSConfig As UInt16
        Addr = &H10S
        QSTMaster = 3
        RSVD = 12S
        QPSEEPROM = &H10S
        QPSStatus = &H20S
        USB_QPS_SEL = &HC0S
        ADC_SEL = &H300S 'choose which ADC channel to read from
    End Enum

    Enum RegQPSSerCom As UInt16
        Addr = &H11S
        TOEEPROM = &H1S
        FROMEEPROM = &H2S
    End Enum

    Enum RegTestRegister As UInt16
        Addr = &H2S
        ALLBITS = &HFFFF
    End Enum

    Enum RegVMON As UInt16
        ''' <summary>
        ''' Bit 13 is the negative flag; HReadADC takes the count from bits 0..12.
        ''' </summary>
        Addr = &H16S
        ADC = &H3FFFS
        ADCNEG = &H2000S
    End Enum

    Enum StressMode As Short
        strStoreParams = 1
        strrestoreparams = 2
        strRunStress = 3
    End Enum

    ' String constansts
    Private Const ErrModID As String = "clsHardware: "

    Public Delegate Sub UserFeedbackChangedEventHandler(ByRef laststatus As String, ByRef prg As Single)
    Public Event UserFeedbackChanged As UserFeedbackChangedEventHandler
    Const MAGNETRESISTANCEMEASURECURRENT As Single = 0.5

    ''' <summary>
    ''' This is the full-scale DAC word and also the mask for the output registers.
    ''' </summary>
    Const maxDACV As Integer = &HFFFF
    Dim GTimer As New CStopWatchMM

    'Declare object variables
    Private mvarReg As clsInterface
    Private mvarPresent As Boolean
    <System.Runtime.InteropServices.ComVisible(False)> Public EEPROMS As New List(Of EEPROM)
    <System.Runtime.InteropServices.ComVisible(False)> Public PSCol As New List(Of clsPowerSupply)
    Public MAINEE As EEPROM
    ''' <summary>
    ''' When bit 0 is set, the angle, zoom and static field setters check their value without
    ''' changing the hardware.
    ''' </summary>
    Public ValidateOption As Short
    Dim mvarfieldzoom As Single = 1

    ' Magnet constant variables
    Dim mvarPoleAssign(2) As Short
    Dim mvarUSBVMONChannel As Short
    Dim mvarUseLocalFieldOutput As Boolean
    Dim mvarStaticFieldOverridesAngle As Boolean
    Dim mvarXY As Single
    Dim mvarXZ As Single
    Public WithEvents QST2001Events As Quasi97.QST2001Plus
    Dim mvarDirChnl(2) As Short
    Dim mvarStaticField(2) As Single
    Dim mvarStaticFieldFlag(2) As Short
    Public WithEvents CalEvents As Quasi97.Calibration

    'this picks up the polarity of the current gain
    Public qstFieldPolarity As Short
    Public StaticFieldNotSet As Short
    Public LocalInputFieldValOe As Single

    Private ConfigFile As String = "QPSSplitter"

    ReadOnly Property Present() As Boolean Implements iSplitIntrf.Present
        Get
            Present = mvarPresent
        End Get
    End Property

    ''' <summary>
    ''' Maps a logical axis 0..2 (X, Y, Z) to a physical channel. Out of range gives -1.
    ''' </summary>
    Default ReadOnly Property PoleAssignment(ByVal chan As Short) As Short
        Get
            If chan > 2 Or chan < 0 Then
                PoleAssignment = -1
            Else
                PoleAssignment = mvarPoleAssign(chan)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Flags are stored per physical channel, reached through the pole map.
    ''' </summary>
    Public Property AxisControl(ByVal chan As Short) As Short
        Get
            If chan > 2 Or chan < 0 Then
                AxisControl = 0
            Else
                AxisControl = mvarStaticFieldFlag(Me.PoleAssignment(chan))
            End If
        End Get
        Set(ByVal Value As Short)
            If chan < 0 Or chan > 2 Then Exit Property
            mvarStaticFieldFlag(Me.PoleAssignment(chan)) = Value
        End Set
    End Property

    Public Property StaticFieldOverridesAngle() As Boolean
        Get
            StaticFieldOverridesAngle = mvarStaticFieldOverridesAngle
        End Get
        Set(ByVal Value As Boolean)
            mvarStaticFieldOverridesAngle = Value
        End Set
    End Property

    Public Property StaticField(ByVal axsNum As Short) As Single Implements iSplitIntrf.StaticField
        Get
            StaticField = mvarStaticField(Me.PoleAssignment(axsNum))
        End Get
        Set(ByVal Value As Single)
            ' The settling time is estimated from the old and new values in gain units before the
            ' new value is stored. The whole angle is then reapplied, and the setter spins until
            ' the estimate elapses.
            Dim StabilizeTimer As New CStopWatchMM
            Dim DelayuS As Single
            DelayuS = Me.EstimateMagnetSettlingDelay(mvarStaticField(Me.PoleAssignment(axsNum)) _
                                                        / Me.FieldGain(axsNum), Value / Me.FieldGain(axsNum))
            mvarStaticField(Me.PoleAssignment(axsNum)) = Value
            StabilizeTimer.Reset()
            Call SetFieldAngle(mvarXY, mvarXZ)
            Do While (StabilizeTimer.ElapsedTimems() < DelayuS)
            Loop
        End Set
    End Property

    Property BothAngles() As String
        Get
            BothAngles = mvarXY & ";" & mvarXZ
        End Get
        Set(ByVal Value As String)
            ' Expects "xy;xz". Any parts after the second are ignored.
            Dim UserAngles() As String = Value.Split(";"c)
            If UBound(UserAngles) < 1 Then
                Err.Raise(1001, ErrModID, "BothAngles: Supply two parameters")
                Exit Property
            ElseIf Val(UserAngles(0)) < -360 Or Val(UserAngles(0)) > 360 _
                    Or UserAngles(1) < -360 Or UserAngles(1) > 360 Then
                Err.Raise(1001, ErrModID, "BothAngles: Invalid Angle")
                Exit Property
            End If
            If (ValidateOption And 1) = 0 Then
                Call SetFieldAngle(Single.Parse(UserAngles(0)), Single.Parse(UserAngles(1)))
            End If
        End Set
    End Property

    Property StaticFieldX() As Single Implements iSplitIntrf.StaticFieldX
        Get
            Dim tXPoleNum As Short = XQPS
            StaticFieldX = StaticField(tXPoleNum)
        End Get
        Set(ByVal Value As Single)
            Dim tXPoleNum As Short = XQPS
            ' The limit is that channel's gain times its saturation, for example 100*5 = 500.
            ' Chr(88 + n) names channels 0..2 as X, Y and Z.
            If Math.Abs(Value) > FieldGain(tXPoleNum) * GetMagnetSaturationValue(tXPoleNum) Then
                Err.Raise(1001, ErrModID, "StaticField: saturation field on axis " & Chr(88 + tXPoleNum) & " is " & FieldGain(tXPoleNum) * GetMagnetSaturationValue(tXPoleNum))
            End If
            If (ValidateOption And 1) = 0 Then
                StaticField(tXPoleNum) = Value
            End If
        End Set
    End Property

    Property StaticFieldY() As Single Implements iSplitIntrf.StaticFieldY ' associated workbench PDM document
        Get
            Dim tYPoleNum As Short = YQPS
            StaticFieldY = StaticField(tYPoleNum)
        End Get
        Set(ByVal Value As Single)
            Dim tYPoleNum As Short = YQPS
            If Math.Abs(Value) > FieldGain(tYPoleNum) * GetMagnetSaturationValue(tYPoleNum) Then
                Err.Raise(1001, ErrModID, "StaticField: saturation field on axis " & Chr(88 + tYPoleNum) & " is " & FieldGain(tYPoleNum) * GetMagnetSaturationValue(tYPoleNum))
            End If
            If (ValidateOption And 1) = 0 Then
                StaticField(tYPoleNum) = Value
            End If
        End Set
    End Property

    Property StaticFieldZ() As Single Implements iSplitIntrf.StaticFieldZ ' associated workbench PDM document
        Get
            Dim tZPoleNum As Short = ZQPS
            StaticFieldZ = StaticField(tZPoleNum)
        End Get
        Set(ByVal Value As Single)
            Dim tZPoleNum As Short = ZQPS
            If Math.Abs(Value) > FieldGain(tZPoleNum) * GetMagnetSaturationValue(tZPoleNum) Then
                Err.Raise(1001, ErrModID, "StaticField: saturation field on axis " & Chr(88 + tZPoleNum) & " is " & FieldGain(tZPoleNum) * GetMagnetSaturationValue(tZPoleNum))
            End If
            If (ValidateOption And 1) = 0 Then
                StaticField(tZPoleNum) = Value
            End If
        End Set
    End Property

    Property XYAngle() As Single
        Get
            XYAngle = mvarXY
        End Get
        Set(ByVal Value As Single)
            If Math.Abs(Value) > 360 Then
                Err.Raise(1001, ErrModID, "XYAngle: angle must be set between +/-360 deg")
            End If
            If (ValidateOption And 1) = 0 Then
                Call SetFieldAngle(Value, mvarXZ)
            End If
        End Set
    End Property

#Region "..."
    Property UseLocalFieldOutput() As Boolean
        Get
            UseLocalFieldOutput = mvarUseLocalFieldOutput
        End Get
        Set(ByVal Value As Boolean)
            If mvarUseLocalFieldOutput <> Value Then
                LocalInputFieldValOe = 0 'avoid jump immediately after mode switch
            End If
            mvarUseLocalFieldOutput = Value
        End Set
    End Property

    ReadOnly Property XQPS() As Short
        Get
            XQPS = mvarPoleAssign(0)
        End Get
    End Property

    ReadOnly Property YQPS() As Short
        Get
            YQPS = mvarPoleAssign(1)
        End Get
    End Property

    ReadOnly Property ZQPS() As Short
        Get
            ZQPS = mvarPoleAssign(2)
        End Get
    End Property

    Property OffsetAngleY() As Single = 0

    Property OffsetAngleX() As Single = 0

    Property OffsetXZAngle() As Single = 0

    Property OffsetXYAngle() As Single = 0

    '
    ' 3D Field Related Properties
    '
#End Region

#Region "..."
    ReadOnly Property MaxField360() As Single Implements iSplitIntrf.MaxField360
        Get
            ' Smallest saturation over the three axes times the smallest gain among present
            ' supplies. Channel 0 always seeds the gain, even when its supply is absent.
            Dim minmagsat, minauxgain As Single
            Dim ch As Short

            minmagsat = Me.GetMagnetSaturationValue(XQPS)

            If Me.GetMagnetSaturationValue(YQPS) < minmagsat Then
                minmagsat = Me.GetMagnetSaturationValue(YQPS)
            End If
            If Me.GetMagnetSaturationValue(ZQPS) < minmagsat Then
                minmagsat = Me.GetMagnetSaturationValue(ZQPS)
            End If
            minauxgain = Me.FieldGain(0)
            For ch = 0 To Me.MaxQPSNumber - 1
                If PSCol(ch).Present Then
                    If Me.FieldGain(ch) < minauxgain Then minauxgain = Me.FieldGain(ch)
                End If
            Next
            MaxField360 = minauxgain * minmagsat
        End Get
    End Property

    'Get QPS Number
    ReadOnly Property MaxQPSNumber() As Short Implements iSplitIntrf.MaxQPSNumber
        Get
            MaxQPSNumber = 3
        End Get
    End Property

    'these parameters should be able to be recalled after the ADC sets up
    ReadOnly Property ADCMax() As Single
        Get
            ADCMax = MAINEE.EEGetField(EEMAINFLDS.ADCMaxEE)
        End Get
    End Property

    ReadOnly Property ADCMin() As Single
        Get
            ADCMin = MAINEE.EEGetField(EEMAINFLDS.ADCMinEE)
        End Get
    End Property

    ReadOnly Property ADCSteps() As Single
        Get
            ADCSteps = MAINEE.EEGetField(EEMAINFLDS.ADCStepsEE)
        End Get
    End Property

    ReadOnly Property MaxFieldVoltage() As Single Implements iSplitIntrf.MaxFieldVoltage
        Get
            MaxFieldVoltage = MAINEE.EEGetField(EEMAINFLDS.FieldVMax)
        End Get
    End Property

    ReadOnly Property MinFieldVoltage() As Single Implements iSplitIntrf.MinFieldVoltage
        Get
            MinFieldVoltage = MAINEE.EEGetField(EEMAINFLDS.FieldVMin)
        End Get
    End Property

    Public Property FieldDirection(ByVal chan As Short) As Short Implements iSplitIntrf.FieldDirection
        Get
            If chan > 2 Or chan < 0 Then
                FieldDirection = 0
            Else
                FieldDirection = mvarDirChnl(chan)
            End If
        End Get
        Set(ByVal Value As Short)
            Dim regupdate As UInt16
            If chan < 0 Or chan > 2 Then Exit Property
            ' An unchanged direction skips the register write. A negative value sets the channel's
            ' invert bit; zero or positive clears it and stores POS.
            If mvarDirChnl(chan) = Value Then Exit Property
            If Value < 0 Then
                regupdate = 1
                mvarDirChnl(chan) = eFieldDirection.neg
            Else
                mvarDirChnl(chan) = eFieldDirection.POS
            End If
            Select Case chan
                Case 0 : mvarReg.SetRegBits(RegOutputControl.Addr, RegOutputControl.INVERT1, regupdate)
                Case 1 : mvarReg.SetRegBits(RegOutputControl.Addr, RegOutputControl.INVERT2, regupdate)
                Case 2 : mvarReg.SetRegBits(RegOutputControl.Addr, RegOutputControl.INVERT3, regupdate)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Reads or writes the 16-bit DAC word of one physical channel as a percent of full scale
    ''' divided by FieldZoom. Channels outside 0..2 read as 0 and ignore writes.
    ''' </summary>
    Public Property FieldPercent(ByVal chan As Short) As Single Implements iSplitIntrf.FieldPercent
        Get
            Dim lrbval As Integer
            Dim regAddr As UInt16
            Dim lpercent As Single
            Select Case chan
                Case 0 : regAddr = RegOutput1.Addr
                Case 1 : regAddr = RegOutput2.Addr
                Case 2 : regAddr = RegOutput3.Addr
                Case Else : FieldPercent = 0 : Exit Property
            End Select
            lrbval = Me.mvarReg.GetImageBits(regAddr, maxDACV)

            ' A full-scale word reads as 100 at any zoom. Example at zoom 2: word 16384 reads
            ' 100*16384/32767.5 = 50%.
            If lrbval = maxDACV Then
                lpercent = 100
            Else
                lpercent = 100 * (Math.Abs(lrbval) / (65535 / FieldZoom))
                If lrbval < 0 Then 'it was decided to use negative voltage inversion rather than negative numbers
                    lpercent = 100 - lpercent
                End If
            End If
            FieldPercent = lpercent
        End Get
        Set(ByVal Value As Single)
            Dim iVal As Integer
            ' The sign is dropped and the value is clamped to 0..100; direction lives only in
            ' FieldDirection.
            Value = Math.Abs(Value) 'get rid of negative numbers
            If Value > 100 Then Value = 100
            If Value < 0 Then Value = 0
            ' Example: 50% at zoom 1 writes 32768, and at zoom 2 it writes 16384. CInt rounds a .5
            ' tie to the nearest even number.
            iVal = CInt(0.01 * Value * (65535 / Me.FieldZoom))
            Select Case chan
                Case 0 : Call Me.mvarReg.SetRegBits(RegOutput1.Addr, maxDACV, CUShort(iVal And maxDACV))
                Case 1 : Call Me.mvarReg.SetRegBits(RegOutput2.Addr, maxDACV, CUShort(iVal And maxDACV))
                Case 2 : Call Me.mvarReg.SetRegBits(RegOutput3.Addr, maxDACV, CUShort(iVal And maxDACV))
            End Select
        End Set
    End Property

    Property USBVMONChannel() As Short
        Get
            USBVMONChannel = mvarUSBVMONChannel
        End Get
        Set(ByVal Value As Short)
            mvarUSBVMONChannel = Value
            ' Sets ADC_SEL in the config register, which picks the ADC channel that HReadADC
            ' reads.
            Call mvarReg.SetRegBits(RegQPSConfig.Addr, RegQPSConfig.ADC_SEL, CUShort(Value))
        End Set
    End Property

    ' GAIN per 20 pole array ADC
    ReadOnly Property ADCGain() As Single
        Get
            ADCGain = MAINEE.EEGetField(EEMAINFLDS.ADCGainEE)
        End Get
    End Property

    ReadOnly Property MaxAngle() As Double Implements iSplitIntrf.MaxAngle
        Get
            MaxAngle = 360
        End Get
    End Property

    ReadOnly Property MinAngle() As Double Implements iSplitIntrf.MinAngle
        Get
            MinAngle = -360
        End Get
    End Property

    'Range of zoom will be 1 to 99.

    Property FieldZoom() As Single
        Get
            FieldZoom = mvarfieldzoom
        End Get
        Set(ByVal Value As Single)
            ' Zoom is limited to 1..99.
            If Value < 1 Or Value > 99 Then
                Err.Raise(1001, ErrModID, "FieldZoom: Invalid Zoom")
                Exit Property
            End If
            If (ValidateOption And 1) = 0 Then
                ' The three percents are read under the old zoom and written back under the new
                ' one. The percent therefore stays the same while each DAC word scales by old zoom
                ' over new. Example: 50% at zoom 1 is word 32768; after a change to zoom 2 the
                ' same 50% is word 16384.
                Dim fcur(2) As Single
                fcur(0) = Me.FieldPercent(0)
                fcur(1) = Me.FieldPercent(1)
                fcur(2) = Me.FieldPercent(2)
                Me.mvarfieldzoom = Value
                'we have to reset all values if this changes otherwise the curve will look bad 
                Me.FieldPercent(0) = fcur(0)
                Me.FieldPercent(1) = fcur(1)
                Me.FieldPercent(2) = fcur(2)
                ' The QST gain and saturation limit are refreshed because FieldGain divides by the
                ' zoom.
                If HQST IsNot Nothing Then
                    HQST.QSTHardware.FieldGain = MinFieldGainValue()
                    HQST.QSTHardware._MaxFieldExt = CSng(Math.Round(MagnetSaturationField(), 3))
                End If
            End If
        End Set
    End Property

    Public Function PSPresent() As Boolean
        PSPresent = (HQST.PSBoardParameters IsNot Nothing)
    End Function

    ''' <summary>
    ''' Estimates the field magnitude from the present DAC settings. Axes with a static field count
    ''' as 0. QST-driven axes scale by the QST field over its gain, and voltage-driven axes by 10.
    ''' </summary>
    Public Function CheckField() As Single 'use Currently set gain and not maximal gain
        Dim i, ax As Short
        Dim d(2) As Single
        Dim gainhp(2) As Short
        Dim f As Single
        If HQST Is Nothing Then
            f = 0
        Else
            f = HQST.QSTHardware.GetField(0) / HQST.QSTHardware.FieldGain
        End If
        For i = 0 To 2
            ax = Me.PoleAssignment(i)
            If mvarStaticField(i) = 0 Then
                d(i) = Me.FieldPercent(ax) * Me.FieldDirection(ax)
            Else
                d(i) = 0
            End If
            Me.GetFieldOutputType(ax, gainhp(ax))
            d(i) = d(i) * Me.FieldGain(ax) * 0.01
            If gainhp(ax) = OutputTypes.OutputQST Then
                d(i) = f * d(i)
            Else
                d(i) = 10 * d(i)
            End If
        Next
        CheckField = Math.Sqrt(d(0) ^ 2 + d(1) ^ 2 + d(2) ^ 2)
    End Function

    Friend Function Registry() As clsInterface
        Registry = mvarReg
    End Function

    '
    ' Private Subroutines and Functions to perform main object functionality
    '

    Private Sub UpdateFieldForStaticFields(ByRef TargetPercent() As Single)
        ' Replaces the angle percent with the static field on each axis that has a static value,
        ' provided StaticFieldOverridesAngle is on or the angle gives 0 there.
        Dim currentsetting As Short
        Dim ax As Short
        Dim outtype As Short
        StaticFieldNotSet = 0
        qstFieldPolarity = HQST.QSTHardware.FieldPolarity
        For currentsetting = 0 To 2
            ax = Me.PoleAssignment(currentsetting)
            Call Me.GetFieldOutputType(ax, outtype)
            If Me.StaticField(currentsetting) <> 0 And _
                (mvarStaticFieldOverridesAngle Or _
                Math.Round(TargetPercent(currentsetting), 5) = 0) Then
                Dim localstaticadjfield As Single = CSng(HQST.QSTHardware.NormMagField(Me.StaticField(currentsetting)))

                ' Example: a normalized static field of 50 at gain 100 gives 50/100/10*100 = 5%.
                TargetPercent(currentsetting) = localstaticadjfield / FieldGain(ax) / 10 * 100
                'we have a num that reflects the polarity 
                If qstFieldPolarity = 1 Then
                    ' QST polarity 1 inverts the static percent.
                    TargetPercent(currentsetting) = -1 * TargetPercent(currentsetting)
                End If
                ' A static axis must be on voltage output. The DAC is cleared before the source is
                ' switched, so the change starts at zero.
                If outtype <> OutputTypes.outputvolt Then
                    Me.FieldPercent(ax) = 0
                    Call Me.SetFieldOutputType(ax, OutputTypes.outputvolt)
                End If
            ElseIf mvarStaticFieldFlag(ax) < 2 Then
                If Me.UseLocalFieldOutput And outtype <> OutputTypes.outputvolt Then
                    Me.FieldPercent(ax) = 0
                    Call Me.SetFieldOutputType(ax, OutputTypes.outputvolt)
                ElseIf Not Me.UseLocalFieldOutput And outtype <> OutputTypes.OutputQST Then
                    Me.FieldPercent(ax) = 0
                    Call Me.SetFieldOutputType(ax, OutputTypes.OutputQST)
                End If
                ' Flag 1 with a pending static value sets that physical channel's bit in
                ' StaticFieldNotSet. The And 15 keeps the shift count in range.
                If mvarStaticFieldFlag(ax) = 1 And Me.StaticField(currentsetting) <> 0 Then
                    StaticFieldNotSet = StaticFieldNotSet Or (1 << (ax And 15))
                End If
            End If
        Next
    End Sub

    Public Sub ResetFieldAngle()
        Call SetFieldAngleAsynch(mvarXY, mvarXZ)
    End Sub

    ''' <summary>
    ''' Computes a signed percent per logical axis for the requested angles and writes only the axes
    ''' that change. It does not wait for the magnet to settle; SetFieldAngle adds that wait.
    ''' </summary>
    Public Sub SetFieldAngleAsynch(Optional ByVal XY_Degree As Single = 0, Optional ByVal XZ_Degree As Single = 0)
        Dim rmagfields(2) As Single
        Dim cosXZ, xypart As Single
        Dim currents(2) As Single
        Dim cpole As Short
        Dim SaturationPoint As Single
        Dim array(2, 1) As Short
        Dim setpole As Short

        ' Offsets are removed before the trigonometry and added back at the end, so mvarXY and
        ' mvarXZ hold the angle as requested. Example: XY 30 with OffsetXYAngle 5 drives the
        ' magnets at 25 and stores 30.
        XY_Degree -= OffsetXYAngle
        XZ_Degree -= OffsetXZAngle

        ' Rounding to 10 decimals turns the tiny remainders of cos 90 or sin 180 into 0. The sign
        ' test that picks the field direction below then sees a clean zero.
        rmagfields(0) = Math.Round(Math.Cos((XY_Degree - OffsetAngleX) / 180 * Math.PI), 10)
        rmagfields(1) = Math.Round((Math.Sin((XY_Degree - OffsetAngleY) / 180 * Math.PI)), 10)
        rmagfields(2) = Math.Round(Math.Sin((XZ_Degree * Math.PI / 180)), 10)

        cosXZ = Math.Round(Math.Cos((XZ_Degree * Math.PI / 180)), 10)

        'compute the percentage for the max field 
        ' by examining the max field for the current x-y angle
        xypart = MaxFieldAngleSaturation(XY_Degree, XZ_Degree, SaturationPoint) / SaturationPoint

        ' xypart is the gain of the axis that limits this angle. Example with all gains 100: XY 0
        ' gives xypart 100 and X at 100%. XY 45 gives xypart 100 because the X term is capped at
        ' its gain, and X and Y each get 100*100/100*0.7071 = 70.71%.
        rmagfields(0) *= cosXZ
        rmagfields(1) *= cosXZ
        rmagfields(0) = 100 * xypart / FieldGain(XQPS) * rmagfields(0)
        rmagfields(1) = 100 * xypart / FieldGain(YQPS) * rmagfields(1)
        rmagfields(2) = 100 * xypart / FieldGain(ZQPS) * rmagfields(2)

        ' In local mode each percent is rescaled by the requested field over xypart*10. Example: X
        ' at 100% with xypart 100 and LocalInputFieldValOe 500 becomes 100*500/1000 = 50%.
        If Me.UseLocalFieldOutput Then
            rmagfields(0) = rmagfields(0) * LocalInputFieldValOe / (xypart * 10)
            rmagfields(1) = rmagfields(1) * LocalInputFieldValOe / (xypart * 10)
            rmagfields(2) = rmagfields(2) * LocalInputFieldValOe / (xypart * 10)
        End If
        ' Static fields are applied after the angle split, so they replace the computed percent on
        ' their axes.
        Call UpdateFieldForStaticFields(rmagfields)
        ' currents holds the signed percent now on the board, read through the pole map before
        ' anything is written.
        For cpole = 0 To 2 'record of current field value
            currents(cpole) = Me.FieldPercent(Me.PoleAssignment(cpole)) * Me.FieldDirection(Me.PoleAssignment(cpole))
        Next

        ' Only axes whose target differs from the board are queued; ops counts them.
        Dim ops As Short = 0
        'For now do field operations only for the ones that change.
        If rmagfields(0) <> currents(0) Then
            array(ops, OperAr.axs) = 0
            array(ops, OperAr.opneeded) = 1
            ops += 1
        End If
        If rmagfields(1) <> currents(1) Then
            array(ops, OperAr.axs) = 1
            array(ops, OperAr.opneeded) = 1
            ops += 1
        End If
        If rmagfields(2) <> currents(2) Then
            array(ops, OperAr.axs) = 2
            array(ops, OperAr.opneeded) = 1
            ops += 1
        End If

        ' A sign change is done at zero output. The DAC is cleared first, then the invert bit
        ' flips, and the magnitude is written later in the ordered loop.
        For cpole = 0 To 2
            ' update the bit array if current will be reversing direction
            If Me.FieldDirection(Me.PoleAssignment(cpole)) <> CShort(IIf(rmagfields(cpole) >= 0, eFieldDirection.POS, eFieldDirection.neg)) Then
                ' set the field percent to zero for a changing direction
                Me.FieldPercent(Me.PoleAssignment(cpole)) = 0
                Me.FieldDirection(Me.PoleAssignment(cpole)) = CShort(IIf(rmagfields(cpole) >= 0, eFieldDirection.POS, eFieldDirection.neg))
            End If
        Next

        ' we can avoid unnecessary modulations by only changing 
        ' the largest difference between the current and target (lowest current)
        If (mvarPresent) Then
            ' Axes are written one at a time, in order of the smallest resulting total field. Each
            ' intermediate step therefore stays as low as the pending set allows. The loop ends
            ' when GetLowestMagIdx returns -1.
            Do
                setpole = GetLowestMagIdx(array, currents, rmagfields)
                If setpole >= 0 Then
                    ' Only the magnitude goes to the DAC, because the sign is already in the
                    ' invert bit.
                    Me.FieldPercent(Me.PoleAssignment(array(setpole, OperAr.axs))) = Math.Abs(rmagfields(array(setpole, OperAr.axs)))
                    currents(Me.PoleAssignment(array(setpole, OperAr.axs))) = Math.Abs(rmagfields(array(setpole, OperAr.axs)))
                    array(setpole, OperAr.opneeded) = 0
                End If
            Loop Until setpole < 0
            ' QST is given the gain of the limiting axis so that its field scaling matches this
            ' angle.
            If HQST IsNot Nothing Then
                HQST.QSTHardware.FieldGain = xypart
                HQST.QSTHardware._MaxFieldExt = CSng(Math.Round(MagnetSaturationField(), 3))
            End If
        End If
        ' When the board is absent no register is written, but the angles are still stored.
        mvarXY = XY_Degree + OffsetXYAngle
        mvarXZ = XZ_Degree + OffsetXZAngle
    End Sub

    'Assumes that the array of operations is of opressent 
    Private Function GetLowestMagIdx(ByRef Operations(,) As Short, ByRef Current() As Single, ByRef Target() As Single) As Short
        ' Picks, among the operations still pending, the one whose axis gives the smallest total
        ' field once moved to its target while the other two stay where they are. Returns -1 when
        ' nothing is pending. Rows of the 3x2 table that were never filled keep opneeded at 0, so
        ' they are skipped.
        Dim OpIdx As Short
        Dim OpOff As Short
        Dim lowest As Single = -1
        Dim lowestidx As Short
        For OpIdx = 0 To UBound(Operations)
            If Operations(OpIdx, OperAr.opneeded) > 0 Then
                OpOff = Operations(OpIdx, OperAr.axs)
                ' This is the squared field of one axis in gain units: percent times gain over
                ' 100. Example: a target of 70.71% at gain 100 gives 70.71 squared, about 5000.
                Dim edist As Single = (Target(OpOff) * FieldGain(OpOff) / 100) ^ 2
                ' Mod 3 walks the other two axes in turn. Example: starting from axis 2 it adds
                ' axis 0, then axis 1.
                OpOff = (OpOff + 1) Mod 3
                edist += (Current(OpOff) * FieldGain(OpOff) / 100) ^ 2
                OpOff = (OpOff + 1) Mod 3
                edist += (Current(OpOff) * FieldGain(OpOff) / 100) ^ 2
                ' lowest starts at -1, so the first pending row always wins. On a tie the earlier
                ' row is kept.
                If lowest < 0 Or edist < lowest Then
                    lowest = edist
                    lowestidx = OpIdx
                End If
            End If
        Next
        If lowest >= 0 Then
            GetLowestMagIdx = lowestidx
        Else
            GetLowestMagIdx = -1
        End If
    End Function

    Public Sub GetFieldAngle(ByRef XY_Degree As Single, ByRef XZ_Degree As Single) Implements iSplitIntrf.GetFieldAngle
        XY_Degree = mvarXY
        XZ_Degree = mvarXZ
    End Sub

    'calc the magnitude of the field for a specific angle
    Public Function MaxFieldAngle(ByVal XY_Degree As Single, ByVal XZ_Degree As Single) As Single
        Dim tmp As Single
        MaxFieldAngle = MaxFieldAngleSaturation(XY_Degree, XZ_Degree, tmp)
    End Function

    ''' <summary>
    ''' Finds which axis limits the field at this 3D angle. Each axis term is its gain divided by
    ''' its share of the unit vector. The smallest nonzero term wins, and SaturationPoint is set to
    ''' that axis' saturation value. The return value is that term times SaturationPoint.
    ''' </summary>
    Public Function MaxFieldAngleSaturation(ByVal XY_Degree As Single, ByVal XZ_Degree As Single, ByRef SaturationPoint As Single) As Single
        Dim gain2 As Single

        'this function should change the max field depending on angle from 0 to 360
        'this is to cause the field_max to be the max field that can be generated for a given 3d angle
        'this can be computed if the magnitude had constant gain control
        'currently and a constant 3d angle no errors can come about. need an error routine to
        'make sure the field max does not attempt to set above the max.
        'otherwise the SetField fnc may be causing the XY_degrees to be incorrectly set.
        'originally this was to compute the angle based on the current gains of all three axii
        'this meant the lowest current would determine the max angle for the moment.
        'however since magnet current goes to saturation the effective moment starts to return
        'therefore meaning that even though you have x full current the equivalent moment might not 
        'be larger than any intermediate combination of components.
        'this meant ultimately if the currents were maxed at several angles you could compute a set
        'of vectors and find the largest magnitude so this requires doing a type of table lookup
        'and deciding which magnet is saturation.
        'subsequently a formula is used with the saturation point as a limit:
        'which of the magnets was satured first.  This magnet will be the one in fact cause 
        'the moment to diminish with increased current.
        'however if you set the object max field to this value you will get a saturated condition else.
        'however if you amalgamate the saturation point with the 
        'angle required to generated teh components you have a new angle that meets the criteria of
        'maximum moment

        Dim gainTotal As Single
        Dim gainx As Single
        Dim gainy As Single
        Dim gainz As Single

        gainx = Math.Abs(Math.Cos((XY_Degree) * Math.PI / 180))
        gainy = Math.Abs(Math.Sin((XY_Degree) * Math.PI / 180))
        gainz = Math.Abs(Math.Sin((XZ_Degree) * Math.PI / 180))
        gain2 = Math.Abs(Math.Cos((XZ_Degree) * Math.PI / 180))
        ' A zero share leaves the term at 0, and terms that round to 0 at 5 decimals are skipped,
        ' so an axis with no share never limits. Example: XY 0, XZ 0 gives gainx equal to the X
        ' gain with gainy and gainz at 0, so X alone decides.
        If gainx > 0 Then gainx = FieldGain(XQPS) / gainx * gain2
        If gainy > 0 Then gainy = FieldGain(YQPS) / gainy * gain2
        If gainz > 0 Then gainz = FieldGain(ZQPS) / gainz

        ' Only the X term is capped at its own gain. Example: XY 45, XZ 0, gains 100: gainx 141.4
        ' becomes 100 and gainy stays 141.4, so X wins.
        If gainx > FieldGain(XQPS) Then gainx = FieldGain(XQPS) '0 to 90 degrees for 360
        If Math.Round(gainx, 5) > 0 Then
            gainTotal = gainx
            SaturationPoint = GetMagnetSaturationValue(XQPS)
        End If
        If Math.Round(gainy, 5) > 0 Then
            If gainTotal > 0 Then
                If gainy < gainTotal Then
                    gainTotal = gainy
                    SaturationPoint = GetMagnetSaturationValue(YQPS)
                End If
            Else
                gainTotal = gainy
                SaturationPoint = GetMagnetSaturationValue(YQPS)
            End If
        End If
        If Math.Round(gainz, 5) > 0 Then
            If gainTotal > 0 Then
                If gainz < gainTotal Then
                    gainTotal = gainz
                    SaturationPoint = GetMagnetSaturationValue(ZQPS)
                End If
            Else
                gainTotal = gainz
                SaturationPoint = GetMagnetSaturationValue(ZQPS)
            End If
        End If
        ' SaturationPoint is written only when a term is chosen; otherwise the caller's value
        ' stays.
        MaxFieldAngleSaturation = gainTotal * SaturationPoint
    End Function

    ' Timeconstant
    Public Function GetMagnetTimeConstant(Optional ByVal chan As Short = 0) As Single
        GetMagnetTimeConstant = Single.Parse(MAINEE.EEGetField(EEMAINFLDS.MAGRESP))
    End Function

    Public Function GetMagnetSaturationValue(ByVal chan As Short) As Single
        Select Case chan
            Case 0 : GetMagnetSaturationValue = MAINEE.EEGetField(EEMAINFLDS.MAGSAT1)
            Case 1 : GetMagnetSaturationValue = MAINEE.EEGetField(EEMAINFLDS.MAGSAT2)
            Case 2 : GetMagnetSaturationValue = MAINEE.EEGetField(EEMAINFLDS.MAGSAT3)
            Case Else : GetMagnetSaturationValue = 1
        End Select
    End Function

    ''' <summary>
    ''' Returns the EEPROM gain of a physical channel divided by FieldZoom. Example: a stored 100 at
    ''' zoom 4 gives 25. A channel outside 0..2, or a zero result, gives 1, so callers can divide by
    ''' it.
    ''' </summary>
    Public Function FieldGain(ByVal chan As Short) As Single
        'get the field gain for the above function when current was set
        'split axis with different gains
        Select Case chan
            Case 0 : FieldGain = MAINEE.EEGetField(EEMAINFLDS.HMAGGain1)
            Case 1 : FieldGain = MAINEE.EEGetField(EEMAINFLDS.HMAGGain2)
            Case 2 : FieldGain = MAINEE.EEGetField(EEMAINFLDS.HMAGGain3)
            Case Else : FieldGain = 1 ' avoid division by zero : at worst an overestimation
        End Select
        FieldGain = FieldGain / mvarfieldzoom
        If FieldGain = 0 Then FieldGain = 1 'this does occur sometimes.: category : inconsistant EEPROM settings
    End Function

    '
    ' Set Field Voltage
    '
    Public Sub SetFieldVoltage(ByVal chan As Short, ByVal Volt As Single)
        Call SetFieldOutputType(chan, OutputTypes.outputvolt)
        Me.FieldPercent(chan) = Math.Abs(Volt - MinFieldVoltage) / MaxFieldVoltage * 100
    End Sub

    Public Sub GetFieldOutputType(ByVal chan As Short, ByRef OutputType As Short)
        Dim chanregbit As UInt16
        Select Case chan
            Case 0 : chanregbit = &H1S
            Case 1 : chanregbit = &H4S
            Case 2 : chanregbit = &H10S
            ' A channel outside 0..2 leaves OutputType unchanged.
            Case Else : Exit Sub
        End Select
        OutputType = mvarReg.GetImageBits(RegOutputControl.Addr, chanregbit)
    End Sub

    Public Sub SetFieldOutputType(ByVal chan As Short, ByVal OutputType As Short)
        Dim chanregbit As UInt16
        Select Case chan
            Case 0 : chanregbit = &H1S
            Case 1 : chanregbit = &H4S
            Case 2 : chanregbit = &H10S
            Case Else : Exit Sub
        End Select
        mvarReg.SetRegBits(RegOutputControl.Addr, chanregbit, CUShort(OutputType))
    End Sub

    'This function allows the hardware to read the magnet quasi-state current and resistance
    Public Function HReadADC(ByVal chan As Short) As Single
        ' Selects the physical channel on the monitor mux if needed and returns one ADC sample in
        ' current units. Bits 0..12 hold the count and bit 13 marks a negative reading.
        Dim direction As UInt16
        Dim tempsng As Single
        Dim rval As Single
        If mvarUSBVMONChannel <> chan Then
            Me.USBVMONChannel = chan
        End If
        direction = mvarReg.GetRegBits(RegVMON.Addr, RegVMON.ADC)

        direction = mvarReg.GetRegBits(RegVMON.Addr, RegVMON.ADC)
        Dim neg As UInt16 = direction And RegVMON.ADCNEG
        rval = direction And &H1FFFS
        ' This is volts per count. With the EEPROM defaults of 2.5, -2.5 and 16383 it is 5/16383,
        ' about 0.000305.
        tempsng = (ADCMax - ADCMin) / (ADCSteps)
        ' Positive counts are measured up from 0 and negative ones up from ADCMin. Example with
        ' the defaults and ADCGain 0.5: count 4096 gives 1.25 V and a result of 2.5. With bit 13
        ' set the same count gives -1.25 V and -2.5.
        If neg = 0 Then
            rval = rval * tempsng
        Else
            rval = ADCMin + (rval * tempsng)
        End If
        'The adc gain converts voltage to a current value that is understood by the software
        rval /= ADCGain
        HReadADC = rval
    End Function

    'Serial Number needs to be checked in. We may have multiple QPSSplitter connected to the
    'Computer, so we need to make sure that the USB Driver is working on the correct instance.
    'If we return false, then we should report that a feedback with the search string could not be found. If status =
    'true, then provide feedback with the SN. Also, return the string that contains all the SN we detected.

    Friend Function ScanForDevice(ByVal targetSN As String, ByRef AllSplitters As List(Of String)) As Boolean
        Dim AllInstances() As String = Nothing
        Dim currentinstance As Short
        ScanForDevice = False
        mvarReg.USB.DetectAll(AllInstances, QPSProdID)
        ' Device list entries start at index 1, so UBound 0 means none were found.
        If UBound(AllInstances) = 0 Then 'none discovered
            RaiseEvent UserFeedbackChanged("No compatible USB Devices were found", 0)
            ScanForDevice = False
        ElseIf targetSN <> "" Then 'we must detect a specific SN
            ' A leading SN is stripped, so both SN123 and 123 match.
            If Left(targetSN, 2) = "SN" Then
                targetSN = Right(targetSN, Len(targetSN) - 2)
            End If
            ' Each instance is opened and its EEPROM read. AllSplitters collects every SN read, up
            ' to and including the match.
            For currentinstance = 1 To UBound(AllInstances)
                mvarReg.USB.Initialize(AllInstances(currentinstance), QPSProdID)
                VerifyBus()
                MAINEE.EEReceive()
                If Not (AllSplitters Is Nothing) Then
                    AllSplitters.Add("SN" & MAINEE.EEGetReadField(EEMAINFLDS.SYSSN))
                End If
                ' A match needs a readable EEPROM, board ID FLDCTRL and the system SN. Only then
                ' is the read image copied into the write image.
                If MAINEE.Initialized And _
                    MAINEE.EEGetReadField(EEMAINFLDS.BOARDID) = "FLDCTRL" And _
                    MAINEE.EEGetReadField(EEMAINFLDS.SYSSN) = targetSN Then
                    'We have correct serial number on the board
                    MAINEE.EEImageCopyReadToWrite()
                    ScanForDevice = True
                    Exit For
                End If
            Next currentinstance

            If Not ScanForDevice Then 'NO need to do any hardware operations on unit
                RaiseEvent UserFeedbackChanged("Could not find device with SN=" & targetSN, 0)
                ' With no match, the USB link is reinitialized with an empty name.
                mvarReg.USB.Initialize("", QPSProdID)
            Else
                RaiseEvent UserFeedbackChanged("QPSSPlitter SN" & targetSN & " Detected", 0)
            End If
        ElseIf UBound(AllInstances) > 0 Then 'only the simplest case where there is a unique USB splitter
            ' Without a target SN, only the first instance is tried.
            mvarReg.USB.Initialize(AllInstances(1), QPSProdID)
            VerifyBus()
            MAINEE.EEReceive()
            If MAINEE.Initialized And _
                     MAINEE.EEGetReadField(EEMAINFLDS.BOARDID) = "FLDCTRL" Then
                MAINEE.EEImageCopyReadToWrite()
                ScanForDevice = True
                RaiseEvent UserFeedbackChanged("QPSSplitter Detected", 0)
            Else
                RaiseEvent UserFeedbackChanged("EEPROM CRC is wrong or Board ID", 0)
            End If
        End If

    End Function

    ''' <summary>
    ''' Writes 0xAAAA and then 0x5555 to the test register, so every bit is checked both set and
    ''' clear. A mismatch clears mvarPresent, but a pass never sets it. Nothing happens when USB is
    ''' absent.
    ''' </summary>
    Public Sub VerifyBus()
        If mvarReg.USB.Present Then
            Call mvarReg.SetRegister(RegTestRegister.Addr, &HAAAA)
            Dim readback As UInt16 = mvarReg.GetRegister(RegTestRegister.Addr)
            If readback <> &HAAAA Then
                RaiseEvent UserFeedbackChanged("Bus test failed: 0xAAAA <> 0x" & Hex(readback), 0)
                mvarPresent = False
            Else
                Call mvarReg.SetRegister(RegTestRegister.Addr, &H5555S)
                readback = mvarReg.GetRegister(RegTestRegister.Addr)
                If readback <> &H5555S Then
                    RaiseEvent UserFeedbackChanged("Bus test failed: 0x5555 <> 0x" & Hex(readback), 0)
                    mvarPresent = False
                End If
            End If
        End If
    End Sub

    ''
    '' Initialize object
    ''

    ' 1. get the name of the feedback device that we wish to manipulate.  This gets set to false if it wishes to 
    ' disable the board. 
    ' 2. Get the axis assignment
    ' 3. Set some default values int eh PS board
    ' 4.  Get the Field Zoom
    ' 5. Restore history
    Public Sub Initialize(Optional ByVal disableobj As Boolean = False, Optional ByRef targetSN As String = "")
        Dim errortry As Integer
        Dim Editem As EEPROM
        Dim helper As New Collection
        Dim msg As String
        Try

            ConvertQuasiINItoXML(AppDataPath)

            Call InitEEPROM()

            If (Not disableobj) Then

                'mvarPresent should reflect availability of all boards.
                'Whether splitter is only board present, is determined in a procedure below.

                errortry = MsgBoxResult.Retry
                ' errortry starts as Retry so the scan runs at least once. It repeats until a
                ' board is found or the user cancels.
                Do
                    mvarPresent = ScanForDevice(targetSN, New List(Of String)) 'returns feedback
                    If (Not mvarPresent) Then
                        msg = "Could not locate QPSSplitter. Please check connection."
                        errortry = gUserMsgBox(msg, MsgBoxStyle.RetryCancel Or MsgBoxStyle.SystemModal, "QPSSPlitLib")
                    End If
                Loop Until mvarPresent Or Not (errortry = MsgBoxResult.Retry)
            Else ' disable the object
                mvarPresent = False
                RaiseEvent UserFeedbackChanged("Device was disabled", 0)
            End If
            ' Update the pole assignment from the EEPROM map.
            Try
                ' Field 23 is poleassignmap. Its three digits, each 1..3, give the physical
                ' channel for X, Y and Z and are stored 0-based. Example: 231 maps X to 1, Y to 2
                ' and Z to 0. A parse error keeps whatever entries were already set.
                mvarPoleAssign(0) = Short.Parse(Mid(MAINEE.EEGetField(EEMAINFLDS.poleassignmap), 1, 1)) - 1
                mvarPoleAssign(1) = Short.Parse(Mid(MAINEE.EEGetField(EEMAINFLDS.poleassignmap), 2, 1)) - 1
                mvarPoleAssign(2) = Short.Parse(Mid(MAINEE.EEGetField(EEMAINFLDS.poleassignmap), 3, 1)) - 1
            Catch
            End Try

            If mvarPresent Then
                CorrectMagnetSaturationFields()
            End If

            ' The zoom is loaded straight into the backing field, bypassing the 1..99 check and
            ' the percent rescaling of the property.
            mvarfieldzoom = MAINEE.EEGetField(EEMAINFLDS.eFieldZoom)

            ' Turn off the field outputs
            Me.FieldPercent(XQPS) = 100
            Me.FieldPercent(YQPS) = 0
            Me.FieldPercent(ZQPS) = 0
            Me.FieldDirection(XQPS) = 1
            Me.FieldDirection(YQPS) = 1
            Me.FieldDirection(ZQPS) = 1
            SetFieldOutputType(XQPS, OutputTypes.OutputQST)
            SetFieldOutputType(YQPS, OutputTypes.OutputQST)
            SetFieldOutputType(ZQPS, OutputTypes.OutputQST)
            ' Set Default Settings 
            mvarReg.QSTMaster = 0

            RestoreParameters()

            'Initialize Child Power Supply objects
            PSCol.Clear()
            ' Builds exactly MaxQPSNumber supplies, named Axis X, Y and Z from Chr(88 + index).
            Do While PSCol.Count < MaxQPSNumber
                Dim MountedPS As New clsPowerSupply
                ' Initialize the Power Supply board and attach it to the transmission bus
                With MountedPS

                    Call .HardwareInitialize(PSCol.Count, "Axis " & Chr(88 + PSCol.Count), mvarReg)

                    If .Present Then
                        RaiseEvent UserFeedbackChanged("QPS-1050 at " & .Axis & " detected", 0)
                    Else
                        RaiseEvent UserFeedbackChanged("QPS-1050 at " & .Axis & " not detected", 0)
                    End If
                    PSCol.Add(MountedPS)
                    ' Eliminate duplicates and Initialize the Power Supply Object EEPROM.
                    For Each Editem In EEPROMS
                        If (Editem.ID = MountedPS.psEE.ID) Then
                            EEPROMS.Remove(Editem)
                            Exit For
                        End If
                    Next

                    'Just add a reference to this EEPROM into the collectioon         
                    EEPROMS.Add(MountedPS.psEE)

                End With
            Loop
        Catch exc As Exception
            ExceptionHandler(exc, ErrModID, "Initialize")
        End Try
    End Sub

    ''' <summary>
    ''' VerifyBus leaves 0x5555 in register 2, so a low nibble other than 5 counts as power loss.
    ''' The result is always False when the board is not present.
    ''' </summary>
    Public Function CheckPowerLoss() As Boolean
        If mvarPresent Then
            CheckPowerLoss = mvarReg.GetRegBits(RegTestRegister.Addr, &HFS) <> &H5S
        Else
            CheckPowerLoss = False
        End If
    End Function

    'this function checks what the users sets versus what is determined via the DAC and ADC measurements
    Public Sub CheckMagnetResistance(ByVal channel As Short)
        ' Accepts a measured value between 0.9 and 1.4 times the stored resistance, each bound
        ' rounded to 0.1. Example: a stored 10 gives 9.0 to 14.0. A stored value of 0 or less
        ' skips the check. The measurement repeats only when the user picks Retry; option1 stays 0
        ' when the value is in range, which ends the loop.
        Dim tUsrRes, MagRes As Single
        Dim option1 As Integer
        tUsrRes = Single.Parse(MAINEE.EEGetReadField(EEMAINFLDS.HMAGRES1 + channel))
        If tUsrRes > 0 Then
            Do
                option1 = 0
                MagRes = Me.MagnetResistance(channel, MAGNETRESISTANCEMEASURECURRENT)
                If MagRes < Math.Round(tUsrRes * 0.9, 1) Or MagRes > Math.Round(tUsrRes * 1.4, 1) Then
                    Dim Msg As String = "Magnet Resistance (" & MagRes & ") Out Of Range on " & PSCol(channel).Axis & ". " & _
                          vbCrLf & "Expected range: Min (" & Math.Round(tUsrRes * 0.9, 1) & ") <= Optimal (" & tUsrRes & ") <= Max (" & Math.Round(tUsrRes * 1.4, 1) & "). " & vbCrLf & _
                          "Please verify Magnet Resistance and Cable connection."
                    option1 = gUserMsgBox(Msg, vbAbortRetryIgnore, "QPSSPlitLib")
                End If
            Loop Until option1 <> vbRetry
        End If
    End Sub

    'This function computes the resistance of a magnet
    Public Function MagnetResistance(ByVal channel As Short, Optional ByVal Volt As Single = 0) As Single
        ' Drives a fixed voltage into one physical channel and averages 15 ADC samples. The result
        ' is sample over MagnetVGain over voltage, rounded to 0.1. Any exception returns 0. The
        ' Finally block always restores the master, direction, output type, percent and monitor
        ' channel.
        Dim gainprevious As Short
        Dim gainpole As Single
        Dim previousmaster As Short
        ' save local variables
        Dim previousfieldpercent As Single
        Dim currentoutputtype As Short
        Dim previousvmonmuxchan As Short
        'set temporary working variables

        gainprevious = Me.mvarDirChnl(channel)

        previousmaster = mvarReg.QSTMaster
        Dim LOOPCOUNTER As Short = 15

        Try

            ' measurement variables
            If Volt = 0 Then Volt = MAGNETRESISTANCEMEASURECURRENT
            ' save values
            previousfieldpercent = Me.FieldPercent(channel)
            Call Me.GetFieldOutputType(channel, currentoutputtype)
            previousvmonmuxchan = Me.USBVMONChannel
            ' change to fixed values for resistance measurement
            If (mvarReg.USBQPSChannel = channel) Then
                If (channel = 0) Then mvarReg.USBQPSChannel = 1 Else mvarReg.USBQPSChannel = 0
            End If

            If previousmaster = channel Then mvarReg.QSTMaster = 3

            Me.FieldDirection(channel) = eFieldDirection.POS
            'splitter board only sets the voltage.  The power supply generates the digital signals for the H
            SetFieldVoltage(channel, mvarDirChnl(channel) * Volt * Me.FieldZoom)
            gainpole = Volt 'vin used for resistance computation
            Me.USBVMONChannel = channel

            'needs a longer delay than 10
            Thread.Sleep(100)
            ' If the voltage or MagnetVGain is zero, the average is skipped and the result is 0.
            If gainpole > 0 And PSCol(channel).MagnetVGain > 0 Then          'gain pole was 0 sometimes.
                For i As Short = 1 To LOOPCOUNTER
                    MagnetResistance += HReadADC(channel) / PSCol(channel).MagnetVGain / gainpole
                Next
                MagnetResistance /= LOOPCOUNTER
            End If
            MagnetResistance = Math.Round(Math.Abs(MagnetResistance), 1)
        Catch ex As Exception

            ExceptionHandler(ex, ErrModID, "MagnetResistance")
            MagnetResistance = 0 ' indicate something was wrong
        Finally
            ' restore original master and values
            mvarReg.QSTMaster = previousmaster
            Me.FieldDirection(channel) = gainprevious
            Me.SetFieldOutputType(channel, currentoutputtype)
            Me.FieldPercent(channel) = previousfieldpercent
            Me.USBVMONChannel = previousvmonmuxchan
        End Try


    End Function

    'ID EEPROMS
    Public Sub InitEEPROM()
        ' Items must be added in EEMAINFLDS order because fields are read by enum value. CRCField
        ' points at entry 16, BRDCRC. Each call adds a new MAINEE to EEPROMS.
        Try
            ' add the board values for the main EEPROM
            MAINEE = New EEPROM

            With MAINEE
                .SetInterface(mvarReg)
                .ID = ("Main Board EEPROM")
                .Address = 1 'should come from INI file, but gets overwritten by the LoadModuleConfiguration Function with the ID number steralized
                .CSMask = 0

                .AddressType = 4 'should come from INI file, but gets overwritten by the LoadModuleConfiguration Function with the ID number steralized
                Dim newitem As String
                newitem = "Board ID"
                .AddItem(newitem, "FLDCTRL")
                .AddItem("Board Rev.", "A-A")
                .AddItem("Board SN.", "001")
                .AddItem("ADC Steps", "16383")           'available but not really needed
                .AddItem("Magnet1 Resistance", "0")    'get the basics set up first from the USB code
                .AddItem("Magnet2 Resistance", "0")
                .AddItem("Magnet3 Resistance", "0")
                'now only valid for one axis per instantiation of the EEPROM
                .AddItem("Magnet1 Gain", "100")       'these must change based on the order of items added.
                .AddItem("Magnet2 Gain", "100")
                .AddItem("Magnet3 Gain", "100")
                .AddItem("Field V Max", "10")
                .AddItem("Field V Min", "0")
                'Changed to keep parameter assumptions constant
                .AddItem("ADC Max", "2.5")    'leave this value there needed for startup...
                .AddItem("ADC Min", "-2.5")
                .AddItem("ADC Gain", "0.5")
                .AddItem("Feature Vector", "0")
                .AddItem("CRC", "0")                  'add the crc value.
                .AddItem("Magnet1 Saturation", "5")
                .AddItem("Magnet2 Saturation", "4")
                .AddItem("Magnet3 Saturation", "10")
                .AddItem("Magnet Time Constant", "5")
                .AddItem("System SN", "001")
                .AddItem("Magnet SN", "001")
                .AddItem("Pole Assign Map (TLZ)", "123")
                .AddItem("Startup Field Zoom", "1")
                .AddItem("Magnet1 Offs", "0")
                .AddItem("Magnet2 Offs", "0")
                .AddItem("Magnet3 Offs", "0")
                MAINEE.CRCField = CInt(EEMAINFLDS.BRDCRC)

            End With
            EEPROMS.Add(MAINEE)   'add the mainboard values that will eventually be transferred to the eeprom

            'the power supplies describe their own EEPROMs when the subsystems are loaded

        Catch exc As Exception  'entry error trapper
            ExceptionHandler(exc, ErrModID, "InitEEPROM")
        End Try
    End Sub

    Public Sub UnloadHardware()
        Call SetFieldAngle(0.0, 0.0)
        Me.FieldPercent(XQPS) = 100
        Me.FieldPercent(YQPS) = 0
        Me.FieldPercent(ZQPS) = 0
        Me.FieldDirection(XQPS) = 1
        Me.FieldDirection(YQPS) = 1
        Me.FieldDirection(ZQPS) = 1
        SetFieldOutputType(XQPS, OutputTypes.OutputQST)
        SetFieldOutputType(YQPS, OutputTypes.OutputQST)
        SetFieldOutputType(ZQPS, OutputTypes.OutputQST)
        mvarReg.QSTMaster = 0
    End Sub


    ''' <summary>
    ''' Gain of the axis that limits the stored angle, the same value SetFieldAngleAsynch hands to
    ''' QST as FieldGain. Callers use it to turn fields into amplitudes.
    ''' </summary>
    Public Function MinFieldGainValue() As Single
        Dim tmp As Single
        'Return a multiplier constant - Field Gain : based on oe
        MinFieldGainValue = MaxFieldAngleSaturation(mvarXY, mvarXZ, tmp) / tmp
    End Function

    Public Sub RestoreParameters()
        Try
            Dim firnam As String = AppDataPath & "\" & ConfigFile & ".xml"
            If File.Exists(firnam) AndAlso FileLen(firnam) > 0 Then
                mvarStaticFieldOverridesAngle = CBool(GetXMLItem(firnam, "Hardware", "StaticOverridesAngle", 0S, True))
            End If
            ReadCalibrationFile("")
        Catch ex As Exception
            ExceptionHandler(ex, "RestoreParameters", ErrModID)
        End Try
    End Sub

    Public Sub StoreParameters()
        SetXMLitem(AppDataPath & "\" & ConfigFile & ".xml", "Hardware", "StaticOverridesAngle", Math.Abs(CShort(StaticFieldOverridesAngle)))
    End Sub


    'gets the current field output on each pole in ELaboratory units ELu : usually Oersteds
    Public Sub RememberFieldOutput(ByVal inpAmp As Single, ByRef currentOutput() As Single)
        ' Gives the signed output per physical channel. In local mode it is 10 times the percent
        ' fraction; otherwise it is the amplitude times the fraction. Example: 50% in the negative
        ' direction with amplitude 200 gives -100. ReDim replaces the caller's array.
        If Me.UseLocalFieldOutput Then
            inpAmp = LocalInputFieldValOe / MinFieldGainValue()
        End If
        ReDim currentOutput(2)
        For cpole As Short = 0 To 2
            currentOutput(cpole) = Me.FieldPercent(cpole) * Me.FieldDirection(cpole)
            If Me.UseLocalFieldOutput Then
                currentOutput(cpole) = 10 * (currentOutput(cpole) / 100)
            Else
                currentOutput(cpole) = (inpAmp * (currentOutput(cpole) / 100))
            End If
        Next
    End Sub

    ' From output in ELaboratory units ELu~Oe : usually Oersteds a given amount to output after an operation
    'the return value is the time required to stabilise the field
    Public Function MagnetSettlingDelayuS(ByVal newAmp As Single, ByVal fromAmp() As Single) As Single
        ' Returns 1000 times the longest estimate over the channels that move by more than
        ' 0.00001, or 0 when none move. fromAmp must be a snapshot from RememberFieldOutput taken
        ' before the change.
        Dim newCurrentOutput() As Single = Nothing
        RememberFieldOutput(newAmp, newCurrentOutput)
        For cpole As Short = 0 To 2
            If Math.Round(Math.Abs(newCurrentOutput(cpole) - fromAmp(cpole)), 5) > 0 Then
                Dim tDelayS As Single = EstimateMagnetSettlingDelay(fromAmp(cpole), newCurrentOutput(cpole))
                If tDelayS * 1000 > MagnetSettlingDelayuS Then
                    MagnetSettlingDelayuS = 1000 * tDelayS
                End If
            End If
        Next
    End Function

    ' Lookup tables for magnet settling
    Dim MagnetSettlingRanges(,) As Double
    Dim MagnetSettlingSlopeMatrix(,) As Double
    Dim MagnetSettlingOffsMatrix(,) As Double

    'from RowData = ToCurrent ColumnData=CurrentDiff
    Private Function ApproximateFromLUT(ByVal RowVal As Double, ByVal ColVal As Double) As Double
        ' Rows are chosen by target amplitude and columns by the change, which is negative when
        ' the field falls. Inside a cell the delay is slope*change + offset, and between rows it
        ' is blended linearly. Row bounds sit in MagnetSettlingRanges(k, 0) from k = 1 and column
        ' bounds in (0, k) from k = 2, one step ahead of the slope and offset rows.
        Try
            Dim RowIdx As Integer
            Dim ColIdx As Integer
            Dim RowWght As Double
            Dim RowVAlF As Double
            Dim RowVAlT As Double
            Dim cIdx As Integer
            For cIdx = 1 To UBound(MagnetSettlingRanges) - 1
                If RowVal < MagnetSettlingRanges(cIdx, 0) Then
                    Exit For
                End If
            Next
            ' Example: with row bounds 0, 1 and 2 at k = 1..3 and RowVal 1.5, the loop stops at k
            ' = 3. RowIdx is then 1 and RowWght is (1.5 - 1)/(2 - 1) = 0.5, which gives half of
            ' slope row 1 and half of row 2.
            RowIdx = cIdx - 1 - 1
            For cIdx = 2 To UBound(MagnetSettlingRanges, 2) - 1
                If ColVal < MagnetSettlingRanges(0, cIdx) Then
                    Exit For
                End If
            Next
            ColIdx = cIdx - 1 - 1
            RowVAlF = MagnetSettlingSlopeMatrix(RowIdx, ColIdx) * ColVal + MagnetSettlingOffsMatrix(RowIdx, ColIdx)
            ' The last slope row has no next row to blend with.
            If RowIdx = UBound(MagnetSettlingSlopeMatrix) Then
                ApproximateFromLUT = RowVAlF
            Else
                RowWght = (RowVal - MagnetSettlingRanges(RowIdx + 1, 0)) / (MagnetSettlingRanges(RowIdx + 2, 0) - MagnetSettlingRanges(RowIdx + 1, 0))
                RowVAlT = (MagnetSettlingSlopeMatrix(RowIdx + 1, ColIdx) * ColVal + MagnetSettlingOffsMatrix(RowIdx + 1, ColIdx))
                ApproximateFromLUT = (1 - RowWght) * RowVAlF + RowWght * RowVAlT
            End If
        Catch ex As Exception
            ' Any exception gives 0, which EstimateMagnetSettlingDelay raises to the magnet time
            ' constant.
            ExceptionHandler(ex, ErrModID, "ApproximateFromLUT")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The change is passed as positive when the magnitude grows and negative when it shrinks, so
    ''' the table can hold different rise and fall times. The result is never below the Magnet Time
    ''' Constant field, which is shared by all channels.
    ''' </summary>
    Private Function EstimateMagnetSettlingDelay(ByVal fromAmp As Single, ByVal toAmp As Single) As Single
        If Math.Abs(fromAmp) <= Math.Abs(toAmp) Then
            EstimateMagnetSettlingDelay = ApproximateFromLUT(Math.Abs(toAmp), Math.Abs((toAmp - fromAmp)))
        Else
            EstimateMagnetSettlingDelay = ApproximateFromLUT(Math.Abs(toAmp), -Math.Abs((toAmp - fromAmp)))
        End If
        If EstimateMagnetSettlingDelay < Me.GetMagnetTimeConstant(0) Then
            EstimateMagnetSettlingDelay = Me.GetMagnetTimeConstant(0)
        End If
    End Function

    Private Sub CalEvents_CalibrateFieldInitiate() Handles CalEvents.CalibrateFieldInitiate
        ' Under On Error Resume Next the raised error only sets Err; it is not thrown to the
        ' caller.
        On Error Resume Next
        Err.Raise(1001, "QPS Splitter", "Quad-pole magnet calibration must be done from QPSSplitter software")
    End Sub

#End Region

#Region "..."
    Private Sub QST2001Events_SetFieldInitiate(ByVal chan As Short, ByRef Fromfield As Single, ByRef toField As Single, ByRef delayuS As Single) Handles QST2001Events.SetFieldInitiate
        Dim fastGain As Single
        Dim ReserveCurrentOutput() As Single = Nothing

        ' Converts both fields to amplitudes with the limiting gain and returns the settling delay
        ' through delayuS.
        fastGain = Me.MinFieldGainValue()
        Me.RememberFieldOutput(Fromfield / fastGain, ReserveCurrentOutput)
        delayuS = Me.MagnetSettlingDelayuS(toField / fastGain, ReserveCurrentOutput)
    End Sub

    Private Sub QST2001Events_VerifyMagnetResistanceInitiate(ByRef MagResTooLowMult As Single, _
                                                                ByRef MagResTooHighMult As Single, _
                                                                ByRef MagResOk As Boolean, _
                                                                ByRef StopMagResChecking As Boolean, _
                                                                ByRef MagResError As String) Handles QST2001Events.VerifyMagnetResistanceInitiate
        Dim chan As Short
        Dim HMagRes, HTestVal As Single

        ' Starts as OK and always tells the caller to stop further checking. Supplies that are
        ' absent or have no stored resistance are skipped. The first out-of-range channel sets the
        ' error and ends the loop.
        MagResOk = True
        StopMagResChecking = True

        For chan = 0 To PSCol.Count - 1
            HMagRes = Single.Parse(MAINEE.EEGetReadField(EEMAINFLDS.HMAGRES1 + PSCol(chan).Channel))
            'bypass magnet resistance checking if it can not be found : subsequent calls will determine feedback message
            If (PSCol(chan).Present And HMagRes > 0) Then
                HTestVal = MagnetResistance(PSCol(chan).Channel, MAGNETRESISTANCEMEASURECURRENT)
                If HTestVal < HMagRes * MagResTooLowMult _
                        Or HTestVal > HMagRes * MagResTooHighMult Then
                    MagResOk = False
                    MagResError = PSCol(chan).Axis & " Magnet Resistance Out Of Range. Min " & Math.Round(HMagRes * MagResTooLowMult, 1) & " > " & HTestVal & " <" & Math.Round(HMagRes * MagResTooHighMult, 1)
                    Exit For
                End If
            End If
        Next
    End Sub
#End Region

    Public Function GetField() As Single
        GetField = CSng(0)
        If Not (Me.UseLocalFieldOutput) Then
            If Not (HQST Is Nothing) Then GetField = HQST.QSTHardware.GetField(0)
        Else
            GetField = LocalInputFieldValOe

        End If
    End Function

    Public Sub SetField(ByVal fieldval As Single) Implements iSplitIntrf.SetField
        Dim ReserveCurrentOutput() As Single = Nothing
        Dim fastGain As Single
        Dim StabilizationDDelay As Single
        ' The snapshot is taken before the field moves so the settling estimate has a starting
        ' point. In QST mode QST sets the field. In local mode the angle is reapplied with the new
        ' value, and this call waits for settling.
        fastGain = Me.MinFieldGainValue() 'fast measure of field gain
        Dim fromFieldAmp As Single = GetField()
        Call Me.RememberFieldOutput(fromFieldAmp / fastGain, ReserveCurrentOutput)
        If Not (Me.UseLocalFieldOutput) Then
            Dim toXYAngle, toXZAngle As Single
            Me.GetFieldAngle(toXYAngle, toXZAngle)
            If Not (HQST Is Nothing) Then
                Me.setQuasiFieldOffs(toXYAngle)
                HQST.QSTHardware.SetField(0, fieldval)
            End If
        Else
            LocalInputFieldValOe = fieldval
            ResetFieldAngle()
            StabilizationDDelay = Me.MagnetSettlingDelayuS(fieldval / Me.MinFieldGainValue(), ReserveCurrentOutput)
            GTimer.Wait(StabilizationDDelay / 1000)
        End If
    End Sub

    Public Function MaximumFieldMagnitude() As Single Implements iSplitIntrf.MaximumFieldMagnitude
        MaximumFieldMagnitude = 0
        ' FieldGain returns 1 for a zero EEPROM gain, so a gain of 1 or less is treated as no
        ' magnet on that channel. The result is the length of the vector made of the three
        ' single-axis maxima.
        If FieldGain(0) > 1 Then MaximumFieldMagnitude += MaxFieldAngle(0, 0) ^ 2
        If FieldGain(1) > 1 Then MaximumFieldMagnitude += MaxFieldAngle(90, 0) ^ 2
        If FieldGain(2) > 1 Then MaximumFieldMagnitude += MaxFieldAngle(0, 90) ^ 2
        MaximumFieldMagnitude = MaximumFieldMagnitude ^ 0.5
    End Function

    'This function determines the time required to stabilise flux and also sets the angle
    Public Sub SetFieldAngle(ByVal xy As Single, ByVal xz As Single) Implements iSplitIntrf.SetFieldAngle
        ' A snapshot is taken before the angle changes. The axes are then written, the QST field
        ' is restored without its own delay, and this method waits once for the longest settling
        ' time.
        Dim ReserveCurrentOutput() As Single = Nothing
        Dim StabilizationDDelay As Single
        Dim currentfield As Single
        currentfield = GetField()
        Call Me.RememberFieldOutput(currentfield / Me.MinFieldGainValue(), ReserveCurrentOutput)
        Call Me.SetFieldAngleAsynch(xy, xz)
        If Not (Me.UseLocalFieldOutput) Then
            If Not (HQST Is Nothing) Then
                Me.setQuasiFieldOffs(xy)
                HQST.QSTHardware.SetFieldNoDelay(0, currentfield)
            End If
        End If
        StabilizationDDelay = Me.MagnetSettlingDelayuS((currentfield / Me.MinFieldGainValue()), ReserveCurrentOutput)
        GTimer.Wait(StabilizationDDelay / 1000)
    End Sub

    Public Sub SetOffsetAngle(ByVal xy As Single, ByVal xz As Single)
        OffsetXYAngle = xy
        OffsetXZAngle = xz
    End Sub

    Public Sub GetOffsetAngle(ByRef xy As Single, ByRef xz As Single)
        xy = OffsetXYAngle
        xz = OffsetXZAngle
    End Sub

#Region "..."

    Public Sub SetFieldandAngle(ByVal fieldval As Single, ByVal xy As Single, ByVal xz As Single) Implements iSplitIntrf.SetFieldandAngle
        Dim ReserveCurrentOutput() As Single = Nothing
        Dim StabilizationDDelay As Single
        Dim fromFieldAmp As Single
        If Not (Me.UseLocalFieldOutput) Then
            If Not (HQST Is Nothing) Then
                fromFieldAmp = HQST.QSTHardware.GetField(0)
            Else
                fromFieldAmp = 0
            End If
        Else
            fromFieldAmp = LocalInputFieldValOe
        End If

        ' When the field is lowered, the amplitude is set before the axis split. When it is raised
        ' in QST mode, the split comes first and the amplitude after. In local mode
        ' LocalInputFieldValOe is always stored before SetFieldAngleAsynch, which reads it.
        Call Me.RememberFieldOutput(fromFieldAmp / Me.MinFieldGainValue(), ReserveCurrentOutput)
        If Math.Abs(fieldval) < Math.Abs(fromFieldAmp) Then
            If Not (Me.UseLocalFieldOutput) Then
                If Not (HQST Is Nothing) Then
                    Me.setQuasiFieldOffs(xy)
                    HQST.QSTHardware.SetField(0, fieldval)
                End If
            Else
                LocalInputFieldValOe = fieldval 'Set field itself
            End If
            Me.SetFieldAngleAsynch(xy, xz)
        ElseIf Not (Me.UseLocalFieldOutput) Then
            Me.SetFieldAngleAsynch(xy, xz)
            If Not (HQST Is Nothing) Then
                Me.setQuasiFieldOffs(xy)
                HQST.QSTHardware.SetField(0, fieldval)
            End If
        Else
            LocalInputFieldValOe = fieldval 'Set field itself
            Me.SetFieldAngleAsynch(xy, xz)
        End If
        StabilizationDDelay = Me.MagnetSettlingDelayuS(fieldval / Me.MinFieldGainValue(), ReserveCurrentOutput)
        GTimer.Wait(StabilizationDDelay / 1000)
    End Sub

#End Region

    ''' <summary>
    ''' Angles are matched exactly. 0, 180 and 360 use MAGOFFS1; 90 and 270 use MAGOFFS2. Any other
    ''' angle, including a negative one, writes 0.
    ''' </summary>
    Private Sub setQuasiFieldOffs(ByVal angle As Single)
        Select Case angle
            Case 0, 180, 360
                HQST.QSTHardware.MainEE.EEImg.Value(9, 1) = Me.MAINEE.EEGetField(EEMAINFLDS.MAGOFFS1)
            Case 90, 270
                HQST.QSTHardware.MainEE.EEImg.Value(9, 1) = Me.MAINEE.EEGetField(EEMAINFLDS.MAGOFFS2)
            Case Else
                HQST.QSTHardware.MainEE.EEImg.Value(9, 1) = 0
        End Select
    End Sub

    Private Sub ConvertQuasiINItoXML(ByVal lAppDataPath As String)
        Dim inifile As String
        Dim xmlfile As String
        inifile = lAppDataPath & "\" & ConfigFile & ".ini"
        xmlfile = lAppDataPath & "\" & ConfigFile & ".xml"
        ' Converts only when no XML file exists yet, and deletes the INI only after a successful
        ' conversion.
        If (File.Exists(inifile) And Not (File.Exists(xmlfile))) Then
            If ISIServdotNet.INI2XML.Convert(inifile, xmlfile) Then
                File.Delete(inifile)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Smallest saturation field over the three physical channels for the stored angles. Each term
    ''' is the channel's saturation times its gain, divided by its angle share. The share is floored
    ''' at 0.0001, so a zero share gives a term 10000 times larger instead of a division by zero.
    ''' Example: XY 0, XZ 0 leaves channel 0's saturation times gain as the minimum.
    ''' </summary>
    Public Function MagnetSaturationField() As Double
        Dim IntXY, IntXY2, IntXZ As Double
        IntXY = Math.Max(1 / 10000, Math.Abs(Math.Cos(mvarXY / 180 * Math.PI)))
        IntXY2 = Math.Max(1 / 10000, Math.Abs(Math.Sin(mvarXY / 180 * Math.PI)))
        IntXZ = Math.Max(1 / 10000, Math.Abs(Math.Sin(mvarXZ / 180 * Math.PI)))
        Return Math.Min(GetMagnetSaturationValue(0) / IntXY * FieldGain(0), _
               Math.Min((GetMagnetSaturationValue(1) / IntXY2) * FieldGain(1), _
                (GetMagnetSaturationValue(2) / IntXZ) * FieldGain(2)))
    End Function

    Private Sub CorrectMagnetSaturationFields()
        Dim saveithecorrectedvalues As Boolean = False
        ' Only a stored 10 on channels 0 and 1 is changed; channel 2 is left as is. Any change is
        ' written to the board with EESend and reported once.
        If (MAINEE.EEGetField(EEMAINFLDS.MAGSAT1) = 10) Then
            MAINEE.EESetField(EEMAINFLDS.MAGSAT1, "7")
            saveithecorrectedvalues = True
        End If

        If (MAINEE.EEGetField(EEMAINFLDS.MAGSAT2) = 10) Then
            If (MAINEE.EEGetField(EEMAINFLDS.HMAGGain2) < 325) Then
                MAINEE.EESetField(EEMAINFLDS.MAGSAT2, "5")
            Else
                MAINEE.EESetField(EEMAINFLDS.MAGSAT2, "7")
            End If
            saveithecorrectedvalues = True
        End If
        If (saveithecorrectedvalues) Then
            MAINEE.EESend()
            gUserMsgBox("MagnetSaturation Field Values were updated", MsgBoxStyle.OkOnly, "QPSSPlitLib")
        End If
    End Sub

#Region "Implement. Interface"

    ReadOnly Property ChannelsPerAxis() As Short Implements iSplitIntrf.ChannelsPerAxis
        Get
            Return 1
        End Get
    End Property

    Property AbortOpr() As Boolean Implements iSplitIntrf.AbortOpr
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ReadOnly Property Features() As iSplitIntrf.FeatureBits Implements iSplitIntrf.Features
        Get
            Return iSplitIntrf.FeatureBits.OnBoardADC
        End Get
    End Property

    ReadOnly Property ID() As String Implements iSplitIntrf.ID
        Get
            Return ("QPSSplitter")
        End Get
    End Property

    Function SubChannelToMasterChannel(ByVal axisChan As Short, ByVal subChan As Short) As Short Implements iSplitIntrf.SubChannelToMasterChannel
        ' With one channel per axis, the master channel is axisChan + subChan.
        Return CShort(axisChan * ChannelsPerAxis + subChan)
    End Function

    Function GetCustom(ByVal id As String, ByVal param As Object) As Object Implements iSplitIntrf.GetCustom
        Return Nothing
    End Function

    Sub SetCustom(ByVal id As String, ByVal param As Object, ByVal val As Object) Implements iSplitIntrf.SetCustom

    End Sub

#End Region

End Class
