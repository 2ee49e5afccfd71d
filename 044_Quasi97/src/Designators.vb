' Keeps a keyed table with one row of label, part ID and comments per selected head, rebuilt by
' RedimDesignators from the head-selection table and system parameters. The Partid and Comments
' properties work on the current head's row, found by GetCurRow using the same key scheme
' RedimDesignators writes. ValidatePartID checks a part ID against a pattern through
' ValidateString and lets event handlers veto it. It may then open a setup or change head enables
' from the bar-code grid, and ValidateAllPartIDs runs it over every row.
Option Explicit On

Imports System.Runtime.InteropServices

<ComVisible(True)> <ClassInterface(ClassInterfaceType.AutoDual)>
Public Class Designators

    Private Const ErrModID As String = "Designators: "
    ''' <summary>
    ''' There is one row per selected head, or a single row when SinglePartID is on; column 0 is the
    ''' label and primary key, and columns 1 and 2 hold part ID and comments.
    ''' </summary>
    Public HdSerNumber As New clsXarrayShell

    Sub New()
        'Add columns to datatables
        HdSerNumber.Table.Columns.Add("HdLabel", GetType(String))
        HdSerNumber.Table.Columns.Add("PartID", GetType(String))
        HdSerNumber.Table.Columns.Add("Comments", GetType(String))
        ' Empty-string defaults mean rows added with only a label hold "" rather than DBNull, so
        ' the CStr reads in the properties do not fail.
        For Each column As DataColumn In HdSerNumber.Table.Columns
            column.DefaultValue = ""
        Next
        ' Keying on the label lets RedimDesignators detect repeated labels and lets GetCurRow look
        ' rows up by label.
        HdSerNumber.Table.PrimaryKey = {HdSerNumber.Table.Columns(0)}

        RedimDesignators()
    End Sub

    <ComVisible(False)>
    Public Function GetCurRow(Optional ByVal hdnum As Integer = -1) As DataRow
        If hdnum < 0 Then hdnum = Quasi.CurrentHead
        Dim retrow As DataRow
        If TConfig.Feat.SinglePartID Then Return HdSerNumber.Table.Rows(0)
        'Try finding a row
        retrow = HdSerNumber.Table.Rows.Find(OptParams.hdSelect(CShort(hdnum), Options.HDSelEnum.HDLabelNew) & "-" & (hdnum + 1).ToString)
        If retrow Is Nothing Then retrow = HdSerNumber.Table.Rows.Find(OptParams.hdSelect(CShort(hdnum), Options.HDSelEnum.HDLabelNew))
        ' An unmatched head falls back to the first row instead of returning Nothing.
        If retrow Is Nothing Then
            Return HdSerNumber.Table.Rows(0)
        Else
            Return retrow
        End If
    End Function
    Public Property Partid As String
        Get
            ' Reads strip commas and line breaks, but the setter stores the value unchanged.
            Return StripIllegalChars(CStr(GetCurRow()(1)))
        End Get
        Set(value As String)
            GetCurRow()(1) = value
        End Set
    End Property
    Public Property Comments As String
        Get
            Return StripIllegalChars(CStr(GetCurRow()(2)))
        End Get
        Set(value As String)
            GetCurRow()(2) = value
        End Set
    End Property

    Sub FillOutPartID(ByRef HeadNum As Short, ByRef PartID As String)
        ' HeadNum is used as a row index, and that row's part ID and comments are copied into
        ' every later row.
        Dim ctrlhd As DataRow = HdSerNumber.Table.Rows(HeadNum)
        For cursubHead As Short = CShort(HeadNum + 1) To CShort(HdSerNumber.Table.Rows.Count - 1)
            Dim subhd As DataRow = HdSerNumber.Table.Rows(cursubHead)
            subhd(1) = ctrlhd(1)
            subhd(2) = ctrlhd(2)
        Next
        ' Both events are raised after the copy, Initiate then Terminate; PartID is only handed to
        ' the handlers.
        RaiseEvent FillOutPartIDInitiate(HeadNum, PartID)
        RaiseEvent FillOutPartIDTerminate(HeadNum, PartID)
    End Sub

    Sub RedimDesignators()
        Try
            Dim tmpvect As clsXarrayShell = OptParams.hdSelect
            Dim newComments As String = StripIllegalChars(SysParams.Comments)
            Dim newPart As String = StripIllegalChars(SysParams.PartID)

            '================================ Clear the Table so we can start Adding Rows   '1/29/16
            Dim tmpcurHd As Short = Quasi.CurrentHead

            ' The rebuild starts from an empty table, so part IDs and comments already held in
            ' rows are discarded.
            HdSerNumber.Table.Rows.Clear()

            If TConfig.Feat.SinglePartID Then
                HdSerNumber.Table.Rows.Add(New Object() {tmpvect(0, 2), newPart, newComments})           '1/29/16
            Else
                Dim heads2test As Short

                ' Resize
                For Hd As Short = 0 To SysParams.NumberOfHeads - 1
                    If tmpvect(Hd, 1) Then

                        ' A label already present as a key gets "-" and the 1-based head number
                        ' appended, which keeps the primary key unique.
                        If HdSerNumber.Table.Rows.Contains(tmpvect(Hd, 2)) Then
                            HdSerNumber.Table.Rows.Add(New Object() {tmpvect(Hd, 2) & "-" & (Hd + 1).ToString})      '1/29/16
                        Else
                            HdSerNumber.Table.Rows.Add(New Object() {tmpvect(Hd, 2)})                                '1/29/16
                        End If

                        ' heads2test counts the rows added so far and serves as the row index.
                        ' Only the current head's row takes the system part ID and comments; the
                        ' others start blank.
                        If Hd = tmpcurHd Then
                            HdSerNumber(heads2test, 1) = newPart
                            HdSerNumber(heads2test, 2) = newComments
                        Else
                            HdSerNumber(heads2test, 1) = ""
                            HdSerNumber(heads2test, 2) = ""
                        End If

                        heads2test += CShort(1)
                    End If
                Next
            End If

            OptParams.RedimFailures()
            tmpvect = Nothing
            Exit Sub

        Catch ex As Exception
            ExceptionHandler("RedimDesignators", ex, ErrModID)
        End Try
    End Sub

    Public Function ValidateString(ByVal PartID As String, ByVal ValidateStr As String) As Boolean
        Dim i As Integer
        i = ValidateStr.IndexOf("?"c)
        ' Everything from the first "?" on is ignored, but only when the part ID is longer than
        ' that position. Pattern "AB#?" with "ABXYZ" compares "ABX" to "AB#" and passes, while
        ' pattern "AB?" with "AB" is not cut and fails on length.
        If i >= 0 And Len(PartID) > i Then
            PartID = PartID.Substring(0, i)
            ValidateStr = ValidateStr.Substring(0, i)
        End If

        If Len(PartID) <> Len(ValidateStr) Then
            ValidateString = False
            Exit Function
        End If

        For i = 0 To UBound(PartID.ToCharArray)
            ' "#" matches any character, and every other pattern character must match exactly.
            If ValidateStr.Chars(i) <> "#"c And PartID.Chars(i) <> ValidateStr.Chars(i) Then
                ValidateString = False
                Exit Function
            End If
        Next
        Return True

    End Function

    Public Function ValidatePartID(ByVal PartID As String, ByVal ValidateStr As String, _
                                   Optional ByRef msg As String = "") As Boolean
        Dim i As Short
        Dim setupName As String = ""
        Dim failed As Boolean

        ' Handlers can set failed or rewrite msg by reference; a changed PartID only alters this
        ' call's copy, which the checks below then use.
        RaiseEvent ValidatePartIDInitiate(PartID, failed, msg)
        If failed Then
            ValidatePartID = False
        ElseIf ValidateStr = "" Then
            ValidatePartID = True        ' No Validation
        Else
            ValidatePartID = False    ' Assume that validate failed
            ' msg is preset to the failure text and cleared only on a match.
            msg = "Failed Part ID Verify (" & PartID & " <> " & OptParams.PartIDVerifyString & ")"
            ValidatePartID = ValidateString(PartID, ValidateStr)
            If ValidatePartID Then msg = ""
        End If

        RaiseEvent ValidatePartIDTerminate(PartID, failed, msg)
        ' A Terminate handler can still force a failure after the pattern check passed.
        If failed Then ValidatePartID = False

        ' On failure with auto-load on, the first SelectSetup grid entry whose verification string
        ' matches is opened as the setup.
        If OptParams.EnabAutoLoadSetup And (Not ValidatePartID) Then
            ' Find the first setup that has been selected that matches part ID
            For i = 0 To CShort(BarCodeParams.BarCodeGrid.Count - 1)
                If BarCodeParams.BarCodeGrid.Item(i).SelectSetup Then
                    If DesigParams.ValidateString(PartID, BarCodeParams.BarCodeGrid.Item(i).VerificationString) Then
                        setupName = BarCodeParams.BarCodeGrid.Item(i).SetupName
                        Exit For
                    End If
                End If
            Next i
            If setupName <> "" Then
                Quasi.OpenSetupFile(setupName)              ' Open Setup
            End If
        End If

        'Modify Calibration if mode is set to select
        If OptParams.HdSelByPartID Then
            ' This runs whether or not validation passed, and the first matching SelectHeads entry
            ' sets the head enables.
            For i = 0 To CShort(BarCodeParams.BarCodeGrid.Count - 1)
                If BarCodeParams.BarCodeGrid.Item(i).SelectHeads Then
                    If DesigParams.ValidateString(PartID, BarCodeParams.BarCodeGrid.Item(i).VerificationString) Then
                        GetHeadListFromString(BarCodeParams.BarCodeGrid.Item(i).Heads)
                        Exit For
                    End If

                End If
            Next i
        End If

    End Function

    Public Sub GetHeadListFromString(ByVal HeadListStr As String)
        Dim HdAct() As Boolean = Nothing
        ' Add to HD_sel configuration
        BarCodeParams.GetBarCodeHeadArrFromStr(HdAct, HeadListStr)
        For Hd As Short = 0 To OptParams.hdSelect.Upperbound(1)
            OptParams.hdSelect(Hd, Options.HDSelEnum.hdenablenew) = HdAct(Hd)
        Next Hd
    End Sub

    Public Function ValidateAllPartIDs(ByRef RetMsg As String) As Boolean
        Dim msg As String
        ValidateAllPartIDs = True
        RetMsg = ""
        For Hd As Integer = 0 To HdSerNumber.Table.Rows.Count - 1
            msg = ""
            ' And does not short-circuit, so every row is validated, with its setup and
            ' head-selection side effects, even after an earlier failure.
            ValidateAllPartIDs = ValidateAllPartIDs And ValidatePartID(CStr(HdSerNumber.Table.Rows(Hd)(1)), OptParams.PartIDVerifyString, msg)
            ' Every row adds a line, empty when it passed, so lines follow row order.
            RetMsg += msg & vbCr
        Next Hd
        If Not ValidateAllPartIDs Then
            gUserMsgBox("PartID Verify Failed" & vbCr & RetMsg, MsgBoxStyle.Information, "Quasi 97", 0)
        End If

    End Function

    Public Sub ClearPartIDs()
        For Hd As Integer = 0 To HdSerNumber.Table.Rows.Count - 1
            ' Only the part ID column is blanked, and labels and comments stay.
            HdSerNumber.Table.Rows(Hd).Item(1) = ""
        Next Hd
    End Sub

    <ComVisible(False)>
    Public Shared Function StripIllegalChars(ByVal newpartid As String) As String
        ' A value of "A,B" followed by CR LF becomes "AB".
        Dim chars() As Char = {","c, ControlChars.Cr, ControlChars.Lf}
        For i As Integer = 0 To UBound(chars)
            newpartid = newpartid.Replace(chars(i), "")
        Next
        Return newpartid
    End Function
    Public Event ValidatePartIDInitiate(ByRef PartID As String, ByRef Failed As Boolean, ByRef msg As String)
    Public Event ValidatePartIDTerminate(ByRef PartID As String, ByRef Failed As Boolean, ByRef msg As String)
    Public Event FillOutPartIDInitiate(ByRef HeadNum As Short, ByRef PartID As String)
    Public Event FillOutPartIDTerminate(ByRef HeadNum As Short, ByRef PartID As String)
    Public Event DesignatorsChanged()
    Public Event PartIDPickedUp()

End Class
