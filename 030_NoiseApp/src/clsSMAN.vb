' Runs a noise test over a sweep of magnetic field values and keeps its settings in the SMAN
' table, with one row per Setup. The property setters check each value through
' ValidateTestParameter before storing it. RunTest saves the current hardware state, applies these
' settings, and steps the field from FromField toward ToField; with EnableFixedField it measures
' FromField alone. At each field it calls DoRunSMANTest and adds a row of amplitude, RMS and
' maximum amplitude. It then finds the field where each column peaked, adds native and ROI results
' through ResDef, grades and logs the run, and restores the saved hardware state in Finally.
' StoreParameters and RestoreParameters do nothing until SetDBase has given Dbptr a connection.
Imports Quasi97

Public Class clsSMAN
    Inherits clsQSTTestNET

    Private myUsrFun As New UsrFunc
    Public WithEvents ResDef As clsResultsDefinition
    ''' <summary>
    ''' XVals takes the x values from the first field step that returns cycle data. YValsList gets
    ''' one cloned y array for each step that returns data, so it can hold fewer entries than there
    ''' are rows. RunTest resets both.
    ''' </summary>
    Friend XVals() As Single
    Friend YValsList As New List(Of Single())
    ''' <summary>
    ''' The strings in natResObj are the native result names. RunTest uses them as keys, and
    ''' RestoreParameters passes the whole object to ResDef.RegisterAllNativeResults.
    ''' </summary>
    Private natResObj As New NatRes
    ''' <summary>
    ''' The entries ending in (Oe) hold the field at which the matching uV column reached its
    ''' maximum during the sweep.
    ''' </summary>
    Private Class NatRes
        Public NAmp As String = "Noise Amp (uV)"
        Public Nrms As String = "Noise RMS (uV)"
        Public NMax As String = "Max Noise Amp (uV)"
        Public Nrmsat As String = "Noise RMS-Max Field (Oe)"
        Public NAmpat As String = "Noise Amp- Max Field (Oe)"
        Public NMaxat As String = "Max Noise Amp-Max Field (Oe)"
    End Class

    ''' <summary>
    ''' ROI is the user result type key that both ResDef_ValidateParameter and EvaluateUserFunctions
    ''' compare against.
    ''' </summary>
    Private Class UsrFunc
        Public ROI As String = "ROI"
    End Class

    ''' <summary>
    ''' Only CheckRecords and RemoveRecord use this constant. RestoreParameters and StoreParameters
    ''' write "SMAN" directly into their SQL, so renaming the table means changing those too.
    ''' </summary>
    Const TableName As String = "SMAN"
    Const ErrModID As String = "clsSMAN: "

    Private Dbptr As System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' RunTest runs this stress with argument 1 and then 3 before the sweep, and with 2 when it
    ''' restores. SetDBase gives it its owner TestID and Setup.
    ''' </summary>
    Public PreConditioning As New clsStress With {.ID = "PreConditioning"}

    Private mvarCycles As Integer
    Private mvarWriteCurrent As Single
    Private mvarFrequency As Single
    Private mvarWriteDuration As Single
    Private mvarDelayDuration As Single
    Private mvarReadDuration As Single
    Private mvarBiasOnDuringWrite As Boolean

    Private mvarFromField As Single
    Private mvarToField As Single
    Private mvarIncField As Single

    Private mvarInitThr As Single

    ''' <summary>
    ''' When EnaEarlyAbort is set and this stays 0, any nonzero maximum noise amplitude stops
    ''' measuring after that field.
    ''' </summary>
    Private mvarEarlyAbortVal As Single = 0

    Public Shared SharedTestID As String = "S.M.A.N. Test"

    Public Property AcquireDuringDelay As Boolean = False
    Public Property UnivFilter As Short = 1
    Public Property EnaEarlyAbort As Boolean
    Public Property EnaInitThr As Boolean
    Public Property EnableFixedField As Boolean

    Public Property NoWrite As Boolean


    ''' <summary>
    ''' The setter discards its value. The getter gives 1 when Popcrn.ClampDelay converts to True
    ''' and 0 otherwise. RunTest sets ClampDelay through SetProperClampDelay and puts it back to 0
    ''' in Finally.
    ''' </summary>
    Public Property AmpQualDelay As Single
        Get
            If Popcrn.ClampDelay Then Return 1 Else Return 0
        End Get
        Set(value As Single)

        End Set
    End Property


    Public Property EarlyAbortVal As Single
        Get
            Return mvarEarlyAbortVal
        End Get
        Set(ByVal Value As Single)
            ' Like the other validated setters, this keeps the old value when
            ' ValidateTestParameter returns False.
            If ValidateTestParameter("EarlyAbortVal", Value) Then
                mvarEarlyAbortVal = Value
            End If
        End Set
    End Property

    Public Property FromField As Single
        Get
            Return mvarFromField
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("FromField", Value) Then
                mvarFromField = Value
            End If
        End Set
    End Property
    Public Property InitThr As Single
        Get
            Return mvarInitThr
        End Get
        Set(ByVal Value As Single)
            ' The validation key is "InitThreshold", not the property name. It must match the Case
            ' label in ValidateTestParameter, which only requires a value of 0 or more.
            If ValidateTestParameter("InitThreshold", Value) Then
                mvarInitThr = Value
            End If
        End Set
    End Property


    Public Property ToField As Single
        Get
            Return mvarToField
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("ToField", Value) Then
                mvarToField = Value
            End If
        End Set
    End Property

    Public Property IncField As Single
        Get
            Return mvarIncField
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("IncField", Value) Then
                mvarIncField = Value
            End If
        End Set
    End Property


    Public Property BiasOnDuringWrite() As Boolean
        Get
            Return mvarBiasOnDuringWrite
        End Get
        Set(ByVal Value As Boolean)
            ' Hardware without bias-off support cannot have bias turned off during write: the user
            ' is told, and True is stored instead. RestoreParameters writes the field directly and
            ' skips this check.
            If Not Value And Not hdwBiasOFFDuringWriteSupport() Then
                MyMesgBox("Bias Off During S.M.A.N. Test Not available for this hardware.", MsgBoxStyle.SystemModal, "NoiseApp")
                Value = True
            End If
            mvarBiasOnDuringWrite = Value
        End Set
    End Property

    ''' <summary>
    ''' RateQualify always reads False and AmpQualify always reads True, and both setters discard
    ''' their value. SetSMANTestParams sets the synth board to the same pair.
    ''' </summary>
    Public Property RateQualify As Boolean

        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set

    End Property

    Public Property AmpQualify As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' These maxima are the upper bounds ValidateTestParameter uses: ReadDuration runs from 2.5 to
    ''' 10 and DelayDuration from 0 to 100000.
    ''' </summary>
    Public ReadOnly Property ReadDurationMax() As Single
        Get
            Return 10
        End Get
    End Property

    Public ReadOnly Property DelayDurationMax() As Single
        Get
            Return 100000
        End Get
    End Property

    Public Property ReadDuration() As Single
        Get
            Return mvarReadDuration
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("ReadDuration", Value) Then mvarReadDuration = Value
            ' Cycles is recomputed here, after the assignment, so it uses the stored duration even
            ' when validation failed. The validator's own Cycles update runs before the new value
            ' is stored. Assigning the Single result to an Integer rounds it: 2.5 gives 100 and
            ' 2.7 gives 93.
            Cycles = 250 / mvarReadDuration
            ' Keeps WriteDuration at least as long as ReadDuration. RestoreParameters applies the
            ' same rule.
            If mvarWriteDuration < mvarReadDuration Then
                mvarWriteDuration = mvarReadDuration
            End If
        End Set
    End Property


    Public Property DelayDuration() As Single
        Get
            Return mvarDelayDuration
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("DelayDuration", Value) Then mvarDelayDuration = Value
        End Set
    End Property

    Public Property WriteDuration() As Single
        Get
            Return mvarWriteDuration
        End Get
        Set(ByVal Value As Single)
            ' The lower bound that WriteDuration is checked against depends on the current
            ' ReadDuration, NoWrite and BiasOnDuringWrite.
            If ValidateTestParameter("WriteDuration", Value) Then mvarWriteDuration = Value
        End Set
    End Property
    Public Property Frequency() As Single
        Get
            Return mvarFrequency
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("Frequency", Value) Then mvarFrequency = Value
        End Set
    End Property

    Public Property WriteCurrent() As Single
        Get
            Return mvarWriteCurrent
        End Get
        Set(ByVal Value As Single)
            If ValidateTestParameter("WriteCurrent", Value) Then mvarWriteCurrent = Value
        End Set
    End Property


    ''' <summary>
    ''' The getter converts the raw AmpThreshold into microvolts divided by the preamp gain, rounded
    ''' to 0.1. For example, 0.002 with gain 200 gives 0.002*1e6/200 = 10.0. With a gain of 0 it
    ''' reads 0.
    ''' </summary>
    Public Property Threshold As Single

        Get
            Dim rtnVal As Single

            If Popcrn.PreampRdxRdyGain > 0 Then
                rtnVal = CSng(Popcrn.AmpThreshold * 1.0E+6) / Popcrn.PreampRdxRdyGain
                rtnVal = Math.Round(rtnVal, 1)
            Else
                rtnVal = 0
            End If

            Return rtnVal
        End Get
        Set(ByVal Value As Single)
            Dim rawthreshold As Single
            If Popcrn.Present Then
                Try
                    ' The setter reverses the getter: 10 uV with gain 200 gives 10/1e6*200 =
                    ' 0.002. With a gain of 0, rawthreshold stays 0 and 0 is written. Nothing is
                    ' written when Popcrn is not present.
                    If Popcrn.PreampRdxRdyGain <> 0 Then rawthreshold = Value / 1.0E+6 * Popcrn.PreampRdxRdyGain
                    Popcrn.AmpThreshold = rawthreshold
                Catch ex As Exception
                    ExceptionHandler("Threshold", ex, ErrModID)
                End Try
            End If
        End Set

    End Property

    Public Function ValidateTestParameters() As Boolean
        ' Only the timing, current and frequency fields are checked here. AndAlso stops at the
        ' first failure, and RunTest exits before touching hardware when this returns False.
        ValidateTestParameters = ValidateTestParameter("DelayDuration", mvarDelayDuration) _
            AndAlso ValidateTestParameter("ReadDuration", mvarReadDuration) _
            AndAlso ValidateTestParameter("WriteCurrent", mvarWriteCurrent) _
            AndAlso ValidateTestParameter("WriteDuration", mvarWriteDuration) _
            AndAlso ValidateTestParameter("Frequency", mvarFrequency)
    End Function

    ''' <summary>
    ''' Sets the synth board to amplitude qualification only with multiple events per cycle. The
    ''' threshold is set to 10 uV through the Threshold setter, so the raw value depends on the
    ''' current preamp gain.
    ''' </summary>
    Public Sub SetSMANTestParams()
        QST.SynthBoardParameters.AmpQualify = True
        Popcrn.MultiEventsPerCycle = True
        Threshold = 10
        QST.SynthBoardParameters.RateQualify = False
    End Sub

    ''' <summary>
    ''' Gain shows the preamp gain; its setter discards the value.
    ''' </summary>
    Public Property Gain As Single
        Get
            Return Popcrn.PreampRdxRdyGain
        End Get
        Set(value As Single)
        End Set
    End Property

    ''' <summary>
    ''' The second argument of each clsTestParam is the name of a property on this class, so
    ''' renaming a property means changing that string as well.
    ''' </summary>
    Public Sub New()
        Call MyBase.New

        Try
            With colParameters
                .Add(New clsTestParam("Write Frequency (MHz)", "Frequency", Me, GetType(Single), True, True))
                .Add(New clsTestParam("From Field (Oe)", "FromField", Me, mvarFromField.GetType, True, True))
                .Add(New clsTestParam("Inc Field (Oe)", "IncField", Me, mvarIncField.GetType, True, True))
                .Add(New clsTestParam("To Field (Oe)", "ToField", Me, mvarToField.GetType, True, True))
                .Add(New clsTestParam("Write Current (mA)", "WriteCurrent", Me, mvarWriteCurrent.GetType, True, True))
                .Add(New clsTestParam("Write Duration (us)", "WriteDuration", Me, mvarWriteDuration.GetType, True, True))
                .Add(New clsTestParam("Delay Duration (us)", "DelayDuration", Me, GetType(Single), True, True))
                .Add(New clsTestParam("Read Duration (us)", "ReadDuration", Me, mvarReadDuration.GetType, True, True))
                .Add(New clsTestParam("Cycles", "Cycles", Me, mvarCycles.GetType, False, False))

                .Add(New clsTestParam("Gain", "Gain", Me, GetType(Single), False, False, 1))
                .Add(New clsTestParam("Filter", "UnivFilter", Me, CShort(UnivFilter).GetType, False, False, UnivFilter, AddressOf fltName))
                .Add(New clsTestParam("Init Thr (uV)", "InitThr", Me, mvarInitThr.GetType, True, True))
                .Add(New clsTestParam("Init Thr Enabled", "EnaInitThr", Me, EnaInitThr.GetType, True, True, False))
                .Add(New clsTestParam("Early Abort Val (uV)", "EarlyAbortVal", Me, mvarEarlyAbortVal.GetType, True, True))
                .Add(New clsTestParam("Early Abort Enable", "EnaEarlyAbort", Me, GetType(Boolean), False, False, False))
                .Add(New clsTestParam("Fixed Field", "EnableFixedField", Me, GetType(Boolean), False, False, False))


                .Add(New clsTestParam("Do Not Write", "NoWrite", Me, GetType(Boolean), False, False, False))
                .Add(New clsTestParam("Bias On During Write", "BiasOnDuringWrite", Me, GetType(Boolean), False, False, False))

            End With

            ' The three field-valued results are registered with True as an extra argument, unlike
            ' the three amplitude results. ROI is added as a user result type over
            ' myBasicSmanVar.All.
            ResDef = New clsResultsDefinition
            With ResDef
                .RegisterNativeResult(natResObj.NMax, "Amplitude of the maximum spike detected (uV)")
                .RegisterNativeResult(natResObj.NAmp, "Average of Max Amplitudes detected in each cycle (uV)")
                .RegisterNativeResult(natResObj.Nrms, "RMS value")
                .RegisterNativeResult(natResObj.NMaxat, "Field where Max Spike was detected (out of field sweep)", True)
                .RegisterNativeResult(natResObj.NAmpat, "Field where Max Avg Amplitude was detected (out of field sweep)", True)
                .RegisterNativeResult(natResObj.Nrmsat, "Field where Max rms was detected (out of field sweep)", True)
                .RegisterResultType(myUsrFun.ROI, "Calculates statistics within the specified [field] region of interest.", _
                           myBasicSmanVar.All)
            End With
            RequiredChannelInterface = {"iACChannel"}
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try


    End Sub

    ''' <summary>
    ''' Data columns 1 to 3 (amplitude, RMS, maximum amplitude) map to red, magenta and blue. Column
    ''' 3 gets line type 1. Any other index leaves the ByRef cl and LineType as the caller passed
    ''' them.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As Color, ByRef LineType As Integer)
        With cl
            Select Case dataColIDX
                Case 1
                    cl = Color.Red
                    LineType = 0
                Case 2
                    cl = Color.Magenta
                    LineType = 0
                Case 3
                    cl = Color.Blue
                    LineType = 1
            End Select
        End With
    End Sub
    Public Overrides ReadOnly Property TestNotAvailable() As Boolean
        Get
            ' Reports the test as unavailable only when the QST hardware is present but Popcrn or
            ' the synth board is missing. Without QST hardware it always reports available.
            Return QST.QSTHardware.Present And (Not Popcrn.Present Or Not QST.SynthBoardParameters.Present)
        End Get
    End Property

    ''' <summary>
    ''' Chooses the rule by key. An unknown key returns False, so a setter that passes a misspelled
    ''' key never stores its value. Any exception is reported and also returns False.
    ''' </summary>
    Public Function ValidateTestParameter(ByVal paramname As String, ByRef thisParam As Object) As Boolean
        Try
            Dim MaxThr As Double
            Dim MaxReadThr As Double
            Dim rtnValue As Boolean
            Dim x As Double

            Select Case paramname
                Case "ReadDuration"
                    rtnValue = ValidateItem(thisParam, 2.5, ReadDurationMax, TestID & "." & UserName & " : " & paramname)
                    If rtnValue Then
                        Cycles = 250 / mvarReadDuration
                    End If
                    Return rtnValue

                Case "WriteDuration"
                    ' The lower bound starts at ReadDuration. When writing with bias off, it is
                    ' raised to MinimumWriteTime/10 and the upper bound is 10000; otherwise the
                    ' upper bound is 100000. For example, ReadDuration 2.5 with MinimumWriteTime
                    ' 50 gives a range of 5 to 10000.
                    x = mvarReadDuration
                    If Not NoWrite And Not BiasOnDuringWrite Then
                        If x < QST.TimingParameters.MinimumWriteTime / 10 Then
                            x = QST.TimingParameters.MinimumWriteTime / 10
                        End If
                        MaxReadThr = 10000
                    Else
                        MaxReadThr = 100000
                    End If
                    Return ValidateItem(thisParam, x, MaxReadThr, TestID & "." & UserName & " : " & paramname)
                Case "DelayDuration"
                    Return ValidateItem(thisParam, 0, DelayDurationMax, TestID & "." & UserName & " : " & paramname)

                Case "WriteCurrent"
                    Return ValidateItem(thisParam, QST.CurPreampParameters.WriteCurrentMin, QST.CurPreampParameters.WriteCurrentMax, TestID & "." & UserName & " : " & paramname)

                Case "IncField"
                    ' The increment may be negative within plus or minus MaximumField. An accepted
                    ' 0 is then checked again against a lower bound of 10.
                    rtnValue = ValidateItem(thisParam, -Math.Abs(QST.SystemParameters.MaximumField), Math.Abs(QST.SystemParameters.MaximumField), TestID & "." & UserName & " : " & paramname)
                    If rtnValue And CSng(thisParam) = 0 Then
                        Return ValidateItem(thisParam, 10, Math.Abs(QST.SystemParameters.MaximumField), TestID & "." & UserName & " : " & paramname)
                    Else
                        Return rtnValue
                    End If
                Case "Frequency"

                    ' A frequency of 0 is accepted when the last character of synth read field 1
                    ' compares at or above "I". RunTest then leaves Synth.Frequency as it is and
                    ' turns the oscillator switch off. Any other value must fall between 12.5 and
                    ' 400.
                    If CSng(thisParam) = 0 And Right(QST.SynthBoardParameters.SynthEE.EEGetReadField(1), 1) >= "I" Then
                        Return True  'if no frequency is specified use the current Quasi's operating frequency
                    Else
                        Return ValidateItem(thisParam, 12.5, 400, TestID & "." & UserName & " : " & paramname)
                    End If
                Case "EarlyAbortVal", "InitThreshold"
                    MaxThr = Math.Round(Popcrn.AmpThresholdMax / Popcrn.PreampRdxRdyGain * 1000000.0, 1)
                    Return (CSng(thisParam) >= 0)

                ' Both sweep ends must lie within plus or minus the absolute MaximumField.
                Case "FromField", "ToField"
                    Return ValidateItem(thisParam, -Math.Abs(QST.SystemParameters.MaximumField), Math.Abs(QST.SystemParameters.MaximumField), TestID & "." & UserName & " : " & paramname)

                Case Else
                    Return False
            End Select

        Catch ex As Exception
            ExceptionHandler("ValidateTestParameter", ex, ErrModID)
            Return False
        End Try
    End Function

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, TableName)
    End Function

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub

    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            Return -1
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle() As Boolean
        Get
            Return False
        End Get
    End Property


    Public Overrides ReadOnly Property DualChannelCapable() As Boolean
        Get

            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector() As UInteger
        Get
            Return &H77
        End Get
    End Property

    ''' <summary>
    ''' After deleting the SMAN row, the stress record and the result definitions, the connection is
    ''' dropped. StoreParameters and RestoreParameters then exit until SetDBase runs again.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(Dbptr, TableName)
        If PreConditioning IsNot Nothing Then PreConditioning.DeleteStressFromDB()
        ResDef.DeleteTestFromDB()

        Dbptr = Nothing
    End Sub

    Public Overrides Sub RestoreParameters()
        Dim ReadOnlyRecord As Boolean

        If Dbptr Is Nothing Then Exit Sub

        Try
            Dbptr.Open()

            Dim cmd As OleDb.OleDbCommand
            Dim rstTestType As OleDb.OleDbDataReader

            ' The query is keyed only by Setup.
            cmd = New System.Data.OleDb.OleDbCommand("SELECT * FROM SMAN WHERE Setup=" & CStr(Setup), Dbptr)
            cmd.ExecuteScalar()
            rstTestType = cmd.ExecuteReader

            ' When no row exists for this Setup, one is inserted holding only Setup. The select is
            ' then run again and its first row read.
            If Not rstTestType.Read() Then
                rstTestType.Close()
                Call New System.Data.OleDb.OleDbCommand("INSERT INTO SMAN (Setup) VALUES (" & CStr(Setup) & ")", Dbptr).ExecuteNonQuery()
                cmd.ExecuteNonQuery()
                rstTestType = cmd.ExecuteReader
                rstTestType.Read()
            End If


            If Not (rstTestType Is Nothing) Then
                UnivFilter = rstTestType.Item("Filter")
                NoWrite = rstTestType.Item("NoWrite")
                ' BiasOnDuringWrite, the durations, current, frequency and thresholds are written
                ' straight to their fields and skip their setters' checks. FromField, ToField and
                ' IncField go through their setters, so a stored value outside the current field
                ' limits leaves the property unchanged.
                mvarBiasOnDuringWrite = rstTestType.Item("BiasOnDuringWrite")

                mvarWriteCurrent = rstTestType.Item("WriteCurrent")
                mvarFrequency = rstTestType.Item("Frequency")
                mvarDelayDuration = rstTestType.Item("DelayDuration")
                mvarReadDuration = rstTestType.Item("ReadDuration")
                mvarWriteDuration = rstTestType.Item("WriteDuration")
                If mvarWriteDuration < mvarReadDuration Then
                    mvarWriteDuration = mvarReadDuration
                End If
                mvarEarlyAbortVal = rstTestType.Item("EarlyAbortVal")
                mvarInitThr = rstTestType.Item("InitThr")
                EnaInitThr = rstTestType.Item("EnaInitThr")

                FromField = rstTestType.Item("FromField")
                ToField = rstTestType.Item("ToField")
                IncField = rstTestType.Item("IncField")

                EnableFixedField = rstTestType.Item("EnableFixedField")

                EnaEarlyAbort = rstTestType.Item("EnaEarlyAbort")
            End If

            ' The result definitions are restored after the parameter row, and their names are
            ' copied into colResultNames.
            ResDef.RegisterAllNativeResults(natResObj)
            ResDef.RestoreParameters()
            ResDef.FillColResultNames(colResultNames)

            ' Fix truncates here, while the ReadDuration setter rounds: ReadDuration 2.7 restores
            ' 92 cycles but sets 93. The stored Cycles column is not read back.
            mvarCycles = Fix(250 / mvarReadDuration)
            PreConditioning.RestoreParameters(TestID, Setup)


            If ReadOnlyRecord Then StoreParameters()
            RaiseRestoreParams()
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            ' Dbptr cannot be Nothing here because of the early exit above, so the connection is
            ' always closed when it was opened.
            If Dbptr.State = ConnectionState.Open Then
                Dbptr.Close()

            End If

        End Try

    End Sub

    Public Overrides Sub RunTest()
        Dim loopCnt As Short
        Dim CurField As Single
        Dim swBench As New Quasi97.CStopWatchMM

        Dim wSignalFrq As Single

        Dim writeCurTmp As Single
        Dim rngpts As Short
        Dim maxPtsFld As Single
        Dim repVal As Single

        Dim rsFldValue As Single
        Dim afBias1Tmp As Short
        Dim afBias2Tmp As Short

        Dim biasOnWriteTmp As Boolean
        Dim savedSet As Boolean
        Dim rsTmp As New ResultNet

        Dim noConn As Boolean
        Dim stopMeasuring As Boolean

        ' With no head selected, the test returns before touching hardware or results.
        If QST.QuasiParameters.CurrentHead = -1 Then
            Exit Sub
        End If

        Try
            ' Column 0 holds the field, and columns 1 to 3 hold the values that GetSeriesColor,
            ' the peak search and RaiseNewDataAvailable refer to by index.
            With rsTmp.Data.Columns
                .Clear()
                .Add("Field (Oe)", GetType(Single))
                .Add("Noise Amp (uV)", GetType(Single))
                .Add("Noise RMS (uV)", GetType(Single))
                .Add("Max Noise Amp (uV)", GetType(Single))
            End With
            rsTmp.Data.Rows.Clear()

            QST.Normalization.InitTest(TestID, -1)
            QST.Normalization.GetAdaptParam(TestID, Setup, "", 0)

            ' An exit here leaves savedSet False, so Finally only clears the status message and
            ' re-enables the sensors.
            If Not ValidateTestParameters() Then Exit Sub

            ' A fixed field makes maxPtsFld equal FromField, giving a single point. repVal 1 keeps
            ' the step count division from dividing by zero.
            If EnableFixedField Then
                maxPtsFld = mvarFromField
                repVal = 1
            Else
                maxPtsFld = mvarToField
                repVal = mvarIncField
            End If

            SetSMANTestParams()

            ' Waits for the preheat timer, processing window messages so the interface stays
            ' responsive.
            While QST.GetMainModNew.tmrPreHeatEnabled : System.Windows.Forms.Application.DoEvents() : End While

            If QST.OptionsParameters.AutoClearResults Then
                ClearResults()
            End If

            SetStatusMessage("Running " & TestIDandSetup)

            QST.Hardware.SensorsEnabled = False
            rsTmp.UseAllDataValues = False
            rsTmp.DataValueToIgnore = 0  'set this always to zero

            ' When the test ends, the synth frequency is set back to this system default write
            ' frequency, not to the value it held before the test.
            wSignalFrq = QST.SystemParameters.DefaultWriteFrequency

            rsFldValue = QST.QSTHardware.GetField(QST.QSTHardware.FieldChannel)
            writeCurTmp = CSng(QST.CurPreampParameters.WriteCurrent)
            biasOnWriteTmp = QST.Hardware.BiasOnDuringWrite
            ' savedSet is raised before any hardware is changed, so every change after this point
            ' is undone in Finally.
            savedSet = True
            PreConditioning.RunStress(1)
            swBench.Reset()
            ' The analog switch states are read after stress 1 and before stress 3. The same
            ' values are passed to SetSynthBiasControl both when enabling and when disabling bias
            ' control.
            afBias1Tmp = CShort(QST.Hardware.AnalogSwitchMR1)
            afBias2Tmp = CShort(QST.Hardware.AnalogSwitchMR2)

            PreConditioning.RunStress(3)
            QST.Hardware.PreampABHV(False)

            rsTmp.AddParameters(colParameters)
            rsTmp.AddStressParameters(PreConditioning, PreConditioning.ID)
            ' Any nonzero frequency converts to True and is applied. A zero keeps the current
            ' synth frequency and marks noConn.
            If mvarFrequency Then Synth.Frequency = mvarFrequency
            noConn = (mvarFrequency = 0)
            UnivInterf.Filter = UnivFilter
            QST.QSTHardware.PrWriteCurrent = mvarWriteCurrent
            ' The bias-on-write flag is read again after the stress routines have run. This later
            ' value is the one Finally restores.
            biasOnWriteTmp = QST.Hardware.BiasOnDuringWrite
            QST.Hardware.BiasOnDuringWrite = mvarBiasOnDuringWrite

            ' Synth bias control is enabled only when the test writes.
            If Not NoWrite Then _
               QST.SynthBoardParameters.SetSynthBiasControl(True, mvarBiasOnDuringWrite, afBias1Tmp, afBias2Tmp)

            If QST.SynthBoardParameters.Frequency = 0 Or noConn Then
                QST.Hardware.OscSwitch = False
            Else
                QST.Hardware.OscSwitch = True
            End If

            SetProperClampDelay(NoWrite)

            Popcrn.OperMode = 3
            QST.SynthBoardParameters.GenerateRunSeqNew(Me)

            ' repVal was already taken from the earlier value, so it is set here as well.
            If IncField = 0 Then
                IncField = 1
            End If
            If repVal = 0 Then repVal = IncField

            ' Number of steps after the first. With From -100, To 100, Inc 20 this gives 10, so
            ' the loop below measures 11 fields. With EnableFixedField, maxPtsFld equals
            ' FromField, so it is 0 and only FromField is measured. It rounds down, so no field
            ' goes past ToField; the 0.001 step margin keeps a whole number of steps whole in Single.
            rngpts = CShort(Math.Floor(Math.Abs((maxPtsFld - mvarFromField) / repVal) + 0.001))
            Dim incFLD As Single
            ' The step sign comes from the sweep direction, and repVal's own sign is ignored. From
            ' 100 to -100 with Inc 20 gives -20 and fields 100, 80, down to -100.
            If mvarToField > mvarFromField Then
                incFLD = Math.Abs(repVal)
            Else
                incFLD = -Math.Abs(repVal)
            End If

            ' A single-element array makes UBound 0, so the first step that returns cycle data
            ' supplies XVals.
            ReDim XVals(0)
            YValsList.Clear()

            Dim tmpNoiseAmpY As Single
            Dim tmpNoiseRmsY As Single
            Dim tmpNoiseMaY As Single

            For loopCnt = 0 To rngpts
                ' The values are zeroed before each step so that a skipped field still gets a row
                ' of zeros.
                tmpNoiseAmpY = 0
                tmpNoiseRmsY = 0
                tmpNoiseMaY = 0
                CurField = FromField + loopCnt * incFLD

                ' Once stopMeasuring is set, middle fields are skipped but the last field is still
                ' measured. From -100 to 100 by 20 with a stop at -60 gives zero rows for -40
                ' through 80, while 100 is measured.
                If Not stopMeasuring Or loopCnt = rngpts Then
                    QST.QSTHardware.SetField(0, CurField)
                    ' The initial threshold is used only for middle fields when EnaInitThr is set,
                    ' never for the first or last field. A return of 0 stops measuring.
                    If DoRunSMANTest(Me, tmpNoiseAmpY, tmpNoiseRmsY, tmpNoiseMaY, loopCnt <> 0 And loopCnt <> rngpts And EnaInitThr, mvarCycles, InitThr) = 0 Then
                        stopMeasuring = True
                    Else
                        If Not NoiseAppFunctions.MaxCycleYVals Is Nothing Then
                            ' The arrays are cloned so that later steps writing to MaxCycleXvals
                            ' and MaxCycleYVals do not change the data already stored.
                            If UBound(XVals) = 0 Then XVals = MaxCycleXvals.Clone
                            YValsList.Add(MaxCycleYVals.Clone)
                        End If
                    End If
                End If

                With rsTmp.Data
                    Dim rwTmp As DataRow
                    rwTmp = .NewRow
                    rwTmp(0) = CurField
                    rwTmp(1) = System.Math.Round(tmpNoiseAmpY, 3)
                    rwTmp(2) = System.Math.Round(tmpNoiseRmsY, 3)
                    rwTmp(3) = System.Math.Round(tmpNoiseMaY, 3)
                    ' The check uses the unrounded maximum amplitude. The row that triggers the
                    ' stop is still added.
                    If EnaEarlyAbort And Math.Abs(Val(CStr(tmpNoiseMaY))) > Math.Abs(EarlyAbortVal) Then stopMeasuring = True
                    .Rows.Add(rwTmp)
                End With

                ' The progress fraction is loopCnt/(rngpts+1), so 11 fields report 0 up to 10/11
                ' and never reach 1 inside the loop.
                QST.QstStatus.ProgressDual(Me) = loopCnt / (rngpts + 1.0F)
                ' On abort the rows collected so far are still processed, and only the logging
                ' below is skipped.
                If AbortTest Then Exit For
            Next

            QST.QSTHardware.SetFieldNoDelay(0, rsFldValue)

            Dim wvRes(3) As Single
            Dim tmpMax As Single
            Dim tmpMi As Short
            Dim j As Short
            ' For each of columns 1 to 3, this finds the first row with the largest value (strict
            ' >) and stores that row's field. Rows 1.2, 3.4, 3.4 at fields -20, 0, 20 give 0. Zero
            ' rows from skipped fields take part. There is always at least one row, because the
            ' loop adds its row before it checks AbortTest.
            For loopCnt = 1 To 3
                tmpMax = -100000
                For j = 0 To rsTmp.Data.Rows.Count - 1
                    With rsTmp.Data.Rows(j)
                        If CSng(.Item(loopCnt)) > tmpMax Then
                            tmpMax = .Item(loopCnt)
                            tmpMi = j
                        End If
                    End With
                Next
                wvRes(loopCnt) = CSng(rsTmp.Data.Rows(tmpMi).Item(0))
            Next

            ' The newest result goes in at index 0, which RaiseNewResultsAvailable refers to
            ' below. One data signal is raised for each plotted column.
            colResults.Insert(0, rsTmp)

            RaiseNewDataAvailable(colResults.Count, 1, -1, -1) 'raise signal that new graph data has arrived
            RaiseNewDataAvailable(colResults.Count, 2, -1, -1) 'raise signal that new graph data has arrived
            RaiseNewDataAvailable(colResults.Count, 3, -1, -1) 'raise signal that new graph data has arrived
            ResDef.AddNativeResult(rsTmp, natResObj.NAmp, 0, 1, Nothing)
            ResDef.AddNativeResult(rsTmp, natResObj.Nrms, 0, 1, Nothing)
            ResDef.AddNativeResult(rsTmp, natResObj.NMax, 0, 1, Nothing)
            rsTmp.CalcStats("data", 1)
            ' The field results pass the peak fields found above, where the amplitude results pass
            ' 0.
            ResDef.AddNativeResult(rsTmp, natResObj.NAmpat, wvRes(1), 1, Nothing)
            ResDef.AddNativeResult(rsTmp, natResObj.Nrmsat, wvRes(2), 1, Nothing)
            ResDef.AddNativeResult(rsTmp, natResObj.NMaxat, wvRes(3), 1, Nothing)

            EvaluateUserFunctions(rsTmp)
            ResDef.TrimResults(rsTmp)
            QST.Normalization.AddResultforRecordNET(TestID, Setup, "", rsTmp)
            QST.GradingParameters.GradeTestNet(Me, 0)
            ' The elapsed time is converted from milliseconds to seconds and runs from the reset
            ' after stress 1.
            rsTmp.AddInfo(Me, swBench.ElapsedMilliseconds * 0.001F, QST.QuasiParameters.CurInfo)
            If Not AbortTest Then
                ' Results are logged only for a run that was not aborted and when production mode
                ' is off.
                If Not QST.QuasiParameters.ProductionMode Then QST.QuasiParameters.LogResults(Me, 1, 1, 1, True)
            End If

            RaiseNewResultsAvailable(New Integer() {0})
            RaiseNewInfoAvailable()

        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
        Finally
            ' The hardware is restored only once its values have been read.
            If savedSet Then
                ' Restores the HV, the field and the stress first, then bias control, the bias
                ' flag, clamp delay, frequency and write current. Clamp delay goes to 0, not to
                ' its earlier value.
                QST.Hardware.PreampABHV(True)
                QST.QSTHardware.SetFieldNoDelay(0, rsFldValue)
                PreConditioning.RunStress(2)

                QST.SynthBoardParameters.SetSynthBiasControl(False, mvarBiasOnDuringWrite, afBias1Tmp, afBias2Tmp)
                QST.Hardware.BiasOnDuringWrite = biasOnWriteTmp
                Popcrn.ClampDelay = 0

                QST.SynthBoardParameters.Frequency = wSignalFrq
                QST.Hardware.PrWriteCurrent = writeCurTmp
            End If
            SetStatusMessage("")
            ' The sensors are re-enabled on every path, including the early exits inside the Try.
            QST.Hardware.SensorsEnabled = True

        End Try

    End Sub
    ''' <summary>
    ''' An ROI takes one or two field values, each checked against FromField and ToField. With two,
    ''' the first may not be larger than the second.
    ''' </summary>
    Private Sub ResDef_ValidateParameter(ByRef rsltType As String, ByRef ParamValues() As String, ByRef rtnValidFlag As Boolean) Handles ResDef.ValidateParameter
        If rsltType = myUsrFun.ROI Then
            Dim val1 As Double
            Dim val2 As Double

            If ParamValues.Length = 0 Then
                MyMesgBox("You need to specify one or two parameters for the ROI function", MsgBoxStyle.OkOnly, "NoiseApp")
                rtnValidFlag = False
                Exit Sub
            ElseIf ParamValues.Length = 2 Then
                val1 = ParamValues(0)
                val2 = ParamValues(1)
                rtnValidFlag = ValidateItem(val1, FromField, ToField, "ROI")
                rtnValidFlag = rtnValidFlag And ValidateItem(val2, FromField, ToField, "ROI")
                If rtnValidFlag = True AndAlso val1 > val2 Then
                    MyMesgBox("Measure At argument 1 can not be bigger than argument 2", MsgBoxStyle.OkOnly, "NoiseApp")
                    rtnValidFlag = False
                    Exit Sub
                End If
            ElseIf ParamValues.Length = 1 Then
                Dim val3 As Double
                val3 = ParamValues(0)
                rtnValidFlag = ValidateItem(val3, FromField, ToField, "ROI")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Each enabled ROI user result has its parameter string split on semicolons and computed by
    ''' CalcSMANMeasureAt under its own name. An exception in one ROI stops the rest but not the
    ''' run.
    ''' </summary>
    Private Sub EvaluateUserFunctions(ByRef rslt As ResultNet)
        Dim Y1(rslt.Data.Rows.Count - 1) As Double
        Dim Y2(rslt.Data.Rows.Count - 1) As Double
        Dim Y3(rslt.Data.Rows.Count - 1) As Double

        Try

            For Each myitem As clsResultsDefinition.UserResult In ResDef.UserResults
                If myitem.rsEnable Then
                    If myitem.rsType = myUsrFun.ROI Then
                        CalcSMANMeasureAt(rslt, myitem.rsParameter.Split(";"c), myitem.rsName)
                    End If
                End If
            Next
        Catch ex As Exception
            ExceptionHandler("EvaluateUserFunctions ", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' PreConditioning and ResDef get this test's ID and Setup before their own SetDBase, so their
    ''' records are keyed to this test.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try
            GenericSetDBase(Dbptr, NewDBase)
            PreConditioning.OwnerTestID = TestID
            PreConditioning.OwnerSetupNumber = Setup
            PreConditioning.SetDBase(NewDBase, Nothing)
            ResDef.OwnerSetupNumber = Setup
            ResDef.OwnerTestID = TestID
            ResDef.SetDBase(NewDBase)
        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the row for this Setup, adds an empty row when there is none, writes every column and
    ''' saves it through the adapter. The command builder quotes column names in square brackets.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Dbptr Is Nothing Then Exit Sub

        Dim SMANTable As System.Data.DataTable
        Dim SMANAdapt As System.Data.OleDb.OleDbDataAdapter
        Dim SMANCombuilder As System.Data.OleDb.OleDbCommandBuilder

        SMANTable = New System.Data.DataTable
        SMANAdapt = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM SMAN WHERE Setup=" & CStr(Setup), Dbptr)
        SMANCombuilder = New System.Data.OleDb.OleDbCommandBuilder(SMANAdapt)

        SMANCombuilder.QuotePrefix = "["
        SMANCombuilder.QuoteSuffix = "]"

        Try
            Dbptr.Open()

            SMANAdapt.UpdateCommand = SMANCombuilder.GetUpdateCommand

            If SMANAdapt.Fill(SMANTable) = 0 Then
                SMANTable.Rows.Add()
            End If

            With SMANTable.Rows(0)
                .Item("Setup") = Setup
                .Item("Cycles") = mvarCycles
                .Item("Filter") = UnivFilter
                .Item("WriteCurrent") = WriteCurrent
                .Item("Frequency") = Frequency
                .Item("WriteDuration") = WriteDuration
                .Item("DelayDuration") = DelayDuration
                .Item("ReadDuration") = ReadDuration
                .Item("NoWrite") = NoWrite
                .Item("BiasOnDuringWrite") = BiasOnDuringWrite
                .Item("InitThr") = InitThr
                .Item("EnaInitThr") = EnaInitThr
                .Item("FromField") = FromField
                .Item("ToField") = ToField
                .Item("IncField") = IncField
                .Item("EnableFixedField") = EnableFixedField
                .Item("EarlyAbortVal") = mvarEarlyAbortVal
                .Item("EnaEarlyAbort") = EnaEarlyAbort
            End With

        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        End Try

        ' Saving runs in its own Try, so it is still attempted after a failure while filling the
        ' row. The connection is closed before ResDef stores its own parameters.
        Try
            SMANAdapt.Update(SMANTable)
            PreConditioning.StoreParametersNew(TestID, Setup)

        Catch ex As Exception
            ExceptionHandler("StoreParameters2", ex, ErrModID)
        Finally
            Dbptr.Close()
        End Try
        ResDef.StoreParameters()
    End Sub

    ''' <summary>
    ''' Setting or restoring ReadDuration overwrites this value.
    ''' </summary>
    Public Overrides Property Cycles As Integer
        Get
            Return mvarCycles
        End Get
        Set(value As Integer)
            mvarCycles = value
        End Set
    End Property


    ''' <summary>
    ''' Every instance returns the same shared ID. It appears in messages, normalization and
    ''' grading, and keys the PreConditioning and ResDef records.
    ''' </summary>
    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property

    Public Property CycleDelayDuration As Single = 0
    Public Property TotCurves As Integer
End Class
