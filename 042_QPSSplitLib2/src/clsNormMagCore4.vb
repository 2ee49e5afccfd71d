' Reads a field calibration file section by section, picks the one whose MagConf matches the
' requested magnet configuration, and turns its raw pairs into a per-axis lookup used to correct
' field values. ReadAndCalc walks the text through ReadLine, takes the gain reference from
' clsHardware, checks it against the file's FieldGain bounds, reads the optional Linear, Excluded
' and MagnetSN tags, then the numeric pairs after RawData. For an XY section it builds a second
' instance through the copy constructor and gives it copies of the same pairs. Both instances then
' go through CalcLUT, which rescales X by the gain ratio and builds a clsNormMagFld3. AdjX returns
' its input unchanged until that has happened; afterwards it sends each value either to that
' object inside the excluded range or to LocalNorm's interpolation outside it.
Imports eDataType = QPSSplitLib.iNormMagCtrl.eDataType

Public Class clsNormMagCore4

    ''' <summary>
    ''' Source of the per-axis gains read in ReadAndCalc; any instance built through the copy
    ''' constructor shares this reference.
    ''' </summary>
    Private m_CurHdw As clsHardware

    ''' <summary>
    ''' Built only by CalcLUT and reset at the start of each read, so after a failed read it is
    ''' Nothing and AdjX and DoAdjX return their input unchanged.
    ''' </summary>
    Dim m_LinearNormMagFld As clsNormMagFld3 = Nothing

    Public ReadOnly Property LinearNormMagFld() As clsNormMagFld3
        Get
            Return m_LinearNormMagFld
        End Get
    End Property

    ''' <summary>
    ''' Axis this instance serves (X, Y or Z); for an XY section the main instance gets X and the
    ''' auxiliary one Y.
    ''' </summary>
    Dim m_DataType As eDataType

    Public ReadOnly Property DataType() As eDataType
        Get
            Return m_DataType
        End Get
    End Property

    ''' <summary>
    ''' Kind of section the data came from (Z, XY, ChannelA, ChannelB), so both axes of an XY
    ''' section report XY here.
    ''' </summary>
    Dim m_SrcDataType As eDataType

    Public ReadOnly Property SrcDataType() As eDataType
        Get
            Return m_SrcDataType
        End Get
    End Property

    ''' <summary>
    ''' When set, Linear and Excluded tags are skipped and CalcLUT keeps the current FieldGainUsed
    ''' instead of deriving it from the data.
    ''' </summary>
    Friend Property IgnoreOptParam As Boolean = False   'for the purpose of Auto align - field gain consistency check

    ''' <summary>
    ''' Defaults hold until a Linear or Excluded tag overrides them; both ranges go to
    ''' clsNormMagFld3, and the excluded range alone decides AdjX's branch: with the defaults, X =
    ''' 250 goes to the LUT object and X = 500 to LocalNorm.
    ''' </summary>
    Public Property LinearFrom As Double = -2000
    Public Property LinearTo As Double = 2000
    Public Property ExcludedFrom As Double = -300
    Public Property ExcludedTo As Double = 300

    ''' <summary>
    ''' Gain the raw data was recorded with; CalcLUT normally replaces it with the summed magnitudes
    ''' of the first and last X, halved and divided by 10.
    ''' </summary>
    Public Property FieldGainUsed As Double = 2000

    ''' <summary>
    ''' Gain the hardware reports for this axis; it is reset to 0 for each matching section and then
    ''' compared with the file's FieldGain bounds.
    ''' </summary>
    Dim m_FieldGainReference As Double = 0

    Public ReadOnly Property FieldGainReference() As Double
        Get
            Return m_FieldGainReference
        End Get
    End Property

    'Typically dataFile contains two axis - dataFile.BaseStream.Name to produce better info
    Public Function ReadAndCalc(mType As clsHardware.MagConf, magSN As String, ByRef dataFile As System.IO.StreamReader, ByRef auxAxis As clsNormMagCore4, ByRef msg As String, ByRef warnMsg As String) As Boolean

        ' Cleared first so a failed read leaves neither a LUT from an earlier call nor a stale
        ' auxiliary axis for the caller.
        msg = ""

        m_LinearNormMagFld = Nothing
        auxAxis = Nothing

        Dim inLine As String = ""
        Dim fldInput() As String
        Dim delimStr As Char() = {","}
        ' Leading characters that mark a numeric data line after RawData; any other first
        ' character ends the data block.
        Dim defChar() As Char = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "-", "+"}

        Dim fldGGainFrom As Double
        Dim fldGGainTo As Double

        ' Set only when a RawData tag is reached in the selected section; it decides the final
        ' success path.
        Dim boField As Boolean = False

        'Find NormMagFld section
        While Not dataFile.EndOfStream
            ' Scan for a line starting with '*', the section header; ReadLine has already dropped
            ' blank and ';' lines, so the line is never empty when Substring runs.
            Dim found As Boolean = False
            Do
                If Not ReadLine(dataFile, inLine) Then
                    Exit Do
                Else
                    If inLine.Substring(0, 1) = "*" Then
                        found = True
                        Exit Do
                    End If
                End If
            Loop While Not dataFile.EndOfStream
            'Exit while if NormMagFld section is not found
            If Not found Then
                ' No further header: leave with boField still False, so the function returns
                ' False.
                Exit While
            End If

            'Find field data for the mag configuration
            Do
                ' Cleared on each pass, including the one reached by Continue Do after a serial
                ' mismatch, so warnings only describe the section finally used.
                warnMsg = ""
                Dim boMagnetSNRequired As Boolean = False
                Dim boMagnetSN As Boolean = False
                'read Mag config element
                ReadLine(dataFile, inLine)
                fldInput = inLine.Split(delimStr)
                'Missing mag config :: IDEALLY, header should be followed by mag config, gain calibration, data, motor info
                If fldInput(0) <> "MagConf" Then
                    msg = "MagConf information is missing"
                    ReadAndCalc = False
                    Exit Function
                ElseIf m_MagLUT.Keys.Contains(fldInput(1)) Then
                    'found mag config
                    If m_MagLUT(fldInput(1)) = mType Then
                        ' Several names map to the same configuration (ThreeD), so the section
                        ' name itself, not mType, selects the axis layout below.
                        m_FieldGainReference = 0
                        '-----------------------------------------------------------------
                        'decide how many section to readin.  Note that some vector config. treats two sections
                        Select Case fldInput(1)
                            Case "Perp_5K", "Perp_10K", "Perp_15K", "3D_ZAxis"
                                m_DataType = eDataType.Z
                                m_FieldGainReference = m_CurHdw.FieldGain(m_CurHdw.ZQPS_Axis, Nothing)
                                m_SrcDataType = m_DataType
                            Case "Inplane_3K", "3D_XYplane"
                                m_SrcDataType = eDataType.XY
                                m_DataType = eDataType.X
                                'set the gain for action
                                m_FieldGainReference = m_CurHdw.FieldGain(m_CurHdw.XQPS_Axis, Nothing)
                                'processing Y
                                'add a secondary axis to handle axis 2
                                auxAxis = New clsNormMagCore4(Me)
                                ' The copy constructor has given this instance the hardware,
                                ' logger, flags and name table; only its axis identity and Y gain
                                ' are set here, and its data arrives after RawData is read.
                                auxAxis.m_DataType = eDataType.Y
                                auxAxis.m_SrcDataType = eDataType.XY
                                auxAxis.m_FieldGainReference = m_CurHdw.FieldGain(m_CurHdw.YQPS_Axis, Nothing)
                            Case "3D_ChannelA"
                                m_SrcDataType = eDataType.ChannelA
                                m_FieldGainReference = m_CurHdw.FieldGain(m_CurHdw.XQPS_Axis, Nothing)
                                m_DataType = eDataType.X
                                ' Channel sections must carry a MagnetSN tag before RawData,
                                ' otherwise the read fails.
                                boMagnetSNRequired = True
                            Case "3D_ChannelB"
                                m_SrcDataType = eDataType.ChannelB
                                m_FieldGainReference = m_CurHdw.FieldGain(m_CurHdw.YQPS_Axis, Nothing)
                                m_DataType = eDataType.Y
                                boMagnetSNRequired = True
                        End Select

                        'read in specific gain info
                        ReadLine(dataFile, inLine)
                        fldInput = inLine.Split(delimStr)
                        If fldInput(0) <> "FieldGain" Then
                            msg = "FieldGain information is missing"
                            ReadAndCalc = False
                            Exit Function
                        Else
                            'now we are checking whether the mag config is consistent with the field values
                            fldGGainFrom = CDbl(fldInput(1))
                            fldGGainTo = CDbl(fldInput(2))

                            ' An out-of-range gain only adds a warning and reading continues; both
                            ' axes of an XY section are checked against the same bounds, e.g.
                            ' bounds 1900..2000 with a Y gain of 2100 give one warning line for Y.
                            AppMsg(warnMsg, CheckGain(Me, dataFile, fldGGainFrom, fldGGainTo))

                            If auxAxis IsNot Nothing Then
                                AppMsg(warnMsg, CheckGain(auxAxis, dataFile, fldGGainFrom, fldGGainTo))
                            End If

                        End If

                        'Read in data values
                        While Not dataFile.EndOfStream

                            'stream end of data indicator
                            If Chr(dataFile.Peek()) = "*" Then
                                ' Peek leaves the next header unread, so a section without RawData
                                ' falls through to the 'No data' failure below.
                                Exit While
                            End If

                            ReadLine(dataFile, inLine)
                            fldInput = inLine.Split(delimStr)
                            ' Tags other than the four below are read and ignored.
                            Dim fldTag As String = fldInput(0)
                            Select Case fldTag
                                Case "RawData"
                                    boField = True
                                    ' RawData must be the last tag; the numeric lines after it are
                                    ' read once the outer loop has ended.
                                    Exit While
                                Case "Linear"
                                    If Not IgnoreOptParam Then
                                        LinearFrom = CDbl(fldInput(1))
                                        LinearTo = CDbl(fldInput(2))
                                    End If
                                Case "Excluded"
                                    If Not IgnoreOptParam Then
                                        ExcludedFrom = CDbl(fldInput(1))
                                        ExcludedTo = CDbl(fldInput(2))
                                    End If
                                Case "MagnetSN"
                                    'do not read in data if magsn is provided, but inconsistent
                                    If magSN <> fldInput(1) Then
                                        ' Serial mismatch: skip the rest of this section up to and
                                        ' including the next header line, then restart the Do loop
                                        ' at that section's MagConf line; auxAxis is dropped
                                        ' because it belonged to the skipped section. With no
                                        ' later header the read fails with an empty msg.
                                        found = False
                                        While Not dataFile.EndOfStream
                                            If Not ReadLine(dataFile, inLine) Then
                                                Exit While
                                            Else
                                                If inLine.Substring(0, 1) = "*" Then
                                                    found = True
                                                    Exit While
                                                End If
                                            End If
                                        End While
                                        If found Then
                                            auxAxis = Nothing
                                            Continue Do
                                        Else
                                            ReadAndCalc = False
                                            Exit Function
                                        End If
                                    Else
                                        ' A matching serial is recorded and the section is
                                        ' accepted.
                                        boMagnetSN = True
                                    End If

                            End Select
                        End While

                        If boField Then
                            ' Exit While leaves the outer loop, since the tag loop has already
                            ' ended; sections that need no serial pass straight through.
                            If Not boMagnetSNRequired OrElse boMagnetSN Then
                                Exit While
                            End If
                            msg = "Magnet S/N is missing in section " & m_SrcDataType.ToString()
                            ReadAndCalc = False
                            Exit Function
                        End If

                        ' Reached when the tag loop hit the next header or end of file without
                        ' RawData.
                        msg = "No data is found in section"
                        ReadAndCalc = False
                        Exit Function
                    Else
                        ' Configuration differs from mType: go back to the outer loop, which scans
                        ' ahead to the next header.
                        Exit Do
                    End If
                Else
                    ' A MagConf name missing from m_MagLUT, such as a channel section when the
                    ' version is 1.0, ends the read with an empty msg.
                    ReadAndCalc = False
                    Exit Function
                End If

            Loop

            'end of outer while
        End While

        If Not boField Then

            ' No matching section with data; msg may still be empty here.
            Return False

        Else
            m_XValues = New List(Of Double)()
            m_YValues = New List(Of Double)()

            Dim ch As Char
            While Not dataFile.EndOfStream
                ch = Chr(dataFile.Peek())
                ' Peek checks each line before it is read; e.g. '-1500,-1480' is read, while a '*'
                ' header or a letter ends the block without being consumed.
                If Array.IndexOf(defChar, ch) = -1 Then
                    Exit While
                End If

                ReadLine(dataFile, inLine)
                fldInput = inLine.Split(delimStr)

                ' First column becomes X, second Y; the same pairs feed both axes of an XY
                ' section.
                m_XValues.Add(CDbl(fldInput(0)))
                m_YValues.Add(CDbl(fldInput(1)))
            End While

            If auxAxis IsNot Nothing Then
                ' The copies are taken before CalcLUT(Me) scales Me's X, so the aux axis is
                ' scaled from the raw values with the same gain used. ToList keeps the
                ' two axes from sharing a list.
                auxAxis.m_XValues = Me.m_XValues.ToList()
                auxAxis.m_YValues = Me.m_YValues.ToList()
                ' Copied before CalcLUT(Me) may change it, so with IgnoreOptParam set both axes
                ' divide by the same preset gain.
                auxAxis.FieldGainUsed = FieldGainUsed
            End If

            CalcLUT(Me)

            If auxAxis IsNot Nothing Then
                ' Linear and Excluded tags were read into Me only, so the auxiliary axis takes
                ' them here, before its CalcLUT passes them to clsNormMagFld3.
                auxAxis.LinearFrom = LinearFrom
                auxAxis.LinearTo = LinearTo
                auxAxis.ExcludedFrom = ExcludedFrom
                auxAxis.ExcludedTo = ExcludedTo
                CalcLUT(auxAxis)
            End If

            Return True

        End If


    End Function

    ''' <summary>
    ''' Registers the section names recognised in files; the two channel names are added only when
    ''' FVer is not 1.0, so such sections make ReadAndCalc return False under 1.0.
    ''' </summary>
    Sub New(ByRef hdw As clsHardware, ByRef f As fLogMsg, FVer As Single)

        m_FVer = FVer

        m_CurHdw = hdw

        m_LogMsg = f

        m_MagLUT.Add("Perp_5K", clsHardware.MagConf.Perp_5K)
        m_MagLUT.Add("Perp_10K", clsHardware.MagConf.Perp_10K)
        m_MagLUT.Add("Perp_15K", clsHardware.MagConf.Perp_15K)
        m_MagLUT.Add("Inplane_3K", clsHardware.MagConf.Inp_3K)
        m_MagLUT.Add("3D_XYplane", clsHardware.MagConf.ThreeD)
        m_MagLUT.Add("3D_ZAxis", clsHardware.MagConf.ThreeD)

        If FVer <> 1.0F Then
            m_MagLUT.Add("3D_ChannelA", clsHardware.MagConf.ThreeD)
            m_MagLUT.Add("3D_ChannelB", clsHardware.MagConf.ThreeD)
        End If
    End Sub

    ''' <summary>
    ''' Copies settings but not data, ranges or gains: the new instance starts with the default
    ''' Linear and Excluded ranges, FieldGainUsed 2000 and no LUT, and gets its own dictionary with
    ''' the same entries.
    ''' </summary>
    Sub New(ByRef src As clsNormMagCore4)

        m_FVer = src.m_FVer

        m_CurHdw = src.m_CurHdw

        m_LogMsg = src.m_LogMsg

        Me.IgnoreOptParam = src.IgnoreOptParam
        Me.ApplyNormalization = src.ApplyNormalization
        Me.ErrLog = src.ErrLog

        'copy data
        m_MagLUT = New Dictionary(Of String, clsHardware.MagConf)(src.m_MagLUT)

    End Sub

    Dim m_LogMsg As fLogMsg

    Dim m_XValues As List(Of Double) = Nothing
    Public ReadOnly Property XValues() As List(Of Double)
        Get
            Return m_XValues
        End Get
    End Property

    Dim m_YValues As List(Of Double) = Nothing
    Public ReadOnly Property YValues() As List(Of Double)
        Get
            Return m_YValues
        End Get
    End Property

    Public Function AdjX(X As Double) As Double

        ' Input inside the excluded range goes to the clsNormMagFld3 object, anything outside to
        ' LocalNorm, whose search assumes YValues ascend.
        If Not ApplyNormalization OrElse LinearNormMagFld Is Nothing Then
            Return X
        ElseIf (ExcludedFrom <= X AndAlso X <= ExcludedTo) Then
            Return LinearNormMagFld.AdjX(X, Nothing)
        Else
            Return LocalNorm(X)
        End If

    End Function

    ''' <summary>
    ''' Forwards to the logger given at construction and does nothing when none was supplied.
    ''' </summary>
    Public Sub LogMsg(ByRef msg As String)
        If m_LogMsg IsNot Nothing Then
            m_LogMsg(msg)
        End If
    End Sub

    ''' <summary>
    ''' Returns the next line that is neither empty nor starts with ';'. At end of stream it returns
    ''' False and sets inLine to an empty string, never Nothing, so callers can Split it without a
    ''' null check.
    ''' </summary>
    Private Function ReadLine(ByRef dataFile As IO.StreamReader, ByRef inLine As String) As Boolean
        Do
            inLine = dataFile.ReadLine()
            If inLine Is Nothing Then
                Exit Do
            End If
            If inLine.Length <> 0 AndAlso inLine.Substring(0, 1) <> ";" Then
                Return True
            End If
        Loop While Not dataFile.EndOfStream
        inLine = ""
        Return False
    End Function

    Public Delegate Sub fLogMsg(ByRef msg As String)

#Region " Private Section "

    Private m_FVer As Single

    ''' <summary>
    ''' Returns a warning when the axis gain lies outside the inclusive range gainFrom..gainTo, or
    ''' an empty string otherwise; the message names the file through the underlying FileStream, so
    ''' the reader must wrap a file.
    ''' </summary>
    Private Function CheckGain(ByRef axis As clsNormMagCore4, ByRef dataFile As IO.StreamReader, gainFrom As Double, gainTo As Double) As String

        With axis
            If .FieldGainReference < gainFrom OrElse gainTo < .FieldGainReference Then
                Dim st As String = CType(dataFile.BaseStream, IO.FileStream).Name
                Return "FieldGain for " & .DataType.ToString & " (" & .FieldGainReference.ToString & ")" & " is out of bound (" & gainFrom.ToString & " <=  value <= " & gainTo.ToString & ").  Please double check the calibration file (" & st & ") if it is for the current magnet."
            Else
                Return ""
            End If
        End With

    End Function

    ''' <summary>
    ''' Joins non-empty messages with CRLF; an empty locMsg leaves wMsg unchanged.
    ''' </summary>
    Private Sub AppMsg(ByRef wMsg As String, locMsg As String)

        If locMsg <> "" Then
            If wMsg = "" Then
                wMsg = locMsg
            Else
                wMsg = wMsg & vbCrLf & locMsg
            End If
        End If

    End Sub

    Private m_MagLUT As New Dictionary(Of String, clsHardware.MagConf)
    ''' <summary>
    ''' Derives the recording gain from the end points: first X -20000 and last X 20000 give (20000
    ''' + 20000) / 2 / 10 = 2000. With FieldGainReference 2100 each X is multiplied by 2100 / 2000 =
    ''' 1.05, and Y is unchanged. The lists are scaled in place, so a second call on the same axis
    ''' scales again, and at least one pair is needed because First throws on an empty list.
    ''' </summary>
    Private Sub CalcLUT(ByRef axis As clsNormMagCore4)

        With axis

            If Not .IgnoreOptParam Then
                .FieldGainUsed = (Math.Abs(.XValues.First) + Math.Abs(.XValues.Last)) / 2.0 / 10.0
            End If

            Dim fldValScale As Double = 1.0
            Dim fldScale As Double = .FieldGainReference / .FieldGainUsed

            For ix As Integer = 0 To .XValues.Count - 1
                .XValues(ix) *= fldScale
                .YValues(ix) *= fldValScale
            Next
            ' The LUT object receives the scaled lists themselves, together with the axis's
            ' current ranges.
            .m_LinearNormMagFld = New clsNormMagFld3(.XValues, .YValues, .LinearFrom, .LinearTo, .ExcludedFrom, .ExcludedTo, False)

        End With

    End Sub

    ''' <summary>
    ''' Inverse lookup: finds the first index whose Y is at least the input and interpolates the
    ''' matching X. With Y values 10, 20 and X values 100, 200, input 15 gives (15 - 10) / (10 /
    ''' 100) + 100 = 150. Input at or below the first Y, or above the last, shows a message box and
    ''' returns the end X.
    ''' </summary>
    Private Function LocalNorm(Y As Double) As Double

        Dim j As Integer = 0
        Dim high As Integer = Me.YValues.Count - 1
        For j = 0 To high
            If YValues(j) >= Y Then
                Exit For
            End If
        Next

        ' j stays 0 when the first Y already meets the input, including an exact match; after a
        ' full loop without a hit j equals high + 1.
        If j = 0 Then
            Dim msg As String = "Field linearization (" & Me.DataType.ToString() & "): Try to compensate for field (" & Y.ToString("F1") & "). It is beyond LUT min (" & YValues(0).ToString("F1") & "). Min field is used."
            gUserMsgBox(msg, MsgBoxStyle.OkOnly, "QPSSPlitLib2")

            Return XValues(0)
        ElseIf j > high Then
            Dim msg As String = "Field linearization (" & Me.DataType.ToString() & "): Try to compensate for field (" & Y.ToString("F1") & "). It is beyond LUT max (" & YValues(high).ToString("F1") & "). Max field is used."
            gUserMsgBox(msg, MsgBoxStyle.OkOnly, "QPSSPlitLib2")

            Return XValues(high)
        ElseIf YValues(j) = Y Then
            Return XValues(j)
        Else

            Dim m As Double = YValues(j - 1)
            Dim n As Double = YValues(j)
            Dim x0 As Double = XValues(j - 1)
            Dim x1 As Double = XValues(j)

            If m > n Then
                Dim dum As Double = m
                m = n
                n = dum
            End If

            Return (Y - m) / ((n - m) / (x1 - x0)) + x0

        End If

    End Function
    ''' <summary>
    ''' Same branching as AdjX.
    ''' </summary>
    Private Function DoAdjX(X As Double) As Double

        If Not ApplyNormalization OrElse LinearNormMagFld Is Nothing Then
            Return X
        ElseIf (ExcludedFrom <= X AndAlso X <= ExcludedTo) Then
            Return LinearNormMagFld.AdjX(X, Nothing)
        Else
            Return LocalNorm(X)
        End If

    End Function
    ''' <summary>
    ''' When False, AdjX and DoAdjX return their input unchanged even after a LUT is built; the copy
    ''' constructor carries it to the auxiliary axis.
    ''' </summary>
    Friend Property ApplyNormalization As Boolean = True

    Friend Property ErrLog As Boolean = False

#End Region

End Class
