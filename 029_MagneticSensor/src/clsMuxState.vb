''' <summary>
''' One multiplexer setting for the bar. It holds positive and negative input indexes into fixed
''' label tables, a resistance range, an ADC invert flag and an enable flag. ApplyState writes the
''' setting into the shared hardware parameters, and CopyCurrentSetting reads it back from them. The
''' label properties are overridable, so a subclass swaps the tables and with them the bounds that
''' the index setters check.
''' </summary>
Public Class clsMuxState
    Dim _Enable As Boolean = True
    Dim _userLabel As String = ""
    Public Overridable ReadOnly Property MuxPosLabels() As String()
        Get
            Return _MuxPosLabels
        End Get
    End Property
    Public Overridable ReadOnly Property MuxNegLabels() As String()
        Get
            Return _MuxNegLabels
        End Get
    End Property

    Dim _Vpos As Short = 0
    Dim _VNeg As Short = 0
    Dim _Range As Single = 6500

    Shared _MuxPosLabels() As String = {"Cal+", "Cal-",
                                  "Rsns+", "Rsns-",
                                  "Wsns+", "Wsns-",
                                  "ELGCsns+", "R+",
                                  "ISO", "AUXsns+",
                                  "ELGAsns+", "ELGBsns+",
                                  "AUX+", "ELGA+",
                                  "ELGB+", "GND"}

    Shared _MuxNegLabels() As String = {"Cal+", "Cal-",
                                  "Rsns+", "Rsns-",
                                  "Wsns+", "Wsns-",
                                  "ELGCsns-", "ELGC+",
                                  "AUXsns+", "AUXsns-",
                                  "ELGAsns+", "ELGAsns-",
                                  "ELGBsns+", "ELGBsns-",
                                  "R-", "GND"}

    Public Sub New()

    End Sub

    Property Enable As Boolean
        Get
            Return _Enable
        End Get
        Set(value As Boolean)
            _Enable = value
        End Set
    End Property

    Property userLabel As String
        Get
            Return _userLabel
        End Get
        Set(value As String)
            _userLabel = value
        End Set
    End Property

    Property VPos As Short
        Get
            Return _Vpos
        End Get
        Set(value As Short)
            ' Any value outside 0 to table length minus 1 is ignored silently, keeping the
            ' previous index.
            If value >= 0 And value < MuxPosLabels.Length() Then _Vpos = value
        End Set
    End Property

    Property VNeg As Short
        Get
            Return _VNeg
        End Get
        Set(value As Short)
            If value >= 0 And value < MuxNegLabels.Length() Then _VNeg = value
        End Set
    End Property

    ReadOnly Property MuxStateLabel() As String
        Get
            ' Example: with no user label, VPos 2 and VNeg 3 give "Rsns+-Rsns-".
            If userLabel = "" Then
                Return MuxPosLabels(VPos) & "-" & MuxNegLabels(VNeg)
            Else
                Return userLabel
            End If
        End Get
    End Property

    Property Range As Single
        Get
            Return _Range
        End Get
        Set(value As Single)
            _Range = value
        End Set
    End Property
    Property InvertADC As Boolean = False

    Public Overridable Sub CopyCurrentSetting()
        Dim currMuxAddr = modMain.qst.Barx2G3Parameters.MuxAddr     'value between 0 and 255 
        ' Example: MuxAddr 82 has low nibble 2 and high nibble 5, giving VPos 2 (Rsns+) and VNeg 5
        ' (Wsns-). Both nibbles are 0 to 15, within the 16-entry tables, so writing the fields
        ' directly stays in range.
        _Vpos = currMuxAddr And 15       'Vplus corresponds to lower nibble
        _VNeg = (currMuxAddr And 240) >> 4
        ' Range comes back as the step value, so a Range of 250 that was applied reads back as
        ' 300.
        Range = RevLookupGainSelect(modMain.qst.Barx2G3Parameters.ResistanceGainSelect)
    End Sub
    Public Overridable Sub RestoreState()
        ApplyState()
    End Sub

    Public Overridable Sub ApplyState()
        ' Packs the indexes back into the address the way CopyCurrentSetting unpacks them.
        modMain.qst.Barx2G3Parameters.MuxAddr = _Vpos Or (_VNeg << 4)
        modMain.qst.Barx2G3Parameters.ResistanceGainSelect = LookupgainSelect(Range)
        modMain.qst.Barx2G3Parameters.AmplitudeGainSelect = modMain.qst.Barx2G3Parameters.ResistanceGainSelect
    End Sub

    ''' <summary>
    ''' The range is rounded up to the next gain step. For example, 250 selects g300, and anything
    ''' above 3000 selects g6k5.
    ''' </summary>
    Public Shared Function LookupgainSelect(rrange As Single) As Short
        If rrange <= 100 Then Return Quasi97.cls2xBarG3.eGainSelect.g100
        If rrange <= 300 Then Return Quasi97.cls2xBarG3.eGainSelect.g300
        If rrange <= 1000 Then Return Quasi97.cls2xBarG3.eGainSelect.g1k
        If rrange <= 3000 Then Return Quasi97.cls2xBarG3.eGainSelect.g3k
        Return Quasi97.cls2xBarG3.eGainSelect.g6k5
    End Function

    Public Shared Function RevLookupGainSelect(gs As Short) As Single
        Select Case gs
            Case Quasi97.cls2xBarG3.eGainSelect.g100 : Return 100
            Case Quasi97.cls2xBarG3.eGainSelect.g300 : Return 300
            Case Quasi97.cls2xBarG3.eGainSelect.g1k : Return 1000
            Case Quasi97.cls2xBarG3.eGainSelect.g3k : Return 3000
            ' Any unlisted gain select maps to the top range.
            Case Else : Return 6500
        End Select
    End Function
End Class
