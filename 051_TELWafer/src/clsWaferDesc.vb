' Holds the wafer layout for a probing setup and keeps it in an Access database through OLE DB.
' Structure definitions in WGrids form a tree linked by parent name. BuildWaferMap expands that
' tree into the flat Blocks array, one clsBlock per placement, with default and dynamic skip-map
' backups at the same indexes. RestoreParameters loads the main settings, structures and map list,
' rebuilds Blocks, then loads each block's die map for the tester's current map number;
' StoreParameters writes the same tables back. Die maps live in DieMap2 as one row per block,
' while the older DieMap table, one row per die, is still read, converted and deleted by the
' migration and SQLUpdate paths.
Imports System.Data.OleDb
Imports System.Drawing
Imports System
Imports System.Text
Imports System.IO
Imports Quasi97
Imports System.Globalization
Imports System.Windows.Forms

Public Class clsWaferDesc
    ''' <summary>
    ''' Prefix passed with each routine name to ExceptionHandler, so logged errors show which class
    ''' raised them.
    ''' </summary>
    Const ErrModId As String = "clsWaferDesc: "
  
    Public SetupName As String
    ''' <summary>
    ''' Shared connection set by SetDBase and cleared by CloseDbase. It is not held open: each load,
    ''' store or helper opens it and closes it again. While it is Nothing, RestoreParameters and
    ''' StoreParameters do nothing and the die-map helpers throw.
    ''' </summary>
    Private dBasePTR As OleDbConnection

    Private Const wfMain As String = "WFMain"
    Private Const WFStructures As String = "WFStructures"
    Private Const WFMaps As String = "WFMaps"
    Private Const DieMap As String = "DieMap2"
    Private Const DieMapOld As String = "DieMap"
 
    ''' <summary>
    ''' Scan order used by FindNextEnabledSlider. ColThenRow steps through the columns of a row
    ''' before moving to the next row; RowThenCol steps through the rows of a column first.
    ''' </summary>
    Public Enum ProdOrder As Short
        ColThenRow = 0
        RowThenCol = 1
    End Enum

    Public Class clsBlockItem
        Public Property Label() As String = ""
        Public Property XPos() As Single
        Public Property YPos() As Single
        Public Property SLperx() As Integer
        Public Property SLpery() As Integer
        Public Property Enable() As Boolean
    End Class

    ''' <summary>
    ''' One entry of MapCrossRefXAR, written to and read from WFMaps. MapNumber is the key under
    ''' which die maps are stored in DieMap2.
    ''' </summary>
    Public Class clsWaferMapItem
        Public Property MapNumber() As Short = 0
        Public Property MapName() As String = ""
        Public Property MapComment() As String = ""
    End Class

    ''' <summary>
    ''' Sets every included die (Item true) of each enabled block back to Unknown and leaves the
    ''' outcomes of skipped dies as they are. Each block is saved right away through
    ''' StoreParameters(i), which writes only that block's DieMap2 row for the current map. The
    ''' connection is therefore opened and closed once per enabled block.
    ''' </summary>
    Public Sub ResetTestoutcomes()
        Dim i As Short
        Dim r As Short
        Dim c As Short
        Try
            For i = 0 To UBound(Blocks) Step 1
                If Blocks(i).Enabled Then
                    For r = 0 To Blocks(i).About.Rows - 1
                        For c = 0 To Blocks(i).About.Columns - 1
                            Dim pt As New Point(r, c)
                            If Blocks(i).Item(pt) Then
                                Blocks(i).TestOutcome(pt) = GDieOutcome.Unknown
                            End If
                        Next c
                    Next r
                    StoreParameters(i)
                End If
            Next i
        Catch ex As Exception
            ExceptionHandler("resettestoutcomes", ex, ErrModId)
        End Try
    End Sub
    Private m_RefDieXOffs As Single
    Private m_RefDieYOffs As Single
    ''' <summary>
    ''' Flattened structure tree built by BuildWaferMap: each parent block is followed by all the
    ''' blocks placed inside it. defaultMapBackup and dynamicMapBackup below have the same size and
    ''' indexing, and the backup routines rely on that alignment.
    ''' </summary>
    Public Blocks() As clsBlock
    Public defaultMapBackup() As clsDieMap
    Public dynamicMapBackup() As clsDieMap

    ''' <summary>
    ''' Late-bound COM object created from WaferSNModule. When it is Nothing, the serial and
    ''' coordinate helpers below fall back to plain number conversions.
    ''' </summary>
    Public SNUtility As Object
    ''' <summary>
    ''' Structure definitions, one per WFStructures row. Index 0 is the root whose reference offsets
    ''' UpdateRootDef may overwrite, and RemoveWFStructure never removes it.
    ''' </summary>
    Private WGrids As New List(Of clsBlockInfo)
    ''' <summary>
    ''' Known wafer maps in MapNumber order. The constructor and RestoreParameters ensure there is
    ''' at least one entry, map 1 named "1".
    ''' </summary>
    Public MapCrossRefXAR As New List(Of clsWaferMapItem)
    Private _waferSNModule As String = ""


    ''' <summary>
    ''' The setter shrinks the list by dropping entries from the end or grows it by appending blank
    ''' clsBlockInfo objects. Blocks is not rebuilt here, so BuildWaferMap must run before the new
    ''' count shows in Blocks.
    ''' </summary>
    Public Property NumberOfStructures() As Short
        Get
            Return WGrids.Count
        End Get
        Set(ByVal value As Short)
            While WGrids.Count > value
                WGrids.RemoveAt(WGrids.Count - 1)
            End While
            While WGrids.Count < value
                WGrids.Add(New clsBlockInfo())
            End While
        End Set
    End Property
    Public Property WaferSNModule() As String
        Get
            Return _waferSNModule
        End Get
        Set(ByVal value As String)
            Try

                ' An empty name keeps whatever SNUtility already holds. Otherwise CreateObject
                ' builds the COM object by that name and stores it on the shared objWaferDesc,
                ' which is this instance only when this object is the one assigned there. If
                ' creation fails, the name is still kept.
                _waferSNModule = value
                If value <> "" Then
                    objWaferDesc.SNUtility = CreateObject(_waferSNModule)
                End If

            Catch ex As Exception
                ExceptionHandler("waferSN", ex, ErrModId)
            End Try
        End Set
    End Property


    Public Property RefDieXOffs() As Single
        Get
            Return m_RefDieXOffs
        End Get
        Set(ByVal value As Single)
            ' Setting either offset pushes it into the root structure through UpdateRootDef. The
            ' root's ColRefOffset and RowRefOffset therefore follow the wafer reference die while
            ' AutoUpdRootRefPos is on.
            m_RefDieXOffs = value
            UpdateRootDef()
        End Set
    End Property

    Public Property RefDieYOffs() As Single
        Get
            Return m_RefDieYOffs
        End Get
        Set(ByVal value As Single)
            m_RefDieYOffs = value
            UpdateRootDef()
        End Set
    End Property

    Public Property ProductionOrder() As Short
    Public Property OperatorDescription() As String = ""
    Public Property BlockRef() As Short
    Public Property XRef() As Short
    Public Property YRef() As Short
    Public Property WaferDiameter() As Single

    ''' <summary>
    ''' Copies the reference-die offsets into WGrids(0) only when the tester's AutoUpdRootRefPos is
    ''' set and a root exists. The values are read from objWaferDesc rather than from this
    ''' instance's fields directly. The old and new values are logged when error logging is on.
    ''' </summary>
    Private Sub UpdateRootDef()
        If objTester.AutoUpdRootRefPos AndAlso WGrids IsNot Nothing AndAlso WGrids.Count > 0 Then
            Dim RootWfInfo As clsBlockInfo = WGrids(0)
            If BlnLogErrors Then LogErrors("Update root block ref pos: org X=" & CStr(RootWfInfo.ColRefOffset) & ", Y=" & CStr(RootWfInfo.RowRefOffset) & ";  ref X=" & CStr(objWaferDesc.RefDieXOffs) & ", Y=" & CStr(objWaferDesc.RefDieYOffs), False, "")
            RootWfInfo.ColRefOffset = objWaferDesc.RefDieXOffs
            RootWfInfo.RowRefOffset = objWaferDesc.RefDieYOffs
            RootWfInfo = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Looks up a structure by index when wfKey is empty; otherwise it takes the first StrName
    ''' equal to wfKey and does not use idx. Whenever the root at index 0 is returned, its offsets
    ''' are refreshed first. Returns Nothing when the name is not found or the index is negative.
    ''' </summary>
    Public Function GetWaferStructure(ByRef idx As Short, Optional ByRef wfKey As String = "") As clsBlockInfo
        Dim i As Short
        Dim rv As clsBlockInfo = Nothing
        If wfKey = "" Then
            If idx >= 0 And idx <= WGrids.Count Then
                If idx = 0 Then
                    UpdateRootDef()
                End If
                rv = WGrids(idx)
            End If
        Else
            For i = 0 To WGrids.Count - 1
                If WGrids(i).StrName = wfKey Then
                    If i = 0 Then
                        UpdateRootDef()
                    End If
                    rv = WGrids(i)
                    Exit For
                End If
            Next i
        End If
        Return rv
    End Function

    ''' <summary>
    ''' Replaces the entry in place; an index outside 0 to Count-1 is ignored. Blocks built earlier
    ''' keep a reference to the old instance in About until BuildWaferMap runs again.
    ''' </summary>
    Public Sub SetWaferStructure(ByRef idx As Short, ByRef wfstruct As clsBlockInfo)
        If idx >= 0 And idx <= WGrids.Count - 1 Then
            WGrids(idx) = wfstruct
        End If
    End Sub

    ''' <summary>
    ''' Appends a blank structure and returns it for the caller to fill in. Blocks is not rebuilt
    ''' here.
    ''' </summary>
    Public Function AddWFStructure() As clsBlockInfo
        WGrids.Add(New clsBlockInfo())
        Return WGrids(WGrids.Count - 1)
    End Function

    ''' <summary>
    ''' A non-empty byKey overrides idx with the index of the first structure of that name; if no
    ''' name matches, idx is used as passed. Index 0, the root, is never removed. The shift loop
    ''' followed by removing the last entry moves each later structure down one place.
    ''' </summary>
    Public Sub RemoveWFStructure(ByRef idx As Short, Optional ByRef byKey As String = "")
        Dim i As Short
        Dim names As New List(Of String)
        If byKey <> "" Then
            For i = 0 To WGrids.Count - 1
                If WGrids(i).StrName = byKey Then
                    idx = i
                    Exit For
                End If
            Next i
        End If
        If idx > 0 And idx <= WGrids.Count - 1 Then
            For i = idx To WGrids.Count - 1 - 1
                WGrids(i) = WGrids(i + 1)
            Next i
            WGrids.RemoveAt(WGrids.Count - 1)
        End If
        ' verify there are no "orphans"
        names.Clear()
        For i = 0 To WGrids.Count - 1
            names.Add(WGrids(i).StrName)
        Next i
        i = 0
        Do
            If WGrids(i).ParentStructure <> "" And Not names.Contains(WGrids(i).ParentStructure) Then
                Dim str As String = ""
                RemoveWFStructure(i, str)
                i = 0
            Else
                i += 1S
            End If
        Loop While i <= WGrids.Count - 1
    End Sub


    ''' <summary>
    ''' Without an SN utility, the user strings are taken as plain numbers and lblock is ignored.
    ''' Text that CShort cannot convert raises an error that goes to ExceptionHandler and leaves
    ''' realRow and realCol unchanged. With a utility loaded, the late-bound call fills the ByRef
    ''' outputs.
    ''' </summary>
    Public Sub GetRealFromUserSTR(ByRef userrow As String, ByRef userCol As String, ByRef realRow As Short, ByRef realCol As Short, ByRef lblock As String)
        Try
            If SNUtility Is Nothing Then
                realRow = CShort(userrow)
                realCol = CShort(userCol)
            Else
                SNUtility.GetRealFromUserSTR(userrow, userCol, realRow, realCol, lblock)
            End If
        Catch ex As Exception
            ExceptionHandler("GetRealFromUserXY", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Inverse of GetRealFromUserSTR. By default X becomes the row text and Y the column text, so
    ''' Point(3, 7) gives "3" and "7".
    ''' </summary>
    Public Sub GetUserFromRealSTR(ByRef userrow As String, ByRef userCol As String, ByVal DieXY As Point, ByVal lblock As String)
        Try
            If SNUtility Is Nothing Then
                userrow = CStr(DieXY.X)
                userCol = CStr(DieXY.Y)
            Else
                SNUtility.GetUserFromRealSTR(userrow, userCol, DieXY.X, DieXY.Y, lblock)
            End If
        Catch ex As Exception
            ExceptionHandler("GetUserFromRealStr", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the block name unchanged when no SN utility is loaded.
    ''' </summary>
    Public Function GetUsrBlockFromReal(ByRef lblock As String) As String
        If SNUtility Is Nothing Then
            Return lblock
        End If
        Return SNUtility.GetUsrBlockFromReal(lblock)
    End Function

    ''' <summary>
    ''' Builds a minimal working layout so the object can be used before any database is loaded. It
    ''' sets up one blank root structure, one block pointing at it, map 1 named "1", and one default
    ''' and one dynamic backup slot to match the single block.
    ''' </summary>
    Public Sub New()
        OperatorDescription = "?"
        BlockRef = 0
        XRef = 0
        YRef = 0
        WGrids.Clear()
        WGrids.Add(New clsBlockInfo())
        ReDim Blocks(0)
        Blocks(0) = New clsBlock()
        WaferDiameter = 100
        MapCrossRefXAR.Add(New clsWaferMapItem() With {.MapNumber = 1, .MapName = "1"})
        Blocks(0).About = WGrids(0)
        ReDim defaultMapBackup(0)
        defaultMapBackup(0) = New clsDieMap
        ReDim dynamicMapBackup(0)
        dynamicMapBackup(0) = New clsDieMap
    End Sub

    ''' <summary>
    ''' Returns the largest Columns value over all blocks, or 0 if every block has none.
    ''' MaxNumberofHeadsperCol does the same with Rows.
    ''' </summary>
    Public Function MaxNumberofHeadsperRow() As Short
        Dim curBlk As Short
        Dim maxcol As Short
        For curBlk = 0 To Blocks.Length - 1
            If Blocks(curBlk).About.Columns > maxcol Then
                maxcol = Blocks(curBlk).About.Columns
            End If
        Next
        Return maxcol
    End Function

    Public Function MaxNumberofHeadsperCol() As Short
        Dim curBlk As Short
        Dim maxRow As Short
        For curBlk = 0 To Blocks.Length - 1
            If Blocks(curBlk).About.Rows > maxRow Then
                maxRow = Blocks(curBlk).About.Rows
            End If
        Next
        Return maxRow
    End Function

    ''' <summary>
    ''' Without an SN utility, the serial is BlockName, then "R" and the X value, then "C" and the Y
    ''' value; block "Block1" at Point(2, 5) gives "Block1R2C5". On an error the exception goes to
    ''' ExceptionHandler and an empty string is returned. BlockNum must be a valid index into
    ''' Blocks.
    ''' </summary>
    Public Function GetHeadSN(ByRef DieXY As Point, ByRef BlockNum As Short) As String
        Dim rstr As String = ""
        Try
            If SNUtility Is Nothing Then
                rstr = Blocks(BlockNum).BlockName & "R" & CStr(DieXY.X) & "C" & CStr(DieXY.Y)
            Else
                rstr = SNUtility.GetHeadSNstr(DieXY.X, DieXY.Y, Blocks(BlockNum).BlockName)
            End If
        Catch ex As Exception
            ExceptionHandler("GetHeadSN", ex, ErrModId)
        End Try
        Return rstr
    End Function

    ''' <summary>
    ''' Copies block Index's data to every other block built from the same structure instance,
    ''' comparing About by reference. With tout set it copies the test outcomes; otherwise it copies
    ''' the include flags through the default Item property. The row and column limits take the
    ''' smaller size of the two blocks, which for a shared structure is just its own size.
    ''' </summary>
    Public Sub ApplySelToAllBlocks(ByRef Index As Short, ByRef tout As Boolean)
        Dim i As Short
        Dim r As Short
        Dim c As Short
        Dim maxr As Short
        Dim maxc As Short
        For i = 0 To Blocks.Length - 1
            If Not i = Index And Blocks(i).About Is Blocks(Index).About Then
                maxc = CShort(IIf(Blocks(i).About.Columns < Blocks(Index).About.Columns, Blocks(i).About.Columns - 1, Blocks(Index).About.Columns - 1))
                maxr = CShort(IIf(Blocks(i).About.Rows < Blocks(Index).About.Rows, Blocks(i).About.Rows - 1, Blocks(Index).About.Rows - 1))
                If tout Then
                    For r = 0 To maxr
                        For c = 0 To maxc
                            Dim pt As New Point(r, c)
                            Blocks(i).TestOutcome(pt) = Blocks(Index).TestOutcome(pt)
                        Next
                    Next
                Else
                    For r = 0 To maxr
                        For c = 0 To maxc
                            Dim pt As New Point(r, c)
                            Blocks(i)(pt) = Blocks(Index)(pt)
                        Next
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' With onlyBlock negative, this reloads everything in a fixed order: WFMain, WFStructures,
    ''' child counts, Blocks, WFMaps, any migration from the old DieMap table, then each block's die
    ''' map for objTester.WaferMapNumber. The order matters because the die maps are read into the
    ''' Blocks that BuildWaferMap has just recreated, and BuildWaferMap needs the child counts from
    ''' UpdateWGridsHS. A non-negative onlyBlock reloads only that block's die map. The connection
    ''' is opened here, so the helpers called inside leave it open.
    ''' </summary>
    Public Sub RestoreParameters(Optional ByRef onlyBlock As Short = -1)
        Dim cmd As OleDbCommand
        Dim brd As OleDbDataReader
        Dim wsi As clsBlockInfo
        Dim curWFMapNum As Short

        cmd = New OleDbCommand("SELECT * FROM WFMain", dBasePTR)
        If Not dBasePTR Is Nothing Then
            Try
                dBasePTR.Open()
                curWFMapNum = objTester.WaferMapNumber
                If onlyBlock < 0 Then
                    'restore WFMain
                    Try
                        brd = cmd.ExecuteReader()
                        ' An empty WFMain gets a seed row with diameter 150, and the table is read
                        ' again, so the fields below come from that row.
                        If brd.HasRows = False Then
                            brd.Close()
                            Dim scmd As New OleDbCommand("INSERT INTO WFMain (WaferDiameter) VALUES (150)", dBasePTR)
                            scmd.ExecuteNonQuery()
                            brd = cmd.ExecuteReader()

                        End If
                        If brd.Read() Then
                            OperatorDescription = brd!OperatorDescription
                            WaferDiameter = brd!WaferDiameter
                            WaferSNModule = brd!WaferSNUtility
                            BlockRef = brd!ProbeCardBlock
                            XRef = brd!ProbeCardDieX
                            YRef = brd!ProbeCardDieY
                            ProductionOrder = brd!ProductionTestOrder
                            ' These assignments go through the property setters, which call
                            ' UpdateRootDef. At this point WGrids still holds the structures from
                            ' before the reload, and the WFStructures loop below applies the
                            ' offsets to the new root.
                            RefDieXOffs = brd!RefDieXOffs
                            RefDieYOffs = brd!RefDieYOffs
                        End If
                        brd.Close()
                    Catch ex As Exception
                        ExceptionHandler("RestoreParams1", ex, ErrModId)
                    End Try
                    cmd.CommandText = "SELECT * FROM WFStructures"
                    Try
                        brd = cmd.ExecuteReader()
                        ' The old list is dropped before reading. An empty table is seeded with
                        ' one structure named Block1 with colour 0, so at least one row is read.
                        ' An exception in this block ends the read with whatever structures were
                        ' added so far.
                        WGrids.Clear()
                        If brd.HasRows = False Then
                            brd.Close()
                            Dim scmd As New OleDbCommand("INSERT INTO WFStructures (StrName,StrColor) VALUES ('Block1',0)", dBasePTR)
                            scmd.ExecuteNonQuery()
                            brd = cmd.ExecuteReader()
                        End If
                        While brd.Read
                            wsi = New clsBlockInfo()
                            With wsi
                                .StrName = brd.Item("StrName")
                                .StrComment = brd.Item("StrComment")
                                .Prefix = brd.Item("Prefix")
                                .StrColor = brd.Item("StrColor")
                                .Columns = brd.Item("Columns")
                                .Rows = brd.Item("Rows")
                                .ColPitch = brd.Item("ColPitch")
                                .RowPitch = brd.Item("RowPitch")
                                .ColRef = brd.Item("ColRef")
                                .RowRef = brd.Item("RowRef")
                                .ColRefOffset = brd.Item("ColRefPos")
                                .RowRefOffset = brd.Item("RowRefPos")
                                .ParentStructure = brd.Item("ParentName")
                                ' The first row read becomes the root. With AutoUpdRootRefPos set,
                                ' its stored reference positions are replaced by the wafer
                                ' reference-die offsets, the same way UpdateRootDef does it later.
                                If objTester.AutoUpdRootRefPos AndAlso WGrids.Count = 0 Then
                                    If BlnLogErrors Then LogErrors("Adjust root block ref pos: org X=" & CStr(.ColRefOffset) & ", Y=" & CStr(.RowRefOffset) & ";  ref X=" & CStr(objWaferDesc.RefDieXOffs) & ", Y=" & CStr(objWaferDesc.RefDieYOffs), False, "")
                                    .ColRefOffset = objWaferDesc.RefDieXOffs
                                    .RowRefOffset = objWaferDesc.RefDieYOffs
                                End If
                            End With
                            WGrids.Add(wsi)
                        End While
                        brd.Close()
                    Catch ex As Exception

                    End Try
                    UpdateWGridsHS()
                    Call BuildWaferMap()
                    cmd.CommandText = "SELECT * FROM WFMaps ORDER BY MapNumber"
                    ' The map list is rebuilt from WFMaps in MapNumber order; an empty table
                    ' yields the single default map 1.
                    Using brd2 = cmd.ExecuteReader
                        MapCrossRefXAR.Clear()
                        If brd2.HasRows Then
                            While brd2.Read
                                Dim newmapinf As New clsWaferMapItem
                                newmapinf.MapNumber = brd2.Item("MapNumber")
                                newmapinf.MapName = brd2.Item("MapName")
                                MapCrossRefXAR.Add(newmapinf)
                            End While
                        Else
                            MapCrossRefXAR.Add(New clsWaferMapItem() With {.MapName = "1", .MapNumber = 1})
                        End If
                    End Using
                    ' Runs while the connection is open, so the migration reuses it instead of
                    ' opening its own. It converts old DieMap rows before the DieMap2 rows are
                    ' read below.
                    MigratetoNewDataFormat()
                    For i As Integer = 0 To UBound(Blocks)
                        RestoreDieMap(curWFMapNum, i)
                    Next i
                Else
                    RestoreDieMap(curWFMapNum, onlyBlock)
                End If
                ' Assigning the stored module name again runs the setter, so the SN utility object
                ' is recreated from it.
                WaferSNModule = _waferSNModule

            Catch ex As Exception
                ExceptionHandler("RestoreParameters", ex, ErrModId)
            Finally
                If Not dBasePTR.State = ConnectionState.Closed Then dBasePTR.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Converts die maps from the old DieMap layout, one row per die, to DieMap2, one row per
    ''' block. When DieMap holds no rows it returns at once. Otherwise each block is read from the
    ''' old table, written in the new format and has its old rows deleted, while a progress form is
    ''' shown. Only the current map number is converted here, so rows for other map numbers stay in
    ''' DieMap.
    ''' </summary>
    Public Sub MigratetoNewDataFormat()
        Dim fwatch As frmMigrate = Nothing
        If dBasePTR Is Nothing Then
            Throw New Exception("DBasePTR has not been set")
        End If
        Dim wasclosed As Boolean = (dBasePTR.State = ConnectionState.Closed)
        Try
            If wasclosed Then dBasePTR.Open()
            Dim cmdtest As New OleDbCommand("SELECT COUNT(*) FROM DieMap", dBasePTR)
            If CLng(cmdtest.ExecuteScalar) = 0 Then
                ' New data storage method already in use
                Exit Sub
            End If
            fwatch = New frmMigrate
            fwatch.Show()
            fwatch.BringToFront()
            For i As Integer = 0 To Blocks.Length - 1
                RestoreDiemapOldFormat(objTester.WaferMapNumber, i)
                StoreDieMap(objTester.WaferMapNumber, i)
                DeleteDieMapOldFormat(objTester.WaferMapNumber, i)
                ' Progress is computed before the block counts as done, so with 4 blocks the bar
                ' shows 0, 25, 50 and 75. DoEvents lets the form repaint during the loop.
                fwatch.ProgressBar1.Value = CInt(100 * (1.0F * i / Blocks.Length))
                System.Windows.Forms.Application.DoEvents()
            Next
        Catch ex As Exception
            ExceptionHandler("MigrateToNewDAtaFormat", ex, ErrModId)
        Finally
            If wasclosed Then dBasePTR.Close()
            If fwatch IsNot Nothing Then fwatch.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the block's single DieMap2 row for this map. DieSkip gets one character per die,
    ''' "0" for an included die and "1" for a skipped one, going through the columns of each row in
    ''' turn. For example, a 2 by 2 block whose die (0,1) is skipped gives "0100".
    ''' </summary>
    Private Sub StoreDieMap(ByVal MapNum As Integer, ByVal BlockNum As Integer)
        If dBasePTR Is Nothing Then
            Throw New Exception("DBasePTR has not been set")
        End If
        ' Opens the connection only if the caller has not, and closes it in Finally only in that
        ' case. This lets the method run inside RestoreParameters or StoreParameters without
        ' closing their connection.
        Dim wasclosed As Boolean = (dBasePTR.State = ConnectionState.Closed)
        If wasclosed Then
            dBasePTR.Open()
        End If

        Try


            Dim xi As Integer
            Dim yi As Integer
            Dim sb1 As New StringBuilder
            Dim sb2 As New StringBuilder
            Dim scmd As New OleDbCommand("DELETE * FROM DieMap2 WHERE MapNumber=" & MapNum.ToString & " AND DieBlock=" & BlockNum, dBasePTR)
            scmd.ExecuteNonQuery()
            With Blocks(BlockNum)
                For xi = 0 To .About.Rows - 1
                    For yi = 0 To .About.Columns - 1
                        Dim pt As New Point(xi, yi)
                        If .Item(pt) Then
                            sb1.Append("0")
                        Else
                            sb1.Append("1")
                        End If
                        ' Four hex digits per die, so any outcome (e.g. -1 as FFFF) keeps its
                        ' die's place. RestoreDieMap reads as many characters per die as the
                        ' string holds per DieSkip character, so maps stored one digit per die
                        ' still read.
                        sb2.Append(.TestOutcome(pt).ToString("X4"))
                    Next
                Next
            End With
            scmd = New OleDbCommand("INSERT INTO DieMap2 (MapNumber,DieBlock,DieSkip,TestOutcome) " & _
                                    "VALUES (" & MapNum.ToString & "," & BlockNum.ToString & ",'" & sb1.ToString & "','" & sb2.ToString & "')", dBasePTR)
            scmd.ExecuteNonQuery()
        Catch ex As Exception
            ExceptionHandler("StoreDieMap", ex, ErrModId)
        Finally
            If wasclosed Then dBasePTR.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Removes all old-format rows of one block for one map.
    ''' </summary>
    Public Sub DeleteDieMapOldFormat(ByVal wmn As Integer, ByVal bnum As Integer)
        If dBasePTR Is Nothing Then
            Throw New Exception("DbasePTR is not set")
        End If
        Dim wasclosed As Boolean = (dBasePTR.State = ConnectionState.Closed)
        Try
            If wasclosed Then dBasePTR.Open()

            Dim scmd As New OleDbCommand("DELETE * FROM DieMap WHERE MapNumber=" & wmn & " AND DieBlock=" & bnum, dBasePTR)
            scmd.ExecuteNonQuery()
        Catch ex As Exception
            ExceptionHandler("DeleteDieMapOldFormat", ex, ErrModId)
        Finally
            If wasclosed Then dBasePTR.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Writes one DieMap row per die after clearing the block's old rows. DieSkip comes from
    ''' Math.Abs(CShort(Not Item)): an included die gives Not True, which is False and converts to
    ''' 0, while a skipped die gives True, which converts to -1 and so becomes 1. The outcome is
    ''' stored as its integer value.
    ''' </summary>
    Public Sub StoreDieMapOldFormat(ByVal wmn As Integer, ByVal bnum As Integer)
        If dBasePTR Is Nothing Then
            Throw New Exception("DbasePTR is not set")
        End If
        Dim wasclosed As Boolean = (dBasePTR.State = ConnectionState.Closed)
        ' The delete runs before this method opens the connection; DeleteDieMapOldFormat opens the
        ' connection itself when it finds it closed.
        DeleteDieMapOldFormat(wmn, bnum)
        Try
            If wasclosed Then dBasePTR.Open()

            Dim scmd As New OleDbCommand("", dBasePTR)
            Dim r As Integer
            Dim c As Integer
            With Blocks(bnum)
                For r = 0 To .About.Rows - 1
                    For c = 0 To .About.Columns - 1
                        Dim pt As New Point(r, c)
                        scmd.CommandText = "INSERT INTO DieMap (MapNumber,DieBlock,DieRow,DieCol,DieSkip,TestOutcome) VALUES (" & wmn.ToString & "," & bnum.ToString & "," & r & "," & c & "," & Math.Abs(CShort(Not .Item(pt))) & "," & CInt(.TestOutcome(pt)) & ")"
                        scmd.ExecuteNonQuery()
                    Next
                Next
            End With

        Catch ex As Exception
            ExceptionHandler("StoreInOldFormat", ex, ErrModId)
        Finally
            If wasclosed Then dBasePTR.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Reads one block's old-format rows and sets each die at (DieRow, DieCol), with DieSkip 0
    ''' meaning included. Dies that have no row keep their current values, and an empty result
    ''' changes nothing.
    ''' </summary>
    Private Sub RestoreDiemapOldFormat(ByVal wmn As Integer, ByVal bknum As Integer)
        Dim wasclosed As Boolean = False
        If dBasePTR Is Nothing Then
            Throw New Exception("DBasePTR has not been set")
        End If
        wasclosed = CBool(dBasePTR.State = ConnectionState.Closed)
        If wasclosed Then
            dBasePTR.Open()
        End If
        Try
            Dim cmd As New OleDbCommand("", dBasePTR)
            Dim r As Integer
            Dim c As Integer
            cmd.CommandText = "SELECT * FROM DieMap WHERE MapNumber=" & wmn & " AND DieBlock=" & bknum & " ORDER BY DieRow, DieCol"
            With Blocks(bknum)
                Using rd = cmd.ExecuteReader
                    If rd.HasRows Then
                        While rd.Read
                            Dim xbl As Short = CShort(rd.Item("DieBlock"))
                            r = CShort(rd.Item("DieRow"))
                            c = CShort(rd.Item("DieCol"))
                            Dim pt As New Point(r, c)
                            .Item(pt) = (CShort(rd.Item("DieSkip")) = 0)
                            .TestOutcome(pt) = CShort(rd.Item("TestOutcome"))
                        End While
                    End If
                End Using

            End With
        Catch ex As Exception
            ExceptionHandler("RestoreDieMapOldFormat", ex, ErrModId)
        Finally
            If wasclosed Then dBasePTR.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Decodes the packed DieMap2 row written by StoreDieMap into the block named by the row's
    ''' DieBlock, filling dies one row at a time. Decoding stops once all Rows are filled, so extra
    ''' characters are ignored, and a short string leaves the remaining dies untouched. When there
    ''' is no row for this map and block, the block keeps what it had.
    ''' </summary>
    Public Sub RestoreDieMap(ByVal MapNum As Integer, ByVal BlockNum As Integer)
        If dBasePTR Is Nothing Then
            Throw New Exception("DBasePTR has not been set")
        End If

        Dim wasclosed As Boolean = (dBasePTR.State = ConnectionState.Closed)
        If wasclosed Then
            dBasePTR.Open()
        End If
        Try
            Dim scmd As New OleDbCommand("SELECT * FROM DieMap2 WHERE MapNumber=" & MapNum.ToString & " AND DieBlock=" & BlockNum, dBasePTR)
            Dim dblk As Integer
            Dim x As Integer
            Dim y As Integer

            Using rd2 = scmd.ExecuteReader
                If rd2.HasRows Then
                    While rd2.Read
                        dblk = CShort(rd2.Item("DieBlock"))
                        Dim strDieSkip As String = rd2.Item("DieSkip")
                        Dim strTestOutcome As String = rd2.Item("TestOutcome")
                        Dim j As Integer = 0
                        x = 0
                        y = 0
                        While (j < strDieSkip.Length)
                            If y = Blocks(dblk).About.Columns Then
                                y = 0
                                x += 1
                            End If
                            If x = Blocks(dblk).About.Rows Then
                                Exit While
                            End If
                            Dim pt As New Point(x, y)
                            ' Any character other than "0" marks the die skipped. TestOutcome must
                            ' hold the same number of characters for each DieSkip character.
                            Blocks(dblk).Item(pt) = (strDieSkip(j) = "0")
                            ' The width per die is the TestOutcome length divided by the DieSkip
                            ' length. Example: a 2 by 3 block has 6 DieSkip characters and, at
                            ' four hex digits each, 24 outcome characters. Die (1,2) is j = 5, so
                            ' it reads characters 20 to 23.
                            Blocks(dblk).TestOutcome(pt) = Short.Parse(strTestOutcome.Substring(j * (strTestOutcome.Length \ strDieSkip.Length), strTestOutcome.Length \ strDieSkip.Length), Globalization.NumberStyles.HexNumber)
                            y += 1
                            j += 1
                        End While
                    End While
                End If
            End Using

        Catch ex As Exception
            ExceptionHandler("RestoreDieMap", ex, ErrModId)
        Finally
            If wasclosed Then dBasePTR.Close()
        End Try
    End Sub

    ''' <summary>
    ''' With onlyBlock negative, this rewrites WFMain, WFStructures and WFMaps from scratch, then
    ''' writes every block's die map for the current map number; otherwise it writes only that
    ''' block's die map. The connection must be closed on entry, since opening an open
    ''' OleDbConnection throws, and it is always closed in Finally.
    ''' </summary>
    Public Sub StoreParameters(Optional ByRef onlyBlock As Short = -1)
        Dim cmd1 As New OleDbCommand("DELETE * FROM ", dBasePTR)
        Dim cmd2 As New OleDbCommand("INSERT INTO [] () VALUES ()", dBasePTR)
        Dim wsi As clsBlockInfo
        Dim i As Integer
        Dim curWMapNum As Short

        If dBasePTR Is Nothing Then Exit Sub
        Try
            dBasePTR.Open()
            curWMapNum = objTester.WaferMapNumber

            If onlyBlock < 0 Then
                ' store WFMain
                cmd1.CommandText = "DELETE * FROM WFMain"
                cmd1.ExecuteNonQuery()
                ' OLE DB binds ? placeholders by position, not by the parameter names, so the
                ' AddWithValue calls must stay in the same order as the column list. The If(x, "")
                ' forms store empty text in place of Nothing.
                cmd2.CommandText = "INSERT INTO WFMain " & _
                    "(OperatorDescription,WaferDiameter,WaferSNUtility,ProbeCardBlock,ProbeCardDieX,ProbeCardDieY,ProductionTestOrder,RefDieXOffs,RefDieYOffs) " & _
                    "VALUES (?,?,?,?,?,?,?,?,?)"
                cmd2.Parameters.Clear()
                cmd2.Parameters.AddWithValue("@OperatorDescription", If(OperatorDescription, ""))
                cmd2.Parameters.AddWithValue("@WaferDiameter", WaferDiameter)
                cmd2.Parameters.AddWithValue("@WaferSNUtility", If(WaferSNModule, ""))
                cmd2.Parameters.AddWithValue("@ProbeCardBlock", BlockRef)
                cmd2.Parameters.AddWithValue("@ProbeCardDieX", XRef)
                cmd2.Parameters.AddWithValue("@ProbeCardDieY", YRef)
                cmd2.Parameters.AddWithValue("@ProductionTestOrder", ProductionOrder)
                cmd2.Parameters.AddWithValue("@RefDieXOffs", RefDieXOffs)
                cmd2.Parameters.AddWithValue("@RefDieYOffs", RefDieYOffs)
                cmd2.ExecuteNonQuery()
                ' store WFStructures
                cmd1.CommandText = "DELETE * FROM WFStructures"
                cmd1.ExecuteNonQuery()
                For i = 0 To WGrids.Count - 1
                    wsi = WGrids(i)
                    ' Structures are written in list order. RestoreParameters relies on this,
                    ' because it treats the first row read back as the root.
                    cmd2.CommandText = "INSERT INTO WFStructures " & _
                            "(StrName,StrComment,Prefix,StrColor,[Columns],[Rows],ColPitch,RowPitch,ColRef,RowRef,ColRefPos,RowRefPos,[ParentName]) " & _
                            "VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)"
                    cmd2.Parameters.Clear()
                    cmd2.Parameters.AddWithValue("@StrName", If(wsi.StrName, ""))
                    cmd2.Parameters.AddWithValue("@StrComment", If(wsi.StrComment, ""))
                    cmd2.Parameters.AddWithValue("@Prefix", If(wsi.Prefix, ""))
                    cmd2.Parameters.AddWithValue("@StrColor", wsi.StrColor)
                    cmd2.Parameters.AddWithValue("@Columns", wsi.Columns)
                    cmd2.Parameters.AddWithValue("@Rows", wsi.Rows)
                    cmd2.Parameters.AddWithValue("@ColPitch", wsi.ColPitch)
                    cmd2.Parameters.AddWithValue("@RowPitch", wsi.RowPitch)
                    cmd2.Parameters.AddWithValue("@ColRef", wsi.ColRef)
                    cmd2.Parameters.AddWithValue("@RowRef", wsi.RowRef)
                    cmd2.Parameters.AddWithValue("@ColRefPos", wsi.ColRefOffset)
                    cmd2.Parameters.AddWithValue("@RowRefPos", wsi.RowRefOffset)
                    cmd2.Parameters.AddWithValue("@ParentName", If(wsi.ParentStructure, ""))
                    cmd2.ExecuteNonQuery()
                Next i
                'store wmaps
                cmd1.CommandText = "DELETE * FROM WFMaps"
                cmd1.ExecuteNonQuery()
                For i = 0 To MapCrossRefXAR.Count - 1
                    cmd2.CommandText = "INSERT INTO WFMaps (MapNumber,MapName) " & _
                                    "VALUES (?,?)"
                    cmd2.Parameters.Clear()
                    cmd2.Parameters.AddWithValue("@MapNumber", MapCrossRefXAR(i).MapNumber)
                    cmd2.Parameters.AddWithValue("@MapName", If(MapCrossRefXAR(i).MapName, ""))
                    cmd2.ExecuteNonQuery()
                Next

                ' If a dynamic map is loaded into Blocks, the default skip map is put back first,
                ' so the stored die maps hold the default selection rather than the dynamic one.
                If DynamicInBlocks Or NeedRestoreDefault Then RestoreDefaultDieMap()
                cmd1.CommandText = "DELETE * FROM DieMap2 WHERE MapNumber=" & curWMapNum.ToString
                cmd1.ExecuteNonQuery()
                For i = 0 To UBound(Blocks)
                    StoreDieMap(curWMapNum, i)
                Next
                ' In VB, And binds tighter than Or, so this reads (DynamicInBlocks And Not
                ' DymapLoadedShowDefault) Or ViewingDynamic. When it is true, the dynamic skip map
                ' is put back into Blocks after saving.
                If DynamicInBlocks And (Not DymapLoadedShowDefault) Or ViewingDynamic Then RestoreDynamicDieMap()
            Else
                If DynamicInBlocks Or NeedRestoreDefault Then RestoreDefaultDieMap()
                cmd1.CommandText = "DELETE * FROM DieMap2 WHERE MapNumber=" & curWMapNum.ToString & " AND DieBlock=" & onlyBlock.ToString
                cmd1.ExecuteNonQuery()
                StoreDieMap(curWMapNum, onlyBlock)
                If DynamicInBlocks And (Not DymapLoadedShowDefault) Or ViewingDynamic Then RestoreDynamicDieMap()
            End If
        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModId)
        Finally
            dBasePTR.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Applies a caller-supplied change to one block's die map by going through the old table. The
    ''' block is written to DieMap one row per die, and the UPDATE runs there, limited to the
    ''' current map and this block. The result is then read back, written to DieMap2 and the old
    ''' rows deleted. The statement can therefore refer to DieRow, DieCol, DieSkip (0 included, 1
    ''' skipped) and TestOutcome.
    ''' </summary>
    Public Sub SQLUpdate(ByRef sqlStatement As String, ByRef bknum As Short)
        If Not dBasePTR Is Nothing Then
            StoreDieMapOldFormat(objTester.WaferMapNumber, bknum)
            Try
                Dim set1str As String
                Dim str1 As String
                dBasePTR.Open()
                ' set1str gets the text ParseNextString returns for WHERE. Mid then drops the
                ' first five characters of sqlStatement, the length of "WHERE", so text reading
                ' "WHERE DieRow=1" at that point leaves " DieRow=1" as the condition.
                set1str = ParseNextString(sqlStatement, "WHERE")
                sqlStatement = Mid(sqlStatement, (Len("WHERE") + 1), (Len(sqlStatement) - Len("WHERE")))
                str1 = "UPDATE DieMap SET " & set1str & " WHERE (" & sqlStatement & ")" & " AND (MapNumber=" & objTester.WaferMapNumber & " AND DieBlock=" & bknum & ")"
                Dim cmd As New OleDbCommand(str1, dBasePTR)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                ExceptionHandler("StoreParameters", ex, ErrModId)
            Finally
                If Not dBasePTR.State = ConnectionState.Closed Then dBasePTR.Close()
            End Try
            ' These run after the connection has been closed in Finally, and each one opens its
            ' own.
            RestoreDiemapOldFormat(objTester.WaferMapNumber, bknum)
            StoreDieMap(objTester.WaferMapNumber, bknum)
            DeleteDieMapOldFormat(objTester.WaferMapNumber, bknum)
        End If

    End Sub

    ''' <summary>
    ''' Closes and forgets the connection. Until SetDBase runs again, RestoreParameters and
    ''' StoreParameters do nothing and the die-map helpers throw.
    ''' </summary>
    Public Sub CloseDbase()
        If Not dBasePTR Is Nothing Then
            dBasePTR.Close()
        End If
        dBasePTR = Nothing
    End Sub


    ''' <summary>
    ''' An empty name selects generic.mdb under AppDataPath, created by copying the WFSetups.mdt
    ''' template when it is missing. An existing file is passed together with the template to
    ''' SynchronizeDatabases before use. The connection string uses the ACE OLE DB 12.0 provider;
    ''' the connection is only created here, not opened, and SetupName records the path. Failures
    ''' are logged and also shown to the user.
    ''' </summary>
    Public Sub SetDBase(ByVal dbName As String)
        Dim Bldr As OleDbConnectionStringBuilder
        Dim set1fn As String
        Try
            If dbName = "" Then
                'try to find a default setup file
                If Not IO.File.Exists(AppDataPath & "\generic.mdb") Then
                    ' try to establish a "generic" database
                    FileCopy(AppDataPath & "\WFSetups.mdt", AppDataPath & "\generic.mdb")
                End If
                dbName = AppDataPath & "\generic.mdb"
            End If
            If File.Exists(dbName) Then
                set1fn = AppDataPath & "\WFSetups.mdt"
                Quasi97.ADOUtils.SynchronizeDatabases(set1fn, dbName)
            End If
            Bldr = New OleDbConnectionStringBuilder
            Bldr.Provider = "Microsoft.ACE.OLEDB.12.0"
            Try

                If dbName = "" Then
                    If Not dBasePTR Is Nothing Then
                        If Not dBasePTR.State = ConnectionState.Closed Then dBasePTR.Close()
                    End If
                    dBasePTR = Nothing
                Else
                    dBasePTR = New OleDbConnection
                    Bldr.DataSource = dbName
                    dBasePTR.ConnectionString = Bldr.ConnectionString
                End If
                SetupName = dbName
            Catch ex As Exception
                ExceptionHandler("SetDbase1", ex, ErrModId)
            End Try
        Catch ex As Exception
            ExceptionHandler("SetDBase", ex, ErrModId)
            gUserMSGBox("Failed to open " & dbName, MsgBoxStyle.OkOnly, "EGWafer")
        End Try
    End Sub


    ''' <summary>
    ''' Recomputes each structure's Children as the number of structures that name it in
    ''' ParentStructure. BuildWaferMapSub only descends into structures with Children above zero, so
    ''' this must run after any change to parents and before BuildWaferMap.
    ''' </summary>
    Public Sub UpdateWGridsHS()
        Dim i As Short
        Dim j As Short
        For i = 0 To WGrids.Count - 1
            WGrids(i).Children = 0
        Next
        For i = 0 To WGrids.Count - 1
            If WGrids(i).ParentStructure <> "" Then
                For j = 0 To WGrids.Count - 1
                    If WGrids(j).StrName = WGrids(i).ParentStructure Then
                        WGrids(j).Children += 1S
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sizes Blocks by counting placements: each structure appears once per cell of every ancestor.
    ''' Example: root A is 2 rows by 3 columns and B's parent is A, so B's factor is 6 and Blocks
    ''' gets 1 + 6 = 7 entries. If C's parent is B and B is 2 by 2, C adds 4 * 6 = 24 more. The
    ''' backup arrays are resized to match, then each root structure is expanded in list order.
    ''' </summary>
    Public Sub BuildWaferMap()
        Try
            Dim i As Integer
            Dim j As Integer
            Dim maxBlocks As Short = 0
            Dim blk As Short
            For i = 0 To WGrids.Count - 1
                Dim nestFctr As Short = 1
                Dim curStr As clsBlockInfo = WGrids(i)
                ' Walks up the parent chain by name, multiplying by each ancestor's Rows times
                ' Columns.
                Do Until curStr.ParentStructure = ""
                    For j = 0 To WGrids.Count - 1
                        If WGrids(j).StrName = curStr.ParentStructure Then
                            nestFctr = nestFctr * (WGrids(j).Columns * WGrids(j).Rows)
                            curStr = WGrids(j)
                        End If
                    Next j
                Loop
                maxBlocks += nestFctr
            Next i
            ReDim Blocks(maxBlocks - 1)
            ReDim defaultMapBackup(maxBlocks - 1)
            ReDim dynamicMapBackup(maxBlocks - 1)

            blk = 0
            For i = 0 To WGrids.Count - 1
                If WGrids(i).ParentStructure = "" Then
                    BuildWaferMapSub(WGrids(i), blk, Nothing, 0, 0)
                End If
            Next i
        Catch ex As Exception
            ExceptionHandler("BuildWaferMap", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the block for ForGrid at CurBlockNum and links it to its parent block and to the
    ''' parent cell it sits in. It then clears the block's die map, gives it fresh backup maps and
    ''' advances the shared counter. For each child structure it recurses once per row and column of
    ''' ForGrid. A block's descendants therefore follow it directly in Blocks, with all copies of
    ''' one child structure before those of the next.
    ''' </summary>
    Public Sub BuildWaferMapSub(ByRef ForGrid As clsBlockInfo, ByRef CurBlockNum As Short, ByRef ParentBlk As clsBlock, ByRef ParentRow As Short, ByRef ParentCol As Short)
        Try
            Dim curBlock As clsBlock
            Dim curRow As Short
            Dim curCol As Short
            Dim j As Integer
            curBlock = New clsBlock
            Blocks(CurBlockNum) = curBlock
            With curBlock
                .About = ForGrid
                .ParentBlock = ParentBlk
                .BlockPt = New Point(ParentRow, ParentCol)
                .ResetDieMap()
            End With
            Dim dmap As New clsDieMap
            defaultMapBackup(CurBlockNum) = dmap
            Dim dynMap As New clsDieMap
            dynamicMapBackup(CurBlockNum) = dynMap
            CurBlockNum += 1S
            If ForGrid.Children > 0 Then
                curBlock.isParentBlock = True
                For j = 0 To WGrids.Count - 1
                    If WGrids(j).ParentStructure = ForGrid.StrName Then
                        For curRow = 0 To ForGrid.Rows - 1
                            For curCol = 0 To ForGrid.Columns - 1
                                BuildWaferMapSub(WGrids(j), CurBlockNum, curBlock, curRow, curCol)
                            Next
                        Next
                    End If
                Next j
            End If
        Catch ex As Exception
            ExceptionHandler("BuildWaferMapSub", ex, ErrModId)
        End Try

    End Sub
    ''' <summary>
    ''' Deletes one map's DieMap2 rows and its MapCrossRefXAR entry, found by the first matching
    ''' name. When only one map remains it is not deleted; BuildWaferMap recreates every block
    ''' instead. If the deleted map was the current one, objTester switches to the first map left.
    ''' The WFMaps table itself is only rewritten by the next StoreParameters.
    ''' </summary>
    Public Sub DeleteWholeMap(ByVal mapname As String)
        Dim onum As Integer
        If dBasePTR Is Nothing Then
            Throw New Exception("DBasePTR has not been set")
        End If
        If MapCrossRefXAR.Count = 1 Then
            'can't delete the only map
            BuildWaferMap()
            Exit Sub
        End If
        onum = MapCrossRefXAR.FindIndex(Function(ByVal p As clsWaferMapItem) p.MapName = mapname)
        Dim scmd As OleDbCommand
        If dBasePTR Is Nothing Then Exit Sub
        Try
            dBasePTR.Open()
            scmd = New OleDbCommand("DELETE * FROM DieMap2 WHERE MapNumber=" & MapCrossRefXAR(onum).MapNumber.ToString, dBasePTR)
            scmd.ExecuteNonQuery()
            If objTester.WaferMapNumber = MapCrossRefXAR(onum).MapNumber Then
                MapCrossRefXAR.RemoveAt(onum)
                objTester.WaferMapNumber = MapCrossRefXAR(0).MapNumber
            Else
                MapCrossRefXAR.RemoveAt(onum)
            End If
        Catch ex As Exception
            ExceptionHandler("DeleteMap", ex, ErrModId)
        Finally
            dBasePTR.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Searches from (startB, startR, startDie) for the next die that is included and whose outcome
    ''' is at or below GDieOutcome.LOSSEST. Only enabled blocks without child structures are
    ''' searched. The start position itself is checked first, so a die that still qualifies is
    ''' returned again. On success the ByRef arguments hold the position found; on failure they are
    ''' left unchanged.
    ''' </summary>
    Public Function FindNextEnabledSlider(ByRef startB As Short, ByRef startR As Short, ByRef startDie As Short) As Boolean
        Dim BlockNum As Short = startB
        Dim rowcnt As Short = startR
        Dim diecnt As Short = startDie
        Dim rv As Boolean

        ' Normalizes a start that is one step past the end. A column past the last moves to column
        ' 0 of the next row, and a row past the last moves to the start of the next block.
        ' Example: in a 2 by 3 block, start (0, 3) becomes (1, 0), and (1, 3) becomes (0, 0) of
        ' the next block.
        If diecnt > Blocks(BlockNum).About.Columns - 1 Then
            diecnt = 0
            rowcnt += 1S
        End If
        If rowcnt > Blocks(BlockNum).About.Rows - 1 Then
            diecnt = 0
            rowcnt = 0
            BlockNum += 1S
        End If
        If BlockNum > Blocks.Length - 1 Then
            Return False
        End If
        ' ColThenRow steps the column index within a row before moving down a row; the other order
        ' steps through the rows of a column first. In both orders, moving to the next block
        ' starts again at row 0, column 0.
        If ProductionOrder = ProdOrder.ColThenRow Then
            Do
                If Blocks(BlockNum).Enabled And (Blocks(BlockNum).About.Children = 0) Then
                    Do
                        Do
                            Dim pt As New Point(rowcnt, diecnt)
                            If Blocks(BlockNum).Item(pt) And (Blocks(BlockNum).TestOutcome(pt) <= GDieOutcome.LOSSEST) Then
                                rv = True
                            Else
                                diecnt += 1S
                            End If
                        Loop Until diecnt > Blocks(BlockNum).About.Columns - 1 Or rv
                        If rv Then
                            Exit Do
                        End If
                        rowcnt += 1S
                        diecnt = 0
                    Loop Until rowcnt > Blocks(BlockNum).About.Rows - 1
                End If
                If rv Then
                    Exit Do
                End If
                BlockNum += 1S
                rowcnt = 0
                diecnt = 0
            Loop Until BlockNum > Blocks.Length - 1

        Else
            Do
                If Blocks(BlockNum).Enabled And (Blocks(BlockNum).About.Children = 0) Then
                    Do
                        Do
                            Dim pt As New Point(rowcnt, diecnt)
                            If Blocks(BlockNum).Item(pt) And (Blocks(BlockNum).TestOutcome(pt) <= GDieOutcome.LOSSEST) Then
                                rv = True
                            Else
                                rowcnt += 1S
                            End If
                        Loop Until rowcnt > Blocks(BlockNum).About.Rows - 1 Or rv
                        If rv Then
                            Exit Do
                        End If
                        diecnt += 1S
                        rowcnt = 0
                    Loop Until diecnt > Blocks(BlockNum).About.Columns - 1
                End If
                If rv Then
                    Exit Do
                End If
                BlockNum += 1S
                diecnt = 0
                rowcnt = 0
            Loop Until BlockNum > Blocks.Length - 1

        End If
        If rv Then
            startB = BlockNum
            startR = rowcnt
            startDie = diecnt
        End If
        Return (rv)
    End Function

    ''' <summary>
    ''' Loads a dynamic map only when none is loaded, saving the default skip map first so it can be
    ''' restored later. If ReadDynamicMap rejected the file, the flag is cleared again. Blocks still
    ''' hold the default map in that case, because the mismatch is found before any block changes.
    ''' </summary>
    Public Sub BackupMap(ByVal fPath As String)
        If Not DynamicInBlocks Then
            DynamicInBlocks = True
            BackupDefaultDieMap()
            ReadDynamicMap(fPath)
        End If
        If BadDymapFlag Then
            BadDymapFlag = False
            DynamicInBlocks = False
        End If
    End Sub

    ''' <summary>
    ''' Copies each block's include flags, not its outcomes, into defaultMapBackup at the same
    ''' index. ReDim takes upper bounds, so the array is (DieMapXLen + 1) by (DieMapYLen + 1).
    ''' </summary>
    Public Sub BackupDefaultDieMap()
        Try
            Dim i As Integer
            Dim skipMap(,) As Boolean
            For i = 0 To UBound(Blocks)
                ReDim skipMap(Blocks(i).DieMapXLen, Blocks(i).DieMapYLen)
                Blocks(i).getDieMap(skipMap)
                defaultMapBackup(i).setDieSkipMap(skipMap)
            Next
        Catch ex As Exception
            ExceptionHandler("BackupDefaultDieMap", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Reverse of BackupDefaultDieMap: puts the saved default include flags back into Blocks and
    ''' leaves the outcomes alone.
    ''' </summary>
    Public Sub RestoreDefaultDieMap()
        Try
            Dim i As Integer
            Dim skipMap(,) As Boolean
            For i = 0 To UBound(Blocks)
                ReDim skipMap(Blocks(i).DieMapXLen, Blocks(i).DieMapYLen)
                defaultMapBackup(i).getDieSkipMap(skipMap)
                Blocks(i).setDieMap(skipMap)
            Next
        Catch ex As Exception
            ExceptionHandler("RestoreDefaultDieMap", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Same as BackupDefaultDieMap but copies into dynamicMapBackup; it runs after a dynamic map
    ''' has been read.
    ''' </summary>
    Public Sub BackupDynamicDieMap()
        Try
            Dim i As Integer
            Dim skipMap(,) As Boolean
            For i = 0 To UBound(Blocks)
                ReDim skipMap(Blocks(i).DieMapXLen, Blocks(i).DieMapYLen)
                Blocks(i).getDieMap(skipMap)
                dynamicMapBackup(i).setDieSkipMap(skipMap)
            Next
        Catch ex As Exception
            ExceptionHandler("BackupDynamicDieMap", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the saved dynamic include flags back into Blocks, for example after StoreParameters has
    ''' stored the default map.
    ''' </summary>
    Public Sub RestoreDynamicDieMap()
        Try
            Dim i As Integer
            Dim skipMap(,) As Boolean
            For i = 0 To UBound(Blocks)
                ReDim skipMap(Blocks(i).DieMapXLen, Blocks(i).DieMapYLen)
                dynamicMapBackup(i).getDieSkipMap(skipMap)
                Blocks(i).setDieMap(skipMap)
            Next
        Catch ex As Exception
            ExceptionHandler("RestoreDynamicDieMap", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Reads one text line per block, in Blocks order. Each character stands for one die as in
    ''' DieSkip: "0" includes it and anything else skips it, filling one row at a time. The file's
    ''' line count must equal the number of blocks; otherwise the user is told, BadDymapFlag is set
    ''' and nothing changes. Every die read gets outcome 0, and the result is saved with
    ''' BackupDynamicDieMap.
    ''' </summary>
    Public Sub ReadDynamicMap(ByVal filePath As String)

        Dim x As Integer
        Dim y As Integer
        Dim strDieSkip As String
        ' Create an instance of StreamReader to read from a file.
        Dim sr As StreamReader = New StreamReader(filePath)
        Dim numbOfRows As Short
        numbOfRows = CShort(File.ReadAllLines(filePath).Length)

        Try
            If Blocks.Length <> numbOfRows Then
                gUserMSGBox("[Dynamic Device Selection] There was a mismatch between the number of wafer Block objects and the number of rows in the wafer map file. Please verify that the map file was created to be used with the current wafer setup file. The default die map will be used instead", MsgBoxStyle.OkOnly, "TELWafer")
                BadDymapFlag = True
                Exit Sub
            End If
            'assumes all arrays align with each other

            For i As Integer = 0 To UBound(Blocks)
                If (sr.Peek() <> -1) Then
                    strDieSkip = sr.ReadLine()
                    Dim j As Integer = 0
                    x = 0
                    y = 0
                    While (j < strDieSkip.Length)
                        If y = Blocks(i).About.Columns Then
                            y = 0
                            x += 1
                        End If
                        If x = Blocks(i).About.Rows Then
                            Exit While
                        End If
                        Dim pt As New Point(x, y)
                        Blocks(i).Item(pt) = (strDieSkip(j) = "0")
                        Blocks(i).TestOutcome(pt) = Short.Parse("0", Globalization.NumberStyles.HexNumber)
                        y += 1
                        j += 1
                    End While
                End If
            Next
            BackupDynamicDieMap()
        Catch ex As Exception
            ExceptionHandler("ReadyDynamicMap", ex, ErrModId)
        End Try
    End Sub
End Class
