' Runs a table of DC voltage measurements on the tester. Each enabled measurement selects a
' positive and a negative mux terminal and a gain range, samples for Cycles cycles, and turns each
' sample into a value with a user formula evaluated by a muParser instance. Settings live in three
' OLE DB tables keyed by Setup: general values, per-pin ground flags and measurement rows.
' SetDBase supplies the connection, RestoreParameters loads the tables and StoreParameters writes
' them. RunTest loads and runs the stress, calls ConfigureHardware(True) to save the hardware
' state and apply this test's settings, acquires each measurement, then calls
' ConfigureHardware(False) to restore the saved state and unloads the stress. HDWConfigured marks
' the span between the two ConfigureHardware calls; the same forward/reverse switch can also be
' driven as a registered custom stress parameter.
Imports System.Data.OleDb
Imports Quasi97

Public Class clsKelvinTest
    Inherits Quasi97.clsQSTTestNET

    ''' <summary>
    ''' Prefix passed to ExceptionHandler so error reports show which module failed.
    ''' </summary>
    Const ErrModID As String = "clsKelvinTest: "
    ''' <summary>
    ''' All three tables hold rows keyed by a Setup column. RemoveRecord deletes from each of them,
    ''' and StoreParameters rewrites each of them.
    ''' </summary>
    Const TableGeneral As String = "KelvinTest_General"
    Const TableGND As String = "KelvinTest_GND"
    Const TableMeas As String = "KelvinTest_Results"

    ''' <summary>
    ''' Routing choice for the aux source on DAC channel B19. ConfigureHardware maps pDFH to __DFH,
    ''' pDFHW to __DFH_Writer and anything else to __NC. The values also index AuxPathLabels.
    ''' </summary>
    Public Enum AuxPaths As Byte
        None
        pDFH
        pDFHW
    End Enum

    ''' <summary>
    ''' Values 0–12 index ElgPathLabels. The p-prefixed paths are converted by GetQuasiELGPin for
    ''' channel B13. The iso-prefixed paths also set ISOMuxAddr in ConfigureHardware.
    ''' </summary>
    Public Enum ELGPaths As Byte
        None
        pELGA
        pELGb
        pELGc
        pELGd
        pREADER
        isoDFH 'DFH through the iso mux
        isoWriter 'Writer through the iso mux
        isoELGA
        isoELGb
        isoELGc
        isoELGd
        isoreader
    End Enum


    ''' <summary>
    ''' Passed as the mode argument to SafeSwitch for the aux and ELG sources. The values also index
    ''' SourceRangeLabels through AuxMode.
    ''' </summary>
    Public Enum SourceModes As Byte
        m20mA
        m5V
        m50mA
        m5mA
        m2mA
    End Enum


    ''' <summary>
    ''' Sixteen positive-side mux positions, 0–15, so each fits the low four bits of MuxAddr.
    ''' MuxPosLabels gives the display text in the same order.
    ''' </summary>
    Public Enum MeasPos As Byte
        TEST_REFneg = 0
        TEST_REFpos = 1
        LF1 = 2
        LF2 = 3
        LF3 = 4
        LF4 = 5
        ELGCsnsPos = 6
        Rd1DC = 7
        AuxISO = 8
        DFH_SNS = 9
        ELGA1_SNS = 10
        ELGB2_SNS = 11
        DFHpos = 12
        ELGA1pos = 13
        ELGB2pos = 14
        GND = 15
    End Enum

    ''' <summary>
    ''' Negative-side counterpart of MeasPos. These values go into the high four bits of MuxAddr,
    ''' and MuxNegLabels gives their text.
    ''' </summary>
    Public Enum MeasNeg As Byte
        TEST_REFneg = 0
        TEST_REFpos = 1
        LF1 = 2
        LF2 = 3
        LF3 = 4
        LF4 = 5
        ELGcNeg = 6
        ELGcPos = 7
        DFH_SNS = 8
        RTRN_SNS = 9
        ELGA_SNS = 10
        RTRNA_SNS = 11
        ELGB_SNS = 12
        RTRNB_SNS = 13
        GND_RTRN = 14
        GND = 15
    End Enum


    ''' <summary>
    ''' Indexes PinGround. The order must match PinGroundLabels, because the constructor builds
    ''' PinGround from those labels by position and ConfigureHardware reads PinGround(PGround.x).
    ''' </summary>
    Public Enum PGround As Byte
        RdPos
        AuxPos
        Auxneg
        ELGAPos
        ELGAneg
        ELGbPos
        ELGbneg
        ELGcPos
        ELGcNeg
        ELGdPos
        WRPos
    End Enum


    ''' <summary>
    ''' The ELG mux choices use values 0–7. The sense mux values 16, 32 and 48 sit in bits 4 and 5,
    ''' above that range.
    ''' </summary>
    Public Enum ISOMUXCOMBO As Short
        'ELG MUX
        S_NC = 0
        S_DFH = 1
        S_WRITERup = 2
        S_ELG1 = 3
        S_ELG2 = 4
        S_SHIELD = 5
        S_10K = 6
        S_WRITERdn = 7
        'SENSE MUX
        DFHSense = 16
        ELGSense = 32
        NCSense = 48
    End Enum


    ''' <summary>
    ''' One isolation ground switch. GND True means the pin is grounded, and ConfigureHardware turns
    ''' each True flag into a bit of a ground mask.
    ''' </summary>
    Public Class GNDPoint
        Public Property PointName As String
        Public Property GND As Boolean
    End Class


    ''' <summary>
    ''' One measurement row. POSTerm and negTerm are mux positions, Range chooses the gain through
    ''' Lookupgainselect, and formula is evaluated with x set to each raw sample. The average of the
    ''' raw samples is published to later formulas under VarName, and CalculatedV holds the last
    ''' formula result.
    ''' </summary>
    Public Class OneMeasurement
        Public Property ResultName As String = "V1"
        Public Property Enab As Boolean = True
        Public Property POSTerm As Byte = 0
        Public Property negTerm As Byte = 0
        Public Property formula As String = "x"
        Public Property Range As Single = 1000
        Public Property VarName As String = "A"
        Public Property CalculatedV As Double = 0
    End Class

    ''' <summary>
    ''' One entry per PinGroundLabels item, all created grounded in the constructor. It is indexed
    ''' by PGround in ConfigureHardware and by the stored Pin number in RestoreParameters.
    ''' </summary>
    Public PinGround As List(Of GNDPoint) = New List(Of GNDPoint)
    ''' <summary>
    ''' Kept in SortOrder sequence. Only enabled entries are measured, and only they get result
    ''' columns.
    ''' </summary>
    Public Measurements As List(Of OneMeasurement) = New List(Of OneMeasurement)

    ''' <summary>
    ''' Display text for an ELG path value; values above 12 throw IndexOutOfRangeException.
    ''' </summary>
    Public Function ELGPathLabel(v As Byte) As String
        Return ElgPathLabels(v)
    End Function

    Public Function AuxPathLabel(v As Byte) As String
        Return AuxPathLabels(v)
    End Function

    ''' <summary>
    ''' The constructor uses this single label function for both the AuxBiasMode and ELGBiasMode
    ''' parameters.
    ''' </summary>
    Public Function AuxMode(v As Byte) As String
        Return SourceRangeLabels(v)
    End Function

    ''' <summary>
    ''' Returned by TestID. It serves as the key for normalization, stress storage and custom stress
    ''' registration.
    ''' </summary>
    Public Shared SharedTestID As String = "Kelvin"

    Private mvarSettleTime As Single = 0
    ''' <summary>
    ''' Two elements. In ConfigureHardware element 0 goes to the current MR channel and element 1 to
    ''' the other channel; the aux and ELG bias pairs follow the same pattern.
    ''' </summary>
    Private mvarRdBias(1) As Single
    ''' <summary>
    ''' Milliamps by the parameter label. Zero means ConfigureHardware applies no write current and
    ''' raises GNDNODES instead.
    ''' </summary>
    Private mvarWrCurrent As Single = 40
    Private mvarAuxBias(1) As Single
    Private mvarELGBias(1) As Single
    Private mvarAuxMode As SourceModes
    Private mvarELGMode As SourceModes
    Private mvarAuxOut As AuxPaths
    Private mvarELGOut As ELGPaths
    Public Stress As New Quasi97.clsStress() With {.ID = "Stress"}
    ''' <summary>
    ''' Capture buffer for the fast acquisition path, indexed by channel, then sample, then a third
    ''' index. Only Acquire allocates it, and only when not in dual-channel mode.
    ''' </summary>
    Private pdbuffer(,,) As Single
    ''' <summary>
    ''' The constructor defines x and the bias variables; RunTest adds one variable per measurement
    ''' VarName.
    ''' </summary>
    Private FormulaParser As muParserNET2.Parser
    ''' <summary>
    ''' Bound to "x" in the parser, so changing xVar.Value changes what the next evaluation sees
    ''' without redefining the variable.
    ''' </summary>
    Dim xVar As New muParserNET2.ParserVariable
    ''' <summary>
    ''' Set by GenericSetDBase and cleared by RemoveRecord. Every database method does nothing while
    ''' it is Nothing.
    ''' </summary>
    Dim Dbptr As OleDb.OleDbConnection
    ''' <summary>
    ''' True between ConfigureHardware(True) and ConfigureHardware(False). RunTest refuses to start
    ''' while it is set, and RunCustomStress reports it back to its caller.
    ''' </summary>
    Public HDWConfigured As Boolean
    Private mvarRegAsStress As Boolean
    ''' <summary>
    ''' Filled in the constructor as the identity except that 2↔4 and 3↔5 are swapped. It is applied
    ''' to both terminals when SliderType is 0; for example, POSTerm 3 becomes 5.
    ''' </summary>
    Private DNConfigLookup(15) As Short 'lookup to map physical addresses to elementary addresses for 2x.

    Private SavedMuxAddr As Short, SavedIsoMux As Short
    Private SavedBias(1) As Single 'used to restore system when switching be4 and after SPT


    ''' <summary>
    ''' True selects a per-cycle HReadLoGain read; False selects a fast waveform capture. It is
    ''' stored as UseADC16Bit.
    ''' </summary>
    Public Property Adc16bit As Boolean = True

    Public Property ReadBias As Single
        Get
            Return mvarRdBias(0)
        End Get
        Set(value As Single)
            mvarRdBias(0) = value
        End Set
    End Property

    Public Property ReadBias2 As Single
        Get
            Return mvarRdBias(1)
        End Get
        Set(value As Single)
            mvarRdBias(1) = value
        End Set
    End Property


    Public Property WriteCurrent As Single
        Get
            Return mvarWrCurrent
        End Get
        Set(value As Single)
            ' Zero skips validation so write current can always be switched off. A nonzero value
            ' must pass ValidateItem against the preamp minimum and maximum, otherwise the
            ' previous value stays.
            If value = 0 Then
                mvarWrCurrent = 0
            Else
                If Modmain.ValidateItem(value, qst.CurPreampParameters.WriteCurrentMin, qst.CurPreampParameters.WriteCurrentMax, "Write Current") Then
                    mvarWrCurrent = value
                End If
            End If


        End Set
    End Property

    Public Property AsymChannels As Boolean

    Public Property AuxBias As Single
        Get
            Return mvarAuxBias(0)
        End Get
        Set(value As Single)
            mvarAuxBias(0) = value
        End Set
    End Property

    Public Property AuxBias2 As Single
        Get
            Return mvarAuxBias(1)
        End Get
        Set(value As Single)
            mvarAuxBias(1) = value
        End Set
    End Property

    Public Property ELGBias As Single
        Get
            Return mvarELGBias(0)
        End Get
        Set(value As Single)
            mvarELGBias(0) = value
        End Set
    End Property

    Public Property ELGBias2 As Single
        Get
            Return mvarELGBias(1)
        End Get
        Set(value As Single)
            mvarELGBias(1) = value
        End Set
    End Property


    ''' <summary>
    ''' Short view of a Byte-backed SourceModes field; the setter does not check that the value is a
    ''' defined member.
    ''' </summary>
    Public Property AuxBiasMode As Short
        Get
            Return mvarAuxMode
        End Get
        Set(value As Short)
            mvarAuxMode = value
        End Set
    End Property

    Public Property ElgBiasMode As Short
        Get
            Return mvarELGMode
        End Get
        Set(value As Short)
            mvarELGMode = value
        End Set
    End Property


    ''' <summary>
    ''' Short view of the AuxPaths field. The value also indexes AuxPathLabels for display.
    ''' </summary>
    Public Property AuxOutput As Short
        Get
            Return mvarAuxOut
        End Get
        Set(value As Short)
            mvarAuxOut = value
        End Set
    End Property

    Public Property ELGOutput As Short
        Get
            Return mvarELGOut
        End Get
        Set(value As Short)
            mvarELGOut = value
        End Set
    End Property


    Public Property SettleTime As Single
        Get
            Return mvarSettleTime
        End Get
        Set(value As Single)
            ' Values outside 0–10000 are ignored silently, keeping the old value. RunTest waits
            ' this long after configuring the hardware, in mS by the parameter label.
            If (value >= 0 And value <= 10000) Then
                mvarSettleTime = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Number of samples per measurement and number of rows in the result table.
    ''' </summary>
    Public Overrides Property Cycles As Integer

    ''' <summary>
    ''' Maps a measurement range to a ResistanceGainSelect code, and each threshold is inclusive.
    ''' For example, 100 gives 3, 250 gives 2, 1000 gives 1, 3000 gives 0, and anything above 3000
    ''' gives 4.
    ''' </summary>
    Public Function Lookupgainselect(rrange As Single) As Short
        If (rrange <= 100) Then
            Return 3
        ElseIf (rrange <= 300) Then
            Return 2
        ElseIf (rrange <= 1000) Then
            Return 1
        ElseIf (rrange <= 3000) Then
            Return 0
        Else
            Return 4
        End If
    End Function
    Public Overrides Function CheckRecords(NewDBase As String) As List(Of Short)
        Return GenericCheckRecords(NewDBase, TableGeneral)
    End Function
    ''' <summary>
    ''' Deletes this Setup's rows from all three tables, closing the connection even if a delete
    ''' fails. It then removes the stress data and the custom stress registration, and clears Dbptr
    ''' so later stores and restores do nothing until SetDBase runs again.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        If Not (Dbptr Is Nothing) Then
            Dim SQLcmd As New OleDbCommand
            SQLcmd.Connection = Dbptr
            Try
                Dbptr.Open()

                SQLcmd.CommandText = "DELETE * FROM " & TableGeneral & _
                    " WHERE Setup=" & CStr(Setup)
                SQLcmd.ExecuteNonQuery()

                SQLcmd.CommandText = "DELETE * FROM " & TableGND & _
                    " WHERE Setup=" & CStr(Setup)
                SQLcmd.ExecuteNonQuery()

                SQLcmd.CommandText = "DELETE * FROM " & TableMeas & _
                   " WHERE Setup=" & CStr(Setup)
                SQLcmd.ExecuteNonQuery()

            Catch ex As Exception
                ExceptionHandler("RemoveRecord ", ex, ErrModID)
            Finally
                Dbptr.Close()
            End Try
            If Not Stress Is Nothing Then
                Stress.DeleteStressFromDB()
            End If
            REmoveCustStress()
            Dbptr = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Loads general values, ground flags, measurements and stress settings for this Setup. An
    ''' error in the general part skips everything after it through the outer Catch.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        If Not (Dbptr Is Nothing) Then
            Dim dr As OleDbDataReader, dr2 As OleDbDataReader, dr3 As OleDbDataReader, i16 As Short
            Try
                Dbptr.Open()
                Dim SQLcmd As New OleDbCommand("SELECT * FROM " & TableGeneral & _
                                               " WHERE Setup=" & CStr(Setup))
                SQLcmd.Connection = Dbptr
                SQLcmd.ExecuteScalar()
                dr = SQLcmd.ExecuteReader()

                ' With no row for this Setup, a row holding only Setup is inserted and read back,
                ' so the other columns take the table's defaults.
                If dr.Read = False Then
                    dr.Close()
                    Dim InsertCmd As New OleDbCommand("INSERT INTO " & TableGeneral & " (Setup) VALUES " &
                        "(" & CStr(Setup) & ")", Dbptr)
                    InsertCmd.ExecuteNonQuery()
                    SQLcmd.ExecuteNonQuery()
                    dr = SQLcmd.ExecuteReader()
                    dr.Read()
                End If
                ' Each item is converted implicitly, so a DBNull in any column throws here and
                ' ends the restore before the ground flags and measurements are read.
                Cycles = dr.Item("Cycles")
                mvarSettleTime = dr.Item("SettleDelay")
                AsymChannels = dr.Item("AsymChannels")
                mvarRdBias(0) = dr.Item("RdBias")
                mvarRdBias(1) = dr.Item("RdBias2")
                mvarAuxBias(0) = dr.Item("AuxBias")
                mvarAuxBias(1) = dr.Item("AuxBias2")
                mvarWrCurrent = dr.Item("WrCurrent")
                mvarELGBias(0) = dr.Item("ELGBias")
                mvarELGBias(1) = dr.Item("ELGBias2")
                mvarAuxMode = dr.Item("AuxBiasMode")
                mvarELGMode = dr.Item("ELGBiasMode")
                mvarAuxOut = dr.Item("AuxBiasOut")
                mvarELGOut = dr.Item("ELGBiasOut")
                Adc16bit = dr.Item("UseADC16Bit")
                dr.Close()
                ' Every pin starts grounded, so pins missing from the ground table stay grounded.
                For i16 = 0 To PinGround.Count - 1
                    PinGround(i16).GND = True
                Next
                SQLcmd.CommandText = "SELECT * FROM " & TableGND & _
                    " WHERE Setup=" & CStr(Setup) & " ORDER BY Pin"
                dr3 = SQLcmd.ExecuteReader()
                Try
                    Do While dr3.Read
                        ' The stored Pin indexes PinGround directly. A Pin beyond the list throws,
                        ' the Catch reports it, and the remaining rows are skipped.
                        Dim i As Byte = dr3.Item("Pin")
                        PinGround(i).GND = dr3.Item("GND")
                    Loop
                Catch ex As Exception
                    ExceptionHandler("RestoreParameters GND", ex, ErrModID)
                Finally
                    dr3.Close()
                End Try


                SQLcmd.CommandText = "SELECT * FROM " & TableMeas & _
                    " WHERE Setup=" & CStr(Setup) & " ORDER BY SortOrder"

                dr2 = SQLcmd.ExecuteReader()
                ' Rebuilt in SortOrder, so the list order equals the stored order that
                ' StoreParameters wrote.
                Measurements.Clear()
                Try
                    Do While dr2.Read
                        Dim meas As New OneMeasurement
                        meas.ResultName = dr2.Item("Result")
                        meas.Enab = dr2.Item("Enabled")
                        meas.VarName = dr2.Item("VarName")
                        meas.POSTerm = dr2.Item("Pos")
                        meas.negTerm = dr2.Item("Neg")
                        meas.formula = dr2.Item("Formula")
                        meas.Range = dr2.Item("VRange")
                        Measurements.Add(meas)

                    Loop
                Catch ex As Exception
                    ExceptionHandler("restoreParameters Meas", ex, ErrModID)
                Finally
                    dr2.Close()
                End Try
                'read stress Data
                Stress.RestoreParameters(TestID, Setup)

                ' Rebuilds colResultNames from the enabled measurements so RunTest's result
                ' columns line up with them.
                ResultsTableUpdated()
            Catch ex As Exception
                ExceptionHandler("RestoreParameters", ex, ErrModID)
            Finally
                If Not Dbptr.State = ConnectionState.Closed Then
                    Dbptr.Close()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The stress object's owner setup and test ID are set before its SetDBase call, so its records
    ''' are keyed to this test and setup.
    ''' </summary>
    Public Overloads Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        GenericSetDBase(Dbptr, NewDBase)

        Stress.OwnerSetupNumber = Setup
        Stress.OwnerTestID = TestID
        Stress.SetDBase(NewDBase, Nothing)

    End Sub

    ''' <summary>
    ''' Writes the general row through a data adapter, then deletes and re-inserts the ground rows
    ''' and the measurement rows. Each section has its own Try, so a failure in one still lets the
    ''' later ones run, and Finally closes the connection.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Dbptr Is Nothing = False Then

            Dim da As New OleDbDataAdapter("SELECT * FROM " & _
                     TableGeneral & " WHERE Setup=" & CStr(Setup), Dbptr)
            Dim cb As New OleDbCommandBuilder(da)
            ' Brackets quote the column names in the commands the builder generates.
            cb.QuotePrefix = "["
            cb.QuoteSuffix = "]"
            Dim dt As New DataTable, sqlStr As String, i As Short

            Try
                Dbptr.Open()
                da.UpdateCommand = cb.GetUpdateCommand
                ' When Fill finds no row, an empty one is added so Rows(0) exists. The adapter
                ' then inserts it instead of updating.
                If da.Fill(dt) = 0 Then
                    dt.Rows.Add()
                End If
                'Fill Record with data.
                dt.Rows(0)("Setup") = Setup
                dt.Rows(0)("UseADC16Bit") = Adc16bit
                dt.Rows(0)("Cycles") = Cycles
                dt.Rows(0)("SettleDelay") = mvarSettleTime
                dt.Rows(0)("AsymChannels") = AsymChannels
                dt.Rows(0)("RdBias") = mvarRdBias(0)
                dt.Rows(0)("RdBias2") = mvarRdBias(1)
                dt.Rows(0)("AuxBias") = mvarAuxBias(0)
                dt.Rows(0)("AuxBias2") = mvarAuxBias(1)
                dt.Rows(0)("WrCurrent") = WriteCurrent
                dt.Rows(0)("ELGBias") = mvarELGBias(0)
                dt.Rows(0)("ELGBias2") = mvarELGBias(1)
                dt.Rows(0)("AuxBiasMode") = AuxBiasMode
                dt.Rows(0)("ELGBiasMode") = ElgBiasMode
                dt.Rows(0)("AuxBiasOut") = mvarAuxOut
                dt.Rows(0)("ELGBiasOut") = mvarELGOut
                'Store data.
                Try
                    da.Update(dt)
                Catch ex As Exception
                    ExceptionHandler("StoreParameters General", ex, ErrModID)
                End Try

                Try
                    Dim SqlCmd As New OleDbCommand("DELETE * FROM " & _
                                                   TableGND & " WHERE Setup=" & CStr(Setup), Dbptr)
                    SqlCmd.ExecuteNonQuery()

                    Dim SQLcmd2 As New OleDbCommand
                    SQLcmd2.Connection = Dbptr
                    ' One row per label, with Pin equal to the label index. This relies on
                    ' PinGround having at least as many entries as PinGroundLabels, which the
                    ' constructor ensures.
                    For i = 0 To UBound(PinGroundLabels)
                        sqlStr = "INSERT INTO " & _
                                                        TableGND & " (Setup, Pin, GND) VALUES (" & _
                                                       (Setup).ToString & "," & CStr(i) & "," & _
                                                        CStr(PinGround(i).GND) & ")"
                        SQLcmd2.CommandText = sqlStr
                        SQLcmd2.ExecuteNonQuery()
                    Next
                Catch ex As Exception
                    ExceptionHandler("StoreParameters GND", ex, ErrModID)
                End Try

                Try
                    Dim SqlCmd As New OleDbCommand("DELETE * FROM " & _
                                       TableMeas & " WHERE Setup=" & CStr(Setup), Dbptr)
                    SqlCmd.ExecuteNonQuery()

                    Dim SQLcmd2 As New OleDbCommand
                    SQLcmd2.Connection = Dbptr
                    ' OLE DB binds ? placeholders by position, so the parameters added below must
                    ' follow this column order; their names are not used for matching.
                    Dim strcmd As String = "INSERT INTO " & _
                                         TableMeas + " (Result,Enabled,VarName,Pos,Neg,Formula,setup,sortorder,VRange) VALUES "


                    For i = 0 To Measurements.Count - 1
                        Dim meas As OneMeasurement = Measurements(i)
                        sqlStr = "(?,?,?,?,?,?,?,?,?)"
                        SQLcmd2.CommandText = strcmd + " " + sqlStr
                        SQLcmd2.Parameters.Clear()
                        ' Nothing strings are stored as empty text.
                        SQLcmd2.Parameters.AddWithValue("@Result", If(meas.ResultName, ""))
                        SQLcmd2.Parameters.AddWithValue("@Enabled", meas.Enab)
                        SQLcmd2.Parameters.AddWithValue("@VarName", If(meas.VarName, ""))
                        SQLcmd2.Parameters.AddWithValue("@Pos", CInt(meas.POSTerm))
                        SQLcmd2.Parameters.AddWithValue("@Neg", CInt(meas.negTerm))
                        SQLcmd2.Parameters.AddWithValue("@Formula", If(meas.formula, ""))
                        SQLcmd2.Parameters.AddWithValue("@Setup", Setup)
                        ' SortOrder is the list index, so RestoreParameters' ORDER BY SortOrder
                        ' rebuilds the same order.
                        SQLcmd2.Parameters.AddWithValue("@SortOrder", i)
                        SQLcmd2.Parameters.AddWithValue("@VRange", meas.Range)
                        SQLcmd2.ExecuteNonQuery()
                    Next
                Catch ex As Exception
                    ExceptionHandler("StoreParameters Meas", ex, ErrModID)
                End Try
                Stress.StoreParametersNew(TestID, Setup)
            Catch ex As Exception
                ExceptionHandler("StoreParameters", ex, ErrModID)
            Finally
                If Not Dbptr.State = ConnectionState.Closed Then
                    Dbptr.Close()
                End If
            End Try
        End If
    End Sub


    ''' <summary>
    ''' True saves the current bias, switching, ground, mux and gain state into Static locals and
    ''' applies this test's settings; False puts the saved state back. The saved values persist
    ''' between calls, so each False call must follow a True call on the same instance. A second
    ''' True call before a False call would save the already-changed state and lose the original.
    ''' </summary>
    Public Sub ConfigureHardware(ByRef forwConfig As Boolean)
        Static saBias(1) As Single
        Static saAuxbias(1) As Single, smode As Short, sIntgrt As Short
        Static SavedAuxOut As Short, SavedAuxMode As Short, SavedELGout As Short, SavedIntgrt As Short, SavedELGReadMode As Short
        Static svStress(1) As Single
        Static SaveIsoMux As Short, Saveisoground As Short, SaveIsoGroundret As Short
        Static SaveAddr As Short, WRRDMode As Short, Wrcurrentamp As Single
        Static saRsnseWBReg4e As Short, SavedResGainSelBits As Integer
        Dim MRChan As Short
        Dim forwarddcpath As cls2xBarG3.eELGPins

        Dim x As Integer, xx1 As Integer, xx2 As Integer

        With qst.Barx2G3Parameters
            Dim sliderType As cls2xBarG3.SliderMode
            sliderType = .SliderType
            MRChan = qst.QSTHardware.MRChannel
            If forwConfig Then
                SaveIsoMux = .ISOMuxAddr
                SaveAddr = .MuxAddr

                Saveisoground = .ISOGroundOutputs
                SaveIsoGroundret = .ISOGroundReturns
                WRRDMode = qst.QSTHardware.PrWrRdMode
                saBias(0) = qst.QSTHardware.GetReadBias(0)
                saBias(1) = qst.QSTHardware.GetReadBias(1)

                saRsnseWBReg4e = .AuxBiasEnable(cls2xBarG3.eDACCHAN.B19)
                smode = .AuxBiasOnInReadMode(cls2xBarG3.eDACCHAN.B19)
                SavedAuxMode = .AuxBiasMode(cls2xBarG3.eDACCHAN.B19)
                SavedAuxOut = .ELGPins(cls2xBarG3.eDACCHAN.B19)
                saAuxbias(0) = .AuxBias(cls2xBarG3.eDACCHAN.B19)
                saAuxbias(1) = .AuxBias(cls2xBarG3.eDACCHAN.B11)


                sIntgrt = .AuxBiasEnable(cls2xBarG3.eDACCHAN.B13)
                SavedIntgrt = .AuxBiasMode(cls2xBarG3.eDACCHAN.B13)
                SavedELGReadMode = .AuxBiasOnInReadMode(cls2xBarG3.eDACCHAN.B13)
                SavedELGout = .ELGPins(cls2xBarG3.eDACCHAN.B13)
                svStress(0) = .AuxBias(cls2xBarG3.eDACCHAN.B13)
                svStress(1) = .AuxBias(cls2xBarG3.eDACCHAN.B12)
                Wrcurrentamp = qst.QSTHardware.PrWriteCurrent

                '====================================================================
                'setup DC switching

                forwarddcpath = cls2xBarG3.eELGPins.__NC
                If (mvarAuxOut = AuxPaths.pDFH) Then
                    forwarddcpath = cls2xBarG3.eELGPins.__DFH
                ElseIf (mvarAuxOut = AuxPaths.pDFHW) Then
                    forwarddcpath = cls2xBarG3.eELGPins.__DFH_Writer
                End If

                ' Switches the aux output with zero biases and enable 1. The real bias values are
                ' written after both switches are set.
                .SafeSwitch(cls2xBarG3.eDACCHAN.B19, forwarddcpath, mvarAuxMode, 0, 0, 1)


                .SafeSwitch(cls2xBarG3.eDACCHAN.B13, GetQuasiELGPin(mvarELGOut), mvarELGMode, 0, 0, 1)

                If WriteCurrent <> 0 Then 'forward and reverse have different configurations
                    qst.QSTHardware.PrWriteCurrent = mvarWrCurrent
                    qst.QSTHardware.PrWrRdMode = 0  'Current Source mode; 0 for HALT detect and 1 for ISR
                Else
                    '     amp stages are all off.
                    .AuxBiasOnInReadMode(cls2xBarG3.eDACCHAN.B19) = 1
                    .AuxBiasOnInReadMode(cls2xBarG3.eDACCHAN.B13) = 1
                    ' Raised only when write current is zero; the reverse branch always raises
                    ' UNGNDNODES.
                    qst.CurPreampParameters.RaisePreampEvent("GNDNODES")
                End If

                ' Bias pairs are relative to the MR channel. For example, with MRChan = 1, channel
                ' 1 gets ReadBias and channel 0 gets ReadBias2, and B19 gets AuxBias2 while B11
                ' gets AuxBias.
                qst.QSTHardware.SetBias(MRChan, mvarRdBias(0))
                qst.QSTHardware.SetBias(1 - MRChan, mvarRdBias(1))

                .AuxBias(cls2xBarG3.eDACCHAN.B19) = IIf(MRChan = 0, mvarAuxBias(0), mvarAuxBias(1))
                .AuxBias(cls2xBarG3.eDACCHAN.B11) = IIf(MRChan = 0, mvarAuxBias(1), mvarAuxBias(0))

                .AuxBias(cls2xBarG3.eDACCHAN.B13) = IIf(MRChan = 0, mvarELGBias(0), mvarELGBias(1))

                .AuxBias(cls2xBarG3.eDACCHAN.B12) = IIf(MRChan = 0, mvarELGBias(1), mvarELGBias(0))

                '------------set the isomux address-----------------------------------
                Select Case mvarELGOut
                    ' Only the iso paths change ISOMuxAddr; None and the direct paths leave it as
                    ' it was. Reader and writer pick opposite up/down inputs depending on
                    ' SliderType.
                    Case ELGPaths.isoDFH
                        .ISOMuxAddr = ISOMUXCOMBO.S_DFH
                    Case ELGPaths.isoELGA
                        .ISOMuxAddr = cls2xBarG3.ISOMUXCOMBO.S_ELG1
                    Case ELGPaths.isoELGb
                        .ISOMuxAddr = cls2xBarG3.ISOMUXCOMBO.S_ELG2
                    Case ELGPaths.isoELGc
                        .ISOMuxAddr = cls2xBarG3.ISOMUXCOMBO.S_SHIELD
                    Case ELGPaths.isoELGd
                        .ISOMuxAddr = cls2xBarG3.ISOMUXCOMBO.S_10K
                    Case ELGPaths.isoreader
                        .ISOMuxAddr = IIf(.SliderType = 0, ISOMUXCOMBO.S_WRITERup, ISOMUXCOMBO.S_WRITERdn)
                    Case ELGPaths.isoWriter
                        .ISOMuxAddr = IIf(.SliderType = 0, ISOMUXCOMBO.S_WRITERdn, ISOMUXCOMBO.S_WRITERup)
                End Select
                '--------------now set the ISO switches---------------------------------
                .ISOGroundOutputs = IIf(PinGround(PGround.AuxPos).GND, 4, 0) Or
                                    IIf(PinGround(PGround.ELGAPos).GND, 16, 0) Or
                                    IIf(PinGround(PGround.ELGbPos).GND, 32, 0) Or
                                    IIf(PinGround(PGround.ELGcPos).GND, 2, 0) Or
                                    IIf(PinGround(PGround.ELGdPos).GND, 64, 0) Or
                                    IIf(PinGround(PGround.RdPos).GND, 1, 0) Or
                                    IIf(PinGround(PGround.WRPos).GND, 8, 0)
                ' The output ground mask just built uses one bit per pin: R+ is 1, ELGC+ is 2,
                ' Aux+ is 4, W+ is 8, ELGA+ is 16, ELGB+ is 32 and ELGD+ is 64. For example,
                ' grounding only Aux+ and ELGA+ gives 20. The gain select bits saved here are
                ' restored by the reverse branch.
                SavedResGainSelBits = .ResistanceGainSelect

                'now set measurement config here.. just pick the first enabled current
                For x = 0 To Measurements.Count - 1
                    ' Uses the first enabled measurement, with the positive terminal in the low
                    ' nibble and the negative in the high nibble. For example, with SliderType 0
                    ' and POSTerm 2, negTerm 3, the lookup gives 4 and 5, and 4 Or 80 = 84. With
                    ' no enabled measurement, MuxAddr is left unchanged.
                    If Measurements(x).Enab = True Then
                        If qst.Barx2G3Parameters.SliderType = 0 Then
                            xx1 = DNConfigLookup(Measurements(x).POSTerm)
                            xx2 = DNConfigLookup(Measurements(x).negTerm)
                        Else
                            xx1 = Measurements(x).POSTerm
                            xx2 = Measurements(x).negTerm
                        End If
                        .MuxAddr = xx1 Or xx2 << 4
                        Exit For
                    End If
                Next
                '--------------------turn isolation grounds off
                HDWConfigured = True
                ' Return-side mask bits: ELGC- is 2, Aux- is 4, ELGA- is 16 and ELGB- is 32.
                .ISOGroundReturns = IIf(PinGround(PGround.Auxneg).GND, 4, 0) Or
                                    IIf(PinGround(PGround.ELGAneg).GND, 16, 0) Or
                                    IIf(PinGround(PGround.ELGbneg).GND, 32, 0) Or
                                    IIf(PinGround(PGround.ELGcNeg).GND, 2, 0)

            Else 'reverse
                '-------------used saved config values
                qst.QSTHardware.PrWrRdMode = WRRDMode
                ' Reverse branch: every value here comes from the last forward call on this
                ' instance.
                qst.QSTHardware.PrWriteCurrent = Wrcurrentamp
                '   '===========================================================================
                .AuxBias(cls2xBarG3.eDACCHAN.B19) = 0
                ' Biases are zeroed before the mux, ground and switch settings are restored;
                ' SafeSwitch then reapplies the saved bias values.
                .AuxBias(cls2xBarG3.eDACCHAN.B11) = 0

                .AuxBias(cls2xBarG3.eDACCHAN.B13) = 0
                .AuxBias(cls2xBarG3.eDACCHAN.B12) = 0

                .ISOGroundReturns = SaveIsoGroundret
                .ISOGroundOutputs = Saveisoground

                .ISOMuxAddr = SaveIsoMux
                .MuxAddr = SaveAddr
                .ResistanceGainSelect = SavedResGainSelBits

                '=========================================================================
                .SafeSwitch(cls2xBarG3.eDACCHAN.B19, SavedAuxOut, SavedAuxMode, saAuxbias(0), saAuxbias(1), saRsnseWBReg4e)
                ' The read-mode flag is restored after SafeSwitch, covering the case where the
                ' forward branch forced it to 1.
                .AuxBiasOnInReadMode(cls2xBarG3.eDACCHAN.B19) = smode

                .SafeSwitch(cls2xBarG3.eDACCHAN.B13, SavedELGout, SavedIntgrt, svStress(0), svStress(1), sIntgrt)
                .AuxBiasOnInReadMode(cls2xBarG3.eDACCHAN.B13) = SavedELGReadMode

                ' Read biases go back by absolute channel 0 and 1, as they were saved, not
                ' relative to MRChan.
                qst.QSTHardware.SetBias(0, saBias(0))
                qst.QSTHardware.SetBias(1, saBias(1))
                '=======================================================================
                qst.CurPreampParameters.RaisePreampEvent("UNGNDNODES")

                HDWConfigured = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Clears the delay and sample counters before the fast-path level is generated.
    ''' </summary>
    Public Sub SetSampleRate()
        qst.PatGenBoardParameters.DelayCounter = 0
        qst.PatGenBoardParameters.SampleCounter = 0
    End Sub

    ''' <summary>
    ''' Returns the sample count that RunTest passes to Acquire. The 16-bit path returns SDERROR_OK,
    ''' which Acquire ignores in that mode.
    ''' </summary>
    Private Function ConfigureAcquire() As Integer
        If Adc16bit Then
            qst.Barx2G3Parameters.UseQSTADC = False
            Return MODADC_DS.SDERROR_OK
        Else
            SetSampleRate()
            Dim darray() As Double = Nothing
            ReDim darray(0)

            ' Generates a level for Cycles - 1, using the field on the current field channel and
            ' the current head's field polarity.
            qst.QSTHardware.GenerateLevel(darray, Cycles - 1, qst.QSTHardware.GetField(qst.QSTHardware.FieldChannel), _
                                          qst.QuasiParameters.GetFieldPolarity(qst.QuasiParameters.CurrentHead))

            qst.QSTHardware.TCSplitSelectInput(False)
            ' The counter is read after GenerateLevel, plus one.
            Return qst.PatGenBoardParameters.SampleCounter + 1
        End If
    End Function

    ''' <summary>
    ''' Fills vardata(0) through vardata(Cycles - 1), so the caller must size it to at least Cycles.
    ''' </summary>
    Private Sub Acquire(ByRef vardata() As Single, pgSamples As Integer)
        Dim i As Short, oneval As Single, mrChan As Short, tmp As Double()
        mrChan = qst.QSTHardware.MRChannel
        ReDim tmp(0)
        If Adc16bit Then
            For i = 0 To Cycles - 1
                oneval = qst.QSTHardware.HReadLoGain(mrChan, 1, 0)
                ' Readings are scaled by 1000; for example, 0.0123 becomes 12.3.
                vardata(i) = 1000 * oneval
            Next

        Else 'fast acquire
            Dim iofset As Single, ilsb As Single
            ' Only single-channel mode captures a new waveform here; in dual-channel mode the
            ' existing pdbuffer contents are scaled and extracted.
            If qst.Hardware.DualChanMode = False Then
                qst.QSTHardware.MRChannel = ADSubSys.ADChannels.chanBoth
                ReDim pdbuffer(1, Cycles, 1)

                qst.QSTHardware.TCSplitCaptureWaveform(pdbuffer, PCADSS.eRawFormats.Volts, pgSamples)
            End If
            qst.QSTHardware.MRChannel = mrChan
            ' For example, a DCVGain of 10 gives ilsb 100, so a raw 0.05 becomes 5 minus the
            ' channel's DC offset.
            ilsb = (1000 / qst.QSTHardware.DCVGain(mrChan))
            iofset = qst.TConfig.DCVOffset(mrChan)

            For i = 0 To UBound(pdbuffer, 2) 'remove scale factor and DC ofset term before extraction
                pdbuffer(mrChan, i, 0) = pdbuffer(mrChan, i, 0) * (ilsb) - iofset
            Next

            ' Pulse values for the MR channel land in tmp, and the first Cycles values are copied
            ' out.
            qst.QSTHardware.ExtractPulseByChannel(tmp, 0, pdbuffer, mrChan)
            For i = 0 To Cycles - 1
                vardata(i) = tmp(i)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Evaluates the measurement's formula with x equal to one sample and stores the result in
    ''' CalculatedV. Any parser error is reported and returns False.
    ''' </summary>
    Private Function ExeCustomFormula(ByVal X As Single, ByRef Meas As OneMeasurement) As Boolean
        Try
            xVar.Value = X
            ' Lower-cased because every parser variable is defined in lower case. The expression
            ' is set again for each sample.
            FormulaParser.SetExpr(Meas.formula.ToLower)
            Meas.CalculatedV = FormulaParser.Eval

            Return True
        Catch ex As Exception
            ExceptionHandler("ExeCustomFormula ", ex, ErrModID)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Needs a selected head and no hardware configuration already in force. The stress is loaded
    ''' and run, the hardware configured, each enabled measurement acquired into its own result
    ''' column, and the hardware restored before statistics, grading and logging.
    ''' </summary>
    Public Overrides Sub RunTest()
        If qst.QuasiParameters.CurrentHead = -1 Then
            Exit Sub
        End If
        ' HDWConfigured is still set only while a run or a forward custom stress configuration is
        ' active.
        If HDWConfigured = True Then
            MyMesgBox("Can not run, recursive call detected.", MsgBoxStyle.OkOnly, "KelvinTest")
            Exit Sub
        End If

        Dim writeRdMode As Short
        Dim mrChan As Short, TCChan As Short, lmGetMeasPos As Short, lmGetMeasNeg As Short
        Dim vardata() As Single, ttime As New CStopWatchMM

        Try

            qst.Normalization.InitTest2(TestID, -1)


            qst.Normalization.GetAdaptParam2(TestID, Setup, "", 0)
            ttime.Reset()

            If qst.QuasiParameters.CaptureBothChannels = True Then
            End If
            Dim dualChannelMode As Boolean = qst.Hardware.DualChanMode
            Select Case qst.SystemParameters.TesterConfig
                Case 2

            End Select
            ' MR channel reduced to 0 or 1 by parity; it selects the iso calibration values below.
            mrChan = IIf(qst.QSTHardware.MRChannel Mod 2 = 0, 0, 1)
            TCChan = 1 - mrChan
            writeRdMode = qst.Barx2G3Parameters.UseQSTADC

            If qst.OptionsParameters.AutoClearResults = True Then
                ClearResults()
            End If
            Stress.RunStress2(clsStress.StressMode.Load)

            ' Blocks while the preheat timer is enabled, with DoEvents keeping the UI responsive.
            While qst.GetMainMod().tmrPreHeatEnabled
                System.Windows.Forms.Application.DoEvents()
            End While

            Dim AcquisitionSamples As Integer
            SetStatusMessage("Running " & TestID)

            Stress.RunStress2(clsStress.StressMode.Run)


            'SAVE RESULTS to colresults
            'make a results object...
            Dim rslt As New Quasi97.ResultNet()
            'insert the results into the result collection 
            'as the first object in the results queue
            colResults.Insert(0, rslt)
            ' The new result sits at index 0, so the newest run is first.
            rslt.Data.Columns.Clear()
            rslt.Data.Columns.Add("Sample #")
            rslt.AddParameters(colParameters)

            rslt.AddStressParameters(Stress, Stress.ID)
            ' From here, a failure is caught below and the hardware restored because HDWConfigured
            ' is set.
            ConfigureHardware(True)

            AcquisitionSamples = ConfigureAcquire()
            gTimer.Wait(SettleTime)

            '   OBTAIN VARIABLES 
            FormulaParser.GetVar("abias").Value = mvarAuxBias(0)
            ' Bias values and the iso gain and offsets for mrChan become formula variables abias
            ' through isovoffs.
            FormulaParser.GetVar("abias2").Value = mvarAuxBias(1)
            FormulaParser.GetVar("ebias").Value = mvarELGBias(0)
            FormulaParser.GetVar("ebias2").Value = mvarELGBias(1)
            FormulaParser.GetVar("rbias").Value = mvarRdBias(0)
            FormulaParser.GetVar("rbias2").Value = mvarRdBias(1)
            FormulaParser.GetVar("wbias").Value = mvarWrCurrent
            FormulaParser.GetVar("isogain").Value = qst.Barx2G3Parameters.ISOMeasureGain(mrChan)
            FormulaParser.GetVar("isooffs").Value = qst.Barx2G3Parameters.ISOMeasureOffset(mrChan)
            FormulaParser.GetVar("isovoffs").Value = qst.Barx2G3Parameters.ISOAmpOffset(mrChan)


            '------------------SET THE RESULTS TABLE
            rslt.Data.Columns.Clear()
            ' Sample # column plus one Single column per result name. These match the enabled
            ' measurements only if ResultsTableUpdated ran after the last change to Measurements.
            rslt.Data.Columns.Add("Sample #", GetType(Integer))
            For cnt As Integer = 0 To colResultNames.Count - 1
                rslt.Data.Columns.Add(colResultNames(cnt).ResultID, GetType(Single))
            Next
            For cycle As Short = 0 To Cycles - 1
                ' One row per cycle, numbered from 1.
                rslt.Data.Rows.Add((cycle + 1).ToString)
            Next
            '-----------------RUN THE MEASUREMENTS IN CONFIG TABLE 
            Dim colidx As Integer = 0
            For measidx As Short = 0 To Measurements.Count - 1
                ' Reallocated for each measurement so Acquire always has Cycles elements to fill.
                ReDim vardata(Cycles - 1)


                Dim SingleMeasurement As OneMeasurement = Measurements(measidx)
                If SingleMeasurement.Enab Then

                    '----------------set up the hardware here then Collect the DATA
                    If qst.Barx2G3Parameters.SliderType = 0 Then
                        lmGetMeasPos = DNConfigLookup(SingleMeasurement.POSTerm)
                        lmGetMeasNeg = DNConfigLookup(SingleMeasurement.negTerm)
                    Else
                        lmGetMeasPos = SingleMeasurement.POSTerm
                        lmGetMeasNeg = SingleMeasurement.negTerm
                    End If

                    ' The positive terminal goes in the low four bits and the negative in the high
                    ' four. For example, 7 and 14 give 7 Or 224 = 231.
                    qst.Barx2G3Parameters.MuxAddr = lmGetMeasPos Or (lmGetMeasNeg << 4)
                    'set the resistance gain
                    qst.Barx2G3Parameters.ResistanceGainSelect = Lookupgainselect(SingleMeasurement.Range)
                    qst.Barx2G3Parameters.ResetDCGain(False) 'reset DC gain without turning off any DC currents since this may upset things

                    'datapoint acquisition 
                    Acquire(vardata, AcquisitionSamples)
                    ' The formula result goes in this measurement's column, or 0 if evaluation
                    ' fails. newdata sums the raw samples, not the formula results.
                    Dim newdata As Single = 0
                    For cycle As Integer = 0 To UBound(vardata)
                        If ExeCustomFormula(vardata(cycle), SingleMeasurement) Then
                            rslt.Data.Rows(cycle).Item(1 + colidx) = SingleMeasurement.CalculatedV
                        Else
                            rslt.Data.Rows(cycle).Item(1 + colidx) = 0
                        End If
                        newdata += vardata(cycle)
                    Next
                    ' Average of the raw samples over Cycles. For example, samples 10, 12 and 14
                    ' give 12.
                    newdata /= Cycles

                    'store result in variable for next computation
                    Try
                        ' The average is published under VarName in lower case so later
                        ' measurements' formulas can use it; for example, "x-a" after a
                        ' measurement named A. Errors are ignored so a bad name does not stop the
                        ' run.
                        FormulaParser.RemoveVar(SingleMeasurement.VarName.ToLower)
                        FormulaParser.DefineVar(SingleMeasurement.VarName.ToLower, New muParserNET2.ParserVariable(newdata))
                    Catch
                    End Try
                    rslt.AddResult2(Measurements(measidx).ResultName, "", 1, False)
                    colidx += 1
                    ' colidx counts only enabled measurements, so it tracks the result column; the
                    ' column index passed is colidx - 1.
                    RaiseNewDataAvailable(colResults.Count, colidx, -1, colidx - 1)
                End If
            Next
            ' Restored before statistics, grading and logging run.
            ConfigureHardware(False)

            writeRdMode = qst.Barx2G3Parameters.UseQSTADC
            '-----------COLLECT STATISICS-----------------------------------
            rslt.CalcStats2(True, 1)
            ' The result is added to normalization, graded, given its elapsed seconds and info,
            ' and announced to listeners.
            qst.Normalization.AddResultforRecordNET2(TestID, Setup, "", rslt)
            qst.GradingParameters.GradeTestNet2(Me, 0)
            rslt.AddInfo2(Me, ttime.ElapsedTimems / 1000, qst.QuasiParameters.CurInfo)
            RaiseNewResultsAvailable(New Integer(0) {})
            RaiseNewInfoAvailable()

            ' Logging happens only when the test was not aborted and production mode is off.
            If Not qst.QuasiParameters.AbortTest AndAlso Not qst.QuasiParameters.ProductionMode Then
                'log results to DB
                qst.QuasiParameters.LogResults2(Me, 0, 1, 1, True)
            End If

        Catch ex As Exception
            ExceptionHandler("RunTest", ex, ErrModID)
            Try
                ' Restores only if the forward configuration happened. A failure during the
                ' restore is reported separately so stress unload still runs.
                If HDWConfigured Then ConfigureHardware(False)
            Catch ex2 As Exception
                ExceptionHandler("RunTest", ex2, ErrModID)
            End Try
        End Try

        ' Runs after both a normal finish and a handled failure.
        Stress.RunStress2(clsStress.StressMode.Unload)
        SetStatusMessage("")

    End Sub

    ''' <summary>
    ''' The setter always unregisters first, so setting True again does not register twice.
    ''' Registration offers the values "0" and "1".
    ''' </summary>
    Public Property RegAsStressItem() As Boolean
        Get
            Return mvarRegAsStress
        End Get
        Set(ByVal Value As Boolean)
            Dim CustParamVals(1) As String
            CustParamVals(0) = 0
            CustParamVals(1) = 1
            mvarRegAsStress = Value
            REmoveCustStress()
            If Value Then
                Dim id As String = qst.CustomStressParameters.RegisterStressParameter(TestID, UserName, CustParamVals, True, True)
                CustStressIDs.Add(id)
                CustStressObjs.Add(Me)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Removes the first registration that refers to this instance. CustStressObjs and
    ''' CustStressIDs are parallel lists, so both lose the same index.
    ''' </summary>
    Private Sub REmoveCustStress()
        For i As Integer = 0 To CustStressObjs.Count - 1
            If CustStressObjs(i) Is Me Then
                qst.CustomStressParameters.UnregisterStressParameter(TestID, UserName)
                CustStressObjs.RemoveAt(i)
                CustStressIDs.RemoveAt(i)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Answers only while this test is registered; it accepts 0 or 1. When the test is not
    ''' registered, RetValue is left as passed.
    ''' </summary>
    Public Sub ValidateStressParam(ByVal eID As Integer, ByRef ParamValue As String, ByRef RetValue As Boolean)
        If Me.mvarRegAsStress Then
            If ParamValue = 0 Or ParamValue = 1 Then
                RetValue = True
            Else
                RetValue = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mode 1 just adds the parameter to the current layer. Any other mode applies the forward
    ''' configuration for "1" and the reverse otherwise. The state before the call goes back to the
    ''' caller in EventParams as "1" or "0".
    ''' </summary>
    Public Sub RunCustomStress(ByVal stressMode As Integer, ByVal UniqueEventID As Integer, ByRef EventParams As String)

        If Not Me.mvarRegAsStress Then Exit Sub
        'ignore if integrate/incremental is not enabled or if we are in setup 0 in calibration.
        If Setup = 0 Then Exit Sub

        If stressMode = 1 Then 'called during reload()
            qst.CustomStressParameters.CurrentParamLayer.AddParam(UniqueEventID, False)
            Exit Sub
        End If
        'currently used only to switch between forward and reverse configuration for SPT
        Dim TMPHDW As Integer
        If HDWConfigured Then TMPHDW = 1 Else TMPHDW = 0
        ' Val("1") is 1. Any other text, including empty text, takes the reverse branch.
        If Val(EventParams) = 1 Then
            ConfigureHardware(True)
        Else
            ConfigureHardware(False)
        End If
        EventParams = CStr(TMPHDW)
    End Sub
    ''' <summary>
    ''' Converts a direct ELG path into the pin value for SafeSwitch on channel B13.
    ''' </summary>
    Private Function GetQuasiELGPin(mvarELGOut As ELGPaths) As cls2xBarG3.eELGPins
        Select Case mvarELGOut
            ' Returned by numeric value (1 or 2), so this relies on eELGPins using the same
            ' numbers for these pins.
            Case ELGPaths.pELGA, ELGPaths.pELGb
                Return mvarELGOut
            Case ELGPaths.pREADER
                Return cls2xBarG3.eELGPins.__READER
            Case ELGPaths.pELGc
                Return cls2xBarG3.eELGPins.__SHLD
            Case ELGPaths.pELGd
                Return cls2xBarG3.eELGPins.__10K
            ' None and every iso path return False, which converts to 0.
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' A rename unregisters the old name. The test is then registered under any new non-empty name,
    ''' even if it was not registered before.
    ''' </summary>
    Public Overrides Property UserName() As String
        Set(ByVal Value As String)
            Dim changed As Boolean = (UserName <> Value)
            If changed Then RegAsStressItem = False
            MyBase.UserName = Value
            If Value <> "" And changed Then
                RegAsStressItem = True
            End If
        End Set
        Get
            Return MyBase.UserName
        End Get
    End Property


    ''' <summary>
    ''' Order matches PGround and the stored Pin numbers.
    ''' </summary>
    Friend PinGroundLabels() As String = New String() {"R+", "Aux+", "Aux-", "ELGA+", _
                                             "ELGA-", "ELGB+", "ELGB-", "ELGC+", "ELGC-", _
                                                      "ELGD+", "W+"}
    ''' <summary>
    ''' One label per ELGPaths value, in the same order.
    ''' </summary>
    Friend ElgPathLabels() As String = New String() {"NONE", "ELGA", "ELGB", "ELGC", _
                                             "ELGD", "READER", "isoAUX", "isoWR", "isoELGA", _
                                              "isoELGB", "isoELGC", "isoELGD", "isoRD"}
    Friend AuxPathLabels() As String = New String() {"NONE", "AUX", "WRITER"}
    Friend SourceRangeLabels() As String = New String() {"+/-20mA", "+/-2mA", "+/-50mA", _
                                                 "+/-5mA", "+/-5000mV"}
    ''' <summary>
    ''' Sixteen labels each, one per mux position in the low or high nibble of MuxAddr.
    ''' </summary>
    Friend MuxPosLabels() As String = New String() {"Cal-", "Cal+", "Rsns+", "Rsns-", _
                                                        "Wsns+", "Wsns-", "ELGCsns+", "R+", "ISO", _
                                                        "AUXsns+", "ELGAsns+", "ELGBsns+", _
                                                        "AUX+", "ELGA+", "ELGB+", "GND"}
    Friend MuxNegLabels() As String = New String() {"Cal-", "Cal+", "Rsns+", "Rsns-", _
                                                        "Wsns+", "Wsns-", "ELGCsns+", "ELGC+", _
                                                        "AUXsns+", "AUXsns-", "ELGAsns+", "ELGAsns-", _
                                                        "ELGBsns+", "ELGBsns-", "R-", "GND"}


    ''' <summary>
    ''' Builds the terminal lookup, the user-visible parameters, the all-grounded pin list and the
    ''' formula parser variables. Any failure is reported rather than thrown.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Try
            Dim i As Short
            ' Identity map first; the four assignments after the loop then swap 2↔4 and 3↔5.
            For i = 0 To UBound(DNConfigLookup)
                DNConfigLookup(i) = i
            Next
            DNConfigLookup(2) = 4
            DNConfigLookup(3) = 5
            DNConfigLookup(4) = 2
            DNConfigLookup(5) = 3

            colParameters.Add(New Quasi97.clsTestParam("Cycles", "Cycles", Me, Cycles.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("Settle Time (mS)", "SettleTime", Me, SettleTime.GetType, True, True, Nothing, Nothing))

            colParameters.Add(New Quasi97.clsTestParam("AuxBias", "AuxBias", Me, AuxBias.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("AuxBias2", "AuxBias2", Me, AuxBias.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("ELGBias", "ELGBias", Me, AuxBias.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("ELGBias2", "ELGBias2", Me, AuxBias.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("ReadBias", "ReadBias", Me, ReadBias.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("ReadBias2", "ReadBias2", Me, ReadBias.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New Quasi97.clsTestParam("Write Current (mA)", "WriteCurrent", Me, ReadBias.GetType, True, True, Nothing, Nothing))

            ' These four parameters show their values through label functions.
            colParameters.Add(New Quasi97.clsTestParam("AuxOut", "AuxOut", Me, AuxOutput.GetType, False, False, Nothing, AddressOf AuxPathLabel))
            colParameters.Add(New Quasi97.clsTestParam("AuxBiasMode", "AuxBiasMode", Me, AuxOutput.GetType, False, False, Nothing, AddressOf AuxMode))
            colParameters.Add(New Quasi97.clsTestParam("ELGBiasMode", "ELGBiasMode", Me, AuxOutput.GetType, False, False, Nothing, AddressOf AuxMode))
            colParameters.Add(New Quasi97.clsTestParam("ELGOut", "ELGOut", Me, AuxOutput.GetType, False, False, Nothing, AddressOf ELGPathLabel))


            PinGround.Clear()
            For i = 0 To UBound(PinGroundLabels)
                PinGround.Add(New GNDPoint With {.GND = True, .PointName = PinGroundLabels(i)})
            Next


            ' x is bound to xVar; the remaining variables start empty and RunTest sets them before
            ' the measurements.
            FormulaParser = InitParser()
            FormulaParser.DefineVar("x", xVar)
            FormulaParser.DefineVar("abias", New muParserNET2.ParserVariable)
            FormulaParser.DefineVar("abias2", New muParserNET2.ParserVariable)
            FormulaParser.DefineVar("ebias", New muParserNET2.ParserVariable)
            FormulaParser.DefineVar("ebias2", New muParserNET2.ParserVariable)
            FormulaParser.DefineVar("rbias", New muParserNET2.ParserVariable)
            FormulaParser.DefineVar("rbias2", New muParserNET2.ParserVariable)
            FormulaParser.DefineVar("wbias", New muParserNET2.ParserVariable)
            FormulaParser.DefineVar("isogain", New muParserNET2.ParserVariable)
            FormulaParser.DefineVar("isooffs", New muParserNET2.ParserVariable)
            FormulaParser.DefineVar("isovoffs", New muParserNET2.ParserVariable)

            ' Starts with no measurements; RestoreParameters fills the list.
            Measurements.Clear()
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try

    End Sub

    Public Overrides Sub ClearResults(Optional doRefreshPlot As Boolean = False)
        colResults.Clear()
        RaiseResultsCleared(doRefreshPlot)
    End Sub
    ''' <summary>
    ''' True converts to Short -1.
    ''' </summary>
    Public Overrides ReadOnly Property ContainsGraph() As Short
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property ContainsResultPerCycle() As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' CByte(True) is 255, which converts back to Boolean True.
    ''' </summary>
    Public Overrides ReadOnly Property DualChannelCapable() As Boolean
        Get
            Return CByte(True)
        End Get
    End Property
    Public Overrides ReadOnly Property FeatureVector() As UInt32
        Get
            ' Bits 0, 2, 4, 5 and 6 are set: 1 + 4 + 16 + 32 + 64 = 117.
            Return CUInt((2 ^ 0) + (2 ^ 6) + (2 ^ 2) + (2 ^ 4) + (2 ^ 5))
        End Get
    End Property
    Public Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property

    ''' <summary>
    ''' Result names follow the enabled measurements in list order; this is the order RunTest uses
    ''' for its columns.
    ''' </summary>
    Public Sub ResultsTableUpdated() 'syncrhonize PR enable result names
        colResultNames.Clear()
        For cnt As Short = 0 To Measurements.Count - 1
            If Measurements(cnt).Enab Then colResultNames.Add(New Quasi97.ResultName(Measurements(cnt).ResultName))
        Next
    End Sub

    ''' <summary>
    ''' The line type is dataColIDX - 1, and colors cycle through VividColors. For example, Ridx 7
    ''' with five colors uses index 2. Errors are swallowed.
    ''' </summary>
    Public Overrides Sub GetSeriesColor(Ridx As Integer, dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        Try
            LineType = 0 + dataColIDX - 1
            cl = VividColors(Ridx Mod VividColors.Length)

        Catch ex As Exception
        End Try
    End Sub
End Class
