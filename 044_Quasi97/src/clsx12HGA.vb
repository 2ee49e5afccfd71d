' Configures a twelve-head HGA tester built on two x12 front ends: it routes each head's read,
' write, aux and ELG channels to the hardware of that head's pair and applies the system
' parameters to it. The constructor creates placeholder per-pair bias objects. MapChannels then
' binds each of the six pairs to its side's bias DTCs and write board, and
' AssignHeadPairToChannels points the shared measurement channels at one pair. Selecting a head
' through QuickCurrentHead decodes it with clsHeadCtrlIDX and switches routing; on a pair change
' it first turns off the old pair's bias, then ResetCurrentPair configures and enables the new
' pair. The sysReset methods each apply one group of system parameters, PropertyChangedhandler
' reruns the matching one while read bias is on, and _EnableBias gates the aux, ELG and ELG D
' outputs they set.
Imports System.ComponentModel
Imports x12core.x12FrontEnd

<System.Runtime.InteropServices.ComVisible(False)>
Partial Public Class clsx12HGA
	Inherits clsDefTConfig
	Const errModID As String = "clsx12HGA"

	''' <summary>
	''' Holds the tester board's EEPROM image; its fields are indexed by EEFields, and Initialize
	''' reads them to confirm the board ID and show the serial number.
	''' </summary>
	Public EE As EEFrEnd
	''' <summary>
	''' Root hardware object; x6FE(0) and x6FE(1) are the two front ends, chosen by
	''' clsHeadCtrlIDX.side. It must exist before MapChannels runs, because MapChannels reads the
	''' front ends' boards and bias DTCs.
	''' </summary>
	Public objx12 As x12core.x12main

	''' <summary>
	''' Positions of the four EEPROM items, in the same order as the AddItem calls in the
	''' constructor.
	''' </summary>
	Public Enum EEFields
		brdid = 0
		brdcrc = 1
		brdrev = 2
		brdSN = 3
	End Enum

	''' <summary>
	''' Decodes a head number into the side (front end), DTC group, channel within the pair and pair
	''' index that the rest of the class uses to address hardware; setting Head recomputes all of
	''' them together.
	''' </summary>
	Public Class clsHeadCtrlIDX

		Public side As Integer
		Public ch As Integer
		Public dtcNum As Integer
		Public HeadOnSide As Integer
		Public HeadPair As Integer

		Private _head As Integer
		Public Property Head As Integer
			Get
				Return Me._head
			End Get
			Set(value As Integer)

				' Worked: Head = 7 gives HeadOnSide 1, side 1, ch 0, dtcNum 0, HeadPair 3, and
				' Head = 4 gives side 0, ch 1, dtcNum 2, HeadPair 2. Values of 12 and above wrap,
				' but VB Mod keeps the sign. So -1 stays -1, with side 0, dtcNum 0, HeadPair 0 and
				' ch 2, which lets -1 serve as a "no head" marker in _curhead.
				value = value Mod NumHeads
				Me._head = value
				Me.HeadOnSide = value Mod (NumHeads \ 2)
				Me.side = value \ (NumHeads \ 2)
				' Even heads get ch 1 and odd heads get ch 0, so the lower-numbered head of each
				' pair is channel 1.
				Me.ch = 1 - value Mod 2
				Me.dtcNum = (value Mod (NumHeads \ 2)) \ 2
				Me.HeadPair = value \ 2
			End Set
		End Property
	End Class

	''' <summary>
	''' CreateChannels replaces these instances with new ones, so anything that must hold the final
	''' channel objects has to be built after that call.
	''' </summary>
	Public RA_CH As New x12tconfig.rdChannel
	Public RB_CH As New x12tconfig.rdChannel
	Public RC_CH As New x12tconfig.rdChannel
	Public X_ch As New x12tconfig.auxChannel
	Public ED_ch As New x12tconfig.auxChannel
	Public EA_ch As New x12tconfig.elgChannel
	Public EB_ch As New x12tconfig.elgChannel
	Public EC_ch As New x12tconfig.elgChannel
	Public WR_CH As New x12tconfig.wrChannel
	''' <summary>
	''' The nine channels that SelectThisTesterConfig registers with the channel manager, or
	''' unregisters, as a group.
	''' </summary>
	Private AllHeadMeasChannels As List(Of Q97Shared.MeasChannel)

	''' <summary>
	''' One entry per head pair, six in each list, indexed by pair number (head &gt;&gt; 1);
	''' AssignHeadPairToChannels swaps the matching entry into each channel's bias source.
	''' </summary>
	Public RAhdw As New List(Of x12tconfig.x12chPairBias)
	Public RBhdw As New List(Of x12tconfig.x12chPairBias)
	Public RChdw As New List(Of x12tconfig.x12chPairBias)
	Public WRhdw As New List(Of x12tconfig.x12wrPairBias)
	Public Xhdw As New List(Of x12tconfig.x12chPairBias)
	Public EAhdw As New List(Of x12tconfig.x12chPairBias)
	Public EDhdw As New List(Of x12tconfig.x12chPairBias)
	Public EBhdw As New List(Of x12tconfig.x12chPairBias)
	Public EChdw As New List(Of x12tconfig.x12chPairBias)

	''' <summary>
	''' One preamp control per channel of the pair. AssignHeadPairToChannels points them at the
	''' current pair's write-board preamps, and the PreampIC getter picks one by mvarChannel; the
	''' PreampIC setter ignores its value.
	''' </summary>
	Private myPreamp As x12tconfig.PreampIC() = New x12tconfig.PreampIC() {New x12tconfig.PreampIC(), New x12tconfig.PreampIC()}
	Public Overrides Property PreampIC As clsPreampControl
		Get
			Return myPreamp(mvarChannel)
		End Get
		Set(value As clsPreampControl)

		End Set
	End Property

	''' <summary>
	''' Maps a legacy gain index 0 to 4 onto front-end DC gain settings. Both the amplifier and the
	''' resistance gain selections index it, so either one outside 0..4 raises
	''' IndexOutOfRangeException where it is used.
	''' </summary>
	Private Shared x12DCGainSelbyLegacy As x12core.x12FrontEnd.eDCGain() =
		New x12core.x12FrontEnd.eDCGain() {x12core.x12FrontEnd.eDCGain.idx12dB,
											   x12core.x12FrontEnd.eDCGain.idx18dB,
											   x12core.x12FrontEnd.eDCGain.idx24dB,
											   x12core.x12FrontEnd.eDCGain.idx33dB,
											   x12core.x12FrontEnd.eDCGain.x1}

	''' <summary>
	''' Reads from the front end on the current head's side at the resistance gain and scales the
	''' result by 1000, so it changes when the selected head moves to the other side.
	''' </summary>
	Public Overrides ReadOnly Property DCVMax As Double
		Get
			Return 1000 * Me.objx12.x6FE(_curhead.side).MaxVolt(x12DCGainSelbyLegacy(Me.ResistanceGainSelect))
		End Get
	End Property

	Public StaticWRFaultTest As New clsStaticWRFault
	Public StaticWRRes As New clsStaticWRRes
	''' <summary>
	''' One PZT test per channel; the constructor creates them with Channel 0 and 1.
	''' </summary>
	Public StaticPZTTest As clsPZTtest() = New clsPZTtest(1) {}

	''' <summary>
	''' Set True only when the monitor reset in PowerOn succeeds, and set False on power-off.
	''' </summary>
	Public PowerIsOn As Boolean = False
	''' <summary>
	''' Twelve heads in six pairs, three pairs per side; clsHeadCtrlIDX, CreateChannels and
	''' MapChannels derive their ranges from this value.
	''' </summary>
	Private Const NumHeads As Short = 12

	''' <summary>
	''' Indexed by ShieldDefault 0..5, giving Off, ELGA, ELGB, Off, ELGC, Off; so 0, 3 and 5 all
	''' select no ELG output.
	''' </summary>
	Friend x12ELGoutByLegacyIDX As x12core.x12FrontEnd.eELGOut() =
		New x12core.x12FrontEnd.eELGOut() {x12core.x12FrontEnd.eELGOut.idxOff,
											   x12core.x12FrontEnd.eELGOut.idxELGA,
											   x12core.x12FrontEnd.eELGOut.idxELGB,
											   x12core.x12FrontEnd.eELGOut.idxOff,
											   x12core.x12FrontEnd.eELGOut.idxELGC,
											   x12core.x12FrontEnd.eELGOut.idxOff}

	''' <summary>
	''' Indexed by a legacy bias mode 0..4; for example, a legacy AuxBiasMode of 1 selects the 5 V
	''' range and 3 selects the 5 mA range.
	''' </summary>
	Friend x12RangeByLegacyIDX As x12core.x12BiasSource.ERange() =
		New x12core.x12BiasSource.ERange() {x12core.x12BiasSource.ERange.idx20mA,
												x12core.x12BiasSource.ERange.idx5V,
												x12core.x12BiasSource.ERange.idx50mA,
												x12core.x12BiasSource.ERange.idx5mA,
												x12core.x12BiasSource.ERange.idx2mA}

	Friend LegacyRangeByx12 As cls2xBarG3.EAuxMode() =
		New cls2xBarG3.EAuxMode() {cls2xBarG3.EAuxMode.mode5V,
								   cls2xBarG3.EAuxMode.mode2ma,
								   cls2xBarG3.EAuxMode.mode5ma,
								   cls2xBarG3.EAuxMode.mode20ma,
								   cls2xBarG3.EAuxMode.mode50ma}

	''' <summary>
	''' SetAuxSource ANDs this flag into every output enable it writes; ActivateBoard overrides it
	''' only for the length of its call, while EnableBias sets it until the next change.
	''' </summary>
	Dim _EnableBias As Boolean = True

	''' <summary>
	''' Maps a system parameter property name to the routine that reapplies that parameter's whole
	''' group; several names share one routine, and only PropertyChangedhandler looks up this table.
	''' </summary>
	Private mySysParamList As New Dictionary(Of String, Action(Of clsSystem))

	Protected _AmpGainSelect As Integer
	Protected _ResGainSelect As Integer

	''' <summary>
	''' Indexed by side * 3 + dtcNum, which is the pair number, so pairs 0..5 use routes 1..6.
	''' </summary>
	Private HFRouteMap As Integer() = {1, 2, 3, 4, 5, 6}

	''' <summary>
	''' Decoded current head; PowerOn sets it to -1 so the next QuickCurrentHead treats the
	''' selection as a new pair.
	''' </summary>
	Public _curhead As New clsHeadCtrlIDX With {.Head = 0}

	Public Sub New()

		Feat.DualChannelTooling = True
		Feat.ProgrammableACGain = False
		Feat.AuxELGSourceCapable = True
		Feat.PreampSelectable = False
		Feat.DCGainSelectable = True
		Feat.hasReaderClampVoltage = True
		Feat.BETimingControlAvailable = False
		Feat.PrPolarityRnW = True
		Feat.MainBoardBSource = False
		Feat.ACClampDelay300 = True
		Feat.HasStaticHead = False
		Feat.AmpDCGainSelectable = True
		Feat.SinglePartID = False
		Feat.tconfigIDX = eTConfig.CONFIG12XHGA
		Feat.toggleBSwithWRRD = False

		' Initialize accepts the board only if the EEPROM board ID field matches one of these.
		myBoardIDs = {"x12HGA"}

		' A change to any one shield parameter reruns sysResetELGA, which reapplies the whole ELG
		' group, not just the changed value.
		mySysParamList.Add("ShieldVoltEnable", AddressOf sysResetELGA)
		mySysParamList.Add("ShieldVolt", AddressOf sysResetELGA)
		mySysParamList.Add("ShieldDefault", AddressOf sysResetELGA)
		mySysParamList.Add("ShieldBiasOnInReadMode", AddressOf sysResetELGA)
		mySysParamList.Add("ShieldBiasMode", AddressOf sysResetELGA)
		mySysParamList.Add("ELGDBias", AddressOf sysResetELGD)
		mySysParamList.Add("ELGDBiasMode", AddressOf sysResetELGD)
		mySysParamList.Add("ELGDRWMode", AddressOf sysResetELGD)
		mySysParamList.Add("ReaderMap", AddressOf sysResetRead)
		mySysParamList.Add("ReadBiasMode", AddressOf sysResetRead)
		mySysParamList.Add("DefaultReadBiasCh1", AddressOf sysResetRead)
		mySysParamList.Add("BiasOnInWriteMode", AddressOf sysResetRead)
		mySysParamList.Add("ClampVoltage", AddressOf sysResetRead)
		mySysParamList.Add("MaximumBiasCurrent", AddressOf sysResetRead)
		mySysParamList.Add("DefaultWriteCurrent", AddressOf sysResetWrite)
		mySysParamList.Add("AuxBiasOnInReadMode", AddressOf sysResetAux)
		mySysParamList.Add("AuxBiasMode", AddressOf sysResetAux)
		mySysParamList.Add("AuxBiasEnable", AddressOf sysResetAux)
		mySysParamList.Add("AuxBiasCurrent", AddressOf sysResetAux)
		mySysParamList.Add("ResGain", AddressOf sysResetGain)
		mySysParamList.Add("AmpGain", AddressOf sysResetGain)

		Try

			' The EEPROM image lives at address 2 with four items; Initialize reads the device
			' with EEReceive before it checks the board ID against these.
			EE = New EEFrEnd
			With EE
				.iD = "x12Tester QST EEPROM"
				.Address = 2
				.AddressType = EEFrEnd.EETYPE.EEEXTCTL
				.AddItem("Board ID", myBoardIDs(0))
				.AddItem("CRC", "0")
				.AddItem("Board Rev.", "A-A")
				.AddItem("Board SN.", "001")
				.CRCField = EEFields.brdcrc
				.ProtectedFields.Clear()
				' The board revision and serial number are protected
				' fields.
				.ProtectedFields.AddRange(New Short() {EEFields.brdrev, EEFields.brdSN})
				CurHdw.AddEE(EE)
			End With

			' The order matters. CreateChannels fills the per-pair lists that MapChannels indexes,
			' MapChannels needs objx12 and its front ends, and AllHeadMeasChannels comes last so
			' it holds the channel instances made in CreateChannels rather than the field
			' initializers' ones.
			Me.CreateChannels()
			Me.objx12 = New x12core.x12main
			Me.objx12.AttachIOPort(New x12core.clsRootCOM)
			Me.MapChannels()
			Me.AssignHeadPairToChannels(0)
			Me.AllHeadMeasChannels = New List(Of Q97Shared.MeasChannel)({Me.RA_CH, Me.RB_CH, Me.RC_CH, Me.WR_CH, Me.X_ch, Me.EA_ch, Me.EB_ch, Me.EC_ch, Me.ED_ch})


			Me.StaticPZTTest(0) = New clsPZTtest With {.Channel = 0}
			Me.StaticPZTTest(1) = New clsPZTtest With {.Channel = 1}

		Catch excotr As Exception
			' A failure during construction goes to ExceptionHandler and the object is still
			' returned, possibly with channels not yet mapped.
			ExceptionHandler(excotr)
		End Try

	End Sub

	''' <summary>
	''' The resistance gain goes through the property setter, which reprograms both front ends' DC
	''' gain at once; the amplifier gain is only stored, for later use by ResetDCGain(True).
	''' </summary>
	Private Sub sysResetGain(sys As clsSystem)
		Me._AmpGainSelect = sys.AmpGain
		Me.ResistanceGainSelect = sys.ResGain
	End Sub

	''' <summary>
	''' Zeros both levels of the current pair's read, aux, ELG A and ELG D sources without touching
	''' their outputs; QuasiclsStartPartial calls it before powering down.
	''' </summary>
	Friend Sub ResetReadBias()
		Dim curch As Integer = 1
		For Each ch As x12tconfig.rdChannel In {Me.RA_CH, Me.RB_CH, Me.RC_CH}
			ch.Src.Level(0) = 0
			ch.Src.Level(1) = 0
			curch <<= 1
		Next
		Me.X_ch.Src.Level(0) = 0
		Me.X_ch.Src.Level(1) = 0
		CType(Me.EA_ch, x12tconfig.auxChannel).Src.Level(0) = 0
		CType(Me.EA_ch, x12tconfig.auxChannel).Src.Level(1) = 0
		Me.ED_ch.Src.Level(0) = 0
		Me.ED_ch.Src.Level(1) = 0
	End Sub

	''' <summary>
	''' Head channel (0 or 1) of the current head within its pair, set by QuickCurrentHead.
	''' </summary>
	Private mvarChannel As Short

	''' <summary>
	''' Writes the system write current to both preamps of the current pair.
	''' </summary>
	Friend Sub sysResetWrite(sys As clsSystem)
		' Sets levels only; PowerOn switches the preamp outputs off separately.
		Me.WR_CH.bsource(0) = sys.DefaultWriteCurrent
		Me.WR_CH.bsource(1) = sys.DefaultWriteCurrent
	End Sub

	''' <summary>
	''' Applies the reader settings (clamp voltage, bias during write) and reapplies the read bias
	''' if it is on; bias that is off stays off.
	''' </summary>
	Friend Sub sysResetRead(sys As clsSystem, Optional ByVal unused As Object = Nothing)
		' The ClampVoltage property writes to both front ends, so this also changes the pairs on
		' the other side.
		Me.ClampVoltage = sys.ClampVoltage
		For Each ch As x12tconfig.rdChannel In {Me.RA_CH, Me.RB_CH, Me.RC_CH}
			' The readers always get the on-in-read flag, and the on-in-write flag follows
			' BiasOnInWriteMode.
			ch.RWMode = Me.LegacytoRWMode(1, sys.BiasOnInWriteMode)
		Next
		If Quasi.ReadBias Then
			Quasi.ReadBias = True
		End If
	End Sub

	''' <summary>
	''' Applies the aux bias settings of the system parameters to the current pair. The outputs are
	''' on only when AuxBiasEnable is set and the pair's bias is enabled.
	''' </summary>
	Friend Sub sysResetAux(sys As clsSystem)
		' Element 0 of AuxBiasCurrent goes to source 0 and element 1 to source 1.
		Me.SetAuxSource(Me.X_ch, sys.AuxBiasMode, sys.AuxBiasOnInReadMode, sys.AuxBiasCurrent(0), sys.AuxBiasCurrent(1), sys.AuxBiasEnable)
	End Sub

	''' <summary>
	''' Applies the shield (ELG) settings: ELG output selection, range, read mode, the two levels
	''' and the enable.
	''' </summary>
	Friend Sub sysResetELGA(sys As clsSystem)
		' ShieldDefault selects which ELG line (A, B, C or none) is driven. EB and EC use EA's
		' bias sources (see MapChannels), so only EA_ch is configured here.
		Me.EA_ch.OutMux = Me.x12ELGoutByLegacyIDX(sys.ShieldDefault)
		Me.SetAuxSource(Me.EA_ch, sys.ShieldBiasMode, sys.ShieldBiasOnInReadMode, sys.ShieldVolt(0), sys.ShieldVolt(1), sys.ShieldVoltEnable)
	End Sub

	''' <summary>
	''' Applies the ELG D settings; its read/write mode comes directly from ELGDRWMode.
	''' </summary>
	Friend Sub sysResetELGD(sys As clsSystem)
		' Any nonzero ELGDRWMode enables the outputs; the mode that SetAuxSource writes is then
		' replaced by ELGDRWMode on the next line.
		Me.SetAuxSource(Me.ED_ch, sys.ELGDBiasMode, 0, sys.ELGDBias, sys.ELGDBias, sys.ELGDRWMode <> 0)
		Me.ED_ch.RWMode = sys.ELGDRWMode
	End Sub

	''' <summary>
	''' Applies range, read/write mode, both levels and both outputs to one aux-type channel of the
	''' current pair. The mode always has on-in-write set, with on-in-read taken from onInRead, and
	''' legacyRange must be 0..4. Outputs come on only when enable and _EnableBias are both true, so
	''' ActivateBoard(..., 0) leaves them off.
	''' </summary>
	Private Sub SetAuxSource(ch As x12tconfig.auxChannel, legacyRange As Integer, onInRead As Short, level0 As Double, level1 As Double, enable As Boolean)
		ch.BiasRange = CShort(Me.x12RangeByLegacyIDX(legacyRange))
		ch.RWMode = Me.LegacytoRWMode(onInRead, True)
		ch.bSource(0) = level0
		ch.bSource(1) = level1
		ch.bSource.Output(0) = enable And Me._EnableBias
		ch.bSource.Output(1) = enable And Me._EnableBias
	End Sub

	''' <summary>
	''' Switches the bias of the current pair: off for every source, or on as the system
	''' parameters enable them.
	''' </summary>
	Public Sub EnableBias(enable As Boolean, sys As clsSystem)
		' Stored first so that the sysReset calls below, through SetAuxSource, see the new state.
		Me._EnableBias = enable
		If enable Then
			Me.sysResetAux(sys)
			Me.sysResetELGA(sys)
			Me.sysResetELGD(sys)
			Me.sysResetRead(sys)
		Else
			' Only outputs are switched off; levels, ranges and modes are kept, so turning bias
			' back on restores them. The write channel is not in this list, so write outputs are
			' unaffected.
			For Each src As x12tconfig.x12chPairBias In {Me.RA_CH.bSource, Me.RB_CH.bSource, Me.RC_CH.bSource, Me.X_ch.bSource, Me.EA_ch.bSource, Me.ED_ch.bSource}
				src.Output(0) = False
				src.Output(1) = False
			Next
		End If
	End Sub

	''' <summary>
	''' Brings the shield (ELG) voltage of the current pair to vBias; with disable set its outputs
	''' are also switched off, as before the preamps are powered down.
	''' </summary>
	Friend Sub takeCareOfAdjustVBias(sys As clsSystem, vBias As Double, disable As Boolean)
		' Both sources of the pair get the same voltage; PowerOn calls this with 0 and disable
		' True to drop the shield to zero and switch it off.
		Me.EA_ch.bSource(0) = vBias
		Me.EA_ch.bSource(1) = vBias
		If disable Then
			Me.EA_ch.bSource.Output(0) = False
			Me.EA_ch.bSource.Output(1) = False
		End If
	End Sub

	''' <summary>
	''' Dynamic AC is enabled on both front ends exactly when bias is off during write.
	''' </summary>
	Public Overrides Property BiasOnDuringWrite As Boolean
		Get
			Return MyBase.BiasOnDuringWrite
		End Get
		Set(value As Boolean)
			Me.objx12.x6FE(0).DynamicACEnable = Not value
			Me.objx12.x6FE(1).DynamicACEnable = Not value
			MyBase.BiasOnDuringWrite = value
		End Set
	End Property

	''' <summary>
	''' Builds six per-pair bias objects of each kind with their own bias sources (RA, RB and RC of
	''' one pair share one read board object), then makes new channel objects bound to pair 0.
	''' MapChannels later replaces the rdBrd, wrDTC, Pr and Hdw of these entries with the front
	''' ends' objects.
	''' </summary>
	Sub CreateChannels()

		Dim elgTags As String() = {clsChannelManager.commonCHTags.EA, clsChannelManager.commonCHTags.EB, clsChannelManager.commonCHTags.EC}

		For headNum As Integer = 0 To Me.MaxHeads \ 2 - 1

			Dim hpr As New clsx12HGA.clsHeadCtrlIDX With {.Head = headNum}
			Dim hch As Integer = hpr.ch
			Dim nrdbrd As New x12core.x12RDboard(0, 0)
			Dim nwrbrd As New x12core.x12WRBoard(0, 0, 0)

			Me.RAhdw.Add(New x12tconfig.x12chPairBias() With {.rdBrd = nrdbrd,
																		.Hdw = New x12core.x12BiasSource() {New x12core.x12BiasSource(0, 0, 0, 0),
																								New x12core.x12BiasSource(0, 0, 0, 0)}})
			Me.RBhdw.Add(New x12tconfig.x12chPairBias() With {.rdBrd = nrdbrd,
																		.Hdw = New x12core.x12BiasSource() {New x12core.x12BiasSource(0, 0, 0, 0),
																								New x12core.x12BiasSource(0, 0, 0, 0)}})
			Me.RChdw.Add(New x12tconfig.x12chPairBias() With {.rdBrd = nrdbrd,
																		.Hdw = New x12core.x12BiasSource() {New x12core.x12BiasSource(0, 0, 0, 0),
																								New x12core.x12BiasSource(0, 0, 0, 0)}})
			Me.WRhdw.Add(New x12tconfig.x12wrPairBias() With {.wrDTC = nwrbrd,
																		.Pr = New x12core.x12Preamp() {New x12core.x12Preamp(), New x12core.x12Preamp()}})
			Me.Xhdw.Add(New x12tconfig.x12chPairBias() With {.Hdw = New x12core.x12BiasSource() {New x12core.x12BiasSource(0, 1, 0, 0),
																								New x12core.x12BiasSource(0, 1, 0, 0)}})
			Me.EDhdw.Add(New x12tconfig.x12chPairBias() With {.Hdw = New x12core.x12BiasSource() {New x12core.x12BiasSource(0, 1, 0, 0),
																								New x12core.x12BiasSource(0, 1, 0, 0)}})
			Me.EAhdw.Add(New x12tconfig.x12chPairBias() With {.Hdw = New x12core.x12BiasSource() {New x12core.x12BiasSource(0, 1, 0, 0),
																								New x12core.x12BiasSource(0, 1, 0, 0)}})
			Me.EBhdw.Add(New x12tconfig.x12chPairBias() With {.Hdw = New x12core.x12BiasSource() {New x12core.x12BiasSource(0, 1, 0, 0),
																								New x12core.x12BiasSource(0, 1, 0, 0)}})
			Me.EChdw.Add(New x12tconfig.x12chPairBias() With {.Hdw = New x12core.x12BiasSource() {New x12core.x12BiasSource(0, 1, 0, 0),
																								New x12core.x12BiasSource(0, 1, 0, 0)}})
		Next

		' Every read and aux channel starts with BiasRange 4; RDType 0/1/2 and OutMux 1/2/3 tell
		' A, B and C apart.
		Me.RA_CH = New x12tconfig.rdChannel With {.bSource = Me.RAhdw(0), .ChannelTag = clsChannelManager.commonCHTags.RA, .RDType = 0, .BiasRange = 4}
		Me.RB_CH = New x12tconfig.rdChannel With {.bSource = Me.RBhdw(0), .ChannelTag = clsChannelManager.commonCHTags.RB, .RDType = 1, .BiasRange = 4}
		Me.RC_CH = New x12tconfig.rdChannel With {.bSource = Me.RChdw(0), .ChannelTag = clsChannelManager.commonCHTags.RC, .RDType = 2, .BiasRange = 4}
		Me.X_ch = New x12tconfig.auxChannel With {.bSource = Me.Xhdw(0), .ChannelTag = clsChannelManager.commonCHTags.AUX, .SubType = x12tconfig.auxChannel.eSubTypes.aux, .BiasRange = 4}
		Me.ED_ch = New x12tconfig.auxChannel With {.bSource = Me.EDhdw(0), .ChannelTag = clsChannelManager.commonCHTags.ED, .SubType = x12tconfig.auxChannel.eSubTypes.elgd, .BiasRange = 4}
		Me.EA_ch = New x12tconfig.elgChannel With {.bSource = Me.EAhdw(0), .ChannelTag = clsChannelManager.commonCHTags.EA, .OutMux = 1, .BiasRange = 4}
		Me.EB_ch = New x12tconfig.elgChannel With {.bSource = Me.EBhdw(0), .ChannelTag = clsChannelManager.commonCHTags.EB, .OutMux = 2, .BiasRange = 4}
		Me.EC_ch = New x12tconfig.elgChannel With {.bSource = Me.EChdw(0), .ChannelTag = clsChannelManager.commonCHTags.EC, .OutMux = 3, .BiasRange = 4}
		Me.WR_CH = New x12tconfig.wrChannel With {.bsource = Me.WRhdw(0), .ChannelTag = clsChannelManager.commonCHTags.WR}

	End Sub

	''' <summary>
	''' For pair p, head 2p gives side = p \ 3 and dtcNum = p mod 3, and the pair uses bias DTCs
	''' 2*dtcNum and 2*dtcNum+1 on that side. Example: pair 4 has side 1, dtcNum 1 and uses DTCs 2
	''' and 3.
	''' </summary>
	Private Sub MapChannels()

		For pairNum As Integer = 0 To Me.MaxHeads \ 2 - 1

			Dim hpr As New clsx12HGA.clsHeadCtrlIDX With {.Head = 2 * pairNum}
			Dim biasIdx As Integer = hpr.dtcNum << 1
			Dim frontEnd As x12core.x12FrontEnd = Me.objx12.x6FE(hpr.side)

			Me.RAhdw(pairNum).FE = frontEnd
			Me.RAhdw(pairNum).rdBrd = frontEnd.rdBrd(hpr.dtcNum)
			' In each bias DTC, sources k and k+3 form one pair. Readers A, B and C use sources
			' 0/3, 1/4 and 2/5 of the first DTC, and ELG A, aux and ELG D use the same positions
			' of the second.
			Me.RAhdw(pairNum).Hdw = New x12core.x12BiasSource() {frontEnd.biasDTC(biasIdx).BiasSource(0), frontEnd.biasDTC(biasIdx).BiasSource(3)}

			Me.RBhdw(pairNum).FE = frontEnd
			Me.RBhdw(pairNum).rdBrd = frontEnd.rdBrd(hpr.dtcNum)
			Me.RBhdw(pairNum).Hdw = New x12core.x12BiasSource() {frontEnd.biasDTC(biasIdx).BiasSource(1), frontEnd.biasDTC(biasIdx).BiasSource(4)}

			Me.RChdw(pairNum).FE = frontEnd
			Me.RChdw(pairNum).rdBrd = frontEnd.rdBrd(hpr.dtcNum)
			Me.RChdw(pairNum).Hdw = New x12core.x12BiasSource() {frontEnd.biasDTC(biasIdx).BiasSource(2), frontEnd.biasDTC(biasIdx).BiasSource(5)}

			Me.WRhdw(pairNum).wrDTC = Me.objx12.x6FE(hpr.side).wrBrd(hpr.dtcNum)
			Me.WRhdw(pairNum).Pr = New x12core.x12Preamp() {Me.WRhdw(pairNum).wrDTC.Preamp(0), Me.WRhdw(pairNum).wrDTC.Preamp(1)}

			Me.EAhdw(pairNum).FE = frontEnd
			Me.EAhdw(pairNum).Hdw = New x12core.x12BiasSource() {frontEnd.biasDTC(biasIdx + 1).BiasSource(0), frontEnd.biasDTC(biasIdx + 1).BiasSource(3)}

			Me.Xhdw(pairNum).FE = frontEnd
			Me.Xhdw(pairNum).Hdw = New x12core.x12BiasSource() {frontEnd.biasDTC(biasIdx + 1).BiasSource(1), frontEnd.biasDTC(biasIdx + 1).BiasSource(4)}

			Me.EDhdw(pairNum).FE = frontEnd
			Me.EDhdw(pairNum).Hdw = New x12core.x12BiasSource() {frontEnd.biasDTC(biasIdx + 1).BiasSource(2), frontEnd.biasDTC(biasIdx + 1).BiasSource(5)}

			Me.EBhdw(pairNum).FE = frontEnd
			' EB and EC reuse EA's source array, so levels written through any of the three ELG
			' channels reach the same hardware; OutMux chooses which ELG line is driven.
			Me.EBhdw(pairNum).Hdw = Me.EAhdw(pairNum).Hdw

			Me.EChdw(pairNum).FE = frontEnd
			Me.EChdw(pairNum).Hdw = Me.EAhdw(pairNum).Hdw
		Next

	End Sub

	''' <summary>
	''' On start, powers on and takes the cartridge check result, which is always True here. On
	''' stop, zeros the read bias levels before powering off.
	''' </summary>
	Friend Overrides Sub QuasiclsStartPartial(ByRef dostart As Boolean)
		If dostart Then
			Me.PowerOn(True, False)
			dostart = DetectCartridge(False)
		Else
			Me.ResetReadBias()
			Me.PowerOn(False, False)
		End If

	End Sub

	Default Public Overrides ReadOnly Property DCVGain(ch As Short) As Double
		Get
			' Reads from the front end on the current head's side.
			Return Me.objx12.x6FE(Me._curhead.side).DCGain(ch, -1)
		End Get
	End Property

	Public Overrides ReadOnly Property DCVOffset(ch As Short) As Double
		Get
			' DCOffs divided by DCVGain; a zero gain gives infinity or NaN rather than an
			' exception, because this is Double division.
			Return Me.objx12.x6FE(Me._curhead.side).DCOffs(ch, -1) / Me.DCVGain(ch)
		End Get
	End Property

	Public Overrides ReadOnly Property MaxHeads As Short
		Get
			Return NumHeads
		End Get
	End Property

	''' <summary>
	''' Powers the tester up or down. Power-up resets the monitor, sets the head-select table,
	''' configures both front ends, powers the preamps with outputs off, programs every pair from
	''' SysParams with bias outputs off, and then reselects the current head. Power-down drops the
	''' shield and powers the preamps down.
	''' </summary>
	Public Sub PowerOn(doPowerOn As Boolean, POR As Boolean)
		Dim timer As New CStopWatchMM
		Try
			If doPowerOn Then
				timer.Reset()
				' If the monitor reset fails, the user is told and PowerIsOn is not set, but the
				' rest of power-up still runs.
				If Not Me.objx12.EnsureResetMonisDone(POR) Then
					gUserMsgBox("Unable to reset monitor", MsgBoxStyle.Information, "Quasi 97", 0)
				Else
					Me.PowerIsOn = True
				End If
				If POR Then Me.objx12.SetPWRMonitor()

				' Display order swaps the two heads of each pair: head 4 (pair 2) gets 2*2+1 = 5
				' and head 5 gets 4. Even heads are channel 1 and are marked dual-channel capable.
				For L As Integer = 0 To OptParams.hdSelect.Upperbound(1)
					Dim HD As New clsx12HGA.clsHeadCtrlIDX With {.Head = L}
					OptParams.hdSelect(L, Options.HDSelEnum.HDDispOrder) = 2 * HD.HeadPair + (1 - L Mod 2)
					OptParams.hdSelect(L, Options.HDSelEnum.HDChanNum) = HD.ch
					OptParams.hdSelect(L, Options.HDSelEnum.HDDualChanCapable) = (HD.ch = 1)
				Next

				Me.objx12.x6FE(0).ISOout = x12core.x12FrontEnd.eISO.idxPreamp
				Me.objx12.x6FE(1).ISOout = x12core.x12FrontEnd.eISO.idxPreamp
				Me.objx12.x6FE(0).FloatUnusedReturns = SysParams.FloatUnselectedChannels
				Me.objx12.x6FE(1).FloatUnusedReturns = SysParams.FloatUnselectedChannels
				Me.objx12.x6FE(0).rdBiasEnable = x12core.x12FrontEnd.eMultiChan.idxBoth
				Me.objx12.x6FE(1).rdBiasEnable = x12core.x12FrontEnd.eMultiChan.idxBoth
				Me.objx12.x6FE(0).WriteEnable = x12core.x12FrontEnd.eMultiChan.idxBoth
				Me.objx12.x6FE(1).WriteEnable = x12core.x12FrontEnd.eMultiChan.idxBoth
				Me.objx12.x6FE(0).DynamicACEnable = True
				Me.objx12.x6FE(1).DynamicACEnable = True

				For wd As Integer = 0 To Me.WRhdw.Count - 1
					Me.WRhdw(wd).Pr(0).PowerUp() '# This will prevent preamp TC bias from asserting during on until channel is selected
					Me.WRhdw(wd).Pr(1).PowerUp() '# This will prevent preamp TC bias from asserting during on until channel is selected
					Me.WRhdw(wd).Output(0) = False
					Me.WRhdw(wd).Output(1) = False
				Next

				' Each pair in turn is bound to the channels and programmed from SysParams with
				' outputs forced off (UnGRNDHeads 0), so every pair gets the system settings
				' without biasing any head.
				For Hd As Integer = 0 To Me.MaxHeads - 1 Step 2
					Me.AssignHeadPairToChannels(Hd)
					Me.ActivateBoard(SysParams, 0)
				Next

				' With -1, QuickCurrentHead skips EnableBias(False) and treats the selection as a
				' fresh pair, so the current head's pair is reprogrammed and its bias enabled.
				Me._curhead.Head = -1
				Me.QuickCurrentHead = Quasi.CurrentHead
				Me.RA_CH.SelectMe()
			Else
				' Read bias outputs are not switched here; QuasiclsStartPartial zeros the read
				' levels before calling this.
				Me.takeCareOfAdjustVBias(SysParams, 0, True)
				For wd As Integer = 0 To Me.WRhdw.Count - 1
					Me.WRhdw(wd).Pr(0).PowerDown()
					Me.WRhdw(wd).Pr(1).PowerDown()
				Next
				Me.PowerIsOn = False

			End If
		Catch excotr As Exception
			ExceptionHandler(excotr)
		End Try


	End Sub

	''' <summary>
	''' Applies every system parameter group to the channels' current pair in the order gain, write,
	''' aux, ELG, ELG D, read. UnGRNDHeads 0 forces the aux-type outputs off during the call.
	''' _EnableBias is restored in Finally even if a step throws, so the override lasts only for
	''' this call.
	''' </summary>
	Public Sub ActivateBoard(sys As clsSystem, Optional ByRef UnGRNDHeads As Short = 1)
		Dim savedEnableBias As Boolean = Me._EnableBias
		Try
			Me._EnableBias = UnGRNDHeads <> 0
			Me.sysResetGain(sys)
			Me.sysResetWrite(sys)
			Me.sysResetAux(sys)
			Me.sysResetELGA(sys)
			Me.sysResetELGD(sys)
			Me.sysResetRead(sys, Nothing)
		Catch excotr As Exception
			ExceptionHandler(excotr)
		Finally
			Me._EnableBias = savedEnableBias
		End Try
	End Sub

	''' <summary>
	''' The read flag goes to bit 0 and the write flag to bit 1; with CLogic giving 1 for each, the
	''' result is 1 + (1 &lt;&lt; 1) = 3.
	''' </summary>
	Friend Function LegacytoRWMode(OnInRead As Short, OnInWrite As Boolean) As Integer
		Return CShort(CLogic(OnInRead) + (CLogic(OnInWrite) << 1))
	End Function

	''' <summary>
	''' Runs the reset for a changed system parameter only while read bias is on; otherwise the
	''' change takes effect at the next ActivateBoard. The `And` here evaluates both sides.
	''' </summary>
	Private Sub PropertyChangedhandler(sender As Object, e As PropertyChangedEventArgs)

		If Me.mySysParamList.ContainsKey(e.PropertyName) And Quasi.ReadBias Then
			Me.mySysParamList(e.PropertyName).Invoke(SysParams)
		End If

	End Sub


	''' <summary>
	''' With forHighGain, the amplifier gain index is used unless it is negative; otherwise the
	''' resistance index is used. Both front ends always get the same selection.
	''' </summary>
	Public Overrides Sub ResetDCGain(ByRef forHighGain As Boolean)

		'allow for A/B/C Reader head measurements
		If forHighGain And Me._AmpGainSelect >= 0 Then
			Me.objx12.x6FE(0).DCGainSel = x12DCGainSelbyLegacy(Me._AmpGainSelect)
			Me.objx12.x6FE(1).DCGainSel = x12DCGainSelbyLegacy(Me._AmpGainSelect)
		Else
			Me.objx12.x6FE(0).DCGainSel = x12DCGainSelbyLegacy(Me._ResGainSelect)
			Me.objx12.x6FE(1).DCGainSel = x12DCGainSelbyLegacy(Me._ResGainSelect)
		End If

	End Sub

	''' <summary>
	''' Setting this reprograms both front ends at once through ResetDCGain(False), which also
	''' changes DCVMax.
	''' </summary>
	Public Property ResistanceGainSelect As Short
		Get
			Return CShort(Me._ResGainSelect)
		End Get
		Set(value As Short)
			Me._ResGainSelect = value
			Me.ResetDCGain(False)
		End Set
	End Property

	Public Overrides Function SelectDefaultChannel() As Q97Shared.MeasChannel

		Me.RA_CH.SelectMe()
		Return Me.RA_CH

	End Function


	''' <summary>
	''' When selected, registers this configuration's channels and static tests with the shared
	''' managers and hooks SysParams changes; when deselected, undoes them. Each select adds one
	''' PropertyChanged subscription, so select and deselect calls need to alternate.
	''' </summary>
	Public Overrides Sub SelectThisTesterConfig(doSelect As Boolean)

		For Each ch In Me.AllHeadMeasChannels
			If doSelect Then
				ChanMan.RegisterBaseChannel(ch)
			Else
				ChanMan.UnregisterBaseChannel(ch)
			End If
		Next

		Select Case doSelect
			Case True

				Me.StaticPZTTest(0).TryConnectingToCMeter()
				Me.StaticPZTTest(1).TryConnectingToCMeter()

				Me.objx12.x6FE(0).tConfig = Me
				Me.objx12.x6FE(1).tConfig = Me
				Me.objx12.x6FE(0).useQSTADC = True
				Me.objx12.x6FE(1).useQSTADC = True

				SysParams.NumberOfHeads = Me.MaxHeads

				StaticsColnonPreampTests.AddKeyed(Me.StaticWRFaultTest, StaticWRFaultTest.ID)
				StaticsColnonPreampTests.AddKeyed(Me.StaticWRRes, StaticWRRes.ID)

				' Both PZT tests are added or skipped together, based on the first test's CMeter;
				' the deselect branch removes them on the same condition.
				If Me.StaticPZTTest(0).CMeterHDW Is Nothing Then
					gStatus.Message = "CMeter missing in HDW config - PZT Test N/A"
				Else
					gStatus.Message = "CMeter found in HDW config - Static PZT Tests Added"
					StaticsColnonPreampTests.AddKeyed(Me.StaticPZTTest(0), Me.StaticPZTTest(0).ID)
					StaticsColnonPreampTests.AddKeyed(Me.StaticPZTTest(1), Me.StaticPZTTest(1).ID)
				End If


				' Same channel mapping as in PowerOn: even heads are channel 1.
				For x As Integer = 0 To OptParams.hdSelect.Upperbound(1)
					Dim HD As New clsx12HGA.clsHeadCtrlIDX With {.Head = x}
					OptParams.hdSelect(x, Options.HDSelEnum.HDChanNum) = HD.ch
					OptParams.hdSelect(x, Options.HDSelEnum.HDDualChanCapable) = (HD.ch = 1)
				Next

				AddHandler SysParams.PropertyChanged, AddressOf Me.PropertyChangedhandler

				ChanMan.DCChannel = Me.RA_CH
				ChanMan.ACchannel = Me.RA_CH
				ChanMan.WRSrc = Me.WR_CH.Src


			Case False

				RemoveHandler SysParams.PropertyChanged, AddressOf Me.PropertyChangedhandler
				StaticsColnonPreampTests.Remove(Me.StaticWRRes.ID)
				StaticsColnonPreampTests.Remove(Me.StaticWRFaultTest.ID)
				If Me.StaticPZTTest(0).CMeterHDW IsNot Nothing Then
					StaticsColnonPreampTests.Remove(Me.StaticPZTTest(0).ID)
					StaticsColnonPreampTests.Remove(Me.StaticPZTTest(1).ID)
				End If

				Me.objx12.x6FE(0).tConfig = Me
				Me.objx12.x6FE(1).tConfig = Me
				Me.objx12.x6FE(0).useQSTADC = False
				Me.objx12.x6FE(1).useQSTADC = False

				' cleanup
				ChanMan.DCChannel = Nothing ' default channel will complain if null is passes so just bypass
				ChanMan.ACchannel = Nothing ' default channel will complain if null is passes so just bypass
				ChanMan.WRSrc = Nothing

		End Select

	End Sub

	''' <summary>
	''' Routes the hardware to a new head. On a pair change, or after PowerOn has set the head to
	''' -1, it switches off the old pair's bias while the channels still point at it, then routes to
	''' the new head and reassigns, programs and enables the new pair. Within a pair, only routing
	''' and channel selection change.
	''' </summary>
	Public Overrides WriteOnly Property QuickCurrentHead As Short
		Set(value As Short)

			Dim newHead As New clsHeadCtrlIDX With {.Head = value}
			Dim freshpair As Boolean = False

			Dim fresh As Boolean = False
			MyBase.QuickCurrentHead = value
			' This check must run before _curhead.Head is updated, because EnableBias(False) acts
			' on whatever pair the channels are bound to. Head < 0 is needed because -1 decodes to
			' HeadPair 0, which would otherwise match pair 0.
			If Me._curhead.HeadPair <> newHead.HeadPair Or Me._curhead.Head < 0 Then
				If Me._curhead.Head >= 0 Then
					Me.EnableBias(False, SysParams)
				End If

				freshpair = True
				fresh = True
			End If

			Me._curhead.Head = value
			' Example: head 7 has side 1 and dtcNum 0, so it uses HFRouteMap(3) = 4.
			Me.objx12.HFRoute = Me.HFRouteMap(newHead.side * 3 + newHead.dtcNum)
			Me.objx12.x6FE(newHead.side).ACRoutes(newHead.dtcNum).RDACChan = newHead.ch
			Me.objx12.x6FE(newHead.side).MuxRoot = 0 + newHead.dtcNum 'Changed frontend multiplexer address space
			Me.objx12.ABHVSelector = newHead.side

			' Chooses which myPreamp entry the PreampIC property returns.
			mvarChannel = newHead.ch
			CurHdw.MRChannel = newHead.ch
			CurHdw.FieldPolarity = GetFieldPolarity(Quasi.mvarCurrentHead)
			Quasi.CurInfo.Head = OptParams.hdSelect(Quasi.mvarCurrentHead, Options.HDSelEnum.HDLabelNew)
			If freshpair Then
				Me.ResetCurrentPair()
			End If
			If fresh Then
				' Assigning the property to itself runs its setter again, now that the channels
				' point at the new pair.
				ChanMan.CurrentCustomChannel = ChanMan.CurrentCustomChannel
			End If

			' PartID should change associated with heads
			If Not DesigParams.HdSerNumber.Table.Rows.Count > 0 Then Exit Property
			' Columns 1 and 2 of the head's designator row become the part ID and comments; with
			' no rows, or no row for this head, both keep their previous values.
			Dim desigPartId = DesigParams.GetCurRow(value)
			If desigPartId IsNot Nothing Then
				SysParams.PartID = Designators.StripIllegalChars(CStr(desigPartId(1)))
				SysParams.Comments = Designators.StripIllegalChars(CStr(desigPartId(2)))
			End If

		End Set
	End Property

	Public Sub ResetCurrentPair()

		' ActivateBoard runs with outputs forced off. EnableBias(True) then sets _EnableBias and
		' reruns the aux, ELG, ELG D and read resets, so outputs come on as the system parameters
		' allow.
		Me.AssignHeadPairToChannels(Me._curhead.Head)
		Me.ActivateBoard(SysParams, 0)
		Me.EnableBias(True, SysParams)

	End Sub

	''' <summary>
	''' Assign A,B ,x and elg channel to the head pair bias source
	''' </summary>
	''' <remarks></remarks>
	Public Sub AssignHeadPairToChannels(ByVal curheadnum As Integer)

		' A head outside 0..11 is reported through ExceptionHandler, and the channels stay on
		' their previous pair.
		If curheadnum < 0 Or curheadnum > 11 Then
			ExceptionHandler(New ArgumentOutOfRangeException("curheadnum " & curheadnum.ToString))
			Return
		End If

		' Pair index; for example, heads 6 and 7 both give 3.
		Dim CH As Integer = curheadnum >> 1
		Me.RA_CH.bSource = RAhdw(CH)
		Me.RB_CH.bSource = Me.RBhdw(CH)
		Me.RC_CH.bSource = Me.RChdw(CH)
		Me.WR_CH.bsource = Me.WRhdw(CH)

		Me.ED_ch.bSource = EDhdw(CH)
		Me.X_ch.bSource = Xhdw(CH)

		Me.EA_ch.bSource = EAhdw(CH)
		Me.EB_ch.bSource = EBhdw(CH)
		Me.EC_ch.bSource = EChdw(CH)

		Me.myPreamp(0).PreampSelect = Me.WRhdw(CH).wrDTC.Preamp(0)
		Me.myPreamp(1).PreampSelect = Me.WRhdw(CH).wrDTC.Preamp(1)

		ChanMan.WRSrc = Me.WR_CH.bsource

		Dim chpair As Integer = CH << 1

		If chpair <= OptParams.hdSelect.Upperbound(1) Then
			' The even head of the pair sets channel 1 and the odd head sets channel 0, matching
			' clsHeadCtrlIDX.ch; the bound checks skip heads beyond the head-select table.
			Me.ChannelEnabled(1) = OptParams.hdSelect(chpair, Options.HDSelEnum.hdenablenew)
		End If

		If chpair + 1 <= OptParams.hdSelect.Upperbound(1) Then
			Me.ChannelEnabled(0) = OptParams.hdSelect(chpair + 1, Options.HDSelEnum.hdenablenew)
		End If

		' Bit 0 is channel 0 and bit 1 is channel 1: with only the odd head enabled the mask is 1,
		' and with both it is 3.
		Dim inten As Integer = Me.IntEnable(True)
		Me.RA_CH.ChannelEnable = inten
		Me.RB_CH.ChannelEnable = inten
		Me.RC_CH.ChannelEnable = inten
		Me.X_ch.ChannelEnable = inten
		Me.EA_ch.ChannelEnable = inten
		Me.EB_ch.ChannelEnable = inten
		Me.EC_ch.ChannelEnable = inten
		Me.ED_ch.ChannelEnable = inten
		Me.WR_CH.ChannelEnable = inten

	End Sub

	Protected _channelEnabled As Boolean() = New Boolean() {True, True}
	''' <summary>
	''' Only indices 0 and 1 exist.
	''' </summary>
	Public Overrides Property ChannelEnabled(Chan0based As Short) As Boolean

		Get
			Return Me._channelEnabled(Chan0based)
		End Get
		Set(value As Boolean)
			Me._channelEnabled(Chan0based) = value
		End Set
	End Property

	Friend Overrides Function PreampGainFormula() As String
		Return SysParams.HGAPreampGainFormula

	End Function

	''' <summary>
	''' Reads the EEPROM; if the board ID matches and the read succeeded, marks the tester present,
	''' routes NLog Info messages to the status line through LogMethod, and connects to the second
	''' USB device found. Otherwise it reports the board missing. The status is cleared at the end
	''' in every case.
	''' </summary>
	Public Overrides Sub Initialize()
		Dim usb As String()
		EE.EEReceive()
		If Me.myBoardIDs.Contains(EE.EEGetReadField(EEFields.brdid)) And EE.Initialized = EEPROM.EEPROMINIT.SUCCESS Then
			EE.EEImageCopyReadToWrite()
			mvarPresent = True
			gStatus.Message = String.Format("QST {0} {1} - Detected", Me.UserID, EE.EEGetReadField(EEFields.brdSN))
			usb = Nothing
			Me.logTarget.ClassName = Me.GetType().AssemblyQualifiedName
			Me.logTarget.MethodName = "LogMethod"
			Me.logTarget.Name = "*"
			Me.logTarget.Parameters.Add(New NLog.Targets.MethodCallParameter("${level}"))
			Me.logTarget.Parameters.Add(New NLog.Targets.MethodCallParameter("${message}"))
			NLog.Config.SimpleConfigurator.ConfigureForTargetLogging(Me.logTarget, NLog.LogLevel.Info)
			CType(Me.objx12, x12core.ix12Board).IO.DetectAllBoards(usb)
			' Fewer than two devices means no connection; the device at index 1 is the one used.
			If usb.Length < 2 Then
				gStatus.Message = String.Format("{0} {1} - USB Connection MISSING", Me.UserID, Me.EE.EEGetReadField(EEFields.brdid))
			Else
				CType(Me.objx12, x12core.ix12Board).IO.Initialize(usb(1))
				Me.objx12.ConnectDeep()
			End If
		Else
			gStatus.Message = String.Format("QST {0} {1} - MISSING", Me.UserID, Me.EE.EEGetReadField(EEFields.brdSN))
		End If
		gStatus.Clear()
	End Sub
	Dim logTarget As New NLog.Targets.MethodCallTarget
	''' <summary>
	''' Shared so that NLog's MethodCallTarget can call it by the class and method names set in
	''' Initialize; the level is not used.
	''' </summary>
	Public Shared Sub LogMethod(ByVal level As String, message As String)
		gStatus.Message = message
	End Sub

	Public Overrides Function UserID() As String
		Return "12xHGA G4"
	End Function

	''' <summary>
	''' With deselect False, only monitor registration is switched off; with True, the channel
	''' manager defaults and preamp chip name are set and monitors are registered. RegisterMonitors
	''' is empty in this class.
	''' </summary>
	Friend Overrides Sub SystemSetTesterConfig(_Tconfig As Short, deselect As Boolean)

		Select Case deselect

			Case False

				Me.RegisterMonitors(False)

			Case True

				ChanMan.DCChannel = Me.RA_CH
				ChanMan.ACchannel = Me.RA_CH
				ChanMan.WRSrc = Me.WR_CH.Src
				SysParams.PreampChip = "PRx12Tester"
				Me.RegisterMonitors(True)

		End Select

	End Sub


	Public Overrides Property ClampVoltage As Single
		Get
			Return MyBase.ClampVoltage
		End Get
		Set(value As Single)
			Me.objx12.x6FE(0).rdClampVoltage = value
			Me.objx12.x6FE(1).rdClampVoltage = value
			' The base keeps the value read back from front end 0 rather than the requested value.
			MyBase.ClampVoltage = CSng(Me.objx12.x6FE(0).rdClampVoltage)
		End Set
	End Property

	Dim _EnableCheckContact As Boolean


	''' <summary>
	''' Returns 0 when enable is False; otherwise builds the two-bit channel mask from
	''' ChannelEnabled.
	''' </summary>
	Private Function IntEnable(enable As Boolean) As Integer
		If enable = False Then
			Return 0
		Else

			Dim Ichn As Integer = 0
			If Me.ChannelEnabled(0) Then Ichn = Ichn Or &H1
			If Me.ChannelEnabled(1) Then Ichn = Ichn Or &H2

			IntEnable = Ichn
		End If

	End Function

	''' <summary>
	''' Panels for the system parameter dialog; the three ucx12SysELGCtrl panels are the same
	''' control type and differ only in their parameter mapper.
	''' </summary>
	Public Overrides Function initSysControls() As List(Of paramContainer)
		Dim CC As New List(Of paramContainer)
		Dim RCtrl As New ucx12SysRead With {.GrouptLabel = "Read Head", .paramSource = SysParams}
		CC.Add(RCtrl)
		CC.Add(New ucMagneticField With {.GrouptLabel = "Magnetic Field", .paramSource = SysParams})
		CC.Add(New ucSysWrite With {.GrouptLabel = "Write Head", .paramSource = SysParams})
		CC.Add(New ucx12SysELGCtrl With {.GrouptLabel = "Aux Channel", .paramSource = New ucx12SysELGCtrl.AuxParamMapper(SysParams)})
		CC.Add(New ucx12SysELGCtrl With {.GrouptLabel = "ELG Channel", .paramSource = New ucx12SysELGCtrl.ELGParamMapper(SysParams)})
		CC.Add(New ucx12SysELGCtrl With {.GrouptLabel = "ELGD Channel", .paramSource = New ucx12SysELGCtrl.ELGDParamMapper(SysParams)})

		CC.Add(New ucSysACSetBar With {.GrouptLabel = "AC Channel", .paramSource = SysParams})
		CC.Add(New ucSysBarGlobal With {.GrouptLabel = "Global", .paramSource = SysParams})

		Return CC

	End Function

	''' <summary>
	''' This configuration takes no action for these hooks; the overrides are empty.
	''' </summary>
	Friend Overrides Sub QuasiReadBiasAfterPreamp(value As Boolean)
	End Sub

	Friend Overrides Sub QuasiReadBiasBeforePreamp(value As Boolean)

	End Sub

	Public Overrides Sub RegisterMonitors(Optional ByRef DoRegister As Boolean = True)

	End Sub

	Friend Overrides Sub SaveCalFactorsToEEPROM()

	End Sub

	Friend Overrides ReadOnly Property FieldPolByCartridge As Boolean
		Get
			Return True

		End Get
	End Property

	''' <summary>
	''' Only stores the flag; no hardware is changed.
	''' </summary>
	Public Overrides Property EnableCheckContact As Boolean
		Get
			Return Me._EnableCheckContact
		End Get
		Set(value As Boolean)
			' do not do anything yet.
			Me._EnableCheckContact = value
		End Set
	End Property

	Public Overrides Sub CalSetDCVOffset(ch As Integer, voffs As Double)
	End Sub

	Friend Overrides Sub setCalQSTSN(qSTSerNumber As String)

	End Sub

	Friend Overrides Sub SynthDetermineBiasState(biasInWrite As Short, biasInRead As Short)

	End Sub

	''' <summary>
	''' No cartridge check is made, so QuasiclsStartPartial always keeps dostart True after powering
	''' on.
	''' </summary>
	Public Overrides Function DetectCartridge(quiet As Boolean) As Boolean
		Return True
	End Function

	''' <summary>
	''' Fixed read bias limits of 0 to 1000.
	''' </summary>
	Public Overrides Function MaxReadBias() As Double
		Return 1000
	End Function

	Public Overrides Function MinReadBias() As Double
		Return 0
	End Function

	Friend Overrides Function ACBiasControlsCapable() As Boolean
		Return False
	End Function

	Public Overrides Sub ProdEvents_RunTestInitiate()
	End Sub

End Class
