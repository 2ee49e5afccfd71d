' Runs a current-versus-voltage sweep on a selected bias channel and can also measure a secondary
' channel at a fixed bias. It fits a straight line to each channel's voltage against current and
' reports slope, intercept, R-squared and resistance. Setup values are kept in the "IVTest" table,
' keyed by setup number, through SetDBase, RestoreParameters and StoreParameters. RunTest
' validates the settings and saves the hardware state. It applies preconditioning and calls
' DoRunTest once per cycle. DoRunTest calls SetNMeas for each sweep point, and SetNMeas routes the
' channel through SetupMux before reading. Results are then averaged, graded and published, and
' the hardware state is put back in a Finally block.
Imports Quasi97
Public Class clsIVTest
	Inherits clsQSTTestNET
	Dim Dbptr As System.Data.OleDb.OleDbConnection
	Const TableName As String = "IVTest"
	Const ErrModID As String = "clsIVTest: "
	''' <summary>
	''' Preconditioning stress whose settings are stored with this test's setup. RunTest saves its
	''' parameters, checks it before measuring and undoes it in the Finally block.
	''' </summary>
	Public PreConditioning As New clsStress With {.ID = "PreConditioning"}
	''' <summary>
	''' Holds the result names that are registered in the constructor and later used as keys in
	''' AddResult2.
	''' </summary>
	Dim myNV As NV = New NV
	Public Shared SharedTestID As String = "IV Test"
	Private mvarAverage As Short = 10
	Dim mvarSweepFrom As Single = 2
	Dim mvarSweepTo As Single = 10
	Dim mvarSweepInc As Single = 0.5
	Dim mvarCycles As Short = 1
	Dim mvarBiasDelay As Single
	Dim mvarDelayItr As Integer = 1
	Dim mvarSweepChnl As eChnlTypes = eChnlTypes.elgc
	Dim mvarSecChnl As eChnlTypes = eChnlTypes.Aux
	Dim mvarEnbSecChnl As Boolean = False
	Dim mvarSecBias As Single = 2.0!
	Dim mvarLeftPts As Short = 0
	Dim mvarRightPts As Short = 0

	Public ptdelay As Single
	Public twopt As Short
	Public refres As Short
	Public mvarMeasureGain As Short
	Public mvarBiasRange As Short
	Property BiasDelay() As Single
		Get
			'UPGRADE_WARNING: Couldn't resolve default property of object BiasDelay. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			BiasDelay = mvarBiasDelay
		End Get
		Set(ByVal Val As Single)
			' Accepts only 0 up to, but not including, 10000; any other value is ignored and the
			' previous delay is kept.
			If (Val >= 0 And Val < 10000) Then
				'UPGRADE_WARNING: Couldn't resolve default property of object BiasDelay. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mvarBiasDelay = Val
			End If
		End Set
	End Property
	Public skippointdelay As Single = 30
	Property DelayIterations() As Integer
		Get
			Return mvarDelayItr
		End Get
		Set(ByVal Val As Integer)
			' Zero and negative values are ignored, so the delay multiplier is always at least 1.
			If (Val > 0) Then mvarDelayItr = Val
		End Set
	End Property

	''' <summary>
	''' Maps each channel to a hardware group number; ChannelSettingIsValid rejects a sweep and
	''' secondary channel pair from the same group.
	''' </summary>
	Dim mvarChnlGrp As Dictionary(Of eChnlTypes, Integer)
	''' <summary>
	''' Storing a new range assigns SweepFrom and SweepTo to themselves. Each setter then
	''' re-validates its current value against the limit for the new range, and a value that fails
	''' leaves the stored value as it was.
	''' </summary>
	Property BiasRange() As Short
		Get
			'UPGRADE_WARNING: Couldn't resolve default property of object BiasRange. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			BiasRange = mvarBiasRange
		End Get
		Set(ByVal Val As Short)
			'UPGRADE_WARNING: Couldn't resolve default property of object mvarBiasRange. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mvarBiasRange = Val
			'UPGRADE_WARNING: Couldn't resolve default property of object SweepFrom. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			SweepFrom = SweepFrom
			'UPGRADE_WARNING: Couldn't resolve default property of object SweepTo. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			SweepTo = SweepTo
		End Set
	End Property

	Property MeasureGain() As Short
		Get
			'UPGRADE_WARNING: Couldn't resolve default property of object MeasureGain. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			MeasureGain = mvarMeasureGain
		End Get
		Set(ByVal Val As Short)
			'UPGRADE_WARNING: Couldn't resolve default property of object mvarMeasureGain. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mvarMeasureGain = Val
		End Set
	End Property
	Public Overrides Property Cycles() As Integer
		Get
			'UPGRADE_WARNING: Couldn't resolve default property of object Cycles. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Cycles = mvarCycles
		End Get
		Set(ByVal Val As Integer)
			'UPGRADE_WARNING: Couldn't resolve default property of object mvarCycles. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mvarCycles = 1
		End Set
	End Property
	''' <summary>
	''' The sweep end point is checked by IVTestValidateBias against the bias limit for the current
	''' tester configuration; a rejected value leaves the old end point.
	''' </summary>
	Property SweepTo() As Single
		Get
			'UPGRADE_WARNING: Couldn't resolve default property of object SweepTo. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			SweepTo = mvarSweepTo
		End Get
		Set(ByVal Val As Single)
			Dim myLabel As String = SharedTestID & " Sweep To"
			If (IVTestValidateBias(Val, myLabel)) Then
				'UPGRADE_WARNING: Couldn't resolve default property of object mvarSweepTo. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mvarSweepTo = Val
			End If
		End Set
	End Property
	Property SweepInc() As Single
		Get
			'UPGRADE_WARNING: Couldn't resolve default property of object SweepInc. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			SweepInc = mvarSweepInc
		End Get
		Set(ByVal Val As Single)

			' The increment is validated against the stored from and to values, so set the sweep
			' bounds before the increment.
			If ValidateInc(SharedTestID, mvarSweepFrom, mvarSweepTo, Val, 0.0001) Then
				'UPGRADE_WARNING: Couldn't resolve default property of object mvarSweepInc. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mvarSweepInc = Val
			End If
		End Set
	End Property
	Property SweepFrom() As Single
		Get
			'UPGRADE_WARNING: Couldn't resolve default property of object SweepFrom. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			SweepFrom = mvarSweepFrom
		End Get
		Set(ByVal Val As Single)
			Dim myLabel As String = SharedTestID & " Sweep From"
			If (IVTestValidateBias(Val, myLabel)) Then
				'UPGRADE_WARNING: Couldn't resolve default property of object mvarSweepFrom. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mvarSweepFrom = Val
			End If
		End Set
	End Property

	Property Average() As Short
		Get
			Return mvarAverage
		End Get
		Set(ByVal Value As Short)
			Dim IntVal As Integer = Value

			' Averages must be 1 to 100; this count is passed to each low-gain voltage read in
			' SetNMeas.
			If ValidateItem(IntVal, 1, 100, SharedTestID & "Averages") Then
				mvarAverage = CShort(IntVal)
			End If
		End Set
	End Property

	Property SweepChnl() As eChnlTypes
		Get
			Return mvarSweepChnl
		End Get
		Set(ByVal value As eChnlTypes)
			mvarSweepChnl = value
		End Set
	End Property
	Property SecChnl() As eChnlTypes
		Get
			Return mvarSecChnl
		End Get
		Set(ByVal value As eChnlTypes)
			mvarSecChnl = value
		End Set
	End Property
	Property EnbSecChnl() As Boolean
		Get
			Return mvarEnbSecChnl
		End Get
		Set(ByVal value As Boolean)
			mvarEnbSecChnl = value
		End Set
	End Property
	''' <summary>
	''' Fixed bias applied on the secondary channel at every sweep point; validated the same way as
	''' the sweep bounds.
	''' </summary>
	Property SecBias() As Single
		Get
			Return mvarSecBias
		End Get
		Set(ByVal value As Single)
			Dim myLabel As String = SharedTestID & " Secondary Bias"
			If (IVTestValidateBias(value, myLabel)) Then
				mvarSecBias = value
			End If
		End Set
	End Property

	''' <summary>
	''' Per-run fit state passed ByRef to DoRunTest. It holds the left and right point counts to
	''' exclude from the fit, and the fit and resistance outputs for the sweep channel and the
	''' secondary channel.
	''' </summary>
	Private Structure regInfo
		Sub New(leftPts As Short, rightPts As Short)
			Me.leftPoints = leftPts
			Me.rightPoints = rightPts
		End Sub
		Public leftPoints As Short
		Public rightPoints As Short

		Public slopeSweep As Double
		Public interceptSweep As Double
		Public rSqSweep As Double
		Public resSweep As Double

		Public slopeSec As Double
		Public interceptSec As Double
		Public rSqSec As Double
		Public resSec As Double
	End Structure

	Property LeftPoints() As Short
		Get
			Return mvarLeftPts
		End Get
		Set(ByVal Value As Short)
			Dim IntVal As Short = Value
			' The number of points dropped from the low-index end of the fit, 0 to 100; DoRunTest
			' falls back to all points when too few remain.
			If ValidateItem(IntVal, 0, 100, SharedTestID & " LeftPoints") Then
				mvarLeftPts = IntVal
			End If
		End Set
	End Property
	Property RightPoints() As Short
		Get
			Return mvarRightPts
		End Get
		Set(ByVal Value As Short)
			Dim IntVal As Short = Value
			If ValidateItem(IntVal, 0, 100, SharedTestID & " RightPoints") Then
				mvarRightPts = IntVal
			End If
		End Set
	End Property

	''' <summary>
	''' Converts the stored BiasRange index into the auxiliary bias mode used by the hardware.
	''' Indices 0 to 3 map one to one. Any other index gives the same mode as index 1.
	''' </summary>
	Private Function NewBiasRange(ByVal mybiaslistidx As Short) As cls2xBarG3.EAuxMode
		Select Case mybiaslistidx
			Case 0
				NewBiasRange = cls2xBarG3.EAuxMode.nAuxBiasLohBy100
			Case 1
				NewBiasRange = cls2xBarG3.EAuxMode.nAuxBiasLohBy10000
			Case 2
				NewBiasRange = cls2xBarG3.EAuxMode.nAuxBiasHiHBy100
			Case 3
				NewBiasRange = cls2xBarG3.EAuxMode.nAuxBiasHiHBy10000
			Case Else
				NewBiasRange = cls2xBarG3.EAuxMode.nAuxBiasLohBy10000
		End Select
	End Function

	''' <summary>
	''' Converts a stored channel value to the enum member name, so the parameter list shows a
	''' channel name instead of a number.
	''' </summary>
	Private Function ChannelLookup(ByVal v As Object) As Object
		Dim tp = CType(v, eChnlTypes)
		Return tp.ToString
	End Function

	Public Enum eChnlTypes As Byte
		reader14
		reader16
		aux
		elga
		elgb
		elgc
		elgd
	End Enum

	Public Overrides Function CheckRecords(ByVal NewDBase As String) As System.Collections.Generic.List(Of Short)
		Return GenericCheckRecords(NewDBase, TableName)
	End Function

	Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
		' Drops every stored result and notifies listeners, optionally asking them to redraw the
		' plot.
		colResults.Clear()
		RaiseResultsCleared(doRefreshPlot)
	End Sub

	Public Overrides ReadOnly Property ContainsGraph() As Short
		Get
			Return -1
		End Get
	End Property

	Public Overrides ReadOnly Property ContainsResultPerCycle As Boolean
		Get
			Return True
		End Get
	End Property

	Public Overrides ReadOnly Property DualChannelCapable As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property FeatureVector As UInt32
		Get
			Return 80
		End Get
	End Property

	Public Overrides Sub RemoveRecord()
		' Deletes this setup's row and the preconditioning stress record. It then releases the
		' connection, so later RestoreParameters and StoreParameters calls return without doing
		' anything.
		GenericRemoveRecord(Dbptr, TableName)
		If Not PreConditioning Is Nothing Then PreConditioning.DeleteStressFromDB()
		Dbptr = Nothing
	End Sub

	Public Overrides Sub RestoreParameters()
		Dim MyRecSet As OleDb.OleDbDataReader

		' With no database attached the current in-memory settings are kept.
		If (Dbptr Is Nothing) Then Return

		Try
			Dbptr.Open()

			Dim MyCmd As New System.Data.OleDb.OleDbCommand("SELECT * FROM " & TableName & " WHERE Setup=" & CStr(Setup))
			MyCmd.Connection = Dbptr
			MyCmd.ExecuteScalar()
			MyRecSet = MyCmd.ExecuteReader

			' When the setup has no row yet, a row holding only the setup number is inserted and
			' the query is read again. The fields below then load whatever defaults the table
			' gives the new row.
			If MyRecSet.Read() = False Then
				MyRecSet.Close()
				Dim tmpcmd As New System.Data.OleDb.OleDbCommand("INSERT INTO " & TableName & " (Setup)" & " VALUES (" & CStr(Setup) & ")", Dbptr)
				tmpcmd.ExecuteNonQuery()
				MyCmd.ExecuteNonQuery()
				MyRecSet = MyCmd.ExecuteReader
				MyRecSet.Read()
			End If
			If Not MyRecSet Is Nothing Then

				mvarBiasRange = MyRecSet("BiasRange")
				mvarMeasureGain = MyRecSet("MeasureGain")
				mvarCycles = MyRecSet("Cycles")
				'UPGRADE_WARNING: Couldn't resolve default property of object MyRecSet(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mvarAverage = MyRecSet("Averages")
				mvarSweepFrom = MyRecSet("FromBias")
				mvarSweepTo = MyRecSet("ToBias")
				mvarSweepInc = MyRecSet("IncBias")
				' Loaded through the property rather than the field, so a stored delay outside 0
				' to below 10000 is ignored.
				BiasDelay = MyRecSet("BiasDelay")
				' The value is read as a Single first and then converted to Integer, which accepts
				' a stored fractional or text value.
				mvarDelayItr = CInt(CSng(MyRecSet("DelayIterations")))
				mvarSweepChnl = CType(CShort(MyRecSet("BiasChannel")), eChnlTypes)
				mvarSecChnl = CType(CShort(MyRecSet("SecChannel")), eChnlTypes)
				mvarEnbSecChnl = CShort(MyRecSet("EnbSecChnl")) <> 0
				'UPGRADE_WARNING: Couldn't resolve default property of object MyRecSet(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mvarLeftPts = MyRecSet("LeftPts")
				'UPGRADE_WARNING: Couldn't resolve default property of object MyRecSet(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mvarRightPts = MyRecSet("RightPts")
			End If
			' Preconditioning settings are restored only after this test's own row has been read.
			PreConditioning.RestoreParameters(TestID, Setup)
			RaiseRestoreParams()
		Catch pError As Exception
			ExceptionHandler("RestoreParameters", pError, ErrModID)
		Finally
			' The connection is closed whether or not the read succeeded, so the next caller can
			' open it again.
			If (Dbptr.State = ConnectionState.Open) Then Dbptr.Close()
		End Try
	End Sub

	Public Overrides Sub RunTest()
		Dim testTimer As New CStopWatchMM
		Dim myELGPins(1) As cls2xBarG3.eELGPins
		Dim myAuxMode(1) As cls2xBarG3.EAuxMode
		Dim myAuxBias(1, 1) As Single
		Dim myAuxBiasEnable(1) As Short
		Dim myAuxBiasOnInReadMode(1) As Short
		Dim lDualChanMode As Boolean

		Dim SaveMuxAddr As Short, SaveResistanceGainSelect As Short, SaveDeviceType As Short, Saveref As Short, saveISOMux As Short
		Dim hN32Chnl As cls2xBarG3.eDACCHAN, hN16Chnl As cls2xBarG3.eDACCHAN, lN32Chnl As cls2xBarG3.eDACCHAN, lN16Chnl As cls2xBarG3.eDACCHAN
		Dim curbiasval(1) As Single
		Dim cycle As Short, repeat As Short
		Dim msgstring As String = ""

		' Nothing runs, and no message is shown here, unless the from, to and increment values
		' form a valid sweep.
		If ValidateInc(SharedTestID, mvarSweepFrom, mvarSweepTo, mvarSweepInc, 0.0001) Then

			If Not ChannelSettingIsValid(mvarSweepChnl, mvarSecChnl, msgstring) Then
				MyMesgBox("[" & SharedTestID & "] " & msgstring, MsgBoxStyle.OkOnly, "HAMRApp")
				Return
			End If

			' A value of -1 means no head is selected; the test stops before any hardware state is
			' changed.
			If qst.QuasiParameters.CurrentHead = -1 Then
				MyMesgBox("[" & SharedTestID & "] " & "Current head not selected.", MsgBoxStyle.OkOnly, "HAMRApp")
				Return
			End If
			Try

				' These values are captured before any change so that the Finally block can
				' restore the read biases, the ISO mux address and dual-channel mode.
				lDualChanMode = qst.Hardware.DualChanMode
				curbiasval(0) = qst.QSTHardware.GetReadBias(0)
				curbiasval(1) = qst.QSTHardware.GetReadBias(1)
				saveISOMux = qst.Barx2G3Parameters.ISOMuxAddr
				' Tester configuration 8 uses the crossbar hardware. Its mux, pins, gain, device
				' type and auxiliary bias settings are saved for both channels so they can be
				' restored after the sweep.
				If qst.SystemParameters.TesterConfig = 8 Then
					Dim auxChnl As cls2xBarG3.eDACCHAN
					ChannelSetup(mvarSweepChnl, hN32Chnl, hN16Chnl)
					ChannelSetup(mvarSecChnl, lN32Chnl, lN16Chnl)
					SaveMuxAddr = qst.Barx2G3Parameters.MuxAddr
					myELGPins(0) = qst.Barx2G3Parameters.ELGPins(hN32Chnl)
					myELGPins(1) = qst.Barx2G3Parameters.ELGPins(lN32Chnl)
					SaveResistanceGainSelect = qst.Barx2G3Parameters.ResistanceGainSelect
					SaveDeviceType = qst.Barx2G3Parameters.DeviceType
					' Clearing bit 0 selects the even member of a DAC channel pair, so both bias
					' values of the pair are saved. For example, a channel value of 5 gives 4, and
					' biases 4 and 5 are stored.
					auxChnl = hN32Chnl And &HFFFFFFFE
					myAuxBias(0, 0) = qst.Barx2G3Parameters.AuxBias(auxChnl)
					myAuxBias(0, 1) = qst.Barx2G3Parameters.AuxBias(CType(CShort(auxChnl + 1), cls2xBarG3.eDACCHAN))
					auxChnl = lN32Chnl And &HFFFFFFFE
					myAuxBias(1, 0) = qst.Barx2G3Parameters.AuxBias(auxChnl)
					myAuxBias(1, 1) = qst.Barx2G3Parameters.AuxBias(CType(CShort(auxChnl + 1), cls2xBarG3.eDACCHAN))

					myAuxMode(0) = qst.Barx2G3Parameters.AuxBiasMode(hN32Chnl)
					myAuxMode(1) = qst.Barx2G3Parameters.AuxBiasMode(lN32Chnl)

					myAuxBiasEnable(0) = qst.Barx2G3Parameters.AuxBiasEnable(hN32Chnl)
					myAuxBiasEnable(1) = qst.Barx2G3Parameters.AuxBiasEnable(lN32Chnl)

					myAuxBiasOnInReadMode(0) = qst.Barx2G3Parameters.AuxBiasOnInReadMode(hN32Chnl)
					myAuxBiasOnInReadMode(1) = qst.Barx2G3Parameters.AuxBiasOnInReadMode(lN32Chnl)
				End If
				PreConditioning.RunStress2(clsStress.StressMode.strStoreParams)	' preconditioning for precondition time
				qst.Normalization.InitTest2(TestID, -1)
				qst.Normalization.GetAdaptParam2(TestID, Setup, "", 0)
				' The bounds are checked again here because the tester configuration or bias range
				' may have changed since they were set; AbortTest is raised so callers see the
				' test as aborted.
				If IVTestValidateBias(mvarSweepFrom, SharedTestID & "SweepFrom") = False Or _
                       IVTestValidateBias(mvarSweepTo, SharedTestID & "Sweep To") = False Then
					AbortTest = True
					Return
				End If
				' The sweep measures one channel at a time; the saved mode is put back in the
				' Finally block.
				qst.Hardware.DualChanMode = False	' turn off dual channel mode

				If qst.OptionsParameters.AutoClearResults Then ClearResults(False)
				qst.QstStatus.Message = "Running " & TestID
				testTimer.Reset()
				Dim rslt As New ResultNet
				' The new result is placed at index 0, so colResults.Count is used below to refer
				' to the result set just added.
				colResults.Insert(0, rslt)
				' Column 0 holds current, column 1 the measured voltage and column 2 the fitted
				' voltage. Columns 3 and 4 hold the secondary voltage and its fit, and they exist
				' only when the secondary channel is enabled.
				With rslt.Data.Columns
					.Clear()
					.Add("Current (mAmp)", GetType(Single))
					.Add("Sweep Voltage (V)", GetType(Single))
					.Add("Sweep Fitted Voltage (V)", GetType(Single))
					If (mvarEnbSecChnl) Then
						.Add("Sec Voltage (V)", GetType(Single))
						.Add("Sec Fitted Voltage (V)", GetType(Single))
					End If
				End With
				rslt.AddParameters(colParameters)
				rslt.AddStressParameters(PreConditioning, PreConditioning.ID)


				PreConditioning.RunStress2(clsStress.StressMode.Check)
				' The mux, pins, gain and device type are saved again after the preconditioning
				' check, so the Finally block restores the state that was in place just before
				' measuring.
				If qst.SystemParameters.TesterConfig = 8 Then
					SaveMuxAddr = qst.Barx2G3Parameters.MuxAddr
					myELGPins(0) = qst.Barx2G3Parameters.ELGPins(hN32Chnl)
					myELGPins(1) = qst.Barx2G3Parameters.ELGPins(lN32Chnl)
					SaveResistanceGainSelect = qst.Barx2G3Parameters.ResistanceGainSelect
					SaveDeviceType = qst.Barx2G3Parameters.DeviceType

					' MeasureGain 1 selects gain setting 4, and values above 1 select MeasureGain
					' minus 2, so a value of 3 gives setting 1. A value of 0 or less leaves the
					' gain unchanged.
					If MeasureGain = 1 Then
						qst.Barx2G3Parameters.ResistanceGainSelect = 4
					ElseIf MeasureGain > 1 Then
						qst.Barx2G3Parameters.ResistanceGainSelect = MeasureGain - 1 - 1
					End If

					' Keeps the auxiliary bias on while readings are taken on the sweep channel,
					' and also on the secondary channel when it is enabled.
					qst.Barx2G3Parameters.AuxBiasOnInReadMode(hN32Chnl) = 1

					If mvarEnbSecChnl Then
						qst.Barx2G3Parameters.AuxBiasOnInReadMode(lN32Chnl) = 1
					End If

					If refres <> 0 Then
						' clear the bit
						qst.Barx2G3Parameters.SetRegBits(58, 64, 0)
					End If
				End If
				Dim resultpt As regInfo
				' In a decreasing sweep the first stored point is the high end, so the left and
				' right exclusion counts are swapped. This keeps them tied to the low and high
				' ends of the sweep range.
				If mvarSweepInc > 0 Then
					resultpt = New regInfo(mvarLeftPts, mvarRightPts)
				Else
					resultpt = New regInfo(mvarRightPts, mvarLeftPts)
				End If

				' Each cycle reuses the same rows, adding its voltages to columns 1 and 3 and
				' overwriting the fit columns.
				For cycle = 1 To mvarCycles

					DoRunTest(rslt, cycle, resultpt)
				Next cycle
				' Column 0 (current) is skipped. Summed voltages become means, and the fitted
				' columns, which were scaled by the final cycle number, return to a single fit.
				' For example, with 3 cycles a summed voltage of 1.5 becomes 0.5.
				For repeat = 0 To rslt.Data.Rows.Count - 1
					For cycle = 1 To rslt.Data.Columns.Count - 1
						rslt.Data.Rows(repeat).Item(cycle) = Math.Round(CSng(rslt.Data.Rows(repeat).Item(cycle)) / mvarCycles, 7)
					Next
				Next


				rslt.AddResult2(myNV.SlopeSweep, resultpt.slopeSweep, 1, True)
				rslt.AddResult2(myNV.InterceptSweep, resultpt.interceptSweep, 1, True)
				rslt.AddResult2(myNV.RSqSweep, resultpt.rSqSweep, 1, True)
				If mvarEnbSecChnl Then
					rslt.AddResult2(myNV.SlopeSec, resultpt.slopeSec, 1, True)
					rslt.AddResult2(myNV.InterceptSec, resultpt.interceptSec, 1, True)
					rslt.AddResult2(myNV.RSqSec, resultpt.rSqSec, 1, True)
				End If

				Dim sweepres As Double
				' The fitted slope is used as the resistance unless the fit produced NaN. In that
				' case the last point's voltage-to-current ratio from DoRunTest is used.
				If Double.IsNaN(resultpt.slopeSweep) Then
					sweepres = resultpt.resSweep
				Else
					sweepres = resultpt.slopeSweep
				End If

				' Voltage divided by current in milliamps is multiplied by 1000 to give ohms. For
				' example, a slope of 0.05 V/mA reports 50.
				rslt.AddResult2(myNV.ResSweep, sweepres * 1000, 1, True)
				If mvarEnbSecChnl Then
					rslt.AddResult2(myNV.ResSec, resultpt.resSec * 1000, 1, True)
				End If
				rslt.CalcStats2(False, 1)

				' Signals new data for data columns 1 and 2, and for columns 3 and 4 when the
				' secondary channel is on, which match the series that GetSeriesColor colors.
				RaiseNewDataAvailable(colResults.Count, 1, -1, -1)
				RaiseNewDataAvailable(colResults.Count, 2, -1, -1)
				If mvarEnbSecChnl Then
					RaiseNewDataAvailable(colResults.Count, 3, -1, -1)
					RaiseNewDataAvailable(colResults.Count, 4, -1, -1)
				End If

				qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", rslt)
				qst.GradingParameters.GradeTestNet2(Me, 0)
				rslt.AddInfo2(Me, testTimer.ElapsedMilliseconds / 1000.0F, qst.QuasiParameters.CurInfo)
				RaiseNewResultsAvailable(New Integer(0) {})
				RaiseNewInfoAvailable()
				' Results are written to the log only outside production mode.
				If Not qst.QuasiParameters.ProductionMode Then qst.QuasiParameters.LogResults2(Me, 1, 1, 1, True)
			Catch pError As Exception
				ExceptionHandler("RunTest", pError, ErrModID)
			Finally
				' Preconditioning is undone before the hardware is restored, and this happens even
				' when the run failed.
				PreConditioning.RunStress2(clsStress.StressMode.Undo)
				' reset the saved mux

				If qst.SystemParameters.TesterConfig = 8 Then
					qst.Barx2G3Parameters.ISOMuxAddr = saveISOMux
					qst.Barx2G3Parameters.MuxAddr = SaveMuxAddr
					qst.Barx2G3Parameters.ResistanceGainSelect = SaveResistanceGainSelect
					qst.Barx2G3Parameters.DeviceType = SaveDeviceType
					' SafeSwitch puts each channel back to its saved pin, aux mode, bias pair and
					' enable state before its read-mode flag is restored.
					qst.Barx2G3Parameters.SafeSwitch(hN32Chnl, myELGPins(0), myAuxMode(0), myAuxBias(0, 0), myAuxBias(0, 1), myAuxBiasEnable(0))
					qst.Barx2G3Parameters.SafeSwitch(lN32Chnl, myELGPins(1), myAuxMode(1), myAuxBias(1, 0), myAuxBias(1, 1), myAuxBiasEnable(1))
					qst.Barx2G3Parameters.AuxBiasOnInReadMode(hN32Chnl) = myAuxBiasOnInReadMode(0)
					qst.Barx2G3Parameters.AuxBiasOnInReadMode(lN32Chnl) = myAuxBiasOnInReadMode(1)
				End If
				' The read biases captured at the start are put back on both channels.
				qst.QSTHardware.SetBias(0, curbiasval(0))
				qst.QSTHardware.SetBias(1, curbiasval(1))
				qst.Hardware.DualChanMode = lDualChanMode
				qst.QstStatus.Progress = 0
				qst.QstStatus.ClearStatus()
			End Try
		End If
	End Sub

	Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
		GenericSetDBase(Dbptr, NewDBase)

		Try
			' An empty database name is passed on to the stress unchanged. Otherwise the stress is
			' first given this test's ID and setup number, so its records are tied to this setup.
			If (NewDBase = "") Then
				PreConditioning.SetDBase(NewDBase, Nothing)
			Else
				PreConditioning.OwnerTestID = TestID
				PreConditioning.OwnerSetupNumber = Setup
				PreConditioning.SetDBase(NewDBase, Nothing)
			End If
		Catch pError As Exception
			ExceptionHandler("SetDbase", pError, ErrModID)
		End Try
	End Sub

	Public Overrides Sub StoreParameters()
		Dim ds As New DataTable
		If (Dbptr Is Nothing) Then Return
		' Selects only this setup's row. The command builder generates the update from that query
		' and wraps names in square brackets.
		Dim da As New OleDb.OleDbDataAdapter("SELECT * FROM " & TableName & " WHERE Setup=" & CStr(Setup), Dbptr)
		Dim MyCmdBld As New OleDb.OleDbCommandBuilder(da)
		MyCmdBld.QuotePrefix = "["
		MyCmdBld.QuoteSuffix = "]"

		Try
			Dbptr.Open()
			da.UpdateCommand = MyCmdBld.GetUpdateCommand
			' When the setup has no stored row, a blank row is added and filled below, so Update
			' inserts it instead of updating.
			If (da.Fill(ds) = 0) Then ds.Rows.Add(New Object() {})
			ds.Rows(0)("Setup") = Setup
			ds.Rows(0)("Cycles") = mvarCycles
			ds.Rows(0)("Averages") = mvarAverage
			ds.Rows(0)("FromBias") = mvarSweepFrom
			ds.Rows(0)("ToBias") = mvarSweepTo
			ds.Rows(0)("IncBias") = mvarSweepInc
			ds.Rows(0)("MeasureGain") = mvarMeasureGain
			ds.Rows(0)("BiasRange") = mvarBiasRange
			'UPGRADE_WARNING: Couldn't resolve default property of object BiasDelay. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			ds.Rows(0)("BiasDelay") = BiasDelay
			ds.Rows(0)("DelayIterations") = mvarDelayItr
			ds.Rows(0)("BiasChannel") = mvarSweepChnl
			ds.Rows(0)("SecChannel") = mvarSecChnl
			' Stored as a Boolean here, while RestoreParameters reads it back as a nonzero Short.
			ds.Rows(0)("EnbSecChnl") = mvarEnbSecChnl
			ds.Rows(0)("LeftPts") = mvarLeftPts
			ds.Rows(0)("RightPts") = mvarRightPts

		Catch pError As Exception
			ExceptionHandler("StoreParameters", pError, ErrModID)
		End Try
		Try
			' Runs even when filling the row failed, and the connection is always closed
			' afterwards.
			da.Update(ds)
			PreConditioning.StoreParametersNew(TestID, Setup)
		Catch pError As Exception
			ExceptionHandler("StoreParameters2", pError, ErrModID)
		Finally
			Dbptr.Close()
		End Try
	End Sub

	Public Overrides ReadOnly Property TestID() As String
		Get
			Return SharedTestID
		End Get
	End Property

	Public Overrides ReadOnly Property TestNotAvailable() As Boolean
		Get
			' The test is unavailable when QST hardware is present but neither the crossbar
			' hardware nor hardware version 5.0 is validated.
			Return qst.QSTHardware.Present And Not (qst.Barx2G3Parameters.Present) And Not qst.QSTHardware.ValidateHardwareVersion(5, 0)
		End Get
	End Property

	Public Sub New()
		Try
			' The reader14 channel is group 0 and aux is group 1. The remaining channels share
			' group 2, so no two of them can form a sweep and secondary pair.
			mvarChnlGrp = New Dictionary(Of eChnlTypes, Integer)
			mvarChnlGrp.Add(eChnlTypes.reader14, 0)
			mvarChnlGrp.Add(eChnlTypes.aux, 1)
			mvarChnlGrp.Add(eChnlTypes.reader16, 2)
			mvarChnlGrp.Add(eChnlTypes.elga, 2)
			mvarChnlGrp.Add(eChnlTypes.elgb, 2)
			mvarChnlGrp.Add(eChnlTypes.elgc, 2)
			mvarChnlGrp.Add(eChnlTypes.elgd, 2)

			RegisterResults2(myNV)

			' Registers the user-editable settings. The two channel parameters display their
			' values through ChannelLookup.
			colParameters.Add(New clsTestParam("Averages", "Average", Me, Average.GetType(), True, True, Nothing, Nothing))
			colParameters.Add(New clsTestParam("Sweep From", "SweepFrom", Me, SweepFrom.GetType(), True, True, Nothing, Nothing))
			colParameters.Add(New clsTestParam("Sweep To", "SweepTo", Me, SweepTo.GetType(), True, True, Nothing, Nothing))
			colParameters.Add(New clsTestParam("Sweep Inc", "SweepInc", Me, SweepInc.GetType(), True, True, Nothing, Nothing))
			colParameters.Add(New clsTestParam("Sweep Channel", "SweepChnl", Me, GetType(Short), False, False, Nothing, AddressOf ChannelLookup))
			colParameters.Add(New clsTestParam("Secondary Channel", "SecChnl", Me, GetType(Short), False, False, Nothing, AddressOf ChannelLookup))
			colParameters.Add(New clsTestParam("Enable Secondary Channel", "EnbSecChnl", Me, EnbSecChnl.GetType(), True, True, Nothing, Nothing))
			colParameters.Add(New clsTestParam("Secondary Channel Bias", "SecBias", Me, SecBias.GetType(), True, True, Nothing, Nothing))
		Catch pError As Exception
			ExceptionHandler("New", pError, ErrModID)
		End Try
	End Sub

	Public Class NV
		Public SlopeSweep As String = "Sweep Slope"
		Public InterceptSweep As String = "Sweep Intercept"
		Public RSqSweep As String = "Sweep RSquare"
		Public ResSweep As String = "Sweep Resistance (Ohm)"
		Public SlopeSec As String = "Sec Slope"
		Public InterceptSec As String = "Sec Intercept"
		Public RSqSec As String = "Sec RSquare"
		Public ResSec As String = "Sec Resistance (Ohm)"
	End Class

	Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
		Select Case dataColIDX
			' Odd columns are the measured voltages and even columns the fitted lines; each fit is
			' drawn with line type 1 in a color different from its data.
			Case 1 : cl = Color.Red : LineType = 0
			Case 2 : cl = Color.Blue : LineType = 1
			Case 3 : cl = Color.Orange : LineType = 0
			Case 4 : cl = Color.Green : LineType = 1
		End Select
	End Sub
	''' <summary>
	''' Checks channels only when the secondary channel is enabled. Identical channels are rejected,
	''' and so are channels from the same group. For example, elga with elgc fails, while aux with
	''' elga passes. Always sets msg.
	''' </summary>
	Public Function ChannelSettingIsValid(ByVal biasChnl As eChnlTypes, ByVal measChnl As eChnlTypes, ByRef msg As String) As Boolean
		ChannelSettingIsValid = False
		If Me.EnbSecChnl Then
			If (biasChnl = measChnl) Then
				msg = "Sweep channel and secondary channel cannot be the same."
			ElseIf mvarChnlGrp.Item(biasChnl) = mvarChnlGrp.Item(measChnl) Then
				msg = "Hardware does not support this setting.  Please use different sweep or secondary channel."
			Else
				msg = ""
				ChannelSettingIsValid = True
			End If
		Else
			msg = ""
			ChannelSettingIsValid = True
		End If
	End Function
	''' <summary>
	''' Returns whether a bias value is within the limits for the current tester configuration. Any
	''' exception raised while checking counts as invalid.
	''' </summary>
	Private Function IVTestValidateBias(ByRef item As Single, ByRef label As String) As Boolean


		Dim myReadBiasMax As Single
		Select Case qst.SystemParameters.TesterConfig
			' Configuration 1 needs preamp parameters. When bit 0 of the preamp feature vector is
			' set, the system minimum and maximum read bias apply; otherwise the preamp's own
			' maximum is used along with further fixed bounds.
			Case 1
				If Not qst.CurPreampParameters Is Nothing Then
					If (qst.CurPreampParameters.FeatureVectorL And 1) Then
						Return ValidateItem(item, qst.QuasiParameters.MinReadBias, qst.QuasiParameters.MaxReadBias, label)
					Else
						Try
							Return ValidateItemExcep(item, label, New Single() {qst.QuasiParameters.MinReadBias, CSng(qst.CurPreampParameters.ReadBiasMax), 21, 1000})
						Catch ex As Exception
							Return False
						End Try
					End If
				Else
					Return False
				End If
			Case 8
				' Configuration 8 allows a range symmetric about zero, using the maximum aux bias
				' for the current BiasRange.
				myReadBiasMax = qst.Barx2G3Parameters.AuxBiasMaxVal(cls2xBarG3.eDACCHAN.Aux0, NewBiasRange(Me.BiasRange))
				Return ValidateItem(item, -myReadBiasMax, myReadBiasMax, label)
			Case Else
				Try
					Return ValidateItemExcep(item, label, New Single() {-qst.SystemParameters.MaximumBiasCurrent, qst.SystemParameters.MaximumBiasCurrent, -1000, -21, 21, 1000})
				Catch ex As Exception
					Return False
				End Try
		End Select
	End Function

	''' <summary>
	''' Runs one sweep cycle and adds its readings into rslt's rows. It then fits voltage against
	''' current for the sweep channel, and for the secondary channel when it is enabled, storing the
	''' fits in regRslt.
	''' </summary>
	Private Sub DoRunTest(ByRef rslt As ResultNet, ByVal cycle As Short, ByRef regRslt As regInfo)
		Dim sweepset As Single
		Dim repeat As Short
		Dim measV As Single, measI As Single
		Dim auxch0N32 As cls2xBarG3.eDACCHAN, auxch0N16 As cls2xBarG3.eDACCHAN, auxch1N32 As cls2xBarG3.eDACCHAN, auxch1N16 As cls2xBarG3.eDACCHAN
		Dim myAuxRange As cls2xBarG3.EAuxMode = NewBiasRange(Me.BiasRange)
		' Bit 0 of the MR channel picks which element of the two-value bias array receives the
		' sweep bias.
		Dim activeCh As Short = CShort(modMain.curhdw.MRChannel And 1)
		Dim auxbias(1) As Single
		Dim saveDualChanMode As Boolean
		Dim bIncreasing As Boolean = mvarSweepInc > 0
		ChannelSetup(mvarSweepChnl, auxch0N32, auxch0N16)
		ChannelSetup(mvarSecChnl, auxch1N32, auxch1N16)
		' The SkipAutoLoGainCal flag is saved here and restored in the Finally block, because the
		' calibration call below runs first.
		saveDualChanMode = qst.QSTHardware.SkipAutoLoGainCal
		Try
			' Sensors are disabled for the whole sweep and re-enabled in the Finally block.
			modMain.curhdw.SensorsEnabled = False
			regRslt.resSec = 0
			qst.QSTHardware.AutoLoGainCal(CShort(modMain.curhdw.MRChannel))
			' The defaults of 2 to 10 in steps of 0.5 give (10 - 2) / 0.5 + 1 = 17 points. CInt
			' rounds a fractional count to the nearest whole number.
			Dim numPts As Integer = CInt((mvarSweepTo - mvarSweepFrom) / mvarSweepInc + 1)
			Dim seclist(numPts - 1) As Double
			Dim sensoryI(numPts - 1) As Double
			Dim sensoryV(numPts - 1) As Double

			repeat = 0

			' Each point is computed from the start plus repeat times the increment and rounded to
			' 5 decimals, so repeated additions do not build up rounding error. The end test
			' depends on the sweep direction.
			sweepset = Math.Round(mvarSweepFrom, 5)
			While (Not AbortTest AndAlso
				 ((bIncreasing AndAlso sweepset <= mvarSweepTo) OrElse
				 (Not bIncreasing AndAlso sweepset >= mvarSweepTo)))
				Dim curr As DataRow
				' The first cycle creates the rows, and later cycles reuse the row at the same
				' index.
				If repeat >= rslt.Data.Rows.Count Then
					If (mvarEnbSecChnl) Then
						curr = rslt.Data.Rows.Add(New Object() {0, 0, 0, 0, 0})
					Else
						curr = rslt.Data.Rows.Add(New Object() {0, 0, 0})
					End If
				Else
					curr = rslt.Data.Rows(repeat)
				End If
				auxbias(CInt(activeCh)) = sweepset
				SetNMeas(mvarSweepChnl, auxch0N32, myAuxRange, activeCh, auxbias, measI, measV)
				' Current is overwritten each cycle, while voltage is added to the running sum in
				' column 1 for RunTest to average.
				curr.Item(0) = measI : curr.Item(1) = CSng(curr.Item(1)) + measV + 0.0000001

				' Recomputed at every point, so after the loop it holds the ratio of the last
				' point only; RunTest uses it when the slope is NaN.
				If curr.Item(0) <> 0 Then regRslt.resSweep = CDbl(CSng(measV + 0.0000001) / curr.Item(0))
				curr.Item(2) = curr.Item(1)

				sensoryI(repeat) = CDbl(curr.Item(0))
				sensoryV(repeat) = CDbl(CSng(measV + 0.0000001))

				If (mvarEnbSecChnl) Then
					auxbias(activeCh) = mvarSecBias
					SetNMeas(mvarSecChnl, auxch1N32, myAuxRange, activeCh, auxbias, measI, measV)
					curr.Item(3) = CSng(curr.Item(3)) + measV + 0.0000001
					' The secondary voltages are summed here, then divided by the point count and
					' by SecBias after the loop.
					regRslt.resSec += CSng(measV + 0.0000001)
					curr.Item(4) = curr.Item(3)
					seclist(repeat) = CDbl(CSng(measV + 0.0000001))
				End If
				repeat += 1
				' Progress covers all cycles. For example, cycle 2 of 2 with 17 points, after 4
				' points, gives (17 + 4) / 34, about 0.62.
				If numPts > 0 Then qst.QstStatus.ProgressDual(Me) = CSng(((cycle - 1) * numPts + repeat) / (mvarCycles * numPts))
				sweepset = Math.Round(mvarSweepFrom + repeat * mvarSweepInc, 5)
			End While
			' The fit window skips leftPoints at the start and rightPoints at the end. For
			' example, 17 points with 2 left and 3 right fits 12 points starting at index 2.
			Dim pts = sensoryI.Length - regRslt.leftPoints - regRslt.rightPoints
			Dim startPt As Short = regRslt.leftPoints
			If pts < 2 Then
				MyMesgBox("[" & SharedTestID & "] " & "Not enough points for curve fitting after excluding left and right end points.  All data points are used.", MsgBoxStyle.OkOnly, "HAMRApp")
				pts = sensoryI.Length
				startPt = 0
			End If
			CurveFit(sensoryI, sensoryV, startPt, pts, regRslt.interceptSweep, regRslt.slopeSweep, regRslt.rSqSweep)
			If (mvarEnbSecChnl) Then
				regRslt.resSec /= numPts
				regRslt.resSec /= mvarSecBias
				CurveFit(sensoryI, seclist, startPt, pts, regRslt.interceptSec, regRslt.slopeSec, regRslt.rSqSec)
			End If

			For repeat = 0 To rslt.Data.Rows.Count - 1
				Dim row = rslt.Data.Rows(repeat)
				' The fit is multiplied by the cycle number to match column 1, which now holds
				' that many summed voltages; RunTest later divides both by the cycle count.
				row.Item(2) = (row.Item(0) * regRslt.slopeSweep + regRslt.interceptSweep) * cycle
				If (mvarEnbSecChnl) Then row.Item(4) = (row.Item(0) * regRslt.slopeSec + regRslt.interceptSec) * cycle
			Next

		Catch pError As Exception
			ExceptionHandler(SharedTestID & "DoRunTest", pError, ErrModID)
		Finally
			qst.QSTHardware.SkipAutoLoGainCal = saveDualChanMode
			RestoreDefaultBias()
			modMain.curhdw.SensorsEnabled = True
			qst.QstStatus.ClearStatus()
		End Try
	End Sub
	''' <summary>
	''' Selects the ELG pin and mux address for a channel and writes both to the crossbar. The elgd
	''' channel also sets the ISO mux address, and the reader channels use the slider type to pick
	''' the mux and set device type 0.
	''' </summary>
	Private Function SetupMux(ByVal confChnl As eChnlTypes, ByVal nChnl As cls2xBarG3.eDACCHAN) As cls2xBarG3.eELGPins
		Dim nMux As cls2xBarG3.eELGPins, muxAddr As Short
		Select Case confChnl
			Case eChnlTypes.Aux
				nMux = cls2xBarG3.eELGPins.A
				muxAddr = cls2xBarG3.MUXCOMBO.DFH4PT
			Case eChnlTypes.elga
				nMux = cls2xBarG3.eELGPins.A
				muxAddr = cls2xBarG3.MUXCOMBO.ELGA4PT
			Case eChnlTypes.elgb
				nMux = cls2xBarG3.eELGPins.B
				muxAddr = cls2xBarG3.MUXCOMBO.ELGb4PT
			Case eChnlTypes.elgc
				nMux = cls2xBarG3.eELGPins.C
				muxAddr = cls2xBarG3.MUXCOMBO.ELGC4PT
			Case eChnlTypes.elgd
				nMux = cls2xBarG3.eELGPins.D
				muxAddr = cls2xBarG3.MUXCOMBO.ELGD4Pt
				modMain.qst.Barx2G3Parameters.ISOMuxAddr = 48
			Case eChnlTypes.reader14, eChnlTypes.reader16
				nMux = cls2xBarG3.eELGPins.Reader14
				muxAddr = CShort(IIf(modMain.qst.Barx2G3Parameters.SliderType = 1, QuasiConstants.MUXCOMBO.rdup, QuasiConstants.MUXCOMBO.rddown))
				modMain.qst.Barx2G3Parameters.DeviceType = 0
		End Select

		modMain.qst.Barx2G3Parameters.ELGPins(nChnl) = nMux
		modMain.qst.Barx2G3Parameters.MuxAddr = muxAddr
		Return nMux
	End Function
	Private Sub SetNMeas(ByVal confChnl As eChnlTypes, ByVal nChnl As cls2xBarG3.eDACCHAN,
						 ByVal newRange As cls2xBarG3.EAuxMode, ByVal activeCh As Short, ByRef aBias() As Single,
											  ByRef current As Single, ByRef voltage As Single)
		Dim watch As New CStopWatchMM
		Dim nMux As cls2xBarG3.eELGPins = SetupMux(confChnl, nChnl)

		' Switches the channel to the requested pin, range and bias pair with its bias enabled.
		' The current is read back from the channel's bias setting, not measured.
		modMain.qst.Barx2G3Parameters.SafeSwitch(nChnl, nMux, newRange, aBias(0), aBias(1), 1)
		current = modMain.qst.Barx2G3Parameters.AuxBias(nChnl)
		watch.Reset()
		' The settling wait is BiasDelay times DelayIterations, in milliseconds. For example, 5 ms
		' and 3 iterations give 15 ms, during which the UI keeps running and an abort ends the
		' wait early.
		Dim totaldelay = mvarBiasDelay * mvarDelayItr
		While (watch.ElapsedTimems < totaldelay)
			Windows.Forms.Application.DoEvents()
			If (AbortTest) Then Exit While
		End While
		' Voltage is read on the low-gain path of the MR channel, averaged Average times.
		voltage = modMain.curhdw.HReadLoGain(modMain.curhdw.MRChannel, Average, 0)
	End Sub

	''' <summary>
	''' Copies pts points starting at startPtNdx from both arrays and runs a linear regression of y
	''' on x, returning the intercept, slope and R-squared through the ByRef arguments.
	''' </summary>
	Private Sub CurveFit(ByRef xVal As Double(), ByRef yVal As Double(), ByVal startPtNdx As Integer, ByVal pts As Integer, ByRef intercept As Double, ByRef slope As Double, ByRef rSq As Double)
		Dim fitX(pts - 1) As Double
		Dim fitY(pts - 1) As Double

		Array.Copy(xVal, startPtNdx, fitX, 0, pts)
		Array.Copy(yVal, startPtNdx, fitY, 0, pts)
		regress.RegressionLin2(fitX, fitY, pts - 1, intercept, slope, rSq)
	End Sub

End Class
