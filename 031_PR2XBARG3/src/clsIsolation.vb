' Measures isolation resistance between pairs of head nodes on a 2xBar G3 preamp and keeps each
' setup's list of node pairs in an Access table. SetDBase builds the connection. RestoreParameters
' loads one row per pair into Tests along with the shared settings, and StoreParameters writes
' them back. RunTest repeats DoRunTest, which sorts the enabled pairs and saves the preamp state.
' It then drives an aux DAC voltage onto each source and turns the measured current into a
' resistance, removing leakage paths to the reader and writer that are measured once per source.
' Rounded, capped values go into one result row per cycle, and the saved state is restored in the
' Finally block.
Imports Quasi97
Imports Quasi97.Main
Imports Quasi97.cls2xBarG3
Imports PreampBaseNET
Imports System.Data.OleDb
Imports System.Windows.Forms

Public Class clsIsolation
    Inherits clsQSTTestNET
    ''' <summary>
    ''' Prefix passed to ExceptionHandler with the method name for every caught error in this class.
    ''' </summary>
    Const ErrModID = "clsIsolation: "
    ''' <summary>
    ''' Table used by RemoveRecord, RestoreParameters and StoreParameters; CheckRecords queries the
    ''' same table by writing its name literally in the SQL.
    ''' </summary>
    Const myTable As String = "2xBarG3_Isolation"
    ''' <summary>
    ''' Floor for the magnitude of each gain-corrected current reading, so the V/I divisions in
    ''' DoRunTest never divide by zero; DoRunTest also uses it as a floor for one resistance value.
    ''' </summary>
    Const MINCURRENT As Single = 0.0000001
    ''' <summary>
    ''' Connection built by SetDBase and opened and closed inside each method that uses it; Nothing
    ''' means no database, and RestoreParameters and StoreParameters then return at once.
    ''' </summary>
    Dim Dbptr As OleDbConnection
    ''' <summary>
    ''' Backing field for Averages, passed as the averaging count to every HReadLoGain call; the
    ''' setter keeps it within 10 to 255.
    ''' </summary>
    Dim mvarAverages As Int16
    ''' <summary>
    ''' Backing field for Cycles; it sets how many readings each measurement takes and how many rows
    ''' the result table gets.
    ''' </summary>
    Dim mvarCycles As Int16
    ''' <summary>
    ''' The values 0 to 7 are used both as SourcePoints indexes and as VoltageSource arguments; for
    ''' example S_WRITERup = 2 matches "Writer" at SourcePoints index 2.
    ''' </summary>
    Public Enum ISOCOMBO As Short
        S_NC = 0
        S_DFH = 1
        S_WRITERup = 2
        S_ELG1 = 3
        S_ELG2 = 4
        S_SHIELD = 5
        S_10K = 6
        S_WRITERdn = 7
        DFHSense = &H10
        ELGSense = &H20
        NCSense = &H30
    End Enum

    Private Enum eDeviceType As Byte
        RD
        wr
        aux
        elga
        elgb
        elgC
        elgd
    End Enum

    ''' <summary>
    ''' Holds both channels' read bias plus the Aux and ELG bias enable states, filled by
    ''' ReadBias(…, False) before measuring and applied again by ReadBias(…, True) afterwards.
    ''' </summary>
    Public Class ParamSnapshot
        Public DefaultReadBias(1) As Single
        Public AuxBiasEnable As Integer
        Public ELGBiasEnable As Integer
    End Class
    ''' <summary>
    ''' Builds one "Source-Ground (Ohm)" name per enabled test. These are the same strings DoRunTest
    ''' uses for its result columns, although DoRunTest creates the columns in sorted order.
    ''' </summary>
    Public Sub RegisterAllResults()
        'Define Results (used for validation)
        Try
            colResultNames.Clear()
            For i As Int16 = 0 To Tests.Count - 1
                ' Source and ground are indexes into SourcePoints and GroundPoints; an
                ' out-of-range index throws, and the Catch leaves the names added so far in place.
                If Tests(i).Enable Then colResultNames.Add(New ResultName(SourcePoints(Tests(i).Source).nodeName & "-" & GroundPoints(Tests(i).ground).nodeName & " (Ohm)"))
            Next
        Catch ex As Exception
            ExceptionHandler("RegisterAllResults", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' A node's display name plus a known series resistance that DoRunTest subtracts from computed
    ''' resistances, on the source side or ground side according to the list the node sits in.
    ''' </summary>
    Public Class clsNodeInfo
        Public Property nodeName As String = ""
        Public Property KnownInSeriesRes As Single = 0.0F
        Public Sub New()
        End Sub
        Public Sub New(ByVal nName As String, ByVal SerRes As Single)
            nodeName = nName
            KnownInSeriesRes = SerRes
        End Sub
    End Class

    ''' <summary>
    ''' One source-to-ground pair. Voltage is written to the DAC as is but divided by 1000 in the
    ''' resistance math. eMeasureGain 0 selects resistance gain 4, and any other value selects gain
    ''' minus 1.
    ''' </summary>
    Public Class clsISOTest
        Public Property Source As Byte = 0
        Public Property ground As Byte = 0
        Public Property Enable As Boolean = True
        Public Property Voltage As Single = 100.0F
        Public Property eMeasureGain As Byte = 1
        Public Sub New()
        End Sub

        Public Sub New(ByVal s As Byte, ByVal g As Byte, ByVal En As Boolean, _
                           ByVal v As Single, ByVal Gain As Byte)
            Source = s
            ground = g
            Enable = En
            Voltage = v
            eMeasureGain = Gain
        End Sub
    End Class
    ''' <summary>
    ''' Shared id returned by TestID and passed to normalization and grading as the key for this
    ''' test.
    ''' </summary>
    Public Shared sharedtestID As String = "Isolation Test"

    ''' <summary>
    ''' Order in this list is saved as RunIndex; DoRunTest measures a sorted copy, so this order is
    ''' kept.
    ''' </summary>
    Public Tests As New List(Of clsISOTest)
    ''' <summary>
    ''' When set, a source's leakage to the reader that is below ExcludeRDRes is taken out of each
    ''' source-ground result as a parallel path.
    ''' </summary>
    Public Property ExcludeRD As Boolean
    Public Property ExcludeRDRes As Single
    ''' <summary>
    ''' When set, each non-writer source gets its leakage to the writer measured, and values below
    ''' ExcludeWRRes are taken out of later results as a parallel path.
    ''' </summary>
    Public Property ExcludeWR As Boolean
    Public Property ExcludeWRRes As Single
    ''' <summary>
    ''' Upper cap for every stored result; it is also the value stored when the measured current
    ''' does not exceed the estimated leakage current.
    ''' </summary>
    Public Property TrimResistance As Single
    ''' <summary>
    ''' Implemented by adding the other channel's offset- and gain-corrected reading to each current
    ''' reading.
    ''' </summary>
    Public Property SubtractCrossChI As Boolean = False 'subtract the current of the CH0 in CH1 and vice versa
    ''' <summary>
    ''' ValidateItem accepts 10 to 255; any value outside that range leaves mvarAverages unchanged.
    ''' </summary>
    Public Overloads Property Averages() As Short
        Get
            Averages = mvarAverages
        End Get
        Set(ByVal Value As Short)
            If ValidateItem(Value, 10, 255, "Averages") Then
                mvarAverages = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Built in New. Index order matches clsISOTest.Source and ground, and the bit positions
    ''' DoRunTest writes to ISOGroundOutputs and ISOGroundReturns.
    ''' </summary>
    Public SourcePoints As New List(Of clsNodeInfo)
    Public GroundPoints As New List(Of clsNodeInfo)

    Public MeasRangeLabels() As String = {"+/-6.5V", "+/-3V", "+/-1V", "+/-0.3V", "+/-0.1V"}

    ''' <summary>
    ''' Mean leakage per source index for the current run; -1 means not yet measured, so a source
    ''' shared by several tests is measured only once per DoRunTest call.
    ''' </summary>
    Private ResToReaderArray() As Single
    Private ResToWriterArray() As Single
    ''' <summary>
    ''' RunContinuous makes RunTest repeat DoRunTest until AbortTest, waiting Delay_S seconds
    ''' between runs.
    ''' </summary>
    Public Property RunContinuous As Boolean = False
    Public Property Delay_S As Single = 1.0F
    ''' <summary>
    ''' Values above 16000 are clamped before validation, so 20000 is stored as 16000, while 0 fails
    ''' ValidateItem (range 1 to 16000) and is ignored.
    ''' </summary>
    Public Overrides Property Cycles() As Integer
        Get
            Cycles = mvarCycles
        End Get
        Set(ByVal Value As Integer)
            If Value > 16000 Then Value = 16000
            Dim temp As Int16 = Value
            If ValidateItem(temp, 1, 16000, "") Then
                mvarCycles = temp
            End If
        End Set
    End Property

    ''' <summary>
    ''' True only when the QST hardware is present but no 2xBar G3 parameters are; with the hardware
    ''' absent it returns False.
    ''' </summary>
    Public Overrides ReadOnly Property TestNotAvailable() As Boolean
        Get
            Return (QST.QSTHardware.Present And Not QST.Barx2G3Parameters.Present)
        End Get
    End Property

    ''' <summary>
    ''' Builds the node lists from the board's schematic revision, taken as the first character of
    ''' GetSchRev on EE field 1, and registers the editable parameters.
    ''' </summary>
    Public Sub New()
        Try

            With QST.Barx2G3Parameters.BarInterfEE
                Dim gen As String = GetSchRev(.EEGetField(1))
                Dim schRev As String = Mid(gen, 1, 1)
                SourcePoints.Clear()
                ' One-character text comparison: a revision of "H" or later, or any Gen3B board,
                ' puts ELG C at index 0; otherwise Shield takes that slot.
                If schRev >= "H" Or QST.Barx2G3Parameters.Gen3B Then
                    SourcePoints.Add(New clsNodeInfo("ELG C", 1000))
                Else
                    SourcePoints.Add(New clsNodeInfo("Shield", 1000))
                End If

                SourcePoints.Add(New clsNodeInfo("Aux", 1000))
                ' The writer's series resistance scales with SenseResistor, at 1000 times its
                ' value.
                SourcePoints.Add(New clsNodeInfo("Writer", 1000 * QST.Barx2G3Parameters.SenseResistor))
                SourcePoints.Add(New clsNodeInfo("ELG A", 1000))
                SourcePoints.Add(New clsNodeInfo("ELG B", 1000))
                SourcePoints.Add(New clsNodeInfo("ELG D", 1000))

                GroundPoints.Clear()

                ' Reader exists only as a ground and sits at index 0, which DoRunTest handles as
                ' its own case.
                GroundPoints.Add(New clsNodeInfo("Reader", 0))
                If schRev >= "H" Or QST.Barx2G3Parameters.Gen3B Then
                    GroundPoints.Add(New clsNodeInfo("ELG C", 0))
                Else
                    ' On older boards the Shield ground carries 1000 Ω of series resistance, where
                    ' ELG C carries 0.
                    GroundPoints.Add(New clsNodeInfo("Shield", 1000))
                End If

                GroundPoints.Add(New clsNodeInfo("Aux", 0))
                GroundPoints.Add(New clsNodeInfo("Writer", 1000 * QST.Barx2G3Parameters.SenseResistor))
                GroundPoints.Add(New clsNodeInfo("ELG A", 0))
                GroundPoints.Add(New clsNodeInfo("ELG B", 0))
                GroundPoints.Add(New clsNodeInfo("ELG D", 0))
            End With

            ' Each entry binds a display name to a property of this object by name; only Cycles
            ' and Averages pass True for the two flags.
            colParameters.Add(New clsTestParam("Cycles", "Cycles", Me, mvarCycles.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Averages", "Averages", Me, mvarAverages.GetType, True, True, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Trim Resistance (Ohm)", "TrimResistance", Me, TrimResistance.GetType, False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Exclude RD Res", "ExcludeRDRes", Me, TrimResistance.GetType, False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Exclude WR Res", "ExcludeWRRes", Me, TrimResistance.GetType, False, False, Nothing, Nothing))
            colParameters.Add(New clsTestParam("Subtract Cross Ch I", "SubtractCrossChI", Me, SubtractCrossChI.GetType, False, False, Nothing, Nothing))
        Catch ex As Exception
            ExceptionHandler("New", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Maps a source index or ISOCOMBO value to an ISOMUXCOMBO code. Index 2 gives S_10K on slider
    ''' type 1 and S_WRITERup otherwise, and every value of 5 or more, such as ELG D, gives
    ''' S_SHIELD.
    ''' </summary>
    Public Function VoltageSource(ByVal vdata As Short) As Short
        'in different gens, the WR, SHD & ELG are connected different.
        Select Case vdata
            Case 0

                Return ISOMUXCOMBO.S_NC
            Case 1
                Return ISOMUXCOMBO.S_DFH
            Case 2
                If QST.Barx2G3Parameters.SliderType = 1 Then
                    Return ISOMUXCOMBO.S_10K
                Else
                    Return ISOMUXCOMBO.S_WRITERup
                End If
            Case 3
                Return ISOMUXCOMBO.S_ELG1
            Case 4
                Return ISOMUXCOMBO.S_ELG2
            Case Else
                Return ISOMUXCOMBO.S_SHIELD

        End Select


    End Function
    ''' <summary>
    ''' Returns the distinct Setup numbers stored in another database file, in ascending order. An
    ''' empty path returns an empty list, and an error returns whatever was collected before it.
    ''' </summary>
    Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        Dim connection As OleDbConnection
        Dim connectionstringbuilder As New OleDbConnectionStringBuilder()
        Dim command As New OleDbCommand()
        Dim result As List(Of Short) = New List(Of Short)()

        If NewDBase <> "" Then
            connection = New OleDbConnection()
            Try
                connectionstringbuilder.Provider = "Microsoft.ACE.OLEDB.12.0"
                connectionstringbuilder.DataSource = NewDBase
                connection.ConnectionString = connectionstringbuilder.ConnectionString
                connection.Open()
                command.CommandText = "SELECT Setup FROM 2xBarG3_Isolation ORDER BY Setup"
                command.Connection = connection
                Dim Reader As OleDbDataReader = command.ExecuteReader()
                Dim oldValue As Integer = -1
                While Reader.Read()
                    ' ORDER BY places equal setups next to each other, so comparing with the
                    ' previous value is enough to skip duplicates, e.g. 1,1,3 yields 1,3.
                    If CType(Reader("Setup"), Short) <> oldValue Then
                        result.Add(CType(Reader("Setup"), Short))
                        oldValue = CType(Reader("Setup"), Short)
                    End If
                End While
            Catch ex As Exception
                ExceptionHandler("CheckRecords ", ex, ErrModID)
            Finally
                ' Nonzero state means the connection is not Closed; if Open failed, nothing is
                ' closed.
                If connection.State <> 0 Then
                    connection.Close()
                End If
            End Try
        End If

        Return result
    End Function
    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        'clear the previous data
        colResults.Clear()
        ' Listeners are told the results list is now empty, with the flag passed on to say whether
        ' the plot should be refreshed.
        RaiseResultsCleared(doRefreshPlot)

    End Sub
    Public Overrides ReadOnly Property ContainsGraph As Short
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
            Return 52
        End Get
    End Property

    Public Overrides Sub RemoveRecord()
        ' Deletion of this setup's rows is left to the shared helper, given this connection and
        ' table.
        GenericRemoveRecord(Dbptr, myTable)
    End Sub

    ''' <summary>
    ''' Loads the current Setup's rows ordered by RunIndex, with one row becoming one test. If no
    ''' rows exist, a row holding only Setup is inserted and then read back. The shared settings are
    ''' overwritten from each row, so the last row's values remain.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        Dim Reader As OleDbDataReader
        If Dbptr Is Nothing Then Exit Sub

        Try
            Dbptr.Open()
            Dim setCmd As OleDbCommand = New OleDbCommand("SELECT * FROM " & myTable & " WHERE Setup=" & CStr(Setup) & " ORDER BY RunIndex")
            setCmd.Connection = Dbptr
            With setCmd
                .ExecuteScalar()
                Reader = .ExecuteReader()
                If Not Reader.HasRows Then
                    Reader.Close()
                    'No records set exists so create them
                    Dim initcmd As OleDbCommand = New OleDbCommand("INSERT INTO " & myTable _
                          & " (Setup) VALUES (" & CStr(Setup) & ")", Dbptr)
                    initcmd.ExecuteNonQuery()
                    .ExecuteNonQuery()
                    Reader = .ExecuteReader()
                End If
                Tests.Clear()
                'read the records created do not overwrite parameters
                Do While Reader.Read()
                    Dim aIsoTest As New clsISOTest
                    ' These assignments go through the property setters, so the Averages and
                    ' Cycles range checks apply; a DBNull column fails the conversion and the rest
                    ' of the load stops in the Catch.
                    Averages = Reader("Averages")
                    Cycles = Reader("Cycles")
                    SubtractCrossChI = Reader("SubtractCrossChI")
                    ExcludeRD = Reader("ExcludeRD")
                    ExcludeRDRes = Reader("ExcludeRDRes")
                    ExcludeWR = Reader("ExcludeWR")
                    ExcludeWRRes = Reader("ExcludeWRRes")
                    TrimResistance = Reader("TrimResistance")
                    aIsoTest.Source = Reader("Source")
                    aIsoTest.ground = Reader("Ground")
                    aIsoTest.eMeasureGain = Reader("MeasureGain")
                    aIsoTest.Voltage = Reader("Voltage")
                    aIsoTest.Enable = Reader("Enable")
                    Tests.Add(aIsoTest)
                Loop
                ' Result names are rebuilt from the loaded tests before listeners are told the
                ' parameters changed.
                RegisterAllResults()
                RaiseRestoreParams()
            End With


        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, ErrModID)
        Finally
            ' Closes only if Open succeeded, so a failed open does not throw again here.
            If Not (Dbptr.State = 0) Then Dbptr.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Sorts by Source, then by ground, e.g. (2,1),(0,3),(0,0) becomes (0,0),(0,3),(2,1), keeping
    ''' each source's tests next to each other.
    ''' </summary>
    Private Function sortRoutine(ByVal a As clsISOTest, ByVal b As clsISOTest) As Integer
        If a.Source = b.Source Then
            Return a.ground.CompareTo(b.ground)
        Else
            Return a.Source.CompareTo(b.Source)
        End If

    End Function
    ''' <summary>
    ''' With value False, saves the current read bias and Aux/ELG enable states into objSystem and
    ''' turns them off; with True, applies them again from objSystem. Bits of EEPROM field 11,
    ''' parsed as hex, decide which of these are touched.
    ''' </summary>
    Private Sub ReadBias(ByRef objSystem As ParamSnapshot, ByVal value As Boolean)

        Try
            With QST.Barx2G3Parameters
                Dim sinst As Integer
                sinst = Integer.Parse(.PREEprom1.EEGetField(11), Globalization.NumberStyles.HexNumber)


                ' UNGNDNODES is raised only when applying again with bit 0x2 set and the writer
                ' not disabled; every other case grounds the nodes.
                If (sinst And &H2) <> 0 And value And Not QST.Barx2G3Parameters.DisableTheWriter Then
                    QST.CurPreampParameters.RaisePreampEvent("UNGNDNODES")
                Else
                    QST.CurPreampParameters.RaisePreampEvent("GNDNODES")
                End If
                If value = True Then

                    Dim bias(1) As Single
                    bias(0) = objSystem.DefaultReadBias(0)
                    bias(1) = objSystem.DefaultReadBias(1)

                    ' The read mux is chosen by slider type and written only if it differs from
                    ' the current address.
                    If .SliderType = 1 Then
                        If .MuxAddr <> cls2xBarG3.MUXCOMBO.rdup Then
                            .MuxAddr = cls2xBarG3.MUXCOMBO.rdup
                        End If
                    Else ' Chip option is straightbypass
                        If .MuxAddr <> cls2xBarG3.MUXCOMBO.rddown Then
                            .MuxAddr = cls2xBarG3.MUXCOMBO.rddown
                        End If
                    End If

                    If (sinst And &H1) Then
                        ' Voltage-bias path: bias is zeroed and the reg61 ground bits are set
                        ' before bias is applied. Index 2 is used when both channels share one
                        ' value; otherwise each channel is set separately.
                        If (IsVoltageBias(bias(0)) Or IsVoltageBias(bias(1))) Then

                            .SetBias(2, 0)
                            If .ChannelEnabled(0) And .ChannelEnabled(1) Then
                                ' Mask 0x300 sets both channels' bits at once; a single enabled
                                ' channel uses its own RdGNDBit instead.
                                .SetRegBits(eREG.reg61, &H300, &H300)
                                If bias(0) = bias(1) Then
                                    .SetBias(2, bias(0))
                                Else
                                    .SetBias(0, bias(0))
                                    .SetBias(1, bias(1))
                                End If
                            Else
                                If .ChannelEnabled(0) Then
                                    .SetRegBits(eREG.reg61, .RdGNDBit(0), .RdGNDBit(0))
                                    .SetBias(0, bias(0))
                                Else
                                    If .ChannelEnabled(1) Then
                                        .SetRegBits(eREG.reg61, .RdGNDBit(1), .RdGNDBit(1))
                                        .SetBias(1, bias(1))
                                    End If
                                End If
                            End If

                        Else
                            ' Non-voltage path: the biases are applied first and the reg61 bits
                            ' afterwards, the reverse of the voltage path.
                            .SetBias(0, bias(0))
                            .SetBias(1, bias(1))
                            If .ChannelEnabled(0) And .ChannelEnabled(1) Then
                                .SetRegBits(eREG.reg61, &H300, &H300)
                            Else
                                If .ChannelEnabled(0) Then
                                    .SetRegBits(eREG.reg61, .RdGNDBit(0), .RdGNDBit(0))

                                Else
                                    If .ChannelEnabled(1) Then
                                        .SetRegBits(eREG.reg61, .RdGNDBit(1), .RdGNDBit(1))


                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Head selection is applied again with the current head after the bias and mux
                    ' changes.
                    .HeadSelect(.mvarHeadSelect, False)

                    If (objSystem.AuxBiasEnable <> 0) And (sinst And &H4) <> 0 Then .AuxBiasEnable(eDACCHAN.Aux) = eAuxBias.Enabled
                    ' The ELG enable is also set when ELGPins for elg0 equals 3, whatever the
                    ' snapshot holds.
                    If (objSystem.ELGBiasEnable <> 0 And (sinst And &H38) <> 0) Or (.ELGPins(eDACCHAN.elg0) = 3) Then .AuxBiasEnable(eDACCHAN.elg0) = eAuxBias.Enabled

                Else
                    ' Saving branch: the biases come from the hardware, not from the parameter
                    ' object.
                    objSystem.DefaultReadBias(0) = QST.QSTHardware.GetBias(0)
                    objSystem.DefaultReadBias(1) = QST.QSTHardware.GetBias(1)

                    objSystem.AuxBiasEnable = .AuxBiasEnable(eDACCHAN.Aux)
                    objSystem.ELGBiasEnable = .AuxBiasEnable(eDACCHAN.elg0)

                    ' A nonzero masked Integer counts as True here; the 0x300 bits in reg61 are
                    ' cleared.
                    If (sinst And &H1) Then .SetRegBits(eREG.reg61, &H300, &H0)
                    If (sinst And &H4) Then .AuxBiasEnable(eDACCHAN.Aux) = eAuxBias.Disabled
                    If (sinst And &H38) Then .AuxBiasEnable(eDACCHAN.elg0) = eAuxBias.Disabled
                End If
            End With
        Catch ex As Exception
            ExceptionHandler("ReadBias", ex, ErrModID)
        End Try

    End Sub
    ''' <summary>
    ''' Runs DoRunTest once, or repeatedly while RunContinuous is set. Delay_S of 1.0 gives a 1000
    ''' ms wait, and DoEvents lets the UI act, for example by setting AbortTest, before each wait.
    ''' </summary>
    Public Overrides Sub RunTest()
        Dim rTimer As New clsStopWatch
        Dim msWait As Single = Delay_S * 1000.0F
        Do
            DoRunTest()
            If RunContinuous Then
                System.Windows.Forms.Application.DoEvents()
                rTimer.Wait(msWait)
                rTimer.Reset()
            Else
                Exit Do
            End If
        Loop Until QST.QuasiParameters.AbortTest
    End Sub
    ''' <summary>
    ''' For each enabled pair in sorted order, it first measures the source's leakage to the writer
    ''' and to the reader if not yet known. It then stores either the reader leakage (ground 0) or a
    ''' ground resistance with those leakages removed, one value per cycle. Hardware state is saved
    ''' at the start and restored in Finally.
    ''' </summary>
    Public Sub DoRunTest()
        Dim eSaveResScale As Short
        Dim eSaveMuxAddr As Short
        Dim eSaveISOMux As Short
        Dim iTemp As Single
        Dim eTempPin As eELGPins
        Dim chan As Short
        Dim iCycle As Short
        Dim iCurReading As Single
        Dim vcmReading As Single
        Dim vcmComp As Single
        Dim vcmVoltage As Single
        Dim InputVoltage As Single
        Dim eTempMode As EAuxMode
        Dim eSaveAuxEnable As Short
        Dim eSaveElgEnable As Short
        Dim SaveElgEnable As Short
        Dim bSaveBias(1) As Single
        Dim tCRes As Single
        Dim bCheckTestInProg As Boolean
        Dim i As Short
        Dim iTracker As Short
        Dim nTrackerWR As Short
        Dim cTest As clsISOTest
        Dim cTempItems As New List(Of clsISOTest)
        Dim dwSaveGroundOutputs As Short
        Dim dwSaveGroundReturns As Short
        Dim LastForceBk As Short
        Dim ResistancetoReaderFound As Single
        Dim ResistancetoWriterFound As Single
        Dim TotalTests As Short
        Dim CStopWatchTest As New CStopWatchMM
        Dim aSnapshot As New ParamSnapshot
        With QST.Barx2G3Parameters
            Dim sInst As Integer
            ' Parsed once here because the Finally block needs bit 0x2 to decide whether to raise
            ' UNGNDNODES.
            sInst = Integer.Parse(.PREEprom1.EEGetField(11), Globalization.NumberStyles.HexNumber)
            Try
                ' Setup 0 always clears earlier results; other setups clear them only when
                ' AutoClearResults is set.
                If Setup = 0 Or QST.OptionsParameters.AutoClearResults Then ClearResults()
                If Setup <> 0 Then QST.Normalization.GetAdaptParam2(TestID, Setup, "", 0)
                CStopWatchTest.Reset()
                'add new results
                Dim nr As New ResultNet
                ' The newest result goes to index 0 of colResults.
                colResults.Insert(0, nr)
                nr.AddParameters(colParameters)
                'setup the argument and header
                ' Make a new result table to store test

                TotalTests = 0
                ' A copy is sorted so Tests keeps its stored RunIndex order.
                For i = 0 To Tests.Count - 1
                    cTempItems.Add(Tests(i))
                Next
                cTempItems.Sort(AddressOf sortRoutine)

                LastForceBk = cTempItems.Count - 1
                ' Column 0 holds the row number, so the k-th enabled test in sorted order (from 0)
                ' writes to column 1+k; the second pass rebuilds the same k by resetting
                ' TotalTests.
                For i = 0 To LastForceBk
                    cTest = cTempItems(i)
                    If cTempItems(i).Enable Then
                        TotalTests = TotalTests + 1
                        Dim rl As String = SourcePoints(cTest.Source).nodeName & "-" & GroundPoints(cTest.ground).nodeName & " (Ohm)"
                        nr.AddParameter(SourcePoints(cTest.Source).nodeName & "-" & GroundPoints(cTest.ground).nodeName & " Voltage", cTest.Voltage)
                        nr.AddParameter(SourcePoints(cTest.Source).nodeName & "-" & GroundPoints(cTest.ground).nodeName & " Gain", cTest.eMeasureGain)
                        nr.AddResult2(rl, 0, 1, True)
                        nr.Data.Columns.Add(rl, GetType(Single))
                    End If
                Next

                'setrow number
                For i = 0 To mvarCycles - 1
                    ' One row per cycle, with the first column set to 1, 2, 3 and so on.
                    nr.Data.Rows.Add(i + 1)
                Next

                ' Both arrays are resized and reset to -1 on every run, so leakage is never
                ' carried over between runs.
                ReDim ResToReaderArray(SourcePoints.Count - 1)
                ReDim ResToWriterArray(SourcePoints.Count - 1)

                ' Per-cycle leakage values are kept so later tests can combine them cycle by cycle
                ' rather than only as averages.
                Dim lReaderList(UBound(ResToReaderArray)) As List(Of Single)
                Dim lWriterList(UBound(ResToWriterArray)) As List(Of Single)
                For i = 0 To UBound(ResToReaderArray)
                    ResToWriterArray(i) = -1
                    ResToReaderArray(i) = -1
                    lReaderList(i) = New List(Of Single)
                    lWriterList(i) = New List(Of Single)
                Next


                ' Ground masks, mux, gain and aux DAC settings are saved here and written back in
                ' Finally.
                dwSaveGroundOutputs = .ISOGroundOutputs
                dwSaveGroundReturns = .ISOGroundReturns
                chan = QST.SystemParameters.MRChannel

                'save parameters
                eSaveResScale = .ResistanceGainSelect
                eSaveMuxAddr = .MuxAddr

                'save the iso params
                eSaveISOMux = .ISOMuxAddr

                'set DACs aux

                eTempMode = .AuxBiasMode(eDACCHAN.elg0 + chan)
                ' Of these two saves, the elg0 one is passed to SafeSwitch in Finally and the Aux
                ' one is written back directly.
                eSaveAuxEnable = .AuxBiasEnable(eDACCHAN.elg0 + chan)
                eSaveElgEnable = .AuxBiasEnable(eDACCHAN.Aux + chan)
                bSaveBias(0) = .AuxBias(eDACCHAN.elg0)
                bSaveBias(1) = .AuxBias(eDACCHAN.elg1)
                eTempPin = .ELGPins(eDACCHAN.elg0 + chan)
                SaveElgEnable = .AuxBiasOnInReadMode(eDACCHAN.elg0 + chan)

                bCheckTestInProg = .ChannelEnabled(chan)


                ' Nodes are grounded and ReadBias saves and then disables the read bias before the
                ' test source is set up.
                QST.CurPreampParameters.RaisePreampEvent("GNDNODES")


                ReadBias(aSnapshot, False)


                ' The elg0+chan DAC becomes the test source: fixed-voltage mode, pin not
                ' connected, enabled also in read mode; its level is set per test below.
                .AuxBiasEnable(eDACCHAN.Aux + chan) = eAuxBias.Disabled

                .ELGPins(eDACCHAN.elg0 + chan) = eELGPins.noconnect
                .AuxBiasMode(eDACCHAN.elg0 + chan) = eAuxMode.FixedVoltage
                .AuxBiasEnable(eDACCHAN.elg0 + chan) = eAuxBias.Enabled
                .AuxBiasOnInReadMode(eDACCHAN.elg0 + chan) = eAuxBias.Enabled
                If .Gen3B Then
                    .SetRegBits(eREG.reg58, &H8000, &H8000)
                End If
                .MuxAddr = 248
                .SetRegBits(eREG.reg58, &H40, &H40)

                TotalTests = 0
                iTracker = 0

                Dim LastForceWR As Short

                LastForceWR = cTempItems.Count - 1
                For i = 0 To LastForceWR

                    cTest = cTempItems(i)

                    If cTest.Enable Then
                        'set the voltage
                        .AuxBias(eDACCHAN.elg0 + chan) = cTest.Voltage


                        'set the resistor
                        If cTest.eMeasureGain = 0 Then
                            .ResistanceGainSelect = &H4
                        Else
                            .ResistanceGainSelect = cTest.eMeasureGain - 1
                        End If

                        ' DC gain is reset after every gain change, before any reading.
                        .ResetDCGain(False)

                        'Do find what is the resistor to the writer
                        If (cTest.Source <> 2) And ExcludeWR And ResToWriterArray(cTest.Source) < 0 Then

                            ' Source bits are offset by one: source 0 gives 2 and source 4 gives
                            ' 32; the mux drives the writer node.
                            .ISOGroundOutputs = (1 << (1 + cTest.Source))
                            .ISOGroundReturns = 0
                            .ISOMuxAddr = VoltageSource(ISOCOMBO.S_WRITERup)

                            For iCycle = 0 To mvarCycles - 1

                                'read the cycles
                                iCurReading = QST.QSTHardware.HReadLoGain(chan, Averages, 0.0F) - .ISOAmpOffset(chan) * 0.001F

                                iCurReading = iCurReading / .ISOMeasureGain(chan)

                                If SubtractCrossChI Then iCurReading += (QST.QSTHardware.HReadLoGain(1 - chan, Averages, 0.0F) - .ISOAmpOffset(1 - chan) * 0.001F) / .ISOMeasureGain(1 - chan)
                                If Math.Abs(iCurReading) < MINCURRENT Then iCurReading = MINCURRENT

                                ' Example: Voltage 100 gives 0.1, and at a current of 1e-5 that is
                                ' 10000. Subtracting an offset of 50 and the writer's 1000 leaves
                                ' 8950. With an existing short of 20 (20000 Ω), 1/(1/8950 −
                                ' 1/20000) ≈ 16200. A value not below the short is treated as open
                                ' at 1e7.
                                ResistancetoReaderFound = (cTest.Voltage / 1000) / iCurReading - .ISOMeasureOffset(chan) - SourcePoints(ISOCOMBO.S_WRITERup).KnownInSeriesRes
                                ResistancetoWriterFound = 1000 * .ISOExistingShort(chan, VoltageSource(ISOCOMBO.S_WRITERup))

                                If ResistancetoReaderFound = 0 Then ResistancetoReaderFound = MINCURRENT
                                If ResistancetoReaderFound < ResistancetoWriterFound Then
                                    ResistancetoReaderFound = 1 / (1 / ResistancetoReaderFound - 1 / (ResistancetoWriterFound))
                                Else
                                    ResistancetoReaderFound = 10000000.0F
                                End If

                                If ResistancetoReaderFound <= 0 Then ResistancetoReaderFound = 0.000001

                                ' The per-cycle value is stored; the first cycle assigns, later
                                ' cycles add, and the division after the loop leaves the mean.
                                lWriterList(cTest.Source).Add(ResistancetoReaderFound)

                                If iCycle = 0 Then
                                    ResToWriterArray(cTest.Source) = ResistancetoReaderFound
                                Else
                                    ResToWriterArray(cTest.Source) += ResistancetoReaderFound
                                End If
                            Next
                            ResToWriterArray(cTest.Source) /= mvarCycles

                            'setup the parameters
                            .ISOGroundOutputs = (1S << (1 + cTest.Source))
                            .ISOGroundReturns = (1S << (1 + cTest.Source)) And &HFFCFS
                            For iCycle = 0 To mvarCycles - 1

                                'read the cycles
                                iCurReading = QST.QSTHardware.HReadLoGain(chan, Averages, 0.0F) - .ISOAmpOffset(chan) * 0.001F

                                iCurReading = iCurReading / .ISOMeasureGain(chan)

                                If SubtractCrossChI Then iCurReading += (QST.QSTHardware.HReadLoGain(1 - chan, Averages, 0.0F) - .ISOAmpOffset(1 - chan) * 0.001F) / .ISOMeasureGain(1 - chan)
                                If Math.Abs(iCurReading) < MINCURRENT Then iCurReading = MINCURRENT

                                ResistancetoReaderFound = (cTest.Voltage / 1000) / iCurReading - .ISOMeasureOffset(chan) - SourcePoints(ISOCOMBO.S_WRITERup).KnownInSeriesRes
                                ResistancetoWriterFound = 1000 * .ISOExistingShort(chan, VoltageSource(ISOCOMBO.S_WRITERup))
                                ' The existing short is combined in parallel with the first-stage
                                ' mean, e.g. 20000 and 16200 give about 8950; the sum of this
                                ' value and the computed reader path is what gets stored.
                                ResistancetoWriterFound = 1 / (1 / ResistancetoWriterFound + 1 / (ResToWriterArray(cTest.Source)))

                                If ResistancetoReaderFound = 0 Then ResistancetoReaderFound = 0.000001
                                If ResistancetoWriterFound = 0 Then ResistancetoWriterFound = 0.000001

                                If ResistancetoReaderFound < ResistancetoWriterFound Then
                                    ResistancetoReaderFound = 1 / (1 / ResistancetoReaderFound - 1 / (ResistancetoWriterFound))
                                Else
                                    ResistancetoReaderFound = 10000000.0F
                                End If

                                If ResistancetoReaderFound < 0 Then ResistancetoReaderFound = 0

                                lWriterList(cTest.Source).Add(ResistancetoReaderFound + ResistancetoWriterFound)
                                If iCycle = 0 Then
                                    ResToWriterArray(cTest.Source) = ResistancetoReaderFound + ResistancetoWriterFound
                                Else
                                    ResToWriterArray(cTest.Source) += (ResistancetoReaderFound + ResistancetoWriterFound)
                                End If
                            Next
                            ResToWriterArray(cTest.Source) /= mvarCycles
                            nTrackerWR = nTrackerWR + 1


                        End If
                        '    Do find what is the resistor to the reader
                        If ResToReaderArray(cTest.Source) < 0 Then
                            .ISOGroundOutputs = 0
                            .ISOGroundReturns = 0
                            .ISOMuxAddr = VoltageSource(cTest.Source)
                            For iCycle = 0 To mvarCycles - 1

                                'read the cycles
                                iCurReading = QST.QSTHardware.HReadLoGain(chan, Averages, 0.0F) - .ISOAmpOffset(chan) * 0.001F
                                iCurReading = iCurReading / .ISOMeasureGain(chan)

                                If SubtractCrossChI Then iCurReading += (QST.QSTHardware.HReadLoGain(1 - chan, Averages, 0.0F) - .ISOAmpOffset(1 - chan) * 0.001F) / .ISOMeasureGain(1 - chan)
                                If Math.Abs(iCurReading) < MINCURRENT Then iCurReading = MINCURRENT

                                ResistancetoReaderFound = (cTest.Voltage / 1000) / iCurReading - .ISOMeasureOffset(chan) - SourcePoints(cTest.Source).KnownInSeriesRes
                                ResistancetoWriterFound = 1000 * .ISOExistingShort(chan, VoltageSource(cTest.Source))
                                ' lWriterList begins with the first-stage writer values, so index
                                ' iCycle picks that cycle's first-stage leakage to combine in
                                ' parallel with the existing short.
                                If (cTest.Source <> 2) And ExcludeWR And ResToWriterArray(cTest.Source) < ExcludeWRRes Then
                                    ResistancetoWriterFound = 1 / (1 / ResistancetoWriterFound + 1 / (lWriterList(cTest.Source)(iCycle)))
                                End If

                                If ResistancetoReaderFound = 0 Then ResistancetoReaderFound = 0.000001
                                If ResistancetoWriterFound = 0 Then ResistancetoWriterFound = 0.000001

                                If ResistancetoReaderFound < ResistancetoWriterFound Then
                                    ResistancetoReaderFound = 1 / (1 / ResistancetoReaderFound - 1 / (ResistancetoWriterFound))
                                Else
                                    ResistancetoReaderFound = 10000000.0F
                                End If

                                If ResistancetoReaderFound < 0 Then ResistancetoReaderFound = 0

                                lReaderList(cTest.Source).Add(ResistancetoReaderFound)
                                If iCycle = 0 Then
                                    ResToReaderArray(cTest.Source) = ResistancetoReaderFound
                                Else
                                    ResToReaderArray(cTest.Source) += ResistancetoReaderFound
                                End If
                            Next
                            ResToReaderArray(cTest.Source) /= mvarCycles
                            iTracker = iTracker + 1
                        End If

                        ' With the reader as ground (index 0), the reader leakage itself is the
                        ' result: rounded, then capped at TrimResistance.
                        If cTest.ground = 0 Then
                            'Do this if the ground is the reader.
                            'Check if the reader exceeds the set limit
                            For iCycle = 0 To mvarCycles - 1
                                ' Math.Round with no mode rounds half to even, so 2.5 becomes 2
                                ' and 3.5 becomes 4.
                                nr.Data.Rows(iCycle)(1 + TotalTests) = Math.Round(lReaderList(cTest.Source)(iCycle), 0)
                                If CSng(nr.Data.Rows(iCycle)(1 + TotalTests)) > TrimResistance Then
                                    nr.Data.Rows(iCycle)(1 + TotalTests) = TrimResistance
                                End If

                            Next
                            TotalTests = TotalTests + 1
                        Else
                            'Do the ground is not the reader.  
                            'Find out the distored level due to the resister to the reader and the writer.

                            'setup the grounds

                            .ISOGroundOutputs = (1S << cTest.ground)
                            If .Gen3B Then
                                .ISOGroundReturns = (1S << cTest.ground)
                            Else
                                .ISOGroundReturns = (1S << cTest.ground) And &HFFCFS
                            End If

                            For iCycle = 0 To mvarCycles - 1
                                ' Keep track of the cycles
                                nr.Data.Rows(iCycle)(0) = iCycle


                                ' GET THE CURRENT

                                iCurReading = QST.QSTHardware.HReadLoGain(chan, Averages, 0.0F) - .ISOAmpOffset(chan) * 0.001F

                                iCurReading = iCurReading / .ISOMeasureGain(chan)

                                If SubtractCrossChI Then iCurReading += (QST.QSTHardware.HReadLoGain(1 - chan, Averages, 0.0F) - .ISOAmpOffset(1 - chan) * 0.001F) / .ISOMeasureGain(1 - chan)
                                If Math.Abs(iCurReading) < MINCURRENT Then iCurReading = MINCURRENT

                                ' add offsets
                                ' Bias

                                InputVoltage = cTest.Voltage / 1000
                                vcmReading = .ISOMeasureOffset(chan)

                                tCRes = 1000 * .ISOExistingShort(chan, VoltageSource(cTest.Source))

                                ' A value of 1e9 means no parallel path. When the reader leakage
                                ' is below ExcludeRDRes, it takes that place and the existing
                                ' short is pushed to 1e9 so it is not counted twice.
                                vcmComp = 1000000000
                                If ExcludeRD And ResToReaderArray(cTest.Source) < ExcludeRDRes Then
                                    vcmComp = ResToReaderArray(cTest.Source)

                                    tCRes = 1000000000
                                End If
                                If vcmComp = 0 Then vcmComp = 0.000001
                                ' end of adds
                                If (cTest.Source <> 2) And (cTest.ground <> 3) And ExcludeWR And ResToWriterArray(cTest.Source) < ExcludeWRRes Then
                                    vcmComp = 1 / (1 / vcmComp + 1 / ResToWriterArray(cTest.Source))
                                    tCRes = 1000000000
                                End If
                                vcmVoltage = cTest.Voltage / 1000 - iCurReading * (vcmReading + SourcePoints(cTest.Source).KnownInSeriesRes)
                                ' end GET THE VOLTAGE END
                                If iCurReading > ((vcmVoltage) / (vcmComp + 0) + (vcmVoltage / tCRes)) Then
                                    iTemp = (vcmVoltage) / (iCurReading - (vcmVoltage) / (vcmComp + 0) - ((vcmVoltage) / tCRes)) - GroundPoints(cTest.ground).KnownInSeriesRes
                                    If iTemp < 0 Then iTemp = 0
                                Else
                                    iTemp = TrimResistance
                                End If
                                'end  CALCULATE THE REISTANCE ON PURPOSE

                                If Math.Round(iTemp, 0) > TrimResistance Then
                                    nr.Data.Rows(iCycle)(1 + TotalTests) = TrimResistance
                                Else
                                    nr.Data.Rows(iCycle)(1 + TotalTests) = Math.Round(iTemp, 0)
                                End If

                            Next
                            TotalTests = TotalTests + 1

                        End If 'If cTest.ground = 0 then
                    End If    'if cTest.Enabled then
                Next   'for i
                ' Listeners are told about new data before statistics are computed; the fixed
                ' columns 1 to 7 of the statistics are then rounded to whole numbers by CLng, half
                ' to even, and stored as text.
                RaiseNewDataAvailable(colResults.Count, 1, -1, 0)
                nr.CalcStats2(True, 1)
                'Round to 0 
                For Each dr As DataRow In nr.Results.Rows

                    For idatacol As Integer = 1 To 7
                        dr(idatacol) = CLng(dr(idatacol)).ToString
                    Next
                Next

                'hold until the averaging done adn rounded

                QST.Normalization.AddResultforRecordNET2(TestID, Setup, "", nr)

                ' Grading, result events and logging run only for a nonzero Setup; logging is also
                ' skipped in production mode and after an abort.
                If Setup <> 0 Then QST.GradingParameters.GradeTestNet2(Me, 0%)

                ' Elapsed time is converted from milliseconds to seconds.
                nr.AddInfo2(Me, CSng(CStopWatchTest.ElapsedTime / 1000), QST.QuasiParameters.CurInfo)
                If Not QST.QuasiParameters.AbortTest And Setup <> 0 Then
                    RaiseNewResultsAvailable(New Integer(0) {})
                    RaiseNewInfoAvailable()
                    If Setup <> 0 Then
                        If Not QST.QuasiParameters.ProductionMode Then QST.QuasiParameters.LogResults2(Me, 0%, 1%, 1%, True)
                    End If

                End If

            Catch ex As Exception
                ExceptionHandler("RunTest", ex, ErrModID)
            Finally
                'restore the isolation test parameters.
                .ISOMuxAddr = 0

                .ISOGroundReturns = dwSaveGroundReturns
                .ISOGroundOutputs = dwSaveGroundOutputs

                .SafeSwitch(eDACCHAN.elg0, eTempPin, eTempMode, bSaveBias(0), bSaveBias(1), eSaveAuxEnable)
                .AuxBiasOnInReadMode(eDACCHAN.elg0 + chan) = SaveElgEnable

                .MuxAddr = eSaveMuxAddr
                .ResistanceGainSelect = eSaveResScale
                'restore the bias
                If ((sInst And &H2)) Then QST.CurPreampParameters.RaisePreampEvent("UNGNDNODES")
                'Put bias value back

                .AuxBiasEnable(eDACCHAN.Aux + chan) = eSaveElgEnable

                ' If the channel was not enabled at the start, False is passed, so ReadBias takes
                ' its saving branch instead of applying the snapshot.
                ReadBias(aSnapshot, bCheckTestInProg)


            End Try
        End With

    End Sub

    ''' <summary>
    ''' Only builds the connection string; the methods that use Dbptr open it. An empty path sets
    ''' Dbptr to Nothing.
    ''' </summary>
    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        'make the code to add shots different
        Try
            Dim connectionstringbuilder As New OleDbConnectionStringBuilder()
            Dim command As New OleDbCommand()
            If NewDBase = "" Then Dbptr = Nothing : Exit Sub
            Dbptr = New OleDbConnection()
            connectionstringbuilder.Provider = "Microsoft.ACE.OLEDB.12.0"
            connectionstringbuilder.DataSource = NewDBase
            Dbptr.ConnectionString = connectionstringbuilder.ConnectionString

        Catch ex As Exception
            ExceptionHandler("SetDbase", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces all rows for the current Setup: every existing row is deleted, then one row is
    ''' inserted per test with RunIndex equal to its list position. Every row repeats the shared
    ''' settings.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Setup = 0 Then Exit Sub
        If Dbptr Is Nothing Then Exit Sub
        Dim i As Int16
        Dim cmd As OleDbCommand = New OleDbCommand("", Dbptr)
        Try
            Dbptr.Open()
            Dim clearCmd As OleDbCommand = New OleDbCommand("DELETE * FROM " & myTable & " WHERE Setup=" & CStr(Setup), Dbptr)

            clearCmd.ExecuteNonQuery()
            For i = 0 To Tests.Count - 1
                ' Values are joined into the SQL as text, so Booleans appear as True or False and
                ' Singles use their default string form.
                Dim CmdStr As String = "INSERT INTO " & myTable _
                & " (setup,RunIndex,Source,Ground,Enable,Voltage,MeasureGain,TrimResistance,ExcludeRD,ExcludeWR,ExcludeRDRes,ExcludeWRRes,Averages,SubtractCrossChI,Cycles)" _
                & " VALUES (" & CStr(Setup) & "," & CStr(i) & "," & Tests(i).Source & ", " _
                & Tests(i).ground & ", " & Tests(i).Enable & ", " & Tests(i).Voltage & ", " & Tests(i).eMeasureGain & ", " & TrimResistance & ", " & ExcludeRD & ", " & ExcludeWR & ", " & ExcludeRDRes & ", " & ExcludeWRRes & ", " _
                & mvarAverages & ", " & SubtractCrossChI & ", " & mvarCycles & ")"
                cmd.CommandText = CmdStr
                cmd.ExecuteNonQuery()

            Next
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModID)
        Finally
            If Not (Dbptr.State = 0) Then Dbptr.Close()
        End Try

    End Sub

    Public Overrides ReadOnly Property TestID As String
        Get
            Return sharedtestID
        End Get
    End Property

    Public Overrides Sub GetSeriesColor(ByVal Ridx As Integer, ByVal dataColIDX As Integer, ByRef cl As System.Drawing.Color, ByRef LineType As Integer)
        ' Colours start at offset 8 and wrap around, e.g. Ridx 3 with 16 colours gives index 11.
        cl = VividColors((8 + Ridx) Mod VividColors.Length)
        LineType = 5
    End Sub
End Class
