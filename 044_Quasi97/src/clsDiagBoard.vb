''' <summary>
''' Tester configuration for a diagnostic IO board, built on clsDefTConfig. The constructor fixes
''' the accepted board ID list, then builds a six-field EEPROM front end and registers it with
''' CurHdw. Initialize reads that EEPROM and sets presence by matching the trimmed first field
''' against the accepted IDs. Most other overrides are empty or return fixed values, so calibration,
''' bias and preamp hooks do nothing for this board.
''' </summary>
Public Class clsDiagBoard
    Inherits clsDefTConfig
    Public DIAGEE As EEFrEnd
    Private Const ErrModID As String = "clsDiagBoard: "
    Private _PreampIC As clsPreampControl
    Public Overrides Property PreampIC As clsPreampControl
        Get
            Return (_PreampIC)
        End Get
        Set(value As clsPreampControl)
            _PreampIC = value
        End Set
    End Property
    Friend Overrides ReadOnly Property FieldPolByCartridge As Boolean
        Get
            Return (False)
        End Get
    End Property
    ''' <summary>
    ''' Each value is the zero-based position of a field in the order InitEEPROM adds them, so BRDID
    ''' 0 is "Board ID" and BRDCRC 5 is "CRC"; reordering either side breaks the mapping.
    ''' </summary>
    Public Enum EEDIAGFLDS As Integer
        BRDID = 0
        bRDRev
        BRDSN
        BRDMR1GAIN
        BRDMRR2GAIN
        BRDCRC
    End Enum
    Private _EnableCheckContact As Boolean
    Public Overrides Property EnableCheckContact As Boolean
        Get
            Return (_EnableCheckContact)
        End Get

        Set(ByVal value As Boolean)
            _EnableCheckContact = value
        End Set
    End Property

    Public Sub InitEEPROM()
        Try
            DIAGEE = New EEFrEnd
            With DIAGEE
                .iD = "Diagnostic Board EEPROM"
                .Address = 2
                .AddressType = EEFrEnd.EETYPE.EEEXTCTL
                .AddItem("Board ID", "DIAG")
                .AddItem("Board Rev.", "A-A")
                .AddItem("Board SN.", "001")
                .AddItem("Ch1 Gain", "0")
                .AddItem("Ch2 Gain", "0")
                .AddItem("CRC", "0")
                .ProtectedFields.Clear()
                ' Protects serial number (2) and revision (1).
                .ProtectedFields.AddRange(New Short() {CShort(clsDiagBoard.EEDIAGFLDS.BRDSN), CShort(clsDiagBoard.EEDIAGFLDS.bRDRev)})
                .CRCField = CInt(clsDiagBoard.EEDIAGFLDS.BRDCRC)
            End With
            ' Registration happens only after every field, protection and the CRC index are set.
            CurHdw.AddEE(DIAGEE)
        Catch ex As Exception
            ExceptionHandler("clsDiagBoard:InitEEPROM", ex, ErrModID)
        End Try
    End Sub

    Public Sub New()
        Feat.tconfigIDX = eTConfig.configDiag
        ' Must be set before Initialize runs, which tests detection against this list.
        myBoardIDs = New String() {"DIAG"}
        InitEEPROM()
    End Sub

    Public Overrides Sub Initialize()

        DIAGEE.EEReceive()
        ' Field 0 is the board ID; trimming lets a padded read such as "DIAG  " match, while the
        ' comparison itself is exact and case sensitive.
        If myBoardIDs.Contains(DIAGEE.EEGetReadField(0S).Trim) Then
            With DIAGEE
                ' The read image is copied to the write image only when the board is detected.
                .EEImageCopyReadToWrite()
            End With
            mvarPresent = True
            gStatus.Message = "Diagnostic Board - Detected"
        Else
            mvarPresent = False
            gStatus.Message = "Diagnostic Board - Not Detected"
        End If
        ' Clear runs in both branches, right after the message is set.
        gStatus.Clear()
    End Sub

    Public Overrides Sub CalSetDCVOffset(ByVal ch As Integer, ByVal voffs As Double)

    End Sub

    Friend Overrides Function ACBiasControlsCapable() As Boolean
        Return (False)
    End Function

    Public Overrides Function DetectCartridge(ByVal quiet As Boolean) As Boolean
        ' Reports a cartridge without touching hardware, and quiet is ignored.
        Return (True)
    End Function
    ''' <summary>
    ''' Together with MaxReadBias this gives a read bias range of 0 to 1000.
    ''' </summary>
    Public Overrides Function MinReadBias() As Double
        Return 0.0R
    End Function
    Public Overrides Function MaxReadBias() As Double
        Return 1000.0R
    End Function
    Friend Overrides Sub QuasiclsStartPartial(ByRef dostart As Boolean)

    End Sub
    Friend Overrides Sub SaveCalFactorsToEEPROM()

    End Sub
    Friend Overrides Function PreampGainFormula() As String
        Return ("")
    End Function
    Friend Overrides Sub QuasiReadBiasBeforePreamp(ByVal value As Boolean)

    End Sub
    Friend Overrides Sub QuasiReadBiasAfterPreamp(ByVal value As Boolean)

    End Sub

    Friend Overrides Sub SynthDetermineBiasState(ByVal biasInWrite As Short, ByVal biasInRead As Short)

    End Sub

    Friend Overrides Sub setCalQSTSN(ByVal qSTSerNumber As String)

    End Sub
    Friend Overrides Sub SystemSetTesterConfig(ByVal value As Short, ByVal deselect As Boolean)

    End Sub
    Public Overrides Sub RegisterMonitors(Optional ByRef DoRegister As Boolean = True)

    End Sub
    Public Overrides Sub ProdEvents_RunTestInitiate()

    End Sub
    Public Overrides Function UserID() As String
        Return ("Diag IO Board")
    End Function

    Public Overrides Function initSysControls() As List(Of paramContainer)
        ' Returns a new empty list on each call, so no system controls are offered.
        Return (New List(Of paramContainer))
    End Function

End Class
