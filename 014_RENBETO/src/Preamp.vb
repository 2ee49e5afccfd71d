' Drives a preamp by writing register bit fields through pIO. Its properties turn physical
' settings (write current, read bias, FHD voltages, gain) into register codes, clamp and quantize
' them, cache the quantized value, and then write the code. Initialize2 picks the tester
' configuration, zener or G3. That choice sets the IO extension, the test lists, the rail voltages
' and the Barg3writerboard flag, which the setters, PowerUp and PowerDown later branch on. PowerUp
' replays the cached settings between IdleMode(-1) and IdleMode(0). Host events arrive by name
' through PreampControlEvent or PreampControlEventNET, and stress values are registered, validated
' and swapped through RunStress.
Option Strict Off
Option Explicit On
Imports PreampBaseNET

Public Class Preamp
    Inherits clsPreampBase

#Region "Variables"
    ''' <summary>
    ''' Filled by the "Head List" events, one Boolean per head; the array is re-dimensioned to the
    ''' incoming row count each time.
    ''' </summary>
    Public HdList() As Boolean                      '20 Mar. 2009
    Public PrHSATempl As clsPrTemplate              '27 Aug, 2009
    Public PrG3IO As clsG3IO
    ''' <summary>
    ''' Holds the quantized voltage last written, not a value read back from the register.
    ''' </summary>
    Private mvarWriteFHDV As Single                      '20 Jun 2016
    Private mvarReadFHDV As Single                      '20 Jun 2016

    ''' <summary>
    ''' Each gain value's position in this list (0 to 3) is the 2-bit code written to register 20.
    ''' Only the zener branch of Initialize2 fills it.
    ''' </summary>
    Private PreampRDXRDYArr As New List(Of Single)      '22 May 2013

    ''' <summary>
    ''' When True, G3 head changes skip the IdleMode bracket in HeadSelect.
    ''' </summary>
    Private IdleHeadSelectOFF As Boolean                '22 Feb. 2009

    ''' <summary>
    ''' Set by "GNDNODES" and cleared by "UNGNDNODES"; while True, IdleMode writes 0 whatever
    ''' argument it gets.
    ''' </summary>
    Private IdleModeForced As Boolean                   '28 May 2003
    Private WriterBoard As Boolean                      '16 Feb 2016 - New board with single write current (No HSA Required)
    ''' <summary>
    ''' Set True only in the G3 branch of Initialize2. WriteCurrent, PowerUp, PowerDown and
    ''' ModuleInterfaceClass branch on it.
    ''' </summary>
    Private Barg3writerboard As Boolean                 '26 Jan, 2016. New independent Regs G3 board.
    ''' <summary>
    ''' Last code written to mask 7 of register 17 by SelectUP/SelectDOWN; PowerUp writes it again
    ''' on G3.
    ''' </summary>
    Private UPSELECT As Short                           '26 Jan, 2016
    Public DAC8userval As Single
    Public DAC13userval As Single
#End Region


#Region "Name- Value properties"
#Region "Pkg-Wide and Private Variables"
    ''' <summary>
    ''' One entry per ExtEventNames value, four in all, filled in New and registered by
    ''' RegisterMyStressEvents.
    ''' </summary>
    Private ExternalEventNames(ExtEventNames.eenDAC13) As ExternalEvent
    ''' <summary>
    ''' Indexed by board; PowerUp and PowerDown use PrG3IO.BoardSelect on G3 and index 0 otherwise,
    ''' so six slots cover the Mod 6 board numbers.
    ''' </summary>
    Private PoweredUP(5) As Boolean                                                         '24 Sep 2008
    Private ACBiasIndependentFromBHVBias As Boolean                                         '15 June 2005
    Private mvarSoftBiasEnab As Short
    Private QSTSupportsABHVOffsetOverride As Boolean
#End Region
#Region "Name Property"
    ''' <summary>
    ''' Returns a non-empty class name only when the G3 writer board is in use.
    ''' </summary>
    Public Overrides ReadOnly Property ModuleInterfaceClass() As String
        Get
            If Barg3writerboard Then
                Return "renbeto.application"
            Else
                Return ""
            End If
        End Get
    End Property
#End Region

    Public ReadOnly Property FHDVMin() As Single
        Get
            FHDVMin = 0
        End Get
    End Property

    Public ReadOnly Property FHDVMax() As Single
        Get
            FHDVMax = 4.5
        End Get
    End Property

    ''' <summary>
    ''' Voltage step per register code. It is the smaller step only when ID begins with the prefix
    ''' tested, since InStr must return 1.
    ''' </summary>
    Public ReadOnly Property FHDVInc() As Single
        Get
            If InStr(Me.ID, "TISR1984C") = 1 Then
                FHDVInc = 0.0354
            Else
                FHDVInc = 0.0714
            End If
        End Get
    End Property

    ''' <summary>
    ''' Example with the 0.0714 step: 1.0 V gives 1.0/0.0714 = 14.005, which CShort rounds to 14, so
    ''' 0.9996 is cached and 14 is written. A value of 0 or below writes code 0. The 4.5 V maximum
    ''' gives code 63, or 127 with the 0.0354 step, and both fit the 7-bit field.
    ''' </summary>
    Public Property WriteFHDV() As Single
        Get
            WriteFHDV = mvarWriteFHDV

        End Get
        Set(ByVal Value As Single)
            Dim RegVal As Short
            RegVal = CShort((Value - FHDVMin) / FHDVInc)
            If Value > 0.0! Then
                mvarWriteFHDV = CSng(RegVal * FHDVInc + FHDVMin)
            Else
                mvarWriteFHDV = 0
                RegVal = 0
            End If
            ' The mask 2^7-1 = 127 selects the low seven bits of register 29.
            Me.pIO.SetRegBits(29, CShort(2 ^ 7 - 1), RegVal)
        End Set
    End Property

    ''' <summary>
    ''' Same quantization as WriteFHDV, applied to the low seven bits of register 28.
    ''' </summary>
    Public Property ReadFHDV() As Single
        Get
            ReadFHDV = mvarReadFHDV

        End Get
        Set(ByVal Value As Single)
            Dim RegVal As Short
            RegVal = CShort((Value - FHDVMin) / FHDVInc)
            If Value > 0.0! Then
                mvarReadFHDV = CSng((RegVal * FHDVInc) + FHDVMin)
            Else
                mvarReadFHDV = 0
                RegVal = 0
            End If
            Me.pIO.SetRegBits(28, CShort(2 ^ 7 - 1), RegVal)
        End Set
    End Property

    Public Overrides Property PreampRdxRdyGain() As Single
        Get
            PreampRdxRdyGain = mvarPreampRdxRdyGain
        End Get
        Set(ByVal value As Single)
            ' The gain is written as its index in PreampRDXRDYArr. With the list 85, 125, 175,
            ' 240, a gain of 175 writes 2 into mask 3 of register 20.
            Me.pIO.SetRegBits(20, 3, PreampRDXRDYArr.IndexOf(value))
            mvarPreampRdxRdyGain = value
        End Set
    End Property


    ''' <summary>
    ''' On zener the whole head number goes to mask 7 of register 17. Otherwise only its parity goes
    ''' to PrG3IO, and only when it changes: heads 3 and 5 both map to 1, so a switch from 3 to 5
    ''' writes nothing.
    ''' </summary>
    Public Overrides Property HeadSelect() As Short
        Get
            HeadSelect = mvarHeadSelect
        End Get
        Set(ByVal Value As Short)
            mvarHeadSelect = Value  '8 April 2013

            If Main.Hdw.TesterConfig = activeDut.DUTzener Then
                ' BiasEnable is raised only for the duration of the register write and dropped
                ' right after.
                Main.Hdw.BiasEnable = 1
                Me.pIO.SetRegBits(17, 7, Value)
                Main.Hdw.BiasEnable = 0
            Else
                If Me.PrG3IO.HeadSelect() <> Value Mod 2 Then                      '26 May 2016
                    ' The head switch is wrapped in IdleMode(-1) and IdleMode(False) unless
                    ' IdleHeadSelectOFF is set.
                    If IdleHeadSelectOFF = 0 Then IdleMode(-1)
                    Me.PrG3IO.HeadSelect = Value Mod 2
                    If IdleHeadSelectOFF = 0 Then IdleMode(False)
                End If
            End If
        End Set
    End Property

    Public Overrides Property ReadBias() As Double
        Get
            ReadBias = mvarReadBias

        End Get
        Set(ByVal Value As Double)
            Dim ShiftedVA As Short

            If Main.Hdw.TesterConfig = activeDut.DUTzener Then
                Main.Hdw.BiasEnable = 1
            End If
            ' With the defaults from New, 2.0 gives (2.0-0.45)/0.145 = 10.69, which rounds to 11,
            ' so 0.45+11*0.145 = 2.045 is cached. Negative codes are clamped to 0.
            ShiftedVA = CShort((Value - ReadBiasMin) / ReadBiasRes)
            If ShiftedVA < 0 Then
                ShiftedVA = 0
            End If
            mvarReadBias = ShiftedVA * ReadBiasRes + ReadBiasMin
            'NOTE: for TISR8A and TISR1984, the bit 0 of the Read bias is not linear: from 0 to 3, 4 to 7, etc
            'This bit disappeared in the TISR10
            If (InStr(Me.ID, "TISR1984C")) Then
                ' For the prefix tested, bit 0 of the code goes to mask 16 of register 21, and
                ' bits 1 to 5 are shifted down once. Code 11 writes 1 there, and (11 And 62)/2 = 5
                ' remains.
                Me.pIO.SetRegBits(21, 16, ShiftedVA And 1)
                'Right shift by 1 bit
                ShiftedVA = (ShiftedVA And 62) / CDbl(2)
            End If
            ' The mask (2^8-1)-(2^3-1) = 248 selects bits 3 to 7 of register 17, which leaves the
            ' head bits 0 to 2 untouched.
            Me.pIO.SetRegBits(17, CShort((2 ^ 8 - 1) - (2 ^ 3 - 1)), ShiftedVA)
            If Main.Hdw.TesterConfig = activeDut.DUTzener Then
                Main.Hdw.BiasEnable = 0
            End If

        End Set
    End Property

    Public Overrides Property WriteCurrent() As Double
        Get
            WriteCurrent = mvarWriteCurrent
        End Get
        Set(ByVal Value As Double)
            Dim RegVal As Short
            Dim I As Short
            Dim OSCRange As Short = 240         '26 Jan 2016
            Dim OSCWidth As Short = 240         '26 Jan 2016
            Dim OSCAmp As Short = 1             '26 Jan 2016
            Dim rate As Short = 0               '26 Jan 2016

            ' With the defaults, 30 gives (30-8.3)/3.85 = 5.64, which rounds to 6, so 31.4 is
            ' cached. The maximum 66.05 gives exactly 15.
            RegVal = CShort((Value - WriteCurrentMin) / WriteCurrentRes)
            If RegVal < 0 Then RegVal = 0

            mvarWriteCurrent = RegVal * WriteCurrentRes + WriteCurrentMin

            ' This path runs without the G3 board or without a range table: register 19 is set to
            ' 255 (except on zener), and the code goes to mask 31 of register 18.
            If Barg3writerboard = False Or Main.WriteCurrentControl Is Nothing Then
                If Main.Hdw.TesterConfig <> activeDut.DUTzener Then
                    'DC Oscillation is enabled hardcoded.
                    Me.pIO.SetRegister(19, 255)
                End If
                Me.pIO.SetRegBits(18, 31, RegVal)
            Else ' this portion is supporting DC and AC oscillator on G3 writer board
                ' The first table entry whose eFrom..eto contains the requested, unquantized Value
                ' supplies the oscillator fields. If no entry matches, the defaults 240/240/1/0
                ' are written.
                For I = 0 To Main.WriteCurrentControl.Count - 1
                    If Main.WriteCurrentControl(I).eFrom <= Value And Main.WriteCurrentControl(I).eto >= Value Then
                        ' Range and width are shifted into the upper nibble, and the rate flag
                        ' into bit 7 of register 18.
                        OSCRange = (Main.WriteCurrentControl(I).eOSCRange << 4) '1st 4 bit
                        OSCWidth = (Main.WriteCurrentControl(I).eOSCWidth << 4)
                        OSCAmp = Main.WriteCurrentControl(I).eOSCAmp
                        rate = IIf(Main.WriteCurrentControl(I).eScalePowerwithRate, 1, 0) << 7
                        Exit For
                    End If
                Next
                Me.pIO.SetRegBits(19, 255, OSCWidth Or OSCAmp)
                Me.pIO.SetRegBits(18, 255, OSCRange Or rate Or RegVal)
            End If

        End Set
    End Property

    Public Overrides Sub SetSoftwareBECtrl(ByVal data As Short)
        ' None of the cases acts; the method only records data.
        Select Case data
            Case 1 'BE 
            Case 2
            Case Else
        End Select
        mvarSoftBiasEnab = data
    End Sub
#End Region

    Public Sub ClearFaultRegister()
        'Clear the fault register
        'Set and clear bit 3
        Me.pIO.SetRegBits(24, 8, 1)
        ' Bit 3 of register 24 is set and then cleared, in that order, to pulse the fault clear.
        Me.pIO.SetRegBits(24, 8, 0)
    End Sub
    Public Overrides Sub PreampABHV(ByVal mode As Boolean)
        ' On G3 the two low bits of register 31 are always cleared, and mvarPreampABHV is left
        ' unchanged.
        If Main.Hdw.TesterConfig = activeDut.DUTG3 Then
            Me.pIO.SetRegBits(31, 3, 0)
        Else
            If mode = True Then
                mvarPreampABHV = True
                Me.pIO.SetRegBits(31, 3, 2)
            Else
                Me.pIO.SetRegBits(31, 3, 0)
                mvarPreampABHV = False
            End If
        End If
    End Sub
    Public Sub IdleMode(ByRef mode As Short)
        ' A nonzero mode or a forced idle writes 0 to mask 2 of register 23; anything else writes
        ' 1. Callers pass -1 to enter and 0 to leave.
        If mode Or IdleModeForced Then
            pIO.SetRegBits(23, 2, 0)
        Else
            Me.pIO.SetRegBits(23, 2, 1)
        End If
    End Sub

    Public Overrides Sub PowerDown() '04 Aug, 2009
        ' On G3 the independent register is released before all registers from 16 to 33 are
        ' zeroed.
        If Barg3writerboard Then
            PrG3IO.IndependentRegister = -1
        End If
        Me.IdleMode(-1)
        Me.pIO.SetRegBits(23, 1, 0)

        For I As Short = 16 To 31
            Me.pIO.SetRegBits(I, 255, 0)
        Next I

        For I As Short = 32 To 33
            Me.pIO.SetRegBits(I, 255, 0)
        Next

        ' Clearing this flag makes the next PowerUp for the same board run the full sequence.
        If Barg3writerboard Then PoweredUP(PrG3IO.BoardSelect) = False Else PoweredUP(0) = False
    End Sub

    Public Overrides Sub PreampControlEvent(ByVal EventName As String, ByRef RegValArr As Object, ByRef locObj As Object)
        Dim I As Short
        '19 Feb 2009
        Select Case EventName
            Case "Preamp PowerUp", "Preamp PowerDown", "Preamp Head Select", "Change Write Current", "Change Bias Current"
                ' RegValArr is late bound and must expose UpperBound and Value(row, col); each row
                ' is address, mask, value.
                For I = 0 To RegValArr.UpperBound(1)
                    Me.pIO.SetRegBits(CShort(RegValArr.Value(I, 0)), CShort(RegValArr.Value(I, 1)), CShort(RegValArr.Value(I, 2)))
                Next I
            Case "Head List"                                            '20 Mar. 2009
                ReDim HdList(RegValArr.upperbound(1))
                For I = 0 To UBound(HdList)
                    HdList(I) = RegValArr.value(I, 0) 'Updating the Heads List            
                Next
            Case "SelectUP"
                UPSELECT = 1
                Me.pIO.SetRegBits(17, 7, UPSELECT)
            Case "SelectDOWN"
                UPSELECT = 0
                Me.pIO.SetRegBits(17, 7, UPSELECT)
            Case "GNDNODES"
                IdleModeForced = True
                Me.IdleMode(-1)
            Case "UNGNDNODES"
                IdleModeForced = False
                Me.IdleMode(0)
            ' PrG3IO is created only in the G3 branch of Initialize2, so the servo and board
            ' events rely on that configuration.
            Case "ServoMode ON"
                PrG3IO.IndependentRegister = -1
                Me.IdleMode(0)
            Case "ServoMode OFF"
                Me.IdleMode(-1)
                ' Register 23 is handed back to PrG3IO only while idle, and idle is then left.
                PrG3IO.IndependentRegister = 23
                Me.IdleMode(0)
            Case "BoardSelect"
                If Main.qst IsNot Nothing Then
                    ' Mod 6 keeps the board index within the six PoweredUP slots.
                    PrG3IO.BoardSelect = Main.qst.Mux6x.SelectBoard Mod 6
                End If
            Case "IdleHeadSelectON"
                IdleHeadSelectOFF = False
            Case "IdleHeadSelectOFF"
                IdleHeadSelectOFF = True
        End Select
    End Sub

    Public Overrides Sub PowerUp()
        Dim I As Short
        Dim BoardIdx As Short
        Dim offset As Object
        Try
            ' Reading this value only probes Main.qst. If the probe throws, the Catch zeroes
            ' registers 16 to 33 instead of checking PoweredUP.
            offset = Main.qst.SystemParameters.SysVolatileNull
            If Barg3writerboard Then BoardIdx = PrG3IO.BoardSelect
            'If one of the boards is already powered up, then do not reset all boards
            If PoweredUP(BoardIdx) Then Exit Sub
        Catch
            For I = 16 To 31
                Me.pIO.SetRegBits(I, CShort(2 ^ 8 - 1), 0)
            Next I
            For I = 32 To 33
                Me.pIO.SetRegBits(I, CShort(2 ^ 8 - 1), 0)
            Next I
        End Try
        offset = Nothing
        If Barg3writerboard Then PrG3IO.IndependentRegister = -1
        Main.Hdw.PrWrRdMode = CShort(1)
        Main.Hdw.BiasEnable = 0 'May 31, 2005
        Me.pIO.SetRegBits(23, 1, 0)
        Me.pIO.SetRegBits(31, 64, 1)
        If WriterBoard Then Me.pIO.SetRegister(19, 255)

        ' InStr is used as a Boolean here, so the prefix may appear anywhere in ID, unlike
        ' FHDVInc, which needs position 1.
        If InStr(Me.ID, "TISR1984C") Then
            If InStr(ID, "_T") Then 'TISR1984C_TXXX
                Me.pIO.SetRegBits(21, 128, 1) 'Heater Current
                Me.pIO.SetRegBits(21, 32, 1)
                Me.pIO.SetRegBits(21, 64, 1)
            Else 'TISR1984C_OXX
                Me.pIO.SetRegBits(21, 128, 0)
                Me.pIO.SetRegBits(21, 32, 0)
                Me.pIO.SetRegBits(21, 64, 1)
            End If
        Else
            If InStr(Me.ID, "_T") Then 'TISR1984_TXXX, TISR1260_T - 'Setup the zero current setting
                Me.pIO.SetRegBits(21, 64, 1)
                Me.pIO.SetRegBits(21, 32, 1)
            Else 'Other part regard as clean unit. It means the bypass does not happen.
                Me.pIO.SetRegBits(21, 64, 0)
                Me.pIO.SetRegBits(21, 32, 0)
            End If
        End If
        ' The setters below run again inside idle, so each one re-quantizes its cached value and
        ' rewrites its register. The FHDV setters are fed their own getters.
        Me.IdleMode(-1)
        Me.pIO.SetRegBits(23, 1, 1)
        Me.pIO.SetRegBits(23, 16, 1)
        HeadSelect = mvarHeadSelect
        WriteCurrent = mvarWriteCurrent
        ReadBias = mvarReadBias
        ReadFHDV = Me.ReadFHDV
        WriteFHDV = Me.WriteFHDV
        ' The gain is replayed only when it is nonzero.
        If mvarPreampRdxRdyGain Then PreampRdxRdyGain = mvarPreampRdxRdyGain
        '-------------------------------------------
        Me.Fault_BHV_Mode(False)
        ' On G3 the up/down selection is restored, and register 23 is handed to PrG3IO while idle.
        If Barg3writerboard = True Then
            Me.pIO.SetRegBits(17, 7, UPSELECT)
            Me.IdleMode(-1)
            PrG3IO.IndependentRegister = 23
        End If

        Me.IdleMode(0)

        ' A board is marked powered only when RelaysSwitch is set, so otherwise every PowerUp
        ' repeats the sequence.
        If Main.Hdw.RelaysSwitch Then PoweredUP(BoardIdx) = True
    End Sub

    ''' <summary>
    ''' Registering stores the ID returned by qst.CurPreampParameters in each entry; unregistering
    ''' resets every ID to 0.
    ''' </summary>
    Public Sub RegisterMyStressEvents(Optional ByRef DoRegister As Boolean = True)
        For I As Short = 0 To UBound(ExternalEventNames)
            If DoRegister Then
                ExternalEventNames(I).ModID = ID
                ExternalEventNames(I).eventID = qst.CurPreampParameters.RegisterStressParameter(ExternalEventNames(I).ModID, ExternalEventNames(I).EventName, ExternalEventNames(I).AvailList, True, ExternalEventNames(I).RestrictedChoice)
            Else
                ExternalEventNames(I).eventID = 0
            End If
        Next I
    End Sub

    ''' <summary>
    ''' Mode 0 turns ABHV on and mode 1 turns it off; any other value does nothing. Both valid modes
    ''' then call MiscIO(0).
    ''' </summary>
    Public Sub Fault_BHV_Mode(ByRef mode As Short)
        '04 Nov 2008
        'Switches on media protect or Fault BHV
        Select Case mode
            Case 0
                Me.PreampABHV(True)
                Hdw.MiscIO(CShort(0))
            Case 1
                Me.PreampABHV(False)
                Hdw.MiscIO(CShort(0))
        End Select
    End Sub

    ''' <summary>
    ''' The lists are cleared first so that repeated calls do not duplicate tests. Only the zener
    ''' branch calls RegisterMyStressEvents. Any exception goes to Main.ExceptionHandler and skips
    ''' the remaining steps, including the rail settings.
    ''' </summary>
    Public Overrides Sub Initialize2(ByRef q As Object)
        'Initialize the preample arrays
        Dim IOEx As New List(Of PreampBaseNET.PinArrayItem)
        Dim IOExP As New List(Of PreampBaseNET.PinArrayExceptItem)
        Try
            Main.InitPinArray(IOEx, IOExP)
            Main.qst = q
            Dim test = Main.qst.StaticTests
            Main.Hdw = Main.qst.QSTHardware

            'Clear up the lists first
            colHdTestsNET.Clear()           '27 Feb 2009
            ColSystemTestsNET.Clear()           '27 Feb 2009


            If Main.Hdw.TesterConfig = activeDut.DUTzener Then
                PreampRDXRDYArr.Clear()
                CType(Me.pIO, clsPreampIO).Ext = New clsGenericIO
                ' DACAddr is 22 for one exact ID and 27 for every other ID.
                Select Case ID
                    Case "TISR1984"
                        Main.DACAddr = 22
                        clsPrTemplate.AddTest(colHdTestsNET, test, New DBHVTest)
                    Case Else
                        Main.DACAddr = 27
                        clsPrTemplate.AddTest(colHdTestsNET, test, New DBHVTest)
                End Select

                If InStr(Me.ID, "TISR1984C") Then '09/22/2008
                    PreampRDXRDYARR.Add(93)                                                              '25 Mar. 2009
                    PreampRDXRDYARR.Add(135)
                    PreampRDXRDYARR.Add(189)
                    PreampRDXRDYARR.Add(266)
                Else
                    PreampRDXRDYARR.Add(85)
                    PreampRDXRDYARR.Add(125)
                    PreampRDXRDYARR.Add(175)
                    PreampRDXRDYARR.Add(240)
                End If

                clsPrTemplate.AddTest(ColSystemTestsNET, test, New IdentificationTests)
                clsPrTemplate.AddTest(colHdTestsNET, test, New FaultTests)
                clsPrTemplate.AddTest(colHdTestsNET, test, New FHDTest)
                clsPrTemplate.AddTest(colHdTestsNET, test, New WriteRes)
                clsPrTemplate.AddTest(ColSystemTestsNET, test, New VCCTests)
                clsPrTemplate.AddTest(ColSystemTestsNET, test, New TempTest)
                clsPrTemplate.AddTest(ColSystemTestsNET, test, New clsHeadDetection)
                clsPrTemplate.AddTest(ColSystemTestsNET, test, New TempMDeviceTest)
                If Main.Hdw.HardwareModel = "2001Plus" Then
                    clsPrTemplate.AddTest(ColSystemTestsNET, test, New PassiveCompTests)
                End If
                Main.V1_VOLT = 5
                Main.V2_VOLT = 5
                Main.V4_VOLT = -5
                WriterBoard = False
                Barg3writerboard = False
                RegisterMyStressEvents()
                PrHSATempl = New clsPrTemplate
                PrHSATempl.Initialize3(Main.qst, IOEx, IOExP, ColSystemTestsNET, colHdTestsNET)
            ElseIf Main.Hdw.TesterConfig = activeDut.DUTG3 Then
                Main.DACAddr = 27
                PrG3IO = New clsG3IO()                   '25 Jan, 2016. This object has to be initiated for G3 board only.
                CType(pIO, clsPreampIO).Ext = PrG3IO
                PrG3IO.IndependentRegister = 23
                WriterBoard = False                     '16 Feb 2016 New board with single write current (No HSA Required)
                Barg3writerboard = True                 '25 Jan, 2016. This is a new writer board in Tester-3
                clsPrTemplate.AddTest(colHdTestsNET, test, New FaultTests)
                Main.V1_VOLT = 5
                Main.V2_VOLT = 0                        '25 Jan, 2016 - Lower band V2 is not used in tester-3
                Main.V4_VOLT = -5
            End If

            ' The rails are applied after either branch. For any other tester configuration, the
            ' previous V1/V2/V4 values are used.
            Main.Hdw.SetVoltReg(1, Main.V1_VOLT)
            Main.Hdw.SetVoltReg(2, Main.V2_VOLT)
            Main.Hdw.SetVoltReg(4, Main.V4_VOLT)
            Main.Hdw.MiscIO(CShort(0))
            Main.Hdw.PrWrRdMode = CShort(1)
            Main.Hdw.BiasEnable = 0
        Catch ex As Exception
            Main.ExceptionHandler(ex, "Initialize2", "")
        End Try

    End Sub
    ''' <summary>
    ''' Rows are address, mask, value, and the writes go through InterfaceObj. Address and mask keep
    ''' only the low 16 bits of their Int32, on little-endian platforms, so a mask of 65535 becomes
    ''' -1 instead of overflowing CShort.
    ''' </summary>
    <Runtime.InteropServices.ComVisible(False)>
    Public Overrides Sub PreampControlEventNET(ByVal EventName As String, ByRef RegValArr As DataTable)
        Dim I As Integer
        Dim RegRows As DataRowCollection
        Dim Addr As Short, Bits As Short, Value As Short
        RegRows = RegValArr.Rows
        '19 Feb 2009
        Select Case EventName
            Case "Preamp PowerUp", "Preamp PowerDown", "Preamp Head Select", "Change Write Current", "Change Bias Current"
                For I = 0 To RegRows.Count - 1
                    Addr = BitConverter.ToInt16(BitConverter.GetBytes(CInt(RegRows(I)(0))), 0)
                    Bits = BitConverter.ToInt16(BitConverter.GetBytes(CInt(RegRows(I)(1))), 0)
                    Value = CShort(RegRows(I)(2))
                    Me.InterfaceObj.SetRegBits(Addr, Bits, Value)
                Next I
            Case "Preamp Gain List"                                            '20 Mar. 2009
                ' The new list replaces the base-class gain list, parsed from the text of column
                ' 0.
                Me.RDxRDyGainARR.Clear()
                For I = 0 To RegRows.Count - 1
                    RDxRDyGainARR.Add(Single.Parse(RegRows(I)(0).ToString))
                Next
            Case "Head List"                                            '20 Mar. 2009
                ReDim Me.HdList(RegValArr.Rows.Count - 1)
                For I = 0 To UBound(Me.HdList)
                    Me.HdList(I) = RegValArr.Rows(I).Item(0) 'Updating the Heads List
                Next

            Case Else
                ' The remaining events need no table, so Nothing is passed for both arrays.
                Me.PreampControlEvent(EventName, Nothing, Nothing)
        End Select
        RegRows = Nothing
    End Sub

    Public Sub New()
        MyBase.New()
        ID = "Sample"
        mvarWriteCurrent = 30
        mvarReadBias = 2.0#
        mvarHeadSelect = 0
        WriteCurrentMax = 66.05
        WriteCurrentMin = 8.3
        WriteCurrentRes = 3.85
        ReadBiasMin = 0.45
        ReadBiasMax = 4.945
        ReadBiasRes = 0.145
        NumberOfHeads = 8
        pIO = New clsPreampIO
        ' Main.Pr must be set before the event entries below read FHDVMin and FHDVMax through it.
        Main.Pr = Me
        ACBiasIndependentFromBHVBias = False
        With ExternalEventNames(CInt(ExtEventNames.eenReadFHDV))
            .EventName = "Read FHD V"
            ReDim .AvailList(0 To 1)
            .AvailList(0) = Main.Pr.FHDVMin
            .AvailList(1) = Main.Pr.FHDVMax
            .RestrictedChoice = False
        End With
        With ExternalEventNames(CInt(ExtEventNames.eenWriteFHDV))
            .EventName = "Write FHD V"
            ReDim .AvailList(0 To 1)
            .AvailList(0) = Main.Pr.FHDVMin
            .AvailList(1) = Main.Pr.FHDVMax
            .RestrictedChoice = False
        End With
        DAC8userval = 0
        DAC13userval = 0
        With ExternalEventNames(CInt(ExtEventNames.eenDAC8))
            .EventName = "DAC X1"
            ReDim .AvailList(0 To 1)
            .AvailList(0) = 0
            .AvailList(1) = 127  '2V is the max allowed otherwise a damgae might accure
            .RestrictedChoice = False
        End With
        With ExternalEventNames(CInt(ExtEventNames.eenDAC13))
            .EventName = "DAC X2"
            ReDim .AvailList(0 To 1)
            .AvailList(0) = 0
            .AvailList(1) = 127  '2V is the max allowed otherwise a damgae might accure
            .RestrictedChoice = False
        End With

    End Sub
    '19 May 2008
    Public Overrides Sub RunStress(ByVal mode As Short, ByVal eventID As Short, ByRef StressParam As String)
        ' strStoreParams adds all four event IDs to the current parameter layer. strRunStress
        ' applies Val(StressParam) and hands the previous value back through StressParam, so the
        ' caller can restore it later.
        Dim ParamLayer As Object
        Select Case mode
            Case StressMode.strStoreParams
                ParamLayer = Main.qst.CustomStressParameters.CurrentParamLayer
                ParamLayer.AddParam(Me.ExternalEventNames(CInt(ExtEventNames.eenReadFHDV)).eventID, False)
                ParamLayer.AddParam(Me.ExternalEventNames(CInt(ExtEventNames.eenWriteFHDV)).eventID, False)
                ParamLayer.AddParam(Me.ExternalEventNames(CInt(ExtEventNames.eenDAC8)).eventID, False)
                ParamLayer.AddParam(Me.ExternalEventNames(CInt(ExtEventNames.eenDAC13)).eventID, False)
            Case StressMode.strReStoreParams
                'Do nothing. no preamp stress events available
            Case StressMode.strRunStress
                Dim tempParam As String
                Select Case eventID
                    Case Me.ExternalEventNames(CInt(ExtEventNames.eenReadFHDV)).eventID
                        'ReadFHDV
                        tempParam = Main.Pr.ReadFHDV
                        ' The setter quantizes the new value. A request of 1.0 with the 0.0714
                        ' step caches 0.9996, and the earlier cached value is returned.
                        Main.Pr.ReadFHDV = Val(StressParam)
                        StressParam = tempParam
                    Case Me.ExternalEventNames(CInt(ExtEventNames.eenWriteFHDV)).eventID
                        'WriteFHDV
                        tempParam = Main.Pr.WriteFHDV
                        Main.Pr.WriteFHDV = Val(StressParam)
                        StressParam = tempParam
                    Case Me.ExternalEventNames(CInt(ExtEventNames.eenDAC8)).eventID
                        ' The DAC values are only stored here; no register is written.
                        tempParam = Me.DAC8userval
                        Me.DAC8userval = Val(StressParam)
                        StressParam = tempParam
                    Case Me.ExternalEventNames(CInt(ExtEventNames.eenDAC13)).eventID
                        tempParam = Me.DAC13userval
                        Me.DAC13userval = Val(StressParam)
                        StressParam = tempParam
                End Select
        End Select
    End Sub

    '19 May 2008
    Public Overrides Sub ValidateStressParam(ByVal eventID As Short, ByRef StressParam As String, ByRef isValidParam As Boolean)
        ' And binds tighter than Or, so the test accepts 0 or any value from FHDVMin to FHDVMax,
        ' which is 0 to 4.5. DAC events leave isValidParam unchanged.
        Select Case eventID
            Case Me.ExternalEventNames(CInt(ExtEventNames.eenReadFHDV)).eventID
                isValidParam = (Val(StressParam) = 0) Or (Val(StressParam) >= FHDVMin) And (Val(StressParam) <= FHDVMax)
            Case Me.ExternalEventNames(CInt(ExtEventNames.eenWriteFHDV)).eventID
                isValidParam = (Val(StressParam) = 0) Or (Val(StressParam) >= FHDVMin) And (Val(StressParam) <= FHDVMax)
        End Select
    End Sub

    Public Overrides Sub Dispose()
        ' An exception skips the remaining cleanup steps and is swallowed.
        Try
            RegisterMyStressEvents(False)
            Main.qst = Nothing
            If Not Main.Pr Is Nothing Then Main.Pr.InterfaceObj = Nothing
            Main.Pr = Nothing
            PrG3IO = Nothing             '26 Jan 2016
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The values also serve as indices into ExternalEventNames.
    ''' </summary>
    Private Enum ExtEventNames As Integer
        eenReadFHDV = 0
        eenWriteFHDV = 1
        eenDAC8 = 2
        eenDAC13 = 3
    End Enum

    ''' <summary>
    ''' AvailList holds the numeric bounds set in New as strings.
    ''' </summary>
    Private Structure ExternalEvent
        Public EventName As String
        Public eventID As Short
        Public AvailList() As String
        Public RestrictedChoice As Boolean
        Public ModID As String
    End Structure

    ''' <summary>
    ''' These codes select the branch of RunStress.
    ''' </summary>
    Public Enum StressMode As Integer
        strStoreParams = 1
        strReStoreParams = 2
        strRunStress = 3
    End Enum

    Public Enum VorI As Integer
        Cur = 0
        Volt = 1
    End Enum
End Class
