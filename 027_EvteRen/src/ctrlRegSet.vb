''' <summary>
''' A user control for viewing and changing one 16-bit device register at a time. InitControl reads
''' the register list for the device's fab number and revision from an Access database and fills the
''' combo box, plus two lists kept in step with it by index. Choosing a register fills a 16-row bit
''' grid with bit names, reads the register from Intrf, and shows each bit as read and as
''' to-be-written. Writes go through Intrf.SetRegB, either from the grid's write column or from hex
''' text. RegSetDevice and Intrf must be set before InitControl runs, and InitControl must run
''' before the other handlers can reach the database.
''' </summary>
Public Class ctrlRegSet
    ''' <summary>
    ''' Prefix passed to ExceptionHandler so that reported errors name this control.
    ''' </summary>
    Const errModID As String = "frmRegSet: "

    ''' <summary>
    ''' Bit grid source: column 0 holds the bit name, column 1 the bit to write and column 2 the bit
    ''' last read, one row per bit D0 to D15.
    ''' </summary>
    Private FECtlReg As New DataTable
    Public Event UpdateStatus(ByVal Sender As Object, ByVal e As UpdateStatusEventArgs)
    Private DBPtr As OleDb.OleDbConnection
    ''' <summary>
    ''' Holds the AddrEnum key of each register at the same index as its combo box entry, used to
    ''' look up bit rows in RegBits.
    ''' </summary>
    Private ADDRCROSSREF As New List(Of UShort)
    ''' <summary>
    ''' Holds the register offset (parsed from hex) at the same index as its combo box entry.
    ''' </summary>
    Private Addresses As New List(Of UShort)

    Public Intrf As iSerialCom
    Public RegSetDevice As clsUnknownDevice
    Public RelativeTop As Integer
    Public RelativeLeft As Integer
    ''' <summary>
    ''' When True, register offsets are used as absolute addresses; otherwise
    ''' RegSetDevice.BaseAddress is added and the list shows a "B+" prefix.
    ''' </summary>
    Public DoNotAddBaseAddr As Boolean

    <System.Runtime.InteropServices.ProgId("UpdateStatusEventArgs_NET.UpdateStatusEventArgs")> _
    Public NotInheritable Class UpdateStatusEventArgs
        Inherits EventArgs
        Public newStat As String
        Public Sub New(ByRef newStat As String)
            MyBase.New()
            Me.newStat = newStat
        End Sub
    End Class
    ''' <summary>
    ''' Builds the ACE OLE DB connection string for the database file under AppDataPath but does not
    ''' open it; each call replaces DBPtr.
    ''' </summary>
    Sub SetDBase()
        Dim DBConBuilder As New OleDb.OleDbConnectionStringBuilder
        Dim DBCom As New OleDb.OleDbCommand
        Try
            DBPtr = New OleDb.OleDbConnection
            DBConBuilder.Provider = "Microsoft.ACE.OLEDB.12.0"
            DBConBuilder.DataSource = AppDataPath & "\velvovo2010.mda"
            DBPtr.ConnectionString = DBConBuilder.ConnectionString
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "SetDBase")
        End Try
    End Sub
    Private Sub cmdRegisterSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRegisterSet.Click
        If Not (RegSetDevice Is Nothing) Then
            Try
                Dim i As Integer
                Dim cmdReg As UInt16
                Dim cmdVal As UInt16 = 0I
                If DoNotAddBaseAddr = True Then
                    cmdReg = Addresses(cmbRegisterSelect.SelectedIndex)
                Else
                    ' For example, base &H100 plus offset &H12 gives address &H112.
                    cmdReg = RegSetDevice.BaseAddress + Addresses(cmbRegisterSelect.SelectedIndex)
                End If

                ' Packs column 1 into a word with row i as bit i; the mask keeps shifts in 0 to
                ' 15. For example, rows 0 and 3 checked give &H9.
                For i = 0 To FECtlReg.Rows.Count - 1
                    If FECtlReg.Rows(i).Item(1) Then
                        cmdVal = cmdVal Or (1I << (i And 15I))
                    End If
                Next

                ' All 16 bits are written, so unchecked rows clear their bits.
                Intrf.SetRegB(cmdReg, &HFFFFUS, cmdVal)

            Catch ex As Exception
                ExceptionHandler(ex, errModID, "cmdRegisterSet")
            End Try
        End If
    End Sub

    Private Sub cmdWriteReg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWriteReg.Click
        If Not (RegSetDevice Is Nothing) Then
            Try

                Dim cmdReg As UInt16
                If DoNotAddBaseAddr = True Then
                    cmdReg = Addresses(cmbRegisterSelect.SelectedIndex)
                Else
                    cmdReg = RegSetDevice.BaseAddress + Addresses(cmbRegisterSelect.SelectedIndex)
                End If

                Dim cmdVal As UInt16 = 0I
                ' Text is read as hex without a prefix, so "1A" gives 26; bad text or a value
                ' above FFFF throws and is passed to ExceptionHandler.
                cmdVal = UShort.Parse(txtWriteReg.Text, Globalization.NumberStyles.HexNumber)

                Intrf.SetRegB(cmdReg, &HFFFFUS, cmdVal)

            Catch ex As Exception
                ExceptionHandler(ex, errModID, "cmdWriteReg_Click")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Does nothing until RegSetDevice is set. Each call rebuilds the connection, the register list
    ''' and both index lists.
    ''' </summary>
    Public Sub InitControl()
        If (RegSetDevice Is Nothing) Then
            'exit if device not yet initialized
            Exit Sub
        End If
        SetDBase()
        Dim cmdSQL As OleDb.OleDbCommand
        Try

            Dim i As Short
            Dim qDev As OleDb.OleDbDataReader
            DBPtr.Open()
            ' Asc takes the first character's code, so revision "C" starts the search at 67.
            Dim Rev As Short = Asc(RegSetDevice.FABRev)   'get the current revision level from the device
            ' Runs at least once. From "C" it tries C, B, then A, stopping at the first revision
            ' with rows; if none match, the list stays empty.
            Do
                cmdSQL = New OleDb.OleDbCommand("SELECT * FROM Registers WHERE FabNum=? AND Rev=? ORDER BY Addr", DBPtr)
                cmdSQL.Parameters.AddWithValue("@FabNum", If(RegSetDevice.FABNum, ""))
                cmdSQL.Parameters.AddWithValue("@Rev", CStr(Chr(Rev)))
                qDev = cmdSQL.ExecuteReader
                Rev -= 1S
                'finds either a matching revision level number or
                'finds nothing in the database and drops back to the previous revision level
                'until the revision number is "A" Which Is 65 in code.
            Loop Until qDev.HasRows Or (Rev < 65S)    'loop until record found or no record is found after querying down to "A" revision
            ' All three are cleared together so that combo index n still refers to entry n of both
            ' lists.
            cmbRegisterSelect.Items.Clear()
            ADDRCROSSREF.Clear()
            Addresses.Clear()
            i = 0
            Dim addrstring As String = ""
            If DoNotAddBaseAddr = False Then
                addrstring = "B+"
            End If
            While qDev.Read()
                Dim physicaladdr As String = ""
                If DoNotAddBaseAddr = False Then
                    ' Shows the resulting physical address, e.g. base &H100 and Addr "12" give "
                    ' {112} ".
                    physicaladdr = " {" & CUShort(RegSetDevice.BaseAddress + UInt16.Parse(qDev("Addr").ToString, Globalization.NumberStyles.HexNumber)).ToString("X") & "} "
                End If

                If CBool(qDev("ReadOnly")) Then
                    cmbRegisterSelect.Items.Add(addrstring & qDev("Addr").ToString & ":[R] " & physicaladdr & qDev("AddrDescription").ToString())
                Else
                    cmbRegisterSelect.Items.Add(addrstring & qDev("Addr").ToString & ":[W] " & physicaladdr & qDev("AddrDescription").ToString())
                End If

                ADDRCROSSREF.Add(qDev("AddrEnum"))
                Addresses.Add(UInt16.Parse(qDev("Addr").ToString, Globalization.NumberStyles.HexNumber))

                i += 1S
            End While

            If cmbRegisterSelect.Items.Count > 0 Then
                ' Selecting the first entry raises SelectedIndexChanged, which loads that
                ' register's bits and reads it from the device.
                cmbRegisterSelect.SelectedIndex = 0
            End If

        Catch exc As Exception
            ExceptionHandler(exc, errModID, "InitControl ")
        Finally
            ' The connection is closed here; later handlers open it again only for as long as
            ' their own query runs.
            If Not (DBPtr.State = ConnectionState.Closed) Then DBPtr.Close()
        End Try
    End Sub

    Private Sub cmbRegisterSelect_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbRegisterSelect.SelectedIndexChanged
        Dim localDBopen As Boolean = False
        ' The grid always gets 16 rows, D0 to D15, whatever RegBits holds; the query below only
        ' renames them.
        FECtlReg.Rows.Clear()           'clear rows
        ' initialize grid
        Dim i As Short
        For i = 0S To 15S
            FECtlReg.Rows.Add("D" + i.ToString)         'add rows, name only
        Next i
        Dim addrnum As UShort
        Try
            addrnum = ADDRCROSSREF(cmbRegisterSelect.SelectedIndex)
            ' Opens the connection only if it is not already open, and the Finally block closes it
            ' only in that case.
            If DBPtr.State <> ConnectionState.Open Then
                DBPtr.Open()
                localDBopen = True
            End If
            Dim cmdSQL As OleDb.OleDbCommand
            RelativeLeft = 1
            cmdSQL = New OleDb.OleDbCommand("SELECT * FROM RegBits WHERE AddrNum=" & addrnum & " ORDER BY BitNum", DBPtr)
            Dim qDev As OleDb.OleDbDataReader
            qDev = cmdSQL.ExecuteReader

            While qDev.Read
                ' BitNum is used as the row index, so a value outside 0 to 15 throws and ends in
                ' the message box below.
                FECtlReg.Rows.Item(qDev("BitNum")).Item(0) = qDev("BitShortName")
            End While
            grdFECtlReg.DataSource = FECtlReg
            ' Fills column 2 from the device before the copy below.
            Call cmdRegisterRefresh_Click(cmdRegisterRefresh, New System.EventArgs())

            Dim jj As Short
            ' Starts the write column equal to the value read, even in set-multiple mode where
            ' refresh leaves column 1 alone.
            For jj = 0S To FECtlReg.Rows.Count - 1S
                FECtlReg.Rows.Item(jj).Item(1) = FECtlReg.Rows.Item(jj).Item(2)
            Next
            DGVRebind(grdFECtlReg)   'bug fix to prevent data grid from not appearing on update
        Catch ee As Exception
            ' Any failure here shows a message box instead of going through ExceptionHandler.
            gUserMsgBox("frmRegSet: cmbRegisterSelect", MsgBoxStyle.OkOnly, "EvteRen")
        Finally
            If localDBopen = True And Not (DBPtr.State = ConnectionState.Closed) Then DBPtr.Close()
        End Try

        RelativeLeft = 0

    End Sub

    ''' <summary>
    ''' Reads the selected register and spreads its value into the grid. The button stays disabled
    ''' during the read so it cannot be pressed again before the read finishes.
    ''' </summary>
    Private Sub cmdRegisterRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRegisterRefresh.Click
        Try
            cmdRegisterRefresh.Enabled = False
            Dim i As Short
            Dim cmdReg As UInt16
            If DoNotAddBaseAddr = True Then
                cmdReg = Addresses(cmbRegisterSelect.SelectedIndex)
            Else
                cmdReg = RegSetDevice.BaseAddress + Addresses(cmbRegisterSelect.SelectedIndex)
            End If

            Dim inputVal As Integer = 0
            'if regImage is used call to check computer based current image of reg value
            If chkRegImage.CheckState = CheckState.Unchecked Then


                inputVal = Intrf.GetRegB(cmdReg, &HFFFFUS)


            Else    'if RegImage is checked get the value from the computer
                inputVal = Intrf(cmdReg, &HFFFFUS)
            End If

            ' Shown as hex without leading zeros, e.g. 5 shows "5".
            lblValRead.Text = Hex(inputVal)

            For i = 0S To CShort(FECtlReg.Rows.Count - 1)
                ' Tests bit i; for example &H5 marks rows 0 and 2 as set.
                If (inputVal And (1I << i)) Then
                    FECtlReg.Rows.Item(i).Item(2) = True
                Else
                    FECtlReg.Rows.Item(i).Item(2) = False
                End If
                If chkSetMultiple.CheckState = CheckState.Unchecked Then        'if multiple checkbox not set then just set WR to the RD
                    FECtlReg.Rows.Item(i).Item(1) = FECtlReg.Rows.Item(i).Item(2)
                End If
            Next

            DGVRebind(grdFECtlReg)

        Catch ex As Exception
            ExceptionHandler(ex, errModID, "cmdRegisterRefresh")
        Finally
            ' Turns the button back on even if the read failed.
            cmdRegisterRefresh.Enabled = True
        End Try
    End Sub
    Private Sub grdFECtlReg_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grdFECtlReg.DoubleClick
        ' A double-click reloads the bit names and reads the register again.
        cmbRegisterSelect_SelectedIndexChanged(cmbRegisterSelect, New System.EventArgs())
    End Sub

    Private Sub chkSetMultiple_Checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSetMultiple.CheckedChanged
        ' The group write button is enabled only in set-multiple mode; otherwise each checkbox
        ' click writes straight away (see CurrentCellDirtyStateChanged).
        cmdRegisterSet.Enabled = chkSetMultiple.Checked
    End Sub

    Private Sub grdFECtlReg_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdFECtlReg.RowEnter
        Dim localDBopen As Boolean = False
        If Not (e Is Nothing) Then
            Try
                Dim index As Integer = e.RowIndex
                Dim addrnum As UShort
                ' The row index is used as BitNum because the grid rows are D0 to D15 in order.
                addrnum = ADDRCROSSREF(cmbRegisterSelect.SelectedIndex)
                If DBPtr.State <> ConnectionState.Open Then
                    DBPtr.Open()
                    localDBopen = True
                End If
                Dim cmdSQL As OleDb.OleDbCommand
                RelativeLeft = 1
                cmdSQL = New OleDb.OleDbCommand("SELECT * FROM RegBits WHERE AddrNum=" & addrnum & " AND BitNum=" & e.RowIndex.ToString, DBPtr)
                Dim qDev As OleDb.OleDbDataReader
                qDev = cmdSQL.ExecuteReader
                If qDev.Read Then
                    lblBitDescription.Text = qDev("BitDescription").ToString
                Else
                    lblBitDescription.Text = "no description found"
                End If
            Catch exc As Exception
                ExceptionHandler(exc, errModID, "RowEnter")
            Finally
                If localDBopen = True AndAlso Not (DBPtr.State = ConnectionState.Closed) Then DBPtr.Close()
            End Try
        End If
    End Sub


    Private Sub grdFECtlReg_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdFECtlReg.CurrentCellDirtyStateChanged
        If (Me.grdFECtlReg.CurrentCell IsNot Nothing) AndAlso _
        Me.grdFECtlReg.CurrentCell.ColumnIndex = 1 Then
            ' Retrieve the state of the check box as soon as it's clicked.    
            If (Not Me.chkSetMultiple.Checked) AndAlso (CBool(Me.grdFECtlReg.CurrentCell.Value) <> CBool(Me.grdFECtlReg.CurrentCell.EditedFormattedValue)) Then
                ' Commit the edit and write the register without waiting for another
                ' cell selection event.
                Me.grdFECtlReg.EndEdit()
                ' Writes the whole register from column 1. Outside set-multiple mode, refresh has
                ' already made column 1 equal to the last read, so the other bits keep their read
                ' values.
                Call cmdRegisterSet_Click(cmdRegisterSet, New System.EventArgs())
            End If
        End If
    End Sub

    Private Sub grdFECtlReg_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdFECtlReg.CellContentClick

    End Sub

End Class
