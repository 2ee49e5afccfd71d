''' <summary>
''' A user control that shows one 16-bit register as a grid of bits and hands all hardware access to
''' its host through events. LoadAddrTable fills the address list from a database file and remembers
''' the bit table's name. Each address selection then runs LoadBitTable to fetch bit names and fill
''' the grid. Clicking a Write cell packs the column into a word and raises SetRegister, while the
''' refresh button reads the live register and its image back. A second database, opened by
''' EnableSetups, stores named setups per board identifier: the list of single-operation controls
''' and the batch tabs, saved and reloaded whenever the setup combo changes. LoadAddrTable must run
''' before LoadBitTable, and EnableSetups before any setup store, restore or remove.
''' </summary>
Public Class RegisterCTRLMenu

    ''' <summary>
    ''' One row of the address table: AddrKey links to rows of the bit table, Addr is parsed from
    ''' hex text, and the access flags are the negation of the NoRead and NoWrite columns.
    ''' </summary>
    Private Class AddrType
        Public Property AddrKey As Integer
        Public Property Addr As UInt16
        Public Property Description As String
        Public Property WriteAccess As Boolean
        Public Property ReadAccess As Boolean
    End Class

    Private mSetupDepository As String
    ''' <summary>
    ''' Filters every setup query; Nothing is sent to the database as an empty string.
    ''' </summary>
    Private BoardIdentifier As String
    ''' <summary>
    ''' Name of the setup currently shown; while it is empty, cmbSetup_SelectedIndexChanged skips
    ''' StoreParameters, so nothing is saved under an empty name.
    ''' </summary>
    Private SetupName As String = ""

    ''' <summary>
    ''' The host answers these; the signatures use signed Int16, and the Friend wrappers below
    ''' reinterpret the bits to and from UInt16.
    ''' </summary>
    Public Event GetRegister(addr As Int16, ByRef retVal As Int16)
    Public Event SetRegister(addr As Int16, ByRef setVal As Int16)
    Public Event GetImage(addr As Int16, ByRef retval As Int16)
    Public Event SetRegBuf(addr As Int16, ByRef BufAr() As Int16)
    Public Event GetRegBuf(addr As Int16, ByRef BufAr() As Int16)

    ''' <summary>
    ''' BitConverter reinterprets the raw bit pattern instead of converting the number, so values
    ''' above 32767 cannot overflow: address &amp;HF000 travels as -4096, and a returned -1 comes
    ''' back as &amp;HFFFF.
    ''' </summary>
    Friend Sub GetRegister_(addr As UInt16, ByRef retVal As UInt16)

        Dim retS As Int16
        RaiseEvent GetRegister(BitConverter.ToInt16(BitConverter.GetBytes(addr), 0), retS)
        retVal = BitConverter.ToUInt16(BitConverter.GetBytes(retS), 0)

    End Sub

    ''' <summary>
    ''' The value goes to the handler through the local copy setS, so any change the handler makes
    ''' is not copied back into setVal despite ByRef.
    ''' </summary>
    Friend Sub SetRegister_(addr As UInt16, ByRef setVal As UInt16)

        Dim setS As Int16 = BitConverter.ToInt16(BitConverter.GetBytes(setVal), 0)
        RaiseEvent SetRegister(BitConverter.ToInt16(BitConverter.GetBytes(addr), 0), setS)

    End Sub

    ''' <summary>
    ''' Same bit reinterpretation as GetRegister_ but for the image; refresh puts the image in the
    ''' Write column and the live register in the Read column.
    ''' </summary>
    Friend Sub GetImage_(addr As UInt16, ByRef retval As UInt16)

        Dim retS As Int16
        RaiseEvent GetImage(BitConverter.ToInt16(BitConverter.GetBytes(addr), 0), retS)
        retval = BitConverter.ToUInt16(BitConverter.GetBytes(retS), 0)

    End Sub

    ''' <summary>
    ''' Builds a signed copy of the same length, element by element, and raises the event with the
    ''' copy; handler edits to BufTmp do not reach BufAr.
    ''' </summary>
    Friend Sub SetRegBuf_(addr As UInt16, ByRef BufAr() As UInt16)

        Dim BufTmp(UBound(BufAr)) As Int16
        For ii = 0 To UBound(BufTmp)
            BufTmp(ii) = BitConverter.ToInt16(BitConverter.GetBytes(BufAr(ii)), 0)
        Next
        RaiseEvent SetRegBuf(BitConverter.ToInt16(BitConverter.GetBytes(addr), 0), BufTmp)

    End Sub

    ' casting VB limit !!!please read the code below!!!
    ' ony 8, 16, 32 bits are permitted in ushort operations but not 64 bits
    ' else will start a conversion secquence ushort -> sint64 -> double but the casting of 64 double result to a ushort array
    ' will fails without exception for a data type overflow \!\
    Friend Sub GetRegBuf_(addr As UInt16, ByRef BufAr() As UInt16)

        ' The handler fills a signed buffer sized to the caller's array, then each element is
        ' reinterpreted into BufAr; the loop bound is read from BufTmp after the event returns.
        Dim BufTmp(UBound(BufAr)) As Int16
        RaiseEvent GetRegBuf(BitConverter.ToInt16(BitConverter.GetBytes(addr), 0), BufTmp)
        For ii = 0 To UBound(BufTmp)
            BufAr(ii) = BitConverter.ToUInt16(BitConverter.GetBytes(BufTmp(ii)), 0)
        Next

    End Sub

    ''' <summary>
    ''' Nothing until LoadAddrTable gets a non-empty file name; it is reopened and closed again by
    ''' every LoadBitTable call.
    ''' </summary>
    Private DBPtr As OleDb.OleDbConnection
    ''' <summary>
    ''' An empty dbName returns before anything changes. Rows come back sorted by Addr and are added
    ''' to the combo and to KnownAddresses in the same order, so a combo index is also a list index,
    ''' which every handler that reads KnownAddresses relies on.
    ''' </summary>
    Public Sub LoadAddrTable(dbName As String, AddrTable As String, bt As String, Optional WHEREClause As String = "")

        Dim dbsb As New OleDb.OleDbConnectionStringBuilder
        Dim cmdAddr As New OleDb.OleDbCommand

        If dbName = "" Then
            Return
        End If
        DBPtr = New OleDb.OleDbConnection

        dbsb.Provider = "Microsoft.Jet.OLEDB.4.0"
        dbsb.DataSource = dbName
        DBPtr.ConnectionString = dbsb.ConnectionString
        ' Stored for LoadBitTable, which builds its query from this name.
        BitTableName = bt

        Try

            DBPtr.Open()
            cmdAddr = New OleDb.OleDbCommand("SELECT * FROM " & AddrTable & If(WHEREClause = "", "", " WHERE " & WHEREClause) & " ORDER BY Addr")
            cmdAddr.Connection = DBPtr
            Dim ab As OleDb.OleDbCommand = cmdAddr

            ' Both lists are cleared together to keep their indexes aligned.
            cmbAddrSelection.Items.Clear()
            KnownAddresses.Clear()

            Dim ar As OleDb.OleDbDataReader
            ar = ab.ExecuteReader
            Dim nw As AddrType
            While ar.Read
                nw = New AddrType
                ' Addr is hex text, so "1A" becomes 26; a parse error jumps to the Catch, and the
                ' rows read before it stay loaded.
                nw.Addr = UInt16.Parse(ar("Addr"), System.Globalization.NumberStyles.HexNumber)
                nw.AddrKey = ar("AddrKey")
                nw.Description = ar("AddrDescription")
                nw.ReadAccess = Not CBool(ar("NoRead"))
                nw.WriteAccess = Not CBool(ar("NoWrite"))
                KnownAddresses.Add(nw)
                ' Hex prints without leading zeros, so address 26 shows as "1A" followed by its
                ' description.
                cmbAddrSelection.Items.Add(Hex(nw.Addr) & " " & nw.Description)
            End While

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' The Finally closes the connection on both success and error, so LoadBitTable can
            ' open it again.
            If DBPtr.State <> ConnectionState.Closed Then
                DBPtr.Close()
            End If
        End Try
        ' Selects the first entry only when nothing is selected yet; setting SelectedIndex raises
        ' SelectedIndexChanged, which loads the bit grid.
        If cmbAddrSelection.SelectedIndex < 0 And KnownAddresses.Count > 0 Then cmbAddrSelection.SelectedIndex = 0

    End Sub


    ''' <summary>
    ''' Sixteen rows built in the constructor, where the row index equals the bit number; every bit
    ''' loop here indexes rows that way.
    ''' </summary>
    Private BitTable As New DataTable
    Private BitTableName As String
    Private KnownAddresses As New List(Of AddrType)
    ''' <summary>
    ''' Does nothing until LoadAddrTable has created DBPtr. The names are blanked first, so bits
    ''' with no record in the database show empty, and so does the whole grid when no valid address
    ''' is selected.
    ''' </summary>
    Public Sub LoadBitTable()

        If DBPtr Is Nothing Then
            Return
        End If

        grdBits.SuspendLayout()
        Dim i As Integer
        Dim row As DataRow
        For Each row In BitTable.Rows
            row("BitName") = ""
            row("Description") = ""
        Next

        i = cmbAddrSelection.SelectedIndex
        Dim ad As AddrType = Nothing
        If i >= 0 AndAlso i < KnownAddresses.Count Then ad = KnownAddresses.Item(i)

        If ad Is Nothing Then Return

        Try

            DBPtr.Open()

            Dim cmdAddr As OleDb.OleDbCommand
            Dim ar As OleDb.OleDbDataReader
            ' Pulls only the bit records of the selected address, via its AddrKey.
            cmdAddr = New OleDb.OleDbCommand("SELECT * FROM " & BitTableName & " WHERE AddrKey=" & ad.AddrKey & " ORDER BY BitNum")
            cmdAddr.Connection = DBPtr
            Dim ab As OleDb.OleDbCommand = cmdAddr

            ar = ab.ExecuteReader

            Dim BitN As Integer
            While ar.Read
                BitN = ar("BitNum")
                ' Bit numbers outside 0 to 15 are skipped because the table has only 16 rows.
                If (BitN >= 0 And BitN <= 15) Then
                    BitTable.Rows.Item(BitN).Item("BitName") = ar("BitName")
                    BitTable.Rows.Item(BitN).Item("Description") = ar("Description")
                End If

            End While

            Dim caddr As UInt16
            ' Both check columns start from the image, not the live register; an image of &H0005
            ' sets rows 0 and 2 true.
            GetImage_(ad.Addr, caddr)
            For ii = 0 To 15
                BitTable.Rows.Item(ii).Item("Write") = Not ((caddr And (1 << ii)) = 0)
                BitTable.Rows.Item(ii).Item("Read") = Not ((caddr And (1 << ii)) = 0)
            Next

            grdBits.DataSource = BitTable

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If DBPtr.State <> ConnectionState.Closed Then
                DBPtr.Close()
            End If
            grdBits.ResumeLayout()
            grdBits.Refresh()
        End Try

    End Sub

    Private Sub chkAutoSetReg_CheckedChanged(sender As Object, e As EventArgs)

        ' The explicit write button is enabled only while automatic setting is off.
        btnExplicitWrite.Enabled = Not (chkAutoSetReg.Checked)

    End Sub

    Private Sub RegisterCtrlMenu_Load(sender As Object, e As EventArgs)


    End Sub

    ''' <summary>
    ''' Every page holds exactly one batch control, docked to fill it; RemoveBurstPage,
    ''' StoreParameters and RestoreParameters all reach it as Controls(0). The count is read after
    ''' the Add, so i - 1 is the new page.
    ''' </summary>
    Private Function AddBurstPage(nm As String) As TabPage

        Dim n As New clsBatchOper(Me)
        BatchGroup.TabPages.Add(nm)
        Dim i = BatchGroup.TabPages.Count
        n.Dock = DockStyle.Fill
        BatchGroup.TabPages.Item(BatchGroup.TabPages.Count - 1).Controls.Add(n)
        Return BatchGroup.TabPages.Item(i - 1)

    End Function


    Private Sub AddToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddToolStripMenuItem.Click
        Dim nn As String
        nn = InputBox("Enter the name for the tab", , "BatchWr2")
        If nn = "" Then Exit Sub
        AddBurstPage(nn)
    End Sub

    ''' <summary>
    ''' With no argument the selected tab is removed; its control at index 0 is detached and
    ''' disposed before the page itself goes.
    ''' </summary>
    Private Sub RemoveBurstPage(Optional ByVal tb As TabPage = Nothing)
        If tb Is Nothing Then
            tb = BatchGroup.SelectedTab
        End If
        If tb Is Nothing Then Return
        Dim ctl As Control = tb.Controls(0)
        tb.Controls.RemoveAt(0)
        ctl.Dispose()
        BatchGroup.TabPages.Remove(tb)
    End Sub

    Private Sub RemoveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveToolStripMenuItem.Click
        RemoveBurstPage()
    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

    End Sub

    Private Sub cmbAddrSelection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAddrSelection.SelectedIndexChanged

        ' Loads the grid first, then shows or hides the check columns from the address's access
        ' flags.
        LoadBitTable()
        If cmbAddrSelection.SelectedIndex < 0 Then Return
        Dim ad As AddrType = KnownAddresses.Item(cmbAddrSelection.SelectedIndex)
        grdBits.Columns("Read").Visible = ad.ReadAccess
        grdBits.Columns("Write").Visible = ad.WriteAccess

    End Sub

    Private Sub btnExplicitWrite_Click(sender As Object, e As EventArgs) Handles btnExplicitWrite.Click

        SetRegFromBitTable()

    End Sub

    ''' <summary>
    ''' Packs the Write column into a word, row ii adding 1 &lt;&lt; ii; with rows 0 and 3 checked
    ''' the value is 1 + 8 = 9. A DBNull cell counts as 0, and each bit is added once, so the sum
    ''' equals a bitwise OR.
    ''' </summary>
    Sub SetRegFromBitTable()

        Dim caddr As UInt16 = 0
        For ii = 0 To BitTable.Rows.Count - 1
            If Not (IsDBNull(BitTable.Rows.Item(ii).Item("Write"))) Then
                If BitTable.Rows.Item(ii).Item("Write") Then
                    caddr = caddr + (1 << ii)
                End If
            End If
        Next
        SetRegister_(KnownAddresses.Item(cmbAddrSelection.SelectedIndex).Addr, caddr)
        grdBits.Refresh()

    End Sub

    Private Sub cmdRefresh_Click(sender As Object, e As EventArgs) Handles cmdRefresh.Click

        ' The same variable is reused: it first holds the live register for the Read column, then
        ' the image for the Write column.
        Dim caddr As UInt16 = 0
        Dim ad As AddrType = KnownAddresses.Item(cmbAddrSelection.SelectedIndex)
        GetRegister_(ad.Addr, caddr)

        For ii = 0 To BitTable.Rows.Count - 1
            BitTable.Rows.Item(ii).Item("Read") = Not ((caddr And (1 << ii)) = 0)
        Next
        GetImage_(ad.Addr, caddr)

        For ii = 0 To BitTable.Rows.Count - 1
            BitTable.Rows.Item(ii).Item("Write") = Not ((caddr And (1 << ii)) = 0)
        Next
        grdBits.Refresh()

    End Sub

    Private Sub grdBits_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdBits.CellClick


    End Sub

    Private Sub grdBits_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdBits.CellContentClick

        ' A checkbox change is still pending in the cell editor when this event fires; committing
        ' it first lets SetRegFromBitTable read the new value from BitTable.
        grdBits.CommitEdit(DataGridViewDataErrorContexts.Commit)
        SetRegFromBitTable()

    End Sub


    ''' <summary>
    ''' Nothing until EnableSetups gets a path; RestoreParameters, RemoveRecords and StoreParameters
    ''' all exit early while it is Nothing.
    ''' </summary>
    Private dbSetups As OleDb.OleDbConnection
    Public Sub EnableSetups(ByVal setupDepository As String, Optional ByVal BoardID As String = "")

        Dim dbsb As New OleDb.OleDbConnectionStringBuilder
        Dim cmdSetups As OleDb.OleDbCommand
        Dim ar As OleDb.OleDbDataReader
        Dim dt As New DataTable

        If setupDepository = "" Then
            Return
        End If
        mSetupDepository = setupDepository
        BoardIdentifier = BoardID
        dbsb.Provider = "Microsoft.Jet.OLEDB.4.0"
        dbsb.DataSource = setupDepository
        dbSetups = New OleDb.OleDbConnection(dbsb.ConnectionString)

        ' Lists one name per stored setup by taking only its SortIndex 0 record; the ? placeholder
        ' is bound by position.
        cmdSetups = New OleDb.OleDbCommand("SELECT * FROM SingleOp WHERE BoardIdentifier=? AND SortIndex=0")
        cmdSetups.Parameters.AddWithValue("?", If(BoardIdentifier, ""))
        cmdSetups.Connection = dbSetups
        Dim ba As OleDb.OleDbCommand = cmdSetups
        cmbSetup.Items.Clear()

        Try

            dbSetups.Open()
            ar = ba.ExecuteReader
            If Not (ar Is Nothing) Then
                While ar.Read
                    cmbSetup.Items.Add(ar("SetupName"))
                End While
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If dbSetups.State <> ConnectionState.Closed Then
                dbSetups.Close()
            End If

            ' The combo always ends up holding at least "Default" with index 0 selected, which
            ' raises SelectedIndexChanged and restores that setup.
            If cmbSetup.Items.Count = 0 Then cmbSetup.Items.Add("Default")
            If cmbSetup.Items.Count > 0 Then cmbSetup.SelectedIndex = 0

            cmdRemoveSetup.Enabled = (cmbSetup.Items.Count > 1)

        End Try

    End Sub

    ''' <summary>
    ''' Single-operation controls are rebuilt by asking a new control for each record index until it
    ''' returns False. The last control, which found no record, is then deleted, but only if others
    ''' exist, so one blank control remains. With two stored records, indexes 0 to 2 are tried,
    ''' three controls are made and the third is deleted.
    ''' </summary>
    Public Sub RestoreParameters()

        If dbSetups Is Nothing Then Exit Sub

        Dim recordNr As Integer
        Dim cmdBuf As New OleDb.OleDbCommand
        Dim swCtrl As clsSingleWriteCtrls
        Dim res As String
        Dim swCtrlTmp As clsBatchOper

        Try
            dbSetups.Open()
            cmdBuf.Connection = dbSetups

            For Each swCtrl In ColSWrite
                swCtrl.Dispose()
            Next
            ColSWrite.Clear()

            recordNr = -1
            Do
                recordNr = recordNr + 1
                swCtrl = AddSingleOp()
            Loop While swCtrl.RestoreParameters(cmdBuf, BoardIdentifier, SetupName, recordNr)
            If ColSWrite.Count > 1 Then DeleteSingleOp(swCtrl)

            ' Batch tabs are rebuilt the same way: pages are added until one restores an empty
            ' name, and that last empty page is then removed. The page text is replaced by the
            ' restored name.
            While BatchGroup.TabPages.Count > 0
                BatchGroup.TabPages.Item(0).Controls(0).Dispose()
                BatchGroup.TabPages.RemoveAt(0)
            End While
            recordNr = -1
            Dim tPage As TabPage
            Do
                recordNr = recordNr + 1
                tPage = AddBurstPage(recordNr)
                swCtrlTmp = tPage.Controls(0)
                res = swCtrlTmp.RestoreParameters(cmdBuf, BoardIdentifier, SetupName, recordNr)
                tPage.Text = res
            Loop While res <> ""
            RemoveBurstPage(tPage)

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally

            If dbSetups.State <> ConnectionState.Closed Then
                dbSetups.Close()
            End If

        End Try


    End Sub

    Public Sub RemoveRecords()

        If dbSetups Is Nothing Then Exit Sub

        Dim cmdBuf As New OleDb.OleDbCommand

        ' A lone setup is never deleted, so the combo is never left empty.
        If cmbSetup.Items.Count = 1 Then Exit Sub

        Try

            cmdBuf.Connection = dbSetups
            dbSetups.Open()

            cmdBuf.CommandText = "DELETE * FROM SingleOp WHERE BoardIdentifier=? AND SetupName=?"
            cmdBuf.Parameters.AddWithValue("?", If(BoardIdentifier, ""))
            cmdBuf.Parameters.AddWithValue("?", If(SetupName, ""))
            cmdBuf.ExecuteNonQuery()
            cmdBuf.Parameters.Clear()

            ' The batch records are removed with the same command object, after its SingleOp
            ' parameters have been cleared.
            clsBatchOper.RemoveRecords(cmdBuf, BoardIdentifier, SetupName)
            cmbSetup.Items.Remove(SetupName)

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If dbSetups.State <> ConnectionState.Closed Then
                dbSetups.Close()
            End If
            cmdRemoveSetup.Enabled = (cmbSetup.Items.Count > 1)
            ' SetupName is cleared before index 0 is selected, so the resulting
            ' SelectedIndexChanged does not store the deleted setup again.
            SetupName = ""
            cmbSetup.SelectedIndex = 0
        End Try

    End Sub

    ''' <summary>
    ''' Saving is a full rewrite: all records of this board and setup are deleted, then each control
    ''' stores itself with its list position, and each page with its tab index and tab text. That
    ''' position is the record number RestoreParameters reads back in order.
    ''' </summary>
    Public Sub StoreParameters()

        If dbSetups Is Nothing Then Exit Sub

        Dim idx As Integer
        Dim swCtrlTmp As clsBatchOper
        Dim pgIndx As Integer
        Dim cmdBuf As New OleDb.OleDbCommand

        Try
            dbSetups.Open()
            cmdBuf.CommandText = "DELETE * FROM SingleOp WHERE BoardIdentifier=? AND SetupName=?"
            cmdBuf.Parameters.AddWithValue("?", If(BoardIdentifier, ""))
            cmdBuf.Parameters.AddWithValue("?", If(SetupName, ""))
            cmdBuf.Connection = dbSetups
            cmdBuf.ExecuteNonQuery()
            cmdBuf.Parameters.Clear()

            For idx = 0 To ColSWrite.Count - 1

                ColSWrite.Item(idx).StoreParameters(cmdBuf, BoardIdentifier, SetupName, idx)

            Next

            clsBatchOper.RemoveRecords(cmdBuf, BoardIdentifier, SetupName)
            cmdBuf.Connection = dbSetups

            For pgIndx = 0 To BatchGroup.TabPages.Count - 1

                swCtrlTmp = BatchGroup.TabPages.Item(pgIndx).Controls.Item(0)
                swCtrlTmp.StoreParameters(cmdBuf, BoardIdentifier, SetupName, pgIndx, BatchGroup.TabPages.Item(pgIndx).Text)

            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally

            If dbSetups.State <> ConnectionState.Closed Then
                dbSetups.Close()
            End If

        End Try


    End Sub

    Private Sub cmbSetup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSetup.SelectedIndexChanged

        ' Saves the outgoing setup while SetupName still holds its name, then switches the name
        ' and loads the incoming setup.
        If SetupName <> "" Then StoreParameters()
        SetupName = cmbSetup.SelectedItem
        RestoreParameters()
        cmdRemoveSetup.Enabled = (cmbSetup.Items.Count > 1)

    End Sub

    Private Sub cmdSetup_Click(sender As Object, e As EventArgs) Handles cmdSetup.Click

        ' The name defaults to the current date and time; selecting the new item fires
        ' SelectedIndexChanged, which stores the previous setup and restores the new one.
        Dim nsetup As String = Now.ToString
        nsetup = InputBox("Please enter the name for this setup", "TorlaZa", nsetup)
        cmbSetup.Items.Add(nsetup)
        cmbSetup.SelectedItem = nsetup
        cmdRemoveSetup.Enabled = (cmbSetup.Items.Count > 1)

    End Sub

    Private Sub cmdRemoveSetup_Click(sender As Object, e As EventArgs) Handles cmdRemoveSetup.Click

        If cmbSetup.Items.Count > 1 Then
            RemoveRecords()
            cmdRemoveSetup.Enabled = (cmbSetup.Items.Count > 1)
        End If

    End Sub

    Private Sub cmbSetup_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbSetup.SelectedValueChanged

        ' Acts only when no item is selected; ordinary switching goes through
        ' SelectedIndexChanged.
        If cmbSetup.SelectedIndex > -1 Then Exit Sub
        SetupName = cmbSetup.SelectedValue
        StoreParameters()

    End Sub

    ''' <summary>
    ''' List order gives each control's record index in StoreParameters.
    ''' </summary>
    Public ColSWrite As New List(Of clsSingleWriteCtrls)
    Sub DeleteSingleOp(objSWrite As clsSingleWriteCtrls)

        ColSWrite.Remove(objSWrite)
        objSWrite.Dispose()

    End Sub

    ''' <summary>
    ''' The new control is built either from this menu or from an existing control passed in, and is
    ''' always appended to ColSWrite.
    ''' </summary>
    Public Function AddSingleOp(Optional objSWrite As clsSingleWriteCtrls = Nothing) As clsSingleWriteCtrls

        Dim swCtrl As clsSingleWriteCtrls
        If objSWrite Is Nothing Then
            swCtrl = New clsSingleWriteCtrls(Me)
        Else
            swCtrl = New clsSingleWriteCtrls(objSWrite)
        End If
        ColSWrite.Add(swCtrl)

        Return swCtrl

    End Function

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Rows.Add(ii) fills the first column, BitNum, so the 16 rows carry bit numbers 0 to 15 in
        ' row order.
        BitTable.Columns.Clear()
        BitTable.Columns.Add("BitNum", GetType(Int16))
        BitTable.Columns.Add("Write", GetType(Boolean))
        BitTable.Columns.Add("Read", GetType(Boolean))
        BitTable.Columns.Add("BitName", GetType(String))
        BitTable.Columns.Add("Description", GetType(String))
        BitTable.Rows.Clear()

        For ii = 0 To 15

            BitTable.Rows.Add(ii)

        Next


        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
