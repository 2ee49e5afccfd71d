' Two COM-visible classes that configure test hardware. clsTimingCTRL keeps two bias timing
' offsets, which are either user values or defaults derived from main board features. It saves
' them to and loads them from a single-row table through OLE DB, and appends them to a log array.
' IsLogged is cleared whenever an effective value changes and set again once the values are
' logged. clsUnivInterf builds EEPROM images for the universal interface board and three filter
' boards, registers them with CurHdw, and reads them back with retries. It then drives filter
' selection and channel switches through bits of serial register 7, with optional features gated
' by a hex feature vector from the board EEPROM.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)>
Public Class clsTimingCTRL
    ''' <summary>
    ''' Created by SetDBase and Nothing before that; StoreParameters and RestoreParameters each open
    ''' it and close it in Finally, so it stays closed between calls.
    ''' </summary>
    Private dbPTR As System.Data.OleDb.OleDbConnection
    Const DBTable As String = "Timing"
    Const ErrModID As String = "clsTimingCTRL: "
    Public IsLogged As Boolean
    Private lDefaultTiming As Boolean
    ''' <summary>
    ''' User-entered offsets are kept here even while DefaultTiming is on; the Def fields start at
    ''' zero and change only in DetermineDefaultTiming.
    ''' </summary>
    Private lBEwithWriteOn As Integer
    Private DefBEwithWriteOn As Integer
    Private lBEwithWriteOff As Integer
    Private DefBEWithWriteOff As Integer

    'Some sugar for initialization
    Public Sub SetDBase(ByVal DbStr As String)
        Dim dbConfigStr As System.Data.OleDb.OleDbConnectionStringBuilder

        dbConfigStr = New System.Data.OleDb.OleDbConnectionStringBuilder
        dbConfigStr.Provider = "Microsoft.ACE.OLEDB.12.0"
        Try
            If DbStr = "" Then
                'Close connections
                If Not dbPTR Is Nothing AndAlso dbPTR.State <> System.Data.ConnectionState.Closed Then dbPTR.Close()
                dbPTR = Nothing
            Else
                dbPTR = New System.Data.OleDb.OleDbConnection
                dbConfigStr.DataSource = DbStr
                dbPTR.ConnectionString = dbConfigStr.ConnectionString
                If Not dbPTR Is Nothing Then RestoreParameters()
            End If
        Catch ex As Exception
            ExceptionHandler(ex.Source & " ", ex, ErrModID)
        End Try

    End Sub

    Public Property DefaultTiming() As Boolean
        Get
            DefaultTiming = lDefaultTiming
        End Get
        Set(ByVal value As Boolean)
            ' Only a real change clears IsLogged, so setting the same value again keeps an
            ' existing log valid.
            If value <> lDefaultTiming Then
                IsLogged = False
                lDefaultTiming = value
                If value Then
                    BEWithWriteOn = BEWithWriteOn
                    BEwithWriteOff = BEwithWriteOff
                End If
            End If
        End Set
    End Property
    Public Property BEWithWriteOn() As Integer
        Get
            ' Returns the computed default while DefaultTiming is on, otherwise the user value;
            ' IIf evaluates both branches and returns Object, which is converted back to Integer.
            BEWithWriteOn = IIf(lDefaultTiming, DefBEwithWriteOn, lBEwithWriteOn)
        End Get
        Set(ByVal value As Integer)
            ' Writes are dropped while default timing is on, so a value set in that mode is lost
            ' rather than stored for later.
            If Not lDefaultTiming Then
                If value <> lBEwithWriteOn Then IsLogged = False

                lBEwithWriteOn = value
            End If
        End Set
    End Property
    Public Property BEwithWriteOff() As Integer
        Get
            BEwithWriteOff = IIf(lDefaultTiming, DefBEWithWriteOff, lBEwithWriteOff)
        End Get
        Set(ByVal value As Integer)
            If Not lDefaultTiming Then
                If value <> lBEwithWriteOff Then IsLogged = False

                lBEwithWriteOff = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Replaces the whole table with one row of the effective values, so with DefaultTiming on the
    ''' defaults are saved as the two bias values.
    ''' </summary>
    Sub StoreParameters()
        Dim dbCmd As System.Data.OleDb.OleDbCommand

        Try
            dbPTR.Open()
            dbCmd = New System.Data.OleDb.OleDbCommand("", dbPTR)
            dbCmd.CommandText = "DELETE * FROM Timing"
            dbCmd.ExecuteNonQuery()
            ' The values are concatenated into the SQL as literal text, with the Boolean rendered
            ' as True or False.
            dbCmd.CommandText = "INSERT INTO Timing " & "(DefaultTiming,BEwithWriteON,BEwithWriteOff) " & _
            "VALUES (" & DefaultTiming & "," & BEWithWriteOn & "," & BEwithWriteOff & ")"
            dbCmd.ExecuteNonQuery()
        Catch ex As Exception
            ExceptionHandler("StoreParameters ", ex, ErrModID)
        Finally
            If dbPTR.State <> ConnectionState.Closed Then dbPTR.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Only the first row is read; an empty table leaves every property unchanged. The connection
    ''' is closed in Finally whether or not reading succeeds.
    ''' </summary>
    Sub RestoreParameters()
        Dim dbRdr As System.Data.OleDb.OleDbDataReader

        Try
            'Open the database
            dbPTR.Open()
            Dim dbCmd As New System.Data.OleDb.OleDbCommand("SELECT * FROM Timing", dbPTR)
            dbRdr = dbCmd.ExecuteReader
            If dbRdr.Read() Then
                ' DefaultTiming is loaded first, and when it reads True the two setters below
                ' ignore their values, so the stored user offsets are not restored in that case.
                ' Each assignment may also clear IsLogged.
                DefaultTiming = dbRdr("DefaultTiming")
                BEWithWriteOn = dbRdr("BEwithWriteON")
                BEwithWriteOff = dbRdr("BEwithWriteOff")
            End If
        Catch ex As Exception
            ExceptionHandler("RestoreParameters ", ex, ErrModID)
        Finally
            If dbPTR.State <> ConnectionState.Closed Then dbPTR.Close()
        End Try
    End Sub
    Public Sub DetermineDefaultTiming()
        Dim KeepBEWriteOn As Integer = DefBEwithWriteOn
        Dim KeepBEWriteOff As Integer = DefBEWithWriteOff

        If Not TConfig.Feat.MainBoardBSource Then
            DefBEwithWriteOn = 0
            DefBEWithWriteOff = 0
        Else
            DefBEwithWriteOn = -20
            ' Only the first character of the fab revision text is compared, through its character
            ' code.
            If (Asc(GetFabRev(MainBrd.MainEE.EEGetField(0)))) = Asc("I") Or Asc(GetFabRev(MainBrd.MainEE.EEGetField(0))) = Asc("J") Then
                DefBEWithWriteOff = -60
            Else
                DefBEWithWriteOff = -40
            End If
        End If
        If KeepBEWriteOn <> DefBEwithWriteOn Or KeepBEWriteOff <> DefBEWithWriteOff Then IsLogged = False
    End Sub
    ''' <summary>
    ''' Adds a positive on-bias to the magnitude of a negative off-bias; other signs contribute
    ''' nothing. Example: on -20, off -60 gives 0 + 60 = 60; on 10, off 5 gives 10.
    ''' </summary>
    Public Function MinimumWriteTime() As Single
        Dim TotalTime As Single

        If BEWithWriteOn > 0 Then TotalTime = BEWithWriteOn
        If BEwithWriteOff < 0 Then TotalTime = TotalTime + Math.Abs(BEwithWriteOff)

        Return TotalTime
    End Function
    ''' <summary>
    ''' Appends three header/value pairs after the current upper bound of Arr and resizes ArrHdr to
    ''' the same bound, so both arrays must be index-aligned on entry. Example: Arr bound 4 puts the
    ''' new items at 5, 6 and 7. Marks the values as logged.
    ''' </summary>
    Sub CreateLogArray(ByRef ArrHdr As String(), ByRef Arr As Object())
        Try
            Dim TotElements As Int16 = UBound(Arr)

            ReDim Preserve Arr(TotElements + 3)
            ReDim Preserve ArrHdr(TotElements + 3)

            ArrHdr(TotElements + 1) = "DefaultTiming"
            ArrHdr(TotElements + 2) = "Bias with Write ON"
            ArrHdr(TotElements + 3) = "Bias with Write OFF"
            Arr(TotElements + 1) = DefaultTiming
            Arr(TotElements + 2) = BEWithWriteOn
            Arr(TotElements + 3) = BEwithWriteOff
            IsLogged = True
        Catch ex As Exception
            ExceptionHandler(ErrModID & "CreateLogArray", ex, ErrModID)
        End Try

    End Sub

End Class

<ComVisible(True)>
<ClassInterface(ClassInterfaceType.AutoDual)>
Public Class clsUnivInterf
#Region "EEPROM Fields Enumerations"
    ''' <summary>
    ''' Values are field indices in the order InitEEPROM adds items; Filt0LFC and Filt0UFC are
    ''' adjacent so GetFilterRange can add 0 or 1 to select one.
    ''' </summary>
    Public Enum EEUNIVFLDS As Short
        BRDID = 0
        brdRev
        BRDSN
        BRDACGAIN1
        BRDACGAIN2
        BRDCRC
        Filt0LFC
        Filt0UFC
        FeatureV
    End Enum
    ''' <summary>
    ''' Field indices in the order InitFilterEEPROM adds items; BRDLOWFREQ and BRDHIGHFREQ are
    ''' adjacent for the same offset trick.
    ''' </summary>
    Public Enum EEFILTERFLDS As Short
        BRDID = 0
        brdRev
        BRDSN
        BRDFILTTYPE
        BRDLOWFREQ
        BRDHIGHFREQ
        BRDCRC
    End Enum
    Enum FILTERSEL As Byte
        FNONE
        FILTER1
        FILTER2
        FILTER3
    End Enum
    ''' <summary>
    ''' Bit masks within serial register 7, combined by SetSerialRegBits calls with a mask and a
    ''' value.
    ''' </summary>
    Public Enum UNIVREGCONFIG As Byte
        CHANENA = 1
        FILTER1 = 2
        PF_SDEN = 4
        FILTER2 = 8
    End Enum

#End Region
    Public Enum RDXChan As Short
        ChNone
        Ch1
        Ch2
    End Enum

    'EEPROM interface
    Public WithEvents UNIVEE As EEFrEnd
    ''' <summary>
    ''' Four slots, of which index 0 is never filled; filters 1 to 3 use their own index, while
    ''' channel 0 is described by fields of UNIVEE.
    ''' </summary>
    Private EEFILTER(3) As EEFrEnd
    'Control registers
    Private _Filter As Short
    Private _HighFreqChan As Boolean
    Private _capanalyzerce As Boolean
    Private PointToPointLUT() As Single

    Private _Present As Boolean
    Public ReadOnly Property ConfigLineSupport() As Boolean
        Get
            Return CheckFeatureBit(FeatureBits.FourWireSPI)
        End Get
    End Property
    ''' <summary>
    ''' Channel 0 counts as present unless both of its frequency fields are "0"; channels 1 to 3 are
    ''' present when the read image reports board ID "FILTER". Being the default property, obj(chan)
    ''' calls it.
    ''' </summary>
    Default ReadOnly Property FilterPresent(ByVal chan As Short) As Boolean
        Get

            If chan = 0 Then
                Return Not (UNIVEE.EEGetField(EEUNIVFLDS.Filt0LFC) = "0" And UNIVEE.EEGetField(EEUNIVFLDS.Filt0UFC) = "0")
            Else
                If FilterEE(chan).EEGetReadField(EEFILTERFLDS.BRDID) = "FILTER" Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Get

    End Property
    Public Property Present() As Boolean
        Get
            Return _Present
        End Get
        Set(ByVal Value As Boolean)
            _Present = Value
        End Set
    End Property

    ReadOnly Property FilterEE(ByVal chan As Short) As EEFrEnd
        Get
            Return EEFILTER(chan)
        End Get
    End Property
    Property Filter() As Short
        Get
            Filter = _Filter
        End Get
        Set(ByVal Value As Short)
            ' Boards whose schematic revision letter sorts before M cannot use filter 3; the user
            ' is told and the value falls back to FILTER1 before any register write.
            If (Asc(GetSchRev(UNIVEE.EEGetField(EEUNIVFLDS.brdRev))) < Asc("M") And Value = FILTERSEL.FILTER3) Then
                gUserMsgBox("Filter #3 can be selected only on universal boards rev M and greater. Please contact Fabrikam to upgrade your board. Defaulting to filter 1.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
                Value = FILTERSEL.FILTER1
            End If

            ' Two bits encode the choice: FNONE clears FILTER1 and sets FILTER2, FILTER1 sets
            ' both, FILTER2 clears both, FILTER3 sets FILTER1 and clears FILTER2. Any other value
            ' writes nothing but is still cached below.
            Select Case Value
                Case FILTERSEL.FNONE
                    CurHdw.SetSerialRegBits(7, UNIVREGCONFIG.FILTER1, 0)
                    CurHdw.SetSerialRegBits(7, UNIVREGCONFIG.FILTER2, UNIVREGCONFIG.FILTER2)
                Case FILTERSEL.FILTER1
                    CurHdw.SetSerialRegBits(7, UNIVREGCONFIG.FILTER1, UNIVREGCONFIG.FILTER1)
                    CurHdw.SetSerialRegBits(7, UNIVREGCONFIG.FILTER2, UNIVREGCONFIG.FILTER2)
                Case FILTERSEL.FILTER2
                    CurHdw.SetSerialRegBits(7, UNIVREGCONFIG.FILTER1, 0)
                    CurHdw.SetSerialRegBits(7, UNIVREGCONFIG.FILTER2, 0)
                Case FILTERSEL.FILTER3
                    CurHdw.SetSerialRegBits(7, UNIVREGCONFIG.FILTER1, UNIVREGCONFIG.FILTER1)
                    CurHdw.SetSerialRegBits(7, UNIVREGCONFIG.FILTER2, 0)
            End Select
            _Filter = Value
        End Set
    End Property

    'CAP Analyzer Interf Logic
    Public Property CapAnalyzerCE() As Boolean
        Get
            Return _capanalyzerce
        End Get
        Set(ByVal value As Boolean)
            'Add CE masking assuming default registers conf
            CurHdw.SetSerialRegBits(7, UNIVREGCONFIG.PF_SDEN, IIf(value, 0, UNIVREGCONFIG.PF_SDEN))
            ' The PF_SDEN bit was just written inverted: True clears it and False sets it. The
            ' constructor sets this flag to True without any register write.
            _capanalyzerce = value
        End Set
    End Property
    Public Property HighFreqChan() As Boolean
        Get
            HighFreqChan = _HighFreqChan
        End Get
        Set(ByVal value As Boolean)
            ' CHANENA is mask 1, so writing 1 sets that bit and 0 clears it.
            If value Then
                CurHdw.SetSerialRegBits(7, UNIVREGCONFIG.CHANENA, 1)
            Else
                CurHdw.SetSerialRegBits(7, UNIVREGCONFIG.CHANENA, 0)
            End If
            _HighFreqChan = value
        End Set
    End Property
    ''' <summary>
    ''' UpperRng is reduced to its lowest bit, 0 for the low and 1 for the high frequency. Example:
    ''' chan 2 with UpperRng 3 becomes 1 and reads the high frequency field of filter 2. A chan
    ''' outside 0 to 3 yields an empty string.
    ''' </summary>
    Function GetFilterRange(ByVal chan As Short, ByVal UpperRng As Byte) As String
        UpperRng = UpperRng And 1
        If chan < 0 Then
            Return ""
        ElseIf chan = 0 Then
            Return UNIVEE.EEGetField(EEUNIVFLDS.Filt0LFC + UpperRng)
        ElseIf chan <= 3 Then
            Return FilterEE(chan).EEGetField(EEFILTERFLDS.BRDLOWFREQ + UpperRng)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Builds nine fields in the EEUNIVFLDS order with default text, then hands the image to
    ''' CurHdw.
    ''' </summary>
    Sub InitEEPROM()
        Try
            UNIVEE = New EEFrEnd
            With UNIVEE
                .iD = "Universal Board EEPROM"
                .Address = 3
                .AddressType = EEFrEnd.EETYPE.EEEXTCTL
                '1 board ID -- byte
                .AddItem("Board ID", "UNIV")
                '2 Board Rev -- string 3 bytes
                .AddItem("Board Rev.", "A-A")
                '3 Board SN -- Int32
                .AddItem("Board SN.", "001")
                '4 Board AC Cal Gain1 -- float/Int32
                .AddItem("AC Chan Gain1", "1.0")
                '5 Board AC Cal Gain2 -- float/Int32
                .AddItem("AC Chan Gain2", "1.0")
                '6 CRC
                .AddItem("CRC", "0")
                '7 Filter Low freq MHz
                .AddItem("Filter Low Freq (MHz)", "0")
                '8 Filter High freq MHz
                .AddItem("Filter High Freq (MHz)", "0")
                '9 Board features bit vector
                .AddItem("Feature Vector", "0")
                .ProtectedFields.Clear()
                ' Indices 2 and 1 are BRDSN and brdRev in the field order above.
                .ProtectedFields.AddRange(New Short() {2, 1})
                ' Index 5 is BRDCRC.
                .CRCField = 5
            End With

            'Init EEPROM object
            With CurHdw
                .AddEE(UNIVEE)
            End With
        Catch ex As Exception
            ExceptionHandler("InitEEPROM", ex, "clsUnivInterf")
        End Try

    End Sub
    ''' <summary>
    ''' Channels 1, 2 and 3 map to addresses 5, 6 and 4; any other chan gets no address set here.
    ''' </summary>
    Sub InitFilterEEPROM(ByRef chan As Short)
        Try
            EEFILTER(chan) = New EEFrEnd
            With EEFILTER(chan)
                .iD = "Filter " & chan & " EEPROM"

                Select Case chan
                    Case 1
                        .Address = 5
                    Case 2
                        .Address = 6
                    Case 3
                        .Address = 4
                End Select
                .AddressType = EEFrEnd.EETYPE.EEEXTCTL
                '1 board ID -- string
                .AddItem("Board ID", "FILTER")
                '2 Board Rev -- string 3 bytes
                .AddItem("Board Rev.", "A-A")
                '3 Board SN -- Int32
                .AddItem("Board SN.", "001")
                '4 filter type string 32 bytes
                .AddItem("Type", "LOWPASS")
                '5 filter low freq MHz
                .AddItem("Low Freq (MHz)", "0")
                '6 filter high freq MHz
                .AddItem("High Freq (MHz)", "30")
                '7 CRC
                .AddItem("CRC", "0")
                ' Index 6 is BRDCRC in the filter field order.
                .CRCField = 6
                .ProtectedFields.Clear()
                .ProtectedFields.AddRange(New Short() {2, 1})
            End With

            'Init EEPROM object
            With CurHdw
                .AddEE(EEFILTER(chan))
            End With
        Catch ex As Exception
            ExceptionHandler("InitFilterEEPROM", ex, "clsUnivInterf")
        End Try
    End Sub
    ''' <summary>
    ''' Builds the resistance table, creates the board EEPROM and, when a DUT is present, reads the
    ''' board and then each filter. When no DUT is present it exits early, so the filter slots stay
    ''' Nothing and the status is not cleared.
    ''' </summary>
    Sub New()
        Dim Msgret As MsgBoxResult = MsgBoxResult.Ignore
        Dim cf As Integer

        Try
            InitPtPtLUT()
            _capanalyzerce = True
            InitEEPROM()
            If Not Dut.Present Then Exit Sub
            ' Detection needs both the "UNIV" ID and a successful EEPROM init. Otherwise, and only
            ' with hardware present, the user may choose Retry to read again; any other outcome,
            ' including no hardware, marks the board absent and ends the loop.
            Do
                Msgret = MsgBoxResult.Ignore
                UNIVEE.EEReceive()
                If UNIVEE.EEGetReadField(EEUNIVFLDS.BRDID) = "UNIV" And UNIVEE.Initialized = EEPROM.EEPROMINIT.SUCCESS Then
                    Present = True
                    gStatus.Message = "Universal Interface Board - Detected"
                    UNIVEE.EEImageCopyReadToWrite()
                Else
                    If HardwarePresent Then Msgret = gUserMsgBox("Universal Interface Not Detected. Please remove any devices (HSA/HDA) under test to retry communication.", MsgBoxStyle.RetryCancel, "Quasi 97", 0)
                    If Msgret <> MsgBoxResult.Retry Then
                        Present = False
                        gStatus.Message = "Universal Interface Board - Not Detected"
                    End If
                End If
            Loop While Msgret = MsgBoxResult.Retry

            ' Rebuilt after the EEPROM read so the feature vector now decides the optional table
            ' entries.
            InitPtPtLUT()
            For cf = 1 To 3
                InitFilterEEPROM(cf)
                Dim retr As Integer = 0
                ' Each filter gets at most two reads: success sets retr to 3 to leave at once, and
                ' two failures leave retr at 2.
                Do
                    EEFILTER(cf).EEReceive()
                    If FilterPresent(cf) And EEFILTER(cf).Initialized = EEPROM.EEPROMINIT.SUCCESS Then
                        gStatus.Message = String.Format("Filter{0} - Detected", cf)
                        EEFILTER(cf).EEImageCopyReadToWrite()
                        retr = 3
                    Else
                        retr = retr + 1
                        gStatus.Message = String.Format("Filter{0} - Not Detected", cf)
                    End If
                Loop While retr < 2
            Next
        Catch ex As Exception
            ExceptionHandler("New", ex, "clsUnivInterf")
        End Try
        ' Runs after a caught exception as well, but not after the early exit above.
        gStatus.Clear()
    End Sub
    ''' <summary>
    ''' An index outside the table returns -1 instead of throwing.
    ''' </summary>
    ReadOnly Property PointInSeriesRes(ByVal ptidx As Short) As Single
        Get
            If ptidx < 0 Or ptidx >= PointToPointLUT.Length Then
                Return -1.0!
            Else
                Return PointToPointLUT(ptidx)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Also runs when UNIVEE raises EESendTerminate, so the table follows feature bits written to
    ''' the EEPROM. Entries 6, 10, 12 and 31 are 5000 only when the ExtPts7_10_5Kohm feature bit is
    ''' set, otherwise 0.
    ''' </summary>
    Private Sub InitPtPtLUT() Handles UNIVEE.EESendTerminate
        Dim res7p10_5K As Double = 0

        If ExtPt7_10_5K Then res7p10_5K = 5000.0#
        ReDim PointToPointLUT(31)
        PointToPointLUT(0) = 0
        PointToPointLUT(1) = 5000.0#
        PointToPointLUT(2) = 5000.0#
        PointToPointLUT(3) = 1000.0#
        PointToPointLUT(4) = 0
        PointToPointLUT(5) = 0.0#
        PointToPointLUT(6) = res7p10_5K
        PointToPointLUT(7) = 0.0#
        PointToPointLUT(8) = 0
        PointToPointLUT(9) = 0.0#
        PointToPointLUT(10) = res7p10_5K
        PointToPointLUT(11) = 0.0#
        PointToPointLUT(12) = res7p10_5K
        PointToPointLUT(13) = 0.0#
        PointToPointLUT(14) = 0
        PointToPointLUT(15) = 0
        PointToPointLUT(16) = 0
        PointToPointLUT(17) = 5000.0#
        PointToPointLUT(18) = 5000.0#
        PointToPointLUT(19) = 0.0#
        PointToPointLUT(20) = 0.0#
        PointToPointLUT(21) = 0.0#
        PointToPointLUT(22) = 0.0#
        PointToPointLUT(23) = 0.0#
        PointToPointLUT(24) = 0.0#
        PointToPointLUT(25) = 5000.0#
        PointToPointLUT(26) = 5000.0#
        PointToPointLUT(27) = 5000.0#
        PointToPointLUT(28) = 5000.0#
        PointToPointLUT(29) = 0.0#
        PointToPointLUT(30) = 5000.0#
        PointToPointLUT(31) = res7p10_5K
    End Sub
    ''' <summary>
    ''' False while UNIVEE is Nothing, which is the case during the first InitPtPtLUT call in the
    ''' constructor.
    ''' </summary>
    ReadOnly Property ExtPt7_10_5K() As Boolean
        Get
            If UNIVEE Is Nothing Then
                Return False
            Else
                Return CheckFeatureBit(FeatureBits.ExtPts7_10_5Kohm)
            End If

        End Get
    End Property
    ''' <summary>
    ''' Parses the Feature Vector field as hexadecimal and returns True only when every bit of fbit
    ''' is set. Example: field "3" gives 3, so fbit 2 returns True. Text that is not valid hex makes
    ''' Parse throw.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Function CheckFeatureBit(ByVal fbit As Long) As Boolean
        Dim hexFV As String
        Dim fv As Long
        hexFV = UNIVEE.EEGetField(EEUNIVFLDS.FeatureV)
        fv = Int64.Parse(hexFV, Globalization.NumberStyles.HexNumber)
        Return (fv And fbit) = fbit
    End Function
    Friend Enum FeatureBits As Integer
        FourWireSPI = 1
        ''' <summary>
        ''' 2 ^ 1 is 2, the second bit of the vector.
        ''' </summary>
        ExtPts7_10_5Kohm = CInt(2 ^ 1)
    End Enum
End Class
