' Shared globals, constants and helpers for the sweep tests: the application and hardware handles,
' range validation, message routing, grid and combo-box setup, and sweep and channel checks. The
' Single, Integer and Short ValidateItem overloads widen to Double and delegate to the Double
' version, whose reaction to an out-of-range value is chosen by GValidateOption. ValidateBias
' picks allowed ranges from the DC channel and relies on ValidateItemExcep, which runs
' ValidateItem2 silently and turns a miss into an ArgumentOutOfRangeException. Messages go through
' MyMesgBox or ExceptionHandler, which use qst.UserMsgBox when it is available. Most helpers
' dereference qst without a check, so it must be assigned before they run.
Imports Quasi97

Module modMain
    Public qst As Quasi97.Application
    Public curhdw As QST2001Plus
    Public Const HDTYPEAMR As Short = 0
    Public Const HDTYPEGMR As Short = 1
    Public Const HDTYPETMR As Short = 2
    Public gTimer As New CStopWatchMM
    ''' <summary>
    ''' True only while the Double ValidateItem runs; it is reset after the Try block, so it clears
    ''' on both the normal and the exception path.
    ''' </summary>
    Public ValidateInProgress As Boolean
    ''' <summary>
    ''' Each value is a distinct power of two, so features can be combined and tested as a bit mask.
    ''' </summary>
    Public Enum TestFeatures As UInteger
        SweepEnab = 1
        SweepBiasEnab = 2
        SweepRegistersEnab = 4
        StaticHeadCapable = 8
        AdaptiveParameters = 16
        parametersregistered = 32
        localAbort = 64
    End Enum
    Public Enum StressMode As Byte
        strStoreParams = 1
        strReStoreParams = 2
        strRunStress = 3
    End Enum

    Public Const MAXSTATCOLUMN As Short = 7

    ' bias mode
    Public Const CAL As Boolean = True
    Public Const MEAS As Boolean = False

    Public Const CRNTSNS As Long = 1

    Public Enum validateOptions As Byte
        eNormal = 0
        eQuiet = 1
        eSkip = 2
    End Enum
    ''' <summary>
    ''' Read by the Double ValidateItem: eNormal rejects with a message, eQuiet clamps into range,
    ''' eSkip accepts as is; as an enum field it starts at eNormal (0).
    ''' </summary>
    Public GValidateOption As validateOptions
    Public AppDataPath As String
    Public Const Manufacturer As String = "Northwind Test Systems"
    Public Const QPRINT As Short = 0
    Private Const ErrModID As String = "Utils: "
    Public m_nRealTimeCounter As Short
    Public m_nSinCounter As Short
    Public Const MR1 As Short = 0
    Public Const MR2 As Short = 1
    Public Const MR1MR2 As Short = 2
    Public Const CONFIGHSA As Short = 1
    Public Const CONFIG2XHGA As Short = 3
    Public Const CONFIG2XBAR As Short = 4
    Public Const config2xBarG3 As Short = 8
    ' ===  FUNCTION  ======================================================================
    '         Name:  RemoveOutsideQuotes
    ' Description:  Returns a string with leading and trailing " removed
    ' Return: String
    '-------------------------------------------------------------------------------
    Public Function RemoveOutsideQuotes(ByVal locstr As String) As String
        ' Strips quotes only when both ends are quotes and the string has at least two characters,
        ' e.g. "abc" in quotes becomes abc, while a lone quote character is returned unchanged.
        If Len(locstr) >= 2 AndAlso Left$(locstr, 1) = Chr(34) And Right$(locstr, 1) = Chr(34) Then
            RemoveOutsideQuotes = Mid$(locstr, 2, Len(locstr) - 2)
        Else
            RemoveOutsideQuotes = locstr
        End If
    End Function
    ''' <summary>
    ''' Only composes the path under the common application data folder; nothing here creates the
    ''' directory.
    ''' </summary>
    Public Sub GetAppDataPath()
        AppDataPath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) _
                      & "\" & Manufacturer & "\" & "Quasi97"
    End Sub
    Public Sub DoubleBufferedDGV(ByRef dgv As DataGridView, setting As Boolean)
        Dim dgvType As Type
        dgvType = dgv.[GetType]()
        ' DoubleBuffered is a protected property of the control, so it is reached by reflection
        ' with the NonPublic and Instance flags.
        Dim pi = dgvType.GetProperty("DoubleBuffered", _
            Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        pi.SetValue(dgv, setting, Nothing)
    End Sub

    Public Sub RestoreDefaultBias()
        ' Tester configuration 1 sets the bias only on the selected MR channel; every other
        ' configuration resets both channels to their defaults.
        Select Case qst.SystemParameters.TesterConfig
            Case 1
                Select Case qst.SystemParameters.MRChannel
                    Case 0 ' CHANNEL1
                        qst.QSTHardware.SetBias(0, qst.SystemParameters.DefaultReadBiasCh1)
                    Case 1 ' CHANNEL2
                        qst.QSTHardware.SetBias(1, qst.SystemParameters.DefaultReadBiasCh2)
                End Select
            Case Else
                qst.QSTHardware.SetBias(0, qst.SystemParameters.DefaultReadBiasCh1)
                qst.QSTHardware.SetBias(1, qst.SystemParameters.DefaultReadBiasCh2)
        End Select
    End Sub

    Public Function ValidateBias(ByRef item As Single, ByVal label As String) As Boolean
        Dim dc As Q97Shared.iResChannel = qst.ChannelManager.DCChannel
        Try
            ' Current-sense mode or a non-voltage bias is checked against the source's own Min and
            ' Max; only a voltage bias falls through to the fixed ranges below.
            If qst.QSTHardware.CurrentSenseMode Or Not dc.isVoltageBias(item, False) Then ' in case of current bias, bias check
                '                                                                      is done  against the SRC limits.
                Return ValidateItemExcep(item, label, New Single() {CSng(dc.SRC.Min), CSng(dc.SRC.Max)})
            End If

            ' When the feature bit with value 32 is set, the negative range -1000..-20 is also
            ' accepted besides 20..1000; e.g. 10 fails both pairs and -50 passes.
            If (CInt(dc.SRC.FeatureVector) And 32) <> 0 Then
                Return ValidateItemExcep(item, label, New Single() {-1000, -20, 20, 1000})
            Else
                Return ValidateItemExcep(item, label, New Single() {20, 1000})
            End If

        Catch ex As Exception
            ' ValidateItemExcep signals failure by throwing, so an out-of-range bias lands here,
            ' is shown to the user and yields False.
            qst.UserMsgBox("Entered Bias is invalid. " & ex.Message, MsgBoxStyle.OkOnly, label, 1)
            Return False
        End Try
    End Function

    Public Function ValidateItem(ByRef item As Single, ByVal Min As Double, ByVal max As Double,
                                 Optional ByRef label As String = "") As Boolean
        ' Widens to Double, runs the Double overload, then writes back the value, which eQuiet
        ' mode may have clamped.
        Dim tmp As Double = item
        ValidateItem = ValidateItem(tmp, Min, max, label)
        item = CSng(tmp)
    End Function

    Public Function ValidateItem(ByRef item As Integer, ByVal Min As Integer, ByVal max As Integer,
                                 Optional ByRef label As String = "") As Boolean
        Dim tmp As Double = item
        ValidateItem = ValidateItem(tmp, Min, max, label)
        ' The result is narrowed through CInt, so any value or clamped limit in the Integer range
        ' fits.
        item = CInt(tmp)
    End Function

    Public Function ValidateItem(ByRef item As Short, ByVal Min As Integer, ByVal max As Integer,
                                 Optional ByRef label As String = "") As Boolean
        Dim tmp As Double = item
        ValidateItem = ValidateItem(tmp, Min, max, label)
        item = CShort(tmp)
    End Function

    ''' <summary>
    ''' Core check; the bounds are inclusive, and the outcome for an out-of-range value depends on
    ''' GValidateOption rather than on a parameter.
    ''' </summary>
    Public Function ValidateItem(ByRef item As Double, ByVal Min As Double, ByVal max As Double, Optional ByRef label As String = "") As Boolean
        Try
            ValidateInProgress = True
            ' The message is built before the range test, so it is formatted even when the value
            ' turns out valid.
            Dim msg As String = label & " is out of range:" & " " & _
                                        Min.ToString("F4") & " <= " & _
                                        item.ToString("F4") & " >= " & _
                                        max.ToString("F4")
            ValidateItem = True
            If Val(item) < Min Or Val(item) > max Then
                Select Case GValidateOption
                    Case validateOptions.eNormal
                        ValidateItem = False
                        MyMesgBox(msg, MsgBoxStyle.SystemModal, My.Application.Info.Title)
                    Case validateOptions.eQuiet
                        ' Clamping example: Min 0, max 10, item 12.5 becomes 10 and the call
                        ' returns True.
                        If Val(item) < Val(Min) Then
                            item = Min
                        End If
                        If Val(item) > Val(max) Then
                            item = max
                        End If
                        ValidateItem = True
                    Case validateOptions.eSkip
                        ValidateItem = True
                End Select
            End If

        Catch ex As Exception
            ' On an exception the handler shows the error and the result is forced to False.
            ExceptionHandler("ValidateItem", ex, ErrModID)
            ValidateItem = False
        End Try
        ValidateInProgress = False
    End Function

    Public Function ValidateItemExcep(ByRef item As Single, ByRef label As String, ByVal Subsets() As Single) As Boolean
        ' Keeps the original value so the exception reports what was entered.
        Dim d As Double = Val(item)
        ' BZ 1034 new validation with throwing exception
        If Not ValidateItem2(validateOptions.eSkip, item, label, Subsets) Then
            Dim msg As String = ""
            ' Subsets holds flattened min/max pairs, so it must have even length; e.g. {20, 1000}
            ' yields " 20.0000..1000.0000".
            For i As Short = 0 To UBound(Subsets) Step 2
                msg = msg & " " & Subsets(i).ToString("F4") & ".." & Subsets(i + 1).ToString("F4")
            Next
            Throw New ArgumentOutOfRangeException(label, d, _
                                   "Allowed range: " & msg)
        Else
            Return True
        End If
    End Function

    ' new validation routine allows for subsets of valid ranges
    Public Function ValidateItem2(ByVal valoption As validateOptions, ByRef item As Object, ByVal label As String,
                                 ByVal subsets As System.Array) As Boolean
        ' Stays False if the Try block throws, since the Catch sets no result.
        ValidateItem2 = False
        Try
            Dim addmsg As String
            Dim d As Double = Val(item)
            addmsg = label & ". " & d & " is out of range: "
            Dim min, max As Double
            Dim ind As Short
            Dim isValInRange As Boolean = False
            ' A value is valid if it lies inside any pair, bounds included; the loop stops at the
            ' first matching pair.
            For ind = 0 To UBound(subsets) Step 2
                min = CDbl(subsets(ind))
                max = CDbl(subsets(ind + 1))
                addmsg = addmsg & min.ToString("F3") & " .. " & max.ToString("F3") & "; "
                If d >= min And d <= max Then
                    isValInRange = True
                    Exit For
                End If
            Next
            If Not isValInRange Then
                ' eQuiet clamps against the first pair only: with {-1000, -20, 20, 1000} an item
                ' of 5 becomes -20, not 20.
                If valoption = validateOptions.eQuiet Then
                    min = CDbl(subsets(0))
                    max = CDbl(subsets(1))
                    If item < min Then
                        item = min
                    End If
                    If item > max Then
                        item = max
                    End If
                    Return True
                ElseIf valoption = validateOptions.eNormal Then
                    MyMesgBox(addmsg, MsgBoxStyle.Information, "Quasi 97")
                    Return False
                ElseIf valoption = validateOptions.eSkip Then
                    Return False
                Else
                    Return True
                End If
            End If
            Return True
        Catch ex As Exception
            ExceptionHandler("ValidateItem2", ex, ErrModID)
        End Try
    End Function

    ' ===  FUNCTION  ======================================================================
    '         Name:  ParseNext
    ' Description:  Returns the next parsable item based on delimiter
    ' Return: String
    '-------------------------------------------------------------------------------
    Public Function ParseNext(ByRef sLine As String, ByRef sDelim As String) As String
        Dim tmpDelim As String
        Dim tmpStrRem As String
        Dim tmpStr As String
        Dim Pos As Short

        ' Only the first character of the delimiter is used, and an empty delimiter means a space.
        If sDelim = "" Then
            tmpDelim = " "
        Else
            tmpDelim = Left$(sDelim, 1)
        End If

        Pos = InStr(sLine, tmpDelim)

        'If the delimiter was not found in the string, return the entire
        'string, and set the string to an empty string.
        If Pos Then
            tmpStr = Left$(sLine, Pos - 1)
            tmpStrRem = Right$(sLine, Len(sLine) - Pos)

        Else
            tmpStr = sLine
            tmpStrRem = ""
        End If

        'set the string recieved to the remaining portion of the string,
        'and return the first portion as a parameter.
        sLine = tmpStrRem
        ParseNext = tmpStr

    End Function

    ''' <summary>
    ''' When True, MyMesgBox routes prompts through qst.UserMsgBox instead of a plain MsgBox.
    ''' </summary>
    Public QSTEventLog As Boolean

    Public Function MyMesgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly,
                     Optional ByRef title As String = "SweepApp") As MsgBoxResult

        If Not QSTEventLog Then _
             Return MsgBox(Prompt, style, title)
        Return qst.UserMsgBox(Prompt, style, title, 0)
    End Function
    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        ' Falls back to a plain MessageBox when qst is not assigned, so errors can still be shown
        ' before the application object exists.
        If Not qst Is Nothing Then 'if there are no dependencies
            qst.UserMsgBox("[" & FuncName & "] " & ex.Message & Chr(13) & ex.StackTrace & Chr(13), _
                       MsgBoxStyle.OkOnly, ErrSource, 0)
        Else
            MessageBox.Show("[" & FuncName & "] " & ex.Message & Chr(13) & ex.StackTrace & Chr(13), _
                           ErrSource, MessageBoxButtons.OK)
        End If
    End Sub

    Public Sub InitDefaultTestForm(ByVal genForm As ucGenericTestForm, ByVal OwnTest As clsQSTTestNET, _
                                   Optional ByRef paramMenu As Panel = Nothing)
        ' if parametric form exists move it to the first panel
        If Not paramMenu Is Nothing Then
            ' Any existing content of the first panel is removed, then the custom panel is
            ' detached from the form's top-level controls and hosted there.
            With genForm.pnlParamResult.Panel1
                While .Controls.Count > 0
                    .Controls.RemoveAt(0)
                End While
                genForm.Controls.Remove(paramMenu)
                .Controls.Add(paramMenu)
                genForm.pnlMain.Dock = DockStyle.Fill
                ' Splitters are sized from the panel's minimum scroll size plus margins, e.g.
                ' height 200 and margin 6 give 206; pnlMain leaves that panel width after its
                ' splitter.
                genForm.pnlParamResult.SplitterDistance = paramMenu.AutoScrollMinSize.Height + paramMenu.Margin.Size.Height
                genForm.pnlMain.SplitterDistance = genForm.pnlMain.Width - (paramMenu.AutoScrollMinSize.Width + paramMenu.Margin.Size.Width)
                paramMenu.Dock = DockStyle.Fill
                .AutoScroll = True
            End With
        Else ' otherwise assume a normal default parameter form
            ' Without a custom panel, the grid binds directly to the test's parameter collection.
            genForm.grdTestParam.DataSource = OwnTest.colParameters
        End If
    End Sub

    Public Sub RefreshTestList(ByRef dt As System.Data.DataTable, ByVal ExcepList As List(Of String))
        Dim key As String = ""
        Try
            ' Columns are rebuilt on each call, so the table always ends with exactly Key and
            ' Value; rows follow the sorted order of the legacy test list.
            dt.Rows.Clear()
            dt.Columns.Clear()
            dt.Columns.Add("Key")
            dt.Columns.Add("Value")
            Dim myTestShell As TestShell
            Dim dict As SortedList(Of String, TestShell) = qst.QuasiParameters.TestListLegacy
            For i As Short = 0 To dict.Values.Count - 1
                myTestShell = dict.Values(i)
                ' Shells without a test pointer, and tests whose ID is in ExcepList, are left out;
                ' Value reads as TestID.UserName.
                If Not myTestShell.TestPtr Is Nothing Then
                    ' BZ 1080 remove tests in exception list for specific
                    ' configuration. Exception list is not used currently for 2x-HGA or 2xBar,
                    ' but list is created at startup to enhance readability
                    If Not ExcepList.Contains(myTestShell.TestID) Then
                        key = myTestShell.TestID & "." & myTestShell.UserName
                        dt.Rows.Add(New Object() {myTestShell.Key, key})
                    End If
                End If
            Next
        Catch ex As Exception
            ' An error stops the loop, so the table may hold only the rows added before it.
            ExceptionHandler("RefreshTestList ", ex, ErrModID)
        End Try
    End Sub
    Public Sub CreateEnumDSource(ByVal dd As Type, ByRef cmbbox As Object)
        Dim dt As New DataTable
        ' The V column takes the enum's underlying type, so bound values are numbers while D shows
        ' each member name.
        dt.Columns.Add("V", System.Enum.GetUnderlyingType(dd))
        dt.Columns.Add("D", GetType(System.String))
        For Each i In System.Enum.GetValues(dd)
            dt.Rows.Add(New Object() {i, i.ToString})
        Next
        ' cmbbox is late-bound, so any control exposing DataSource, DisplayMember and ValueMember
        ' works.
        cmbbox.DataSource = dt
        cmbbox.DisplayMember = "D"
        cmbbox.ValueMember = "V"
    End Sub
    ' BZ-764
    Public Function ValidateInc(ByVal SharedTestID As String, ByVal sweepFrom As Single,
                           ByVal sweepTo As Single, ByVal sweepStep As Single,
                           ByVal minStep As Single) As Boolean
        Dim msg As String = ""
        ' Checks run in order and only the first failing rule is reported; e.g. 0 to 10 with step
        ' -0.5 and minStep 0.1 fails the sign rule.
        Dim incr As Single = Math.Abs(sweepStep)
        Dim sweepRange As Single = Math.Abs(sweepTo - sweepFrom)
        If incr < minStep Then
            msg = "Absolute value of Increment must be larger than " & _
                  minStep.ToString("F4")
        ElseIf incr > sweepRange Then
            msg = "Absolute value of Increment must be less than " & _
                   sweepRange.ToString("F2")
        ElseIf (sweepFrom < sweepTo And sweepStep < 0) Then
            msg = "Increment value must be positive when From value <= To value"
        ElseIf (sweepFrom > sweepTo And sweepStep > 0) Then
            msg = "Increment value must be negative when From value >= To value"
        End If
        If msg <> "" Then
            MyMesgBox("[" & SharedTestID & "] " & msg, MsgBoxStyle.OkOnly)
        End If
        ' True only when no rule failed and no message was shown.
        Return (msg = "")
    End Function
    ' BZ-1142
    '  modifies exit when invalid  channel or elimates this step in mux/dual channel mode with one mr channel
    '
    Public Function CheckMuxMode(ByVal thisChnl As Short, ByVal baseChnl As Short, ByVal name As String,
                                 ByVal modID As String, ByRef MuxModeOn As Boolean) As Boolean
        Dim retVal As Boolean
        ' Channels at or above baseChnl count as mux channels and must exist by name in the
        ' channel manager.
        MuxModeOn = (thisChnl >= baseChnl)
        If MuxModeOn Then
            If qst.ChannelManager.GetChannel(name) Is Nothing Then
                MyMesgBox("[" & modID & "] Device '" & name & _
                                  "' is not available in current configuration.", MsgBoxStyle.OkOnly)
                retVal = False
            Else
                retVal = True
            End If
        Else
            ' For a non-mux channel the pin mux, if present, is switched to MR channel 1 before
            ' the step runs.
            If qst.Barx2G3Parameters.PinMuxPresent Then _
                    qst.Barx2G3Parameters.PinMux.State = iPinMuxControl.MuxState.mrChannel1
            retVal = True
        End If
        Return retVal
    End Function

    Public Function ReMatchChnlType(ByRef chnl As Short, ByVal chnlName As String, ByVal defChnl As Short,
                               ByVal baseMuxChnl As Short, ByVal update As Boolean,
                               ByRef MuxChnlTypes As List(Of String), ByVal modID As String) As Boolean
        ReMatchChnlType = False
        ' Channels below the mux base need no remapping and are accepted unchanged.
        If chnl < baseMuxChnl Then
            Return True
        ElseIf MuxChnlTypes.Count > 0 Then
            ' First tries the saved position, e.g. base 4 and list {"A","B"}: channel 4 named "B"
            ' misses at index 0.
            Dim index As Integer = chnl - baseMuxChnl
            If index < MuxChnlTypes.Count Then
                ReMatchChnlType = (MuxChnlTypes.Item(index) = chnlName)
            End If
            If Not ReMatchChnlType Then
                If MuxChnlTypes.Contains(chnlName) Then
                    ' In that example "B" is found at index 1, so the channel moves to 5 and True
                    ' is returned.
                    chnl = CShort(MuxChnlTypes.IndexOf(chnlName)) + baseMuxChnl
                    Return True
                End If
            End If
        End If
        ' An empty list or an unknown name returns False; only with update set is the channel
        ' reset to defChnl and the user told.
        If Not ReMatchChnlType Then
            If update Then
                chnl = defChnl
                MyMesgBox("[" & modID & "] Saved Device '" & chnlName & "' is not available.  Changed to 'Aux'")
            End If
        End If
    End Function


End Module
