' Runs an angle-sweep transfer test. At a fixed field magnitude it steps the field angle forward
' through a list of angles and then back again, reading the MR channel amplitude at each point. It
' turns those readings into amplitude, resistance or percent-change curves and computes per-cycle
' statistics. RunTest drives the cycles, DoRunTransfer fills the forward and reverse columns of
' the result table, and CalcTransferNew derives min, max, hysteresis and jump values from those
' columns. Settings sit in validated backing fields and are saved to and loaded from one database
' row per Setup, with the two stress objects and the chart options stored beside them. SetDBase
' has to run first, because RestoreParameters and StoreParameters do nothing while the connection
' is unset.
Option Strict On
Option Explicit On

Imports System.Data.OleDb
Imports QPSSplitLib
Imports Quasi97
Public Class clsTransfAngle
    Inherits clsQSTTestNET
    ''' <summary>
    ''' connection to a database of product setups ''' 
    ''' </summary>
    ''' <remarks></remarks>
    Private DBptr As OleDbConnection

    ''' <summary>
    ''' Passed as the module tag to each ExceptionHandler call in this class, so error messages
    ''' identify where they came from.
    ''' </summary>
    Private Const ErrModID As String = "clsTransfAngle: "
    ''' <summary>
    ''' Shared so the test name can be read without an instance; TestID returns it, and the
    ''' FieldMagnitude validation message uses it too.
    ''' </summary>
    Public Shared SharedTestID As String = "Angle Transfer"

    ''' <summary>
    ''' Used by CheckRecords and RemoveRecord, while the SQL in RestoreParameters and
    ''' StoreParameters spells the same table name literally, so a rename must change both.
    ''' </summary>
    Private Const MainTableName As String = "QPSSPLIT_TANGLE"

    ''' <summary>
    ''' PreConditioning gets Start and a single During before the cycle loop, while Stress gets
    ''' During and End_Measure on every cycle; both receive End_Measure again in RunTest's Finally
    ''' block.
    ''' </summary>
    Public PreConditioning As New clsStress With {.ID = "Preconditioning"}
    Public Stress As New clsStress With {.ID = "Stress"}
    Public TestChartOptions As New ChartOptions With {.GoodXIncrement = 5, .GoodYIncrement = 1000}

    ''' <summary>
    ''' Other-channel resistance, measured on cycle 1 when both channels are captured outside
    ''' dual-channel mode; it survives between runs and becomes the cycle resistance when
    ''' dual-channel mode is on.
    ''' </summary>
    Private Ch2ActRes As Single

    Private Ch2ActBias As Single
    ''' <summary>
    ''' Holds the other channel's sweep readings; DoRunTransfer clones the result table's layout
    ''' into it, so column indexes line up with Rslt.Data.
    ''' </summary>
    Private NotCurChanData As New DataTable

    Private myNV As New NV


    ''' <summary>
    ''' These strings are the result names; the constructor registers the instance with
    ''' RegisterResults2, and the same strings key every AddResult2 call, so editing one renames
    ''' that result everywhere.
    ''' </summary>
    Private Class NV
        Public BCur As String = "Bias Current (mA)"
        Public Res As String = "Resistance (Ohm)"
        Public Min As String = "Min"
        Public Max As String = "Max"
        Public PkPkAmp As String = "Pk-Pk Amp"
        Public Hyst As String = "Hysteresis (amp*deg)"
        Public HystPerc As String = "Hysteresis (%)"
        Public ForwFrom As String = "Forw From Amp"
        Public RevFrom As String = "Rev From Amp"
        Public ForwTo As String = "Forw To Amp"
        Public RevTo As String = "Rev To Amp"
        Public ForwMinAt As String = "Forw Min At (deg)"
        Public ForwMaxAt As String = "Forw Max At (deg)"
        Public RevMinAt As String = "Rev Min At (deg)"
        Public RevMaxAt As String = "Rev Max At (deg)"
        Public ForwJumpAmp As String = "Forw Jump Amp"
        Public ForwJumpAt As String = "Forw Jump At (deg)"
        Public RevJumpAmp As String = "Rev Jump Amp"
        Public RevJumpAt As String = "Rev Jump At (deg)"
    End Class

    ''' <summary>
    ''' Maps an eShowOpt value to its label by array index, so the array order must match the enum
    ''' values 0 to 2.
    ''' </summary>
    Public Function AmpUnitsStr(ByVal v As Object) As String
        Dim AmpUnits() As String = {"Amplitude (uV)", "Resistance (Ohm)", "Resistance (%)"}
        Return AmpUnits(CInt(v))
    End Function



    ''' <summary>
    ''' Chooses how RunTest leaves the sweep columns: raw readings in uV, resistance in ohms, or
    ''' percent change from the cycle's resistance.
    ''' </summary>
    Public Enum eShowOpt As Byte
        showuV = 0
        showr = 1
        showdr = 2
    End Enum
    Public Enum eRevMode As Byte
        modeSimple = 0
        modeMirror = 1
    End Enum

    Private mvarAverage As Short = 10 'local copy
    Private mvarCycles As Short = 1 'local copy
    Private mvarSweepFrom As Single = -300     'local copy
    Private mvarSweepInc As Single = 1          'local copy
    Private mvarSweepTo As Single = 300   'local copy
    Private mvarAmpUnits As eShowOpt
    Private mvarfieldMagnitude As Single = 500    'local copy
    ''' <summary>
    ''' MeasureFrom and MeasureTo bound the angle window that CalcTransferNew searches for min/max
    ''' positions and jumps.
    ''' </summary>
    Private mvarMeasureFrom As Single 'local copy
    Private mvarMeasureTo As Single

    Public Property MeasureFrom() As Single
        Get
            MeasureFrom = mvarMeasureFrom 
        End Get
        Set(ByVal Value As Single)
            ' Clamps to the sweep range, e.g. with a sweep of -300 to 300, setting 400 stores
            ' -300; if SweepFrom exceeds SweepTo, every value fails the test and SweepFrom is
            ' stored.
            If Value < mvarSweepFrom Or Value > mvarSweepTo Then Value = mvarSweepFrom
            mvarMeasureFrom = Value
        End Set
    End Property
    Public Property MeasureTo() As Single
        Get
            MeasureTo = mvarMeasureTo 
        End Get
        Set(ByVal Value As Single)
            ' Same clamp, except that out-of-range values fall back to SweepTo, so a request of
            ' -400 on a -300 to 300 sweep stores 300.
            If Value < mvarSweepFrom Or Value > mvarSweepTo Then Value = mvarSweepTo
            mvarMeasureTo = Value
        End Set
    End Property

    Public Property AmpUnits() As eShowOpt
        Get
            AmpUnits = mvarAmpUnits 
        End Get
        Set(ByVal Value As eShowOpt)
            ' Out-of-range values are ignored and the previous unit stays in force.
            If Value < eShowOpt.showuV Or Value > eShowOpt.showdr Then Exit Property
            mvarAmpUnits = Value
        End Set
    End Property

    Public Property FieldMagnitude() As Single
        Get
            FieldMagnitude = mvarfieldMagnitude 
        End Get
        Set(ByVal Value As Single)
            Dim dValue As Double = Value
            ' The value is stored only when ValidateItem accepts it against the hardware's field
            ' limits, so a rejected value leaves the old magnitude.
            If ValidateItem(dValue, QST.QSTHardware.MinField, QST.QSTHardware.MaxField, SharedTestID & ": FieldMagnitude") Then mvarfieldMagnitude = CSng(dValue)
        End Set
    End Property

    Private _CurvePerCycle As Boolean
    Public Property CurvePerCycle() As Boolean
        Get
            CurvePerCycle = _CurvePerCycle
        End Get
        Set(ByVal Value As Boolean)
            _CurvePerCycle = Value
        End Set
    End Property

    Public Property SweepTo() As Single
        Get
            SweepTo = mvarSweepTo 
        End Get
        Set(ByVal Value As Single)
            mvarSweepTo = Value
        End Set
    End Property


    Public Property SweepInc() As Single
        Get
            SweepInc = mvarSweepInc 
        End Get
        Set(ByVal Value As Single)
            Dim dValue As Double = Value
            ' The sign picks the allowed band: negative values must lie in -1000 to -0.01 and
            ' positive ones in 0.01 to 1000; zero falls into the positive band and is rejected,
            ' which keeps RunTest's zero-increment check from being reached through this setter.
            If Value < 0 Then
                If ValidateItem(dValue, -1000, -0.01, TestID & ": SweepInc") Then mvarSweepInc = CSng(dValue)
            Else
                If ValidateItem(dValue, 0.01, 1000, TestID & ": SweepInc") Then mvarSweepInc = CSng(dValue)
            End If
            ' Reassigning through the setters re-clamps the measure window against the current
            ' sweep limits.
            MeasureFrom = mvarMeasureFrom
            MeasureTo = mvarMeasureTo
        End Set
    End Property

    Public Property SweepFrom() As Single
        Get
            SweepFrom = mvarSweepFrom 
        End Get
        Set(ByVal Value As Single)
            mvarSweepFrom = Value
            ' A new start angle can leave the old window outside the sweep, so both ends are
            ' re-clamped here.
            MeasureFrom = mvarMeasureFrom
            MeasureTo = mvarMeasureTo
        End Set
    End Property


    Public Overrides Property Cycles() As Integer
        Get
            Cycles = mvarCycles 
        End Get
        Set(ByVal Value As Integer)
            ' Cycles is accepted from 1 to 1000 and stored as Short; each cycle adds one forward
            ' and one reverse column to the result data.
            If ValidateItem(Value, 1, 1000, TestID & ": Cycles") Then mvarCycles = CShort(Value) ' Check for Invalid Inputs

        End Set
    End Property

    Public Property Average() As Short
        Get
            Average = mvarAverage 
        End Get
        Set(ByVal Value As Short)
            Dim iValue As Integer = Value
            ' The averaging count is passed to every HReadAmp and MeasureR call in RunTest and
            ' DoRunTransfer; it is accepted from 1 to 100.
            If ValidateItem(iValue, 1, 100, TestID & ": Averages") Then mvarAverage = CShort(iValue) ' Check for Invalid Inputs

        End Set
    End Property

    Public Sub New()
        MyBase.new()
        Try

            ' Each second argument repeats a property name of this class, and the GetType calls
            ' only supply the value type of that property.
            colParameters.Add(New clsTestParam("Average", "Average", Me, Average.GetType, True, True))
            colParameters.Add(New clsTestParam("Cycles", "Cycles", Me, Cycles.GetType, True, True))
            colParameters.Add(New clsTestParam("Sweep From (deg)", "SweepFrom", Me, SweepFrom.GetType, True, True))
            colParameters.Add(New clsTestParam("Sweep Inc (deg)", "SweepInc", Me, SweepInc.GetType, True, True))
            colParameters.Add(New clsTestParam("Sweep To (deg)", "SweepTo", Me, SweepTo.GetType, True, True))
            colParameters.Add(New clsTestParam("Curve Per Cycle", "CurvePerCycle", Me, CurvePerCycle.GetType, False, False))
            colParameters.Add(New clsTestParam("Field Magnitude (Oe)", "FieldMagnitude", Me, FieldMagnitude.GetType, True, True))
            colParameters.Add(New clsTestParam("Measure From (deg)", "MeasureFrom", Me, MeasureFrom.GetType, True, True))
            colParameters.Add(New clsTestParam("Measure To (deg)", "MeasureTo", Me, MeasureTo.GetType, True, True))

            ' AmpUnitsStr is handed over as the display formatter for this parameter, so the label
            ' reads as units text rather than as a bare number.
            colParameters.Add(New clsTestParam("Amp Units", "AmpUnits", Me, AmpUnits.GetType, False, False, Nothing, AddressOf AmpUnitsStr))

            ' Registers the NV result names before any run, so the results that CalcTransferNew
            ' and RunTest add later match registered names.
            RegisterResults2(myNV)

        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try
    End Sub

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)

        ' Checks the given database for records in this test's main table.
        Return GenericCheckRecords(NewDBase, MainTableName)

    End Function

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)

        ' Empties the result collection and tells listeners, optionally asking them to redraw the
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
            ' True because RunTest and CalcTransferNew add every result once per cycle.
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            ' RunTest copies this value into both stress objects' EnableDualChannel before running
            ' them.
            DualChannelCapable = True
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector As UInteger
        Get
            Return 119
        End Get
    End Property

    Public Overrides Sub RemoveRecord()
        ' Deletes this setup's main-table row, then the stress records and the chart options saved
        ' for the same TestID and Setup.
        GenericRemoveRecord(DBptr, MainTableName)

        If Stress IsNot Nothing Then Stress.DeleteStressFromDB()
        If PreConditioning IsNot Nothing Then PreConditioning.DeleteStressFromDB()

        If TestChartOptions IsNot Nothing Then TestChartOptions.RemoveRecord(TestID, Setup)
    End Sub

    Public Overrides Sub RestoreParameters()
        ' Without a connection from SetDBase there is nothing to read, so the current field values
        ' stay as they are.
        If DBptr Is Nothing Then Exit Sub

        Try 
            Dim ormdr As OleDbDataReader
            DBptr.Open()

            ' Set up command object to retrieve data from DB
            Dim Co As New OleDbCommand("SELECT * FROM QPSSPLIT_TANGLE WHERE Setup=?")
            ' OleDb matches "?" placeholders by position, so the parameter name is only a label.
            Co.Parameters.AddWithValue("Setup", CInt(Setup))
            Co.Connection = DBptr
            Dim SelectCom As OleDbCommand = Co
            SelectCom.ExecuteScalar()

            ' Set up and fill data reader
            ormdr = SelectCom.ExecuteReader

            ' If no data then create an empty record in the database

            If Not ormdr.Read Then

                ' The reader must be closed before another command runs on the same connection.
                ormdr.Close()
                ' The new row carries only Setup; its other columns take the table's defaults,
                ' which are then read back below.
                Dim InsertCom As New OleDbCommand("INSERT INTO QPSSPLIT_TANGLE (Setup) VALUES (?)", DBptr)
                InsertCom.Parameters.AddWithValue("Setup", CInt(Setup))

                InsertCom.ExecuteNonQuery()
                SelectCom.ExecuteNonQuery()
                ormdr = SelectCom.ExecuteReader
                ormdr.Read()

            End If
            ' If data record then extract data from data reader.  Note that the file is closed in the finally process.
            If Not ormdr Is Nothing Then
                ' Values go straight into the backing fields, bypassing the setters' validation
                ' and clamping, so database values are used exactly as stored.
                mvarCycles = CType(ormdr("Cycles"), Short)
                mvarAverage = CType(ormdr("Averages"), Short)
                mvarSweepFrom = CSng(ormdr("FromAngle"))
                mvarSweepTo = CSng(ormdr("ToAngle"))
                mvarSweepInc = CSng(ormdr("IncAngle"))
                CurvePerCycle = CBool(ormdr("CurvePerCycle"))
                mvarfieldMagnitude = CSng(ormdr("FieldMagnitude"))
                mvarAmpUnits = CType(ormdr("ShowOption"), eShowOpt)
                mvarMeasureFrom = CSng(ormdr("MeasureAtFrom"))
                mvarMeasureTo = CSng(ormdr("MeasureAtTo"))

            End If
            ' Chart options and both stress objects load their own records keyed by the same
            ' TestID and Setup.
            TestChartOptions.RestoreParameters(TestID, Setup)

            PreConditioning.RestoreParameters(TestID, Setup)
            Stress.RestoreParameters(TestID, Setup)


        Catch ex As Exception
            'Trap an error

            'Display error messages
            ExceptionHandler("clsTransfAngle: RestoreParameters", ex, ErrModID)

        Finally
            ' Ensure database is closed
            If DBptr.State <> ConnectionState.Closed Then
                ' Runs on both success and error so the connection does not stay open.
                DBptr.Close()
            End If
        End Try
    End Sub

    Public Overrides Sub StoreParameters()
        If DBptr Is Nothing Then Exit Sub


        ' Set up data adapter to extract data from database
        Dim DA As New OleDbDataAdapter("SELECT * FROM QPSSPLIT_TANGLE WHERE Setup=?", DBptr)
        ' Selects only this setup's row, so the row index used below is 0.
        DA.SelectCommand.Parameters.AddWithValue("Setup", CInt(Setup))


        ' Designate command builder to persist changes into database

        Dim cmdBld As New OleDbCommandBuilder(DA) With {.QuotePrefix = "[", .QuoteSuffix = "]"}

        ' Set up DataTable to hold data
        Dim locdt As New DataTable

        Try
            ' Open database and fill table.  It is assumed that the table is initially empty

            DBptr.Open()
            ' The command builder derives the update command here, and at Update time it also
            ' supplies the insert command needed for a row added to an empty table; the bracket
            ' quotes wrap column names in the generated SQL.
            DA.UpdateCommand = cmdBld.GetUpdateCommand 
            ' Fill returns the number of rows loaded; with no saved record an empty row is added,
            ' and Update later inserts it.
            If DA.Fill(locdt) = 0 Then

                locdt.Rows.Add()

            End If
            ' put data into data row
            With locdt.Rows(0)
                ' Setup is written too, so an inserted row gets its key.
                .Item("Setup") = Setup
                .Item("Cycles") = mvarCycles
                .Item("Averages") = mvarAverage
                .Item("FromAngle") = mvarSweepFrom
                .Item("ToAngle") = mvarSweepTo
                .Item("IncAngle") = mvarSweepInc
                .Item("CurvePerCycle") = CurvePerCycle
                .Item("FieldMagnitude") = mvarfieldMagnitude
                .Item("ShowOption") = mvarAmpUnits
                .Item("MeasureAtFrom") = mvarMeasureFrom
                .Item("MeasureAtTo") = mvarMeasureTo
            End With

        Catch ex As Exception
            'Trap an error

            'Display error messages
            ExceptionHandler("StoreParameters", ex, ErrModID)

        End Try
        ' This block runs even when the fill above failed, and each stress object and the chart
        ' options store their own records after the main row.
        Try
            
            ' update database
            DA.Update(locdt)

            PreConditioning.StoreParametersNew(TestID, Setup)

            Stress.StoreParametersNew(TestID, Setup)

            TestChartOptions.StoreParameters(TestID, Setup)

        Catch ex As Exception
            'Trap an error

            'Display error messages
            ExceptionHandler("StoreParameters2", ex, ErrModID)

        Finally
            ' Ensure database is closed
            DBptr.Close()
        End Try

    End Sub


    ''' <summary>
    ''' Builds the angle list and the result layout, takes bias, resistance and DC baseline readings
    ''' on cycle 1, sweeps once per cycle, converts units, computes per-cycle stats, and then
    ''' averages the cycles unless curves are kept per cycle.
    ''' </summary>
    Public Overrides Sub RunTest()

        Dim Angle As Single
        Dim Field As Single
        Dim MRChan As Short
        Dim OtherChan As Short
        Dim Cycle As Short
        Dim idx As Integer
        Dim CycIDX As Integer
        Dim cycRes As Single
        Dim cycBias As Single
        Dim Rslt As New ResultNet
        Dim curDualChan As Boolean
        Dim cycSt As Single
        Dim RunStress As Boolean
        Dim sw As New CStopWatchMM
        Dim UserMag As Single
        Dim DCBefore(1) As Single

        If AbortTest Then Exit Sub
        ' A value of -1 means no head is selected, so there is nothing to measure.
        If QST.QuasiParameters.CurrentHead = -1 Then Exit Sub

        Try


            QST.QstStatus.Message = "Running " & TestID
            ' Sensors stay disabled for the whole run and are re-enabled in the Finally block,
            ' including after an error.
            QST.QSTHardware.SensorsEnabled = False

            ' Decides which channel is swept as the MR channel and which one is the other channel
            ' for optional two-channel capture.
            Select Case QST.SystemParameters.MRChannel
                Case 0
                    MRChan = 0
                    OtherChan = 1
                Case 1
                    MRChan = 1
                    OtherChan = 0
            End Select

            ' The dual-channel mode is saved here and written back after the run completes.
            curDualChan = QST.QSTHardware.DualChanMode

            sw.Reset()

            QST.Normalization.InitTest2(TestID, Setup)
            QST.Normalization.GetAdaptParam2(TestID, Setup, "", 0)

            'Initialize Arrays.
            Dim CurAng As Integer

            Dim ToAngle As Single = mvarSweepTo
            Dim fromAngle As Single = mvarSweepFrom

            ' ToAngle is shifted by whole turns until it lies past fromAngle in the sweep
            ' direction, e.g. from 90 to 0 with an increment of 10 becomes 90 to 360, and from 0
            ' to 90 with an increment of -10 becomes 0 to -270.
            If (mvarSweepInc > 0) Then
                While (ToAngle <= fromAngle)

                    ToAngle += 360
                End While
            ElseIf (mvarSweepInc < 0) Then
                While (ToAngle >= fromAngle)
                    ToAngle -= 360
                End While
            Else
                gUserMsgBox("increment can not be 0", vbOKOnly, "NoiseApp")
                Exit Sub
            End If
            Dim angles As New List(Of Single)
            CurAng = 0

            ' Each angle is computed as fromAngle plus a count times the increment, so float error
            ' does not build up; the first angle is always added, and the list stops at the last
            ' value not past ToAngle, e.g. -300 to 300 with step 1 gives 601 angles.
            Dim Val As Single = fromAngle
            Do
                angles.Add(Val)
                CurAng += 1
                Val = fromAngle + CurAng * mvarSweepInc
            Loop Until (mvarSweepInc > 0 AndAlso Val > ToAngle) OrElse (mvarSweepInc < 0 AndAlso Val < ToAngle)
            If QST.OptionsParameters.AutoClearResults Then ClearResults()

            ' Adds one extra result column per cycle after the first, none when Cycles is 1.
            For Cycle = 2 To mvarCycles

                Rslt.Results.Columns.Add("C" & Cycle)

            Next


            ' Data columns are the angle at index 0, followed by a forward and reverse pair per
            ' cycle, so cycle c uses columns 2c-1 and 2c; columns added by name alone hold
            ' strings, which is why values are read back with CSng.
            With Rslt.Data.Columns

                'make regular data
                .Clear()
                .Add("Angle (deg)")

                For Cycle = 1 To mvarCycles
                    Dim sCycle As String
                    If Cycle = 1 Then
                        sCycle = ""
                    Else
                        sCycle = Cycle.ToString
                    End If
                    Select Case mvarAmpUnits
                        Case eShowOpt.showuV
                            .Add("For" & sCycle & " (uV)")

                            .Add("Rev" & sCycle & " (uV)")
                        Case eShowOpt.showr
                            .Add("For" & sCycle & " (Ohm)")
                            .Add("Rev" & sCycle & " (Ohm)")
                        Case eShowOpt.showdr
                            .Add("For" & sCycle & " (%)")
                            .Add("Rev" & sCycle & " (%)")
                    End Select
                Next
            End With

            ' Rslt carries the parameters and stress settings and goes to the head of colResults
            ' before any measuring starts.
            Rslt.AddParameters(colParameters)
            Rslt.AddStressParameters(PreConditioning, PreConditioning.ID)
            Rslt.AddStressParameters(Stress, Stress.ID)
            colResults.Insert(0, Rslt)
            ' Pumps the message queue until the preheat timer stops, so the sweep does not start
            ' during preheat.
            While QST.GetMainModNew.tmrPreHeatEnabled
                System.Windows.Forms.Application.DoEvents()
            End While

            ' The user's field and angle are read here and restored after the sweep.
            curHDW.GetFieldAngle(Field, Angle)
            UserMag = CSng(QST.QSTHardware.GetField(QST.SystemParameters.FieldChannel))

            ' Stress handling is skipped entirely when neither stress object has an enabled item.
            RunStress = Stress.HasEnabledStressItems Or PreConditioning.HasEnabledStressItems

            If RunStress Then
                Stress.EnableDualChannel = DualChannelCapable
                PreConditioning.EnableDualChannel = DualChannelCapable

                ' Start runs for both stress objects, but During runs here only for
                ' PreConditioning; Stress gets its During call at the top of each cycle.
                PreConditioning.RunStress2(clsStress.StressMode.Start)
                Stress.RunStress2(clsStress.StressMode.Start)
                PreConditioning.RunStress2(clsStress.StressMode.During)

            End If
            For Cycle = 1 To mvarCycles


                If AbortTest Then Exit For

                If RunStress Then Stress.RunStress2(clsStress.StressMode.During)
                QST.QSTHardware.PreampABHV(True)


                ' The magnitude argument is 0, so the cycle-1 bias, resistance and baseline
                ' readings below are taken before the sweep field is applied.
                curHDW.SetFieldandAngle(0, Field, Angle)


                ' Forward column for this cycle, e.g. cycle 3 gives 5 and its reverse column 6.
                CycIDX = 1 + (Cycle - 1) * 2

                Dim OtherChanIDX = CycIDX + 1

                ' Bias, resistance and DC baselines are measured only once, on cycle 1, and every
                ' later cycle reuses them.
                If Cycle = 1 Then

                    ' The other channel is read first, so its baseline lands in DCBefore for
                    ' DoRunTransfer to subtract.
                    If QST.QuasiParameters.CaptureBothChannels And Not QST.QSTHardware.DualChanMode Then

                        Ch2ActBias = QST.QSTHardware.GetBias(OtherChan)
                        Ch2ActRes = CSng(QST.ChannelManager.DCChannel.MeasureR(OtherChan, mvarAverage, Ch2ActBias * 0.001F))
                        QST.QSTHardware.AdjustOffsetSmart(2, True)
                        QST.QSTHardware.AdjustOffsetSmart(2, False)
                        ' The baseline is multiplied by 1,000,000 to match the sweep readings,
                        ' which DoRunTransfer stores as changes from this value.
                        DCBefore(OtherChan) = CSng(1000000 * QST.QSTHardware.HReadAmp(OtherChan, mvarAverage))

                    End If
                    If Not QST.QSTHardware.DualChanMode Then
                        cycBias = QST.QSTHardware.GetBias(MRChan)
                        cycRes = CSng(QST.ChannelManager.DCChannel.MeasureR(MRChan, mvarAverage, cycBias * 0.001F))
                        QST.QSTHardware.AdjustOffsetSmart(2, True)
                        QST.QSTHardware.AdjustOffsetSmart(2, False)


                        DCBefore(MRChan) = CSng(1000000 * QST.QSTHardware.HReadAmp(MRChan, mvarAverage))
                    Else
                        ' In dual-channel mode the cycle values come from the other-channel
                        ' readings kept in the fields, including those from an earlier run.
                        cycBias = Ch2ActBias
                        cycRes = Ch2ActRes
                    End If
                End If

                ' In current-sense mode the reported bias is bias divided by resistance, e.g. 5
                ' over 50 reads 0.1000.
                If QST.QSTHardware.CurrentSenseMode Then
                    Rslt.AddResult2(myNV.BCur,
                                    (cycBias / cycRes).ToString("F4"), Cycle, True)
                Else
                    Rslt.AddResult2(myNV.BCur, cycBias.ToString("F4"), Cycle, True)
                End If

                Rslt.AddResult2(myNV.Res, cycRes.ToString("F4"), Cycle, True)

                If Not QST.QSTHardware.DualChanMode Then
                    ' Other-channel rows are cleared every cycle, so DoRunTransfer re-adds them
                    ' from the current angle list.
                    NotCurChanData.Rows.Clear()

                    ' The present angle-related value is read into cycSt, and the field is then
                    ' set to the test magnitude at the first angle, so the sweep starts from
                    ' there.
                    curHDW.GetFieldAngle(0, cycSt)
                    curHDW.SetFieldandAngle(mvarfieldMagnitude, angles(0), cycSt)

                    DoRunTransfer(Rslt.Data, angles.ToArray, Cycle, DCBefore)
                Else

                    ' In dual-channel mode nothing is swept; the angle column is copied on cycle
                    ' 1, and on every cycle that cycle's forward and reverse columns are copied
                    ' from NotCurChanData.
                    Dim RslData As DataTable = Rslt.Data
                    If Cycle = 1 Then
                        For idx = 0 To NotCurChanData.Rows.Count - 1
                            RslData.Rows.Add(NotCurChanData.Rows(idx).Item(0))
                        Next
                    End If
                    For idx = 0 To NotCurChanData.Rows.Count - 1

                        RslData.Rows(idx).Item(CycIDX) = NotCurChanData.Rows(idx).Item(CycIDX)
                        RslData.Rows(idx).Item(OtherChanIDX) = NotCurChanData.Rows(idx).Item(OtherChanIDX)
                    Next
                End If 'Dual chan mode

                If RunStress Then Stress.RunStress2(clsStress.StressMode.End_Measure)

                ' Keeps the divisions below away from zero; the bias result has already been
                ' recorded with the original value.
                If cycBias = 0 Then cycBias = 0.0001


                With Rslt.Data
                    ' In current-sense mode each reading r becomes bias/(bias/res + r/(res*1000));
                    ' with bias 5, res 50 and r 1000 this is 5/(0.1+0.02), about 41.67, and r = 0
                    ' returns res exactly.
                    If mvarAmpUnits = eShowOpt.showr Or mvarAmpUnits = eShowOpt.showdr Then
                        If QST.QSTHardware.CurrentSenseMode Then
                            Dim CurSt As Single = cycBias / cycRes
                            For idx = 0 To .Rows.Count - 1
                                .Rows(idx).Item(CycIDX) = cycBias /
                                                          (CurSt + CSng(.Rows(idx).Item(CycIDX)) /
                                                           (cycRes * 1000.0))
                                .Rows(idx).Item(OtherChanIDX) = cycBias /
                                                                (CurSt + CSng(.Rows(idx).Item(OtherChanIDX)) /
                                                                 (cycRes * 1000.0))
                            Next

                        Else

                            ' Otherwise each reading becomes res + r/(1000*bias), e.g. bias 5, res
                            ' 50 and r 1000 give 50.2.
                            Dim CurSt As Single = cycBias * cycRes

                            For idx = 0 To .Rows.Count - 1
                                .Rows(idx).Item(CycIDX) = (CurSt + CSng(.Rows(idx).Item(CycIDX)) / 1000.0) / cycBias
                                .Rows(idx).Item(OtherChanIDX) = (CurSt + CSng(.Rows(idx).Item(OtherChanIDX)) / 1000.0) / cycBias
                            Next
                        End If

                        ' Percent mode reworks the resistance as a change from the cycle
                        ' resistance, e.g. 50.2 against 50 gives 0.4.
                        If mvarAmpUnits = eShowOpt.showdr Then
                            If cycRes = 0 Then cycRes = 0.001

                            For idx = 0 To .Rows.Count - 1
                                .Rows(idx).Item(CycIDX) = 100 * (CSng(.Rows(idx).Item(CycIDX)) - cycRes) / cycRes
                                .Rows(idx).Item(OtherChanIDX) = 100 * (CSng(.Rows(idx).Item(OtherChanIDX)) - cycRes) / cycRes
                            Next
                        End If
                    End If
                End With

                ' With curves kept per cycle, listeners are told about this cycle's forward and
                ' reverse columns as soon as they are filled.
                If CurvePerCycle Then
                    RaiseNewDataAvailable(colResults.Count, CycIDX, -1, CycIDX - 1)
                    RaiseNewDataAvailable(colResults.Count, OtherChanIDX, -1, OtherChanIDX - 1)
                End If

                ' Stats are computed from the converted columns before any averaging, so they stay
                ' per cycle.
                CalcTransferNew(Rslt, cycBias, cycRes, Cycle)
            Next    'Cycle

            ' Sums columns 3, 5, ... into column 1 and columns 4, 6, ... into column 2, then
            ' divides by Cycles, e.g. with 3 cycles column 1 becomes (c1+c3+c5)/3.
            If Not CurvePerCycle Then
                'Now calculate the average curve which will be plotted
                With Rslt.Data

                    For idx = 0 To .Rows.Count - 1

                        For CIdx As Short = 3 To CShort(.Columns.Count - 1) Step 2
                            .Rows(idx).Item(1) = CSng(.Rows(idx).Item(1)) + CSng(.Rows(idx).Item(CIdx))
                            .Rows(idx).Item(2) = CSng(.Rows(idx).Item(2)) + CSng(.Rows(idx).Item(CIdx + 1))
                        Next
                        .Rows(idx).Item(1) = CSng(.Rows(idx).Item(1)) / mvarCycles
                        .Rows(idx).Item(2) = CSng(.Rows(idx).Item(2)) / mvarCycles
                    Next
                    ' Only the angle column and the averaged forward and reverse columns remain
                    ' afterwards.
                    While .Columns.Count > 3
                        .Columns.RemoveAt(3)
                    End While


                    RaiseNewDataAvailable(colResults.Count, 1, -1, 0)
                    RaiseNewDataAvailable(colResults.Count, 2, -1, 1)

                End With
            End If
            If AbortTest Then Exit Sub


            ' Puts back the magnitude and angle values saved before the sweep.
            curHDW.SetFieldandAngle(UserMag, Field, Angle)

            Rslt.CalcStats2(False, 1)
            QST.Normalization.AddResultforRecordNET2(TestID, Setup, "", Rslt)
            'ST Normal Graded parameters here
            QST.GradingParameters.GradeTestNet2(Me, 0)
            Rslt.AddInfo2(Me, CSng(sw.ElapsedTime / 1000), QST.QuasiParameters.CurInfo)
            RaiseNewResultsAvailable(New Integer() {0})
            RaiseNewInfoAvailable()

            If Not AbortTest Then
                If Not QST.QuasiParameters.ProductionMode Then QST.QuasiParameters.LogResults2(Me, 0, 1, 1, True)
            End If
            ' Writes back the dual-channel mode saved at the start.
            QST.QSTHardware.DualChanMode = curDualChan

        Catch ex As Exception
            'Trap an error

            'Display error messages
            ExceptionHandler("clsTransfAngle: RunTest", ex, ErrModID)

        Finally
            ' End_Measure runs again for both stress objects so they finish even when the loop
            ' ended early or threw.
            If RunStress Then

                Stress.RunStress2(clsStress.StressMode.End_Measure)
                PreConditioning.RunStress2(clsStress.StressMode.End_Measure)

            End If
            QST.QstStatus.Message = ""
            QST.QSTHardware.SensorsEnabled = True

        End Try



    End Sub

    ''' <summary>
    ''' Loads a comma- or tab-separated file into locar, adding random noise to each value; the
    ''' header line sets the column count, with Single columns named "1", "2" and so on.
    ''' </summary>
    Private Sub TransferFromFile(ByRef locar As DataTable, ByRef runSeq() As Single, ByRef scaledeviation As Single, ByVal FileName As String)
        Dim sep As Char
        Dim fNum As Integer
        Dim idx As Integer
        Dim col As Short
        Dim sLine As String
        Dim headers() As String
        Dim newRow As DataRow
        Dim values() As String

        Try
            fNum = FreeFile()
            FileOpen(fNum, FileName, OpenMode.Input)
            sLine = LineInput(fNum)
            If InStr(sLine, ",") <> 0 Then
                sep = ","c
            Else
                sep = ControlChars.Tab
            End If
            headers = sLine.Split(sep)
            locar.Columns.Clear()
            For idx = 0 To UBound(headers)
                locar.Columns.Add((idx + 1).ToString, GetType(Single))
            Next
            FileClose(fNum)

            ' Reopened so reading restarts at the first line of the file.
            FileOpen(fNum, FileName, OpenMode.Input)
            Do While Not EOF(fNum)
                sLine = LineInput(fNum)
                values = sLine.Split(sep)
                newRow = locar.Rows.Add()
                For col = 0 To CShort(UBound(values))
                    ' Rnd(1) returns the next value in the range 0 up to 1, so with scaledeviation
                    ' 100 a stored 12.5 becomes anything from 12.5 up to just under 112.5.
                    newRow(col) = Single.Parse(values(col)) + scaledeviation * Rnd(1)
                Next
                idx += 1
            Loop

        Catch ex As Exception
            'Display error messages
            ExceptionHandler("clsTransfAngle: TransferFromFile", ex, ErrModID)

        Finally
            FileClose(fNum)
        End Try
    End Sub

    ''' <summary>
    ''' Fills one cycle's forward and reverse columns by setting each angle in runSeq and reading
    ''' the amplitude, optionally mirroring the readings for the other channel; when a file name is
    ''' given, the data comes from TransferFromFile instead.
    ''' </summary>
    Private Sub DoRunTransfer(ByRef rsltData As DataTable, ByVal runSeq() As Single, ByVal cycle As Short, ByRef DCBefore() As Single, Optional ByVal FileName As String = "")
        Dim MRChan As Short
        Dim idx As Integer
        Dim OtherChan As Short
        Dim cycSt As Single

        If AbortTest Then Exit Sub

        Dim colIDX As Integer
        Dim dr As DataRow
        Dim drOther As DataRow

        If FileName <> "" Then
            TransferFromFile(rsltData, runSeq, 100, FileName)
            TransferFromFile(NotCurChanData, runSeq, 100, FileName)
        Else
            Try
                curHDW.GetFieldAngle(0, cycSt)

                Select Case QST.QSTHardware.MRChannel
                    Case 0
                        MRChan = 0
                        OtherChan = 1
                    Case 1
                        MRChan = 1
                        OtherChan = 0
                End Select

                ' The other-channel table is rebuilt from the result table's layout whenever its
                ' column count differs, so the column indexes used below are valid for it.
                If QST.QuasiParameters.CaptureBothChannels AndAlso NotCurChanData.Columns.Count <> rsltData.Columns.Count Then
                    NotCurChanData = rsltData.Clone()
                End If

                'forward sweep
                colIDX = 1 + (cycle - 1) * 2
                For idx = 0 To UBound(runSeq)
                    curHDW.SetFieldAngle(runSeq(idx), cycSt)
                    ' Rows are added on the first cycle with the angle in column 0, and later
                    ' cycles reuse them, so row idx always holds angle runSeq(idx).
                    If idx >= rsltData.Rows.Count Then
                        dr = rsltData.Rows.Add(runSeq(idx))
                    Else
                        dr = rsltData.Rows(idx)
                    End If
                    ' Stored as a change from the cycle-1 baseline, on the same 1,000,000 scale as
                    ' DCBefore.
                    dr(colIDX) = 1000000 * QST.QSTHardware.HReadAmp(MRChan, mvarAverage) - DCBefore(MRChan)

                    If QST.QuasiParameters.CaptureBothChannels Then
                        If idx >= NotCurChanData.Rows.Count Then
                            drOther = NotCurChanData.Rows.Add(runSeq(idx))
                        Else
                            drOther = NotCurChanData.Rows(idx)
                        End If
                        drOther(colIDX) = 1000000 * QST.QSTHardware.HReadAmp(OtherChan, mvarAverage) - DCBefore(OtherChan)
                    End If
                Next

                'reverse sweep
                colIDX += 1
                ' The reverse pass walks the same rows backwards, so each row holds the forward
                ' and reverse readings at one angle; it relies on the forward pass having created
                ' the rows.
                For idx = UBound(runSeq) To 0 Step -1
                    curHDW.SetFieldAngle(runSeq(idx), cycSt)
                    dr = rsltData.Rows(idx)
                    dr(colIDX) = 1000000 * QST.QSTHardware.HReadAmp(MRChan, mvarAverage) - DCBefore(MRChan)

                    If QST.QuasiParameters.CaptureBothChannels Then
                        drOther = NotCurChanData.Rows(idx)
                        drOther(colIDX) = 1000000 * QST.QSTHardware.HReadAmp(OtherChan, mvarAverage) - DCBefore(OtherChan)
                    End If
                Next

            Catch ex As Exception
                'Display error messages
                ExceptionHandler("clsTransfAngle: DoRunTransfer", ex, ErrModID)
            End Try
        End If
    End Sub

    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Try


            ' Opens this test's connection and points both stress objects and the chart options at
            ' the same database under this TestID and Setup.
            GenericSetDBase(DBptr, NewDBase)
            Stress.OwnerTestID = TestID
            Stress.OwnerSetupNumber = Setup
            Stress.SetDBase(NewDBase)

            PreConditioning.OwnerTestID = TestID
            PreConditioning.OwnerSetupNumber = Setup
            PreConditioning.SetDBase(NewDBase)

            TestChartOptions.TestID = TestID
            TestChartOptions.SetupNum = Setup

            TestChartOptions.SetDBase(NewDBase)

        Catch ex As Exception
            ExceptionHandler("SetDBase", ex, ErrModID)
        End Try
    End Sub

    Public Overrides ReadOnly Property TestID() As String
        Get
            TestID = SharedTestID
        End Get
    End Property

    Public Overrides ReadOnly Property TestNotAvailable As Boolean
        Get
            ' Unavailable only in normal, non-edit mode when the hardware is absent.
            Return gNormalNotEditMode And Not curHDW.Present
        End Get
    End Property


    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)

        LineType = 0

        ' Odd data columns (forward sweeps) are red and even ones (reverse sweeps) lime, e.g.
        ' column 3 is red and column 4 lime.
        If (dataColIDX - 1) Mod 2 = 0 Then
            cl = Color.Red
        Else
            cl = Color.Lime
        End If
    End Sub


    ''' <summary>
    ''' Derives per-cycle figures from the forward and reverse columns: overall extremes, hysteresis
    ''' area, start and end amplitudes, and the min/max positions and largest jumps inside the
    ''' measure window.
    ''' </summary>
    Private Sub CalcTransferNew(ByRef rslt As ResultNet, ByVal Bias As Double, ByVal res As Single, ByVal cycle As Short)

        If AbortTest Then Exit Sub
        Try

            Dim idx As Integer
            Dim GetData(1) As Double
            Dim GetDataIDX(1) As Double
            ' Forward column for this cycle; the reverse column follows at cycCol + 1.
            Dim cycCol As Short = CShort(1 + 2 * (cycle - 1))
            Dim AngleRng(1) As Integer

            Dim Angle(rslt.Data.Rows.Count - 1) As Double
            Dim DataArr(UBound(Angle)) As Double, RevArr(UBound(Angle)) As Double
            ' Cells hold strings, so each value is converted with CDbl.
            For idx = 0 To UBound(Angle)
                With rslt.Data.Rows(idx)
                    Angle(idx) = CDbl(.Item(0))
                    DataArr(idx) = CDbl(.Item(cycCol))
                    RevArr(idx) = CDbl(.Item(1 + cycCol))
                End With
            Next

            gCW.MaxMin1D(DataArr, GetData(0), 0, GetDataIDX(0), 0, 0, -1)
            gCW.MaxMin1D(RevArr, GetData(1), 0, GetDataIDX(1), 0, 0, -1)
            ' Max and min combine the forward and reverse extremes, so Pk-Pk spans both sweeps.
            Dim fMax As Double = Math.Max(GetData(0), GetData(1))
            Dim fMin As Double = Math.Min(GetDataIDX(0), GetDataIDX(1))
            Dim HystAvg = gCW.SubArray(DataArr, RevArr)
            HystAvg = gCW.AbsArray(HystAvg)

            ' comp starts as the pointwise sum of forward and reverse; after LinEvArray with
            ' factor 0.5 and offset -fMin, its summed absolute values times the increment form the
            ' base for HystPerc.
            Dim comp = gCW.AddArray(DataArr, RevArr)



            comp = gCW.LinEvArray(comp, 0.5, -fMin)

            ' The area between the curves is the sum of absolute differences times the increment,
            ' e.g. forward {0,10,20} and reverse {2,10,16} at step 1 give 2+0+4 = 6.
            Dim Hysteresis As Double = gCW.SumArray(HystAvg) * mvarSweepInc

            Dim deviationH As Double = gCW.SumArray(gCW.AbsArray(comp)) * mvarSweepInc

            Dim pkpk As Double = fMax - fMin
            If fMax = 0 Then fMax = 0.0000000001
            Dim dr As Double = (Math.Abs(fMax) - Math.Abs(fMin)) / (Math.Abs(fMax) + Math.Abs(fMin)) * 100
            Dim hys As Double = fMax - fMin

            Dim hysPerc As Double

            ' HystPerc stays 0 when the base area is zero.
            If (deviationH <> 0) Then
                hysPerc = Hysteresis / deviationH * 100
            End If
            
            rslt.AddResult2(myNV.Min, fMin.ToString("F1"), cycle, True)
            rslt.AddResult2(myNV.Max, fMax.ToString("F1"), cycle, True)

            rslt.AddResult2(myNV.PkPkAmp, pkpk.ToString("F1"), cycle, False)
            rslt.AddResult2(myNV.Hyst, Hysteresis.ToString("F1"), cycle, False)
            rslt.AddResult2(myNV.HystPerc, hysPerc.ToString("F1"), cycle, False)
            rslt.AddResult2(myNV.ForwFrom, DataArr(0).ToString("F1"), cycle, False)
            rslt.AddResult2(myNV.ForwTo, DataArr(UBound(DataArr)).ToString("F1"), cycle, False)
            ' The reverse sweep ends at the first angle, so its first array element is its end
            ' point and its last element is its start.
            rslt.AddResult2(myNV.RevTo, RevArr(0).ToString("F1"), cycle, False)
            rslt.AddResult2(myNV.RevFrom, RevArr(UBound(RevArr)).ToString("F1"), cycle, False)

            'find the measurement range
            For idx = 1 To UBound(Angle)
                If Angle(idx) > mvarMeasureFrom Then Exit For
            Next
            ' The start index is the last point not above MeasureFrom, e.g. angles -300 to 300
            ' step 1 with MeasureFrom -10 give index 290; if no angle exceeds it, the last index
            ' is used.
            AngleRng(0) = idx - 1
            For idx = UBound(Angle) - 1 To 0 Step -1
                If Angle(idx) < mvarMeasureTo Then Exit For
            Next
            ' The end index is the first point not below MeasureTo counted from the top, e.g.
            ' MeasureTo 20 gives index 320; if none lies below it, index 0 is used.
            AngleRng(1) = idx + 1
            ' A sweep with a negative increment runs downward, so its range ends come out swapped.
            If AngleRng(1) < AngleRng(0) Then AngleRng = {AngleRng(1), AngleRng(0)}

            ' Takes the window inclusive of both ends, 31 points in the example above.
            Dim tmparr = gCW.Subset1D(DataArr, AngleRng(0), 1 + AngleRng(1) - AngleRng(0))

            Dim pvMax As Integer, pvMin As Integer
            ' The positions returned are offsets within the window, so AngleRng(0) is added back
            ' to reach the angle.
            gCW.MaxMin1D(tmparr, 0, pvMax, 0, pvMin, 0, -1)
            rslt.AddResult2(myNV.ForwMinAt, Angle(AngleRng(0) + pvMin).ToString("F1"), cycle, False)
            rslt.AddResult2(myNV.ForwMaxAt, Angle(AngleRng(0) + pvMax).ToString("F1"), cycle, False)


            Dim Jump As Double
            Dim Mem As Integer
            ' Finds the largest absolute step between neighbouring points in the window; the
            ' reported angle is the lower point of that pair.
            For idx = AngleRng(0) To AngleRng(1) - 1

                If Math.Abs(DataArr(idx + 1) - DataArr(idx)) > Jump Then

                    Mem = idx
                    Jump = Math.Abs(DataArr(idx + 1) - DataArr(idx))
                End If
            Next
            rslt.AddResult2(myNV.ForwJumpAmp, Jump.ToString("F1"), cycle, False)
            rslt.AddResult2(myNV.ForwJumpAt, Angle(Mem).ToString("F1"), cycle, False)


            ' The same window is applied to the reverse sweep.
            tmparr = gCW.Subset1D(RevArr, AngleRng(0), 1 + AngleRng(1) - AngleRng(0))
            gCW.MaxMin1D(tmparr, 0, pvMax, 0, pvMin, 0, -1)
            rslt.AddResult2(myNV.RevMinAt, Angle(AngleRng(0) + pvMin).ToString("F1"), cycle, False)
            rslt.AddResult2(myNV.RevMaxAt, Angle(AngleRng(0) + pvMax).ToString("F1"), cycle, False)


            ' Jump restarts at 0 so the reverse search does not inherit the forward maximum.
            Jump = 0
            For idx = AngleRng(0) To AngleRng(1) - 1
                If Math.Abs(RevArr(idx + 1) - RevArr(idx)) > Jump Then

                    Mem = idx

                    Jump = Math.Abs(RevArr(idx + 1) - RevArr(idx))
                End If
            Next
            rslt.AddResult2(myNV.RevJumpAmp, Jump.ToString("F1"), cycle, False)
            rslt.AddResult2(myNV.RevJumpAt, Angle(Mem).ToString("F1"), cycle, False)
        Catch ex As Exception
            'Trap an error

            'Display error messages
            ExceptionHandler("clsTransfAngle: CalcTransferNew", ex, ErrModID)

        End Try

    End Sub

End Class
