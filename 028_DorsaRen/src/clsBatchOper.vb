' Reads and writes a run of consecutive 16-bit register words through a RegisterCTRLMenu and shows
' them as space-separated hex. It also saves and reloads its settings in a database. A read sizes
' RBufAr from the requested bit count, passes it with the hex address to m_rCtrl, displays the
' words and raises ReparseValues with a BitArray built from them. A write first turns the hex text
' into WBufAr through ParseAndValidate and sends it only when both the address and every word
' parse. Store, restore and remove work on BurstOp rows keyed by setup name, board identifier and
' sort index, then raise events that carry the BurstOpID that related BurstParser rows use.
Imports System.Text

Public Class clsBatchOper
    Dim m_rCtrl As RegisterCTRLMenu
    ''' <summary>
    ''' Holds one word per space-separated token of txtWriteVal. It is rebuilt on each
    ''' ParseAndValidate call, so after a failure it is only partly filled.
    ''' </summary>
    Dim WBufAr() As UInt16
    Dim RBufAr() As UInt16
    ''' <summary>
    ''' Set by ParseAndValidate. btnWrite_Click checks it so that a bad hex token stops the write.
    ''' </summary>
    Private ParsingFailed As Boolean
    ''' <summary>
    ''' Listeners get the bits that were read plus the requested bit count, since the word buffer
    ''' can hold more bits than were asked for.
    ''' </summary>
    Public Event ReparseValues(ByRef BufAr As BitArray, ByVal TotBits As Integer)
    Public Event StoreParametersEvent(ByVal dbCom As IDbCommand, ByVal opID As Integer)
    Public Event RestoreParametersEvent(ByVal dbCom As IDbCommand, ByVal opID As Integer)
    Public Event RemoveBOpEvent(ByVal dbCom As IDbCommand, ByVal opID As Integer)
    Private Sub AddToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddToolStripMenuItem.Click
        Dim ilbl As String
        ilbl = "P1"
        AddParser()
    End Sub
    Private Sub AddParser()
        ' The new parser gets tblBatchOp and this control, and no reference to it is kept here.
        ' RestoreParameters calls this once per stored BurstParser row.
        Dim bp As New clsBatchParser(tblBatchOp, Me)
    End Sub
    Private Sub btnWrite_Click(sender As Object, e As EventArgs) Handles btnWrite.Click
        Dim tmpInt As UInt16
        Dim enUsCulture As System.Globalization.CultureInfo
        enUsCulture = New System.Globalization.CultureInfo("en-US")
        ' Runs before the address check, so a bad value token is highlighted even when the address
        ' is also bad.
        ParseAndValidate()
        ' The address is hex text, so "1A" gives 26.
        If Not (UInt16.TryParse(txtAddr.Text, System.Globalization.NumberStyles.HexNumber, enUsCulture, tmpInt)) Then
            MsgBox("Could not parse the address. Please check and try again")
            Exit Sub
        End If
        If (ParsingFailed) Then
            Exit Sub
        End If
        m_rCtrl.SetRegBuf_(tmpInt, WBufAr)
    End Sub

    Private Sub btnRead_Click(sender As Object, e As EventArgs) Handles btnRead.Click
        Dim tmpInt As UInt16
        Dim enUsCulture As System.Globalization.CultureInfo
        Dim i As Integer
        Dim tb As Integer
        Dim bc As Integer
        Dim TotWordLeft As Integer
        Dim NewBufAr() As UInt16
        Dim BitAr As BitArray
        Dim tmpSB As StringBuilder
        enUsCulture = New System.Globalization.CultureInfo("en-US")
        If Not (UInt16.TryParse(txtAddr.Text, System.Globalization.NumberStyles.HexNumber, enUsCulture, tmpInt)) Then
            MsgBox("Could not parse the address. Please check and try again")
            Exit Sub
        End If
        ' Total bits is parsed as decimal, unlike the hex address. Non-numeric text counts as 0.
        If Not Integer.TryParse(txtTotalBits.Text, tb) Then
            tb = 0
        End If
        If tb = 0 Then
            MsgBox("Please set total bits to read and try again")
            Exit Sub
        End If
        ' Ceiling division into words. When checked, each word gives 16 bits, so tb=20 gives
        ' (20+15)\16=2. Otherwise each word gives 15 bits, so tb=30 gives 2 and tb=31 gives
        ' (31+14)\15=3.
        If (chkD15.Checked = True) Then
            bc = (tb + 15) \ 16
        Else
            bc = (tb + 14) \ 15
        End If
        ReDim RBufAr(bc - 1)
        ' RBufAr is sized before the call, and the words displayed below are whatever it holds
        ' afterwards.
        m_rCtrl.GetRegBuf_(tmpInt, RBufAr)
        tmpSB = New StringBuilder("")
        For i = 0 To UBound(RBufAr)
            ' X4 pads each word to four hex digits with a trailing space. ParseAndValidate accepts
            ' this format, so a read result can be written straight back.
            tmpSB.Append(RBufAr(i).ToString("X4") & " ")
        Next
        txtWriteVal.Text = tmpSB.ToString
        ' The second argument is True when chkD15 is unchecked, the same case that packs 15 bits
        ' per word above.
        BitAr = BitExtractor.GenerateBitArray(RBufAr, (chkD15.Checked = False))
        RaiseEvent ReparseValues(BitAr, tb)
    End Sub
    Public Sub New(ByRef Rctrl As RegisterCTRLMenu)
        InitializeComponent()
        m_rCtrl = Rctrl
    End Sub

    Private Sub txtWriteVal_LostFocus(sender As Object, e As EventArgs) Handles txtWriteVal.LostFocus
        ParseAndValidate()
    End Sub
    ''' <summary>
    ''' Splits on single spaces, so doubled spaces or empty text give an empty token that fails to
    ''' parse. ind tracks the character offset of the current token. For "12 G4 5", "12" moves ind
    ''' to 3, then "G4" fails and characters 3 to 5 are selected, which covers the token plus one
    ''' following character.
    ''' </summary>
    Public Sub ParseAndValidate()
        Dim strAr() As String
        Dim ind As Integer
        Dim curInd As Integer
        Dim enUsCulture As System.Globalization.CultureInfo
        Dim strVal As String
        enUsCulture = New System.Globalization.CultureInfo("en-US")
        strVal = txtWriteVal.Text
        strVal = strVal.Trim()
        strAr = strVal.Split(" "c)
        ReDim WBufAr(UBound(strAr))
        ind = 0
        ParsingFailed = False
        For curInd = 0 To UBound(strAr)
            If Not (UInt16.TryParse(strAr(curInd), System.Globalization.NumberStyles.HexNumber, enUsCulture, WBufAr(curInd))) Then
                txtWriteVal.Focus()
                txtWriteVal.SelectionStart = ind
                txtWriteVal.SelectionLength = 1 + Len(strAr(curInd))
                ParsingFailed = True
                Exit Sub
            End If
            ind = ind + Len(strAr(curInd)) + 1
        Next
    End Sub

    ''' <summary>
    ''' The "?" placeholders are positional, so parameters must be added in the same order they
    ''' appear in CommandText. A Nothing value is stored as "".
    ''' </summary>
    Private Shared Sub AddParameter(ByVal dbCom As IDbCommand, ByVal value As String)
        Dim prm As IDbDataParameter
        prm = dbCom.CreateParameter()
        prm.Value = If(value, "")
        dbCom.Parameters.Add(prm)
    End Sub

    ''' <summary>
    ''' Replaces rather than updates. It deletes every BurstOp row with the same setup, board and
    ''' sort index along with their BurstParser rows, then inserts a fresh row from the text boxes.
    ''' sord is built into the SQL text, while the string keys go in as parameters.
    ''' </summary>
    Public Sub StoreParameters(ByVal dbCom As IDbCommand, ByVal bid As String, ByVal sname As String, ByVal sord As Integer, _
                               ByVal nm As String)
        Dim BurstOpID As Integer
        Dim RecNum As Integer
        Dim DelRecAr As List(Of Integer)
        Dim rdr As IDataReader
        Dim DelItem As Integer
        'BoardIdentifier,SetupName,SortIndex,Label,Addr,TotalWords,HexValue
        DelRecAr = New List(Of Integer)
        dbCom.CommandText = "SELECT BurstOpID FROM BurstOp WHERE SetupName=? AND " & _
            "BoardIdentifier=?" & _
            " AND SortIndex=" & CStr(sord)
        dbCom.Parameters.Clear()
        AddParameter(dbCom, sname)
        AddParameter(dbCom, bid)
        rdr = dbCom.ExecuteReader
        Do While (rdr.Read = True)
            DelRecAr.Add(rdr.Item("BurstOpID"))
        Loop
        rdr.Close()
        ' The ID list is read to the end before any delete runs, because the reader is closed
        ' before the same command is reused.
        dbCom.Parameters.Clear()
        For Each DelItem In DelRecAr
            dbCom.CommandText = "DELETE * FROM BurstOp WHERE BurstOpID=" & CStr(DelItem)
            dbCom.ExecuteNonQuery()
            dbCom.CommandText = "DELETE * FROM BurstParser WHERE BurstOpID=?"
            AddParameter(dbCom, CStr(DelItem))
            dbCom.ExecuteNonQuery()
            dbCom.Parameters.Clear()
        Next
        dbCom.CommandText = "INSERT INTO BurstOp (SetupName,BoardIdentifier,SortIndex,Label,Addr,TotalWords,HexValue) " & _
        "VALUES (?,?," & CStr(sord) & _
        ",?,?,?,?)"
        AddParameter(dbCom, sname)
        AddParameter(dbCom, bid)
        AddParameter(dbCom, nm)
        AddParameter(dbCom, txtAddr.Text)
        ' The TotalWords column stores the total-bits text as typed.
        AddParameter(dbCom, txtTotalBits.Text)
        AddParameter(dbCom, txtWriteVal.Text)
        dbCom.ExecuteNonQuery()
        dbCom.Parameters.Clear()
        ' The new ID comes from the database. The earlier matching rows were deleted, so this
        ' query finds the row just inserted, and its ID goes to StoreParametersEvent.
        dbCom.CommandText = "SELECT BurstOpID FROM BurstOp WHERE SetupName=? AND " & _
        "BoardIdentifier=?" & _
        " AND SortIndex=" & CStr(sord)
        AddParameter(dbCom, sname)
        AddParameter(dbCom, bid)
        BurstOpID = CInt(dbCom.ExecuteScalar)
        dbCom.Parameters.Clear()
        RaiseEvent StoreParametersEvent(dbCom, BurstOpID)
    End Sub

    ''' <summary>
    ''' Returns the stored label, or "" when no row matches. In that case BurstOpID stays 0, and the
    ''' parser count and event use 0.
    ''' </summary>
    Public Function RestoreParameters(ByVal dbCom As IDbCommand, ByVal bid As String, ByVal sname As String, ByVal sord As Integer) _
        As String
        Dim rdr As IDataReader
        Dim BurstOpID As Integer
        Dim BPCount As Integer
        Dim i As Integer
        Dim RetVal As String
        RetVal = ""
        dbCom.CommandText = "SELECT * FROM BurstOp WHERE SetupName=? AND " & _
        "BoardIdentifier=?" & _
        " AND SortIndex=" & CStr(sord)
        dbCom.Parameters.Clear()
        AddParameter(dbCom, sname)
        AddParameter(dbCom, bid)
        rdr = dbCom.ExecuteReader
        If Not (rdr Is Nothing) Then
            If (rdr.Read = True) Then
                RetVal = CStr(rdr.Item("Label"))
                txtAddr.Text = CStr(rdr.Item("Addr"))
                txtTotalBits.Text = CStr(rdr.Item("TotalWords"))
                txtWriteVal.Text = CStr(rdr.Item("HexValue"))
                BurstOpID = CInt(rdr.Item("BurstOpID"))
            End If
        End If
        rdr.Close()
        dbCom.Parameters.Clear()
        'Add Parsers here
        dbCom.CommandText = "SELECT COUNT(*) FROM BurstParser WHERE BurstOpID=" & CStr(BurstOpID)
        ' Parsers are created before RestoreParametersEvent is raised, so listeners already exist
        ' when the stored BurstParser data is passed on.
        BPCount = dbCom.ExecuteScalar
        For i = 0 To BPCount - 1
            AddParser()
        Next
        RaiseEvent RestoreParametersEvent(dbCom, BurstOpID)
        Return RetVal
    End Function
    ''' <summary>
    ''' Clears every BurstOp row for a setup and board. IDs are collected first because the BurstOp
    ''' rows are deleted before their BurstParser rows.
    ''' </summary>
    Public Shared Sub RemoveRecords(ByVal dbCom As OleDb.OleDbCommand, ByVal bid As String, ByVal sName As String)
        Dim rdr As IDataReader
        Dim BOAr As List(Of Integer)
        Dim bItem As Integer
        BOAr = New List(Of Integer)
        dbCom.CommandText = "SELECT BurstOpID FROM BurstOp WHERE SetupName=? AND " & _
            "BoardIdentifier=?"
        dbCom.Parameters.Clear()
        AddParameter(dbCom, sName)
        AddParameter(dbCom, bid)
        'Remove all records from the DB
        rdr = dbCom.ExecuteReader
        Do While (rdr.Read = True)
            BOAr.Add(rdr.Item("BurstOpID"))
        Loop
        rdr.Close()
        dbCom.CommandText = "DELETE * FROM BurstOp WHERE SetupName=? AND " & _
       "BoardIdentifier=?"
        ' Reuses the setup and board parameters still on the command from the SELECT, so clearing
        ' them must wait until after this delete.
        dbCom.ExecuteNonQuery()
        dbCom.Parameters.Clear()
        For Each bItem In BOAr
            dbCom.CommandText = "DELETE * FROM BurstParser WHERE BurstOpID=" & CStr(bItem)
            dbCom.ExecuteNonQuery()
        Next
    End Sub

    Private Sub chkD15_CheckedChanged(sender As Object, e As EventArgs) Handles chkD15.CheckedChanged

    End Sub

    Private Sub txtTotalWords_TextChanged(sender As Object, e As EventArgs) Handles txtTotalBits.TextChanged

    End Sub

    Private Sub txtWriteVal_TextChanged(sender As Object, e As EventArgs) Handles txtWriteVal.TextChanged

    End Sub

End Class
