' Holds a wafer setup in memory and saves it to and loads it from an Access database opened
' through OLE DB: the general settings, a list of structure definitions (WGrids), the list of
' named maps, and the flat Blocks array that expands those definitions into block instances.
' SetDBase must run first to create the connection. RestoreParameters reads WFMain, WFStructures
' and WFMaps, recounts children, rebuilds Blocks through BuildWaferMap, converts old per-die rows
' and then loads each block's packed die map. StoreParameters2 writes the same tables back by
' deleting and re-inserting, and swaps the backed-up default and dynamic skip maps around that
' write. An optional late-bound COM object, named by WaferSNModule, replaces the plain row/column
' conversions and serial naming.
Imports EGWaferNET.modMain
Public Class clsWaferDesc
    ''' <summary>
    ''' Prefix handed to every ExceptionHandler call so that reports can be traced back to this
    ''' class.
    ''' </summary>
    Private Const ErrModId As String = "clsWaferDesc: "
    ''' <summary>
    ''' Path of the database file, set by SetDBase. CompactDB and CloseDbase act on this file, and
    ''' an empty value makes them do nothing.
    ''' </summary>
    Public SetupName As String = ""
    ''' <summary>
    ''' Built by SetDBase but not opened there. Until it is set, some methods return quietly and
    ''' others throw.
    ''' </summary>
    Private dBasePTR As OleDb.OleDbConnection
    ''' <summary>
    ''' Read from and written to the WFMain columns RefDieXOffs and RefDieYOffs alongside the other
    ''' general settings.
    ''' </summary>
    Public RefDieXOffs As Single
    Public RefDieYOffs As Single

    ''' <summary>
    ''' Sets the outcome to 0 for every die whose block indexer is True in each enabled block, and
    ''' rewrites that block's die map before it moves to the next block. compDB chooses the file
    ''' size at which compaction happens afterwards.
    ''' </summary>
    Public Sub ResetTestoutcomes(Optional compDB As Boolean = False)
        Try
            If BlnLogErrors Then LogErrors("Driver:ResetTestoutcomes >>>>>")

            ' Opened here because StoreParameters2 expects an open connection and never opens one
            ' itself.
            dBasePTR.Open()
            If BlnLogErrors Then LogErrors("DB opened")

            Dim u As Short
            Dim v As Short
            For k As Short = 0 To Blocks.Length - 1
                If Blocks(k).Enabled Then
                    For u = 0 To Blocks(k).About.Rows - 1
                        For v = 0 To Blocks(k).About.Columns - 1
                            ' Dies whose indexer is False keep their stored outcome. StoreDieMap
                            ' writes these dies as "1" and writes indexer-True dies as "0".
                            If Blocks(k)(New Point(u, v)) Then
                                ' Points are built as (row, column), so X holds the row and Y the
                                ' column. Every method in this class follows this convention.
                                Blocks(k).TestOutcome(New Point(u, v)) = 0
                            End If
                        Next
                    Next
                    ' Passing a block index takes the single-block branch of StoreParameters2,
                    ' which replaces only this block's DieMap2 row for the current map number.
                    StoreParameters2(k)

                End If
            Next
        Catch ex As Exception
            ExceptionHandler("resettestoutcomes", ex, ErrModId)
        Finally
            If BlnLogErrors Then LogErrors("DB closing")
            dBasePTR.Close()
            ' When compDB is True the threshold is 0, so any existing file is compacted. Otherwise
            ' the file is compacted only at 2^22 = 4,194,304 bytes or more. This runs in Finally,
            ' so it also happens after an exception.
            CompactDB(IIf(compDB, 0, 2 ^ 22))
            If BlnLogErrors Then LogErrors("Driver:ResetTestoutcomes <<<<<")
        End Try
    End Sub

    ''' <summary>
    ''' Counts structure definitions, not the expanded blocks. The setter trims from the end or
    ''' appends blank clsBlockInfo objects and leaves Blocks as it is.
    ''' </summary>
    Public Property NumberOfStructures() As Short
        Get
            Return WGrids.Count
        End Get
        Set(ByVal v As Short)
            While WGrids.Count > v
                WGrids.RemoveAt(WGrids.Count - 1)
            End While
            While WGrids.Count < v
                WGrids.Add(New clsBlockInfo)
            End While
        End Set
    End Property

    ''' <summary>
    ''' One entry per structure definition. A child definition appears in Blocks once for every cell
    ''' of each of its parent's instances.
    ''' </summary>
    Private WGrids As New List(Of clsBlockInfo)()
    ''' <summary>
    ''' The named maps. MapNumber is the key of the DieMap2 rows. The constructor and
    ''' RestoreParameters both fall back to a single map numbered 1 and named "1".
    ''' </summary>
    Public MapCrossRefXAR As New List(Of clsWaferMapItem)

    Private mvarWaferSNModule As String = ""
    ''' <summary>
    ''' The setter keeps the name and creates the COM object with CreateObject. An empty name sets
    ''' SNUtility to Nothing. If creation throws, the name stays stored, SNUtility keeps its
    ''' previous object, and the error goes to ExceptionHandler.
    ''' </summary>
    Public Property WaferSNModule() As String
        Get
            Return mvarWaferSNModule
        End Get
        Set(ByVal v As String)
            Try
                mvarWaferSNModule = v
                If v <> "" Then
                    SNUtility = CreateObject(mvarWaferSNModule)
                Else : SNUtility = Nothing
                End If
            Catch ex As Exception
                modMain.ExceptionHandler("waferSN", ex, ErrModId)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Called late-bound. When it is Nothing, the conversion and naming methods below use plain
    ''' numeric rows and columns.
    ''' </summary>
    Public SNUtility As Object


    ''' <summary>
    ''' Raised from RestoreParameters' Finally block, so listeners are told even when loading failed
    ''' part-way.
    ''' </summary>
    Public Event ContextReset As CtxtReset

    ''' <summary>
    ''' Filled depth-first by BuildWaferMap. An element's index is the DieBlock value used in both
    ''' die map tables.
    ''' </summary>
    Public Blocks() As clsBlock
    ''' <summary>
    ''' Parallel to Blocks by index. Each of these two backup arrays is resized together with Blocks
    ''' in BuildWaferMap.
    ''' </summary>
    Public defaultMapBackup() As clsDieMap
    Public dynamicMapBackup() As clsDieMap

    Public Delegate Sub CtxtReset()

    ''' <summary>
    ''' Chooses the scan order in FindNextEnabledSlider. Its numeric value is saved in
    ''' WFMain.ProductionTestOrder.
    ''' </summary>
    Enum ProdOrder As Short
        ColThenRow = 0
        RowThenCol
    End Enum

    Public Property ProductionOrder As ProdOrder
        Get
            Return _ProductionOrder
        End Get
        Set(value As ProdOrder)
            _ProductionOrder = value
        End Set
    End Property
    Private _ProductionOrder As ProdOrder

    ''' <summary>
    ''' Keeps "?" until RestoreParameters reads WFMain.
    ''' </summary>
    Public Property OperatorDescription As String = "?"
    ''' <summary>
    ''' BlockRef, XRef and YRef are saved to and loaded from the WFMain columns ProbeCardBlock,
    ''' ProbeCardDieX and ProbeCardDieY.
    ''' </summary>
    Public Property BlockRef As Short = 0
    Public Property XRef As Short = 0
    Public Property YRef As Short = 0
    ''' <summary>
    ''' The constructor sets 100. When WFMain is empty, RestoreParameters inserts a row with 150.
    ''' </summary>
    Public Property WaferDiameter As Single

    ''' <summary>
    ''' DieMap2 holds one packed row per map number and block. DieMap holds one row per die and is
    ''' read only by the old-format routines, for conversion.
    ''' </summary>
    Private Const wfMain = "WFMain"
    Private Const WFStructures = "WFStructures"
    Private Const WFMaps = "WFMaps"
    Private Const DieMap = "DieMap2"
    Private Const DieMapOld = "DieMap"

    ''' <summary>
    ''' With an empty key, returns the structure at idx, or Nothing when idx is out of range. With a
    ''' key, idx is ignored and the first structure whose StrName matches is returned, so with
    ''' duplicate names the later ones are never returned.
    ''' </summary>
    Public Function GetWaferStructure(ByRef idx As Short, Optional ByRef wfKey As String = "") As clsBlockInfo
        If wfKey = "" Then
            If idx >= 0 And idx < WGrids.Count Then
                Return WGrids(idx)
            Else
                Return Nothing
            End If
        Else
            For i As Short = 0 To WGrids.Count - 1
                If WGrids(i).StrName = wfKey Then Return WGrids(i)
            Next
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' An out-of-range index is ignored without any error. Blocks is not rebuilt.
    ''' </summary>
    Public Sub SetWaferStructure(ByRef idx As Short, ByRef wfstruct As clsBlockInfo)
        If idx >= 0 And idx < WGrids.Count Then WGrids(idx) = wfstruct
    End Sub

    ''' <summary>
    ''' Returns the new entry so the caller can fill it in. Blocks only includes it after
    ''' UpdateWGridsHS and BuildWaferMap have run.
    ''' </summary>
    Public Function AddWFStructure() As clsBlockInfo
        WGrids.Add(New clsBlockInfo)
        Return WGrids(WGrids.Count - 1)
    End Function


    ''' <summary>
    ''' Removes one structure, chosen by name or by index, and then every structure whose parent
    ''' name no longer exists. idx is ByRef, so a name lookup also writes the found index back to
    ''' the caller. An unknown name falls back to the idx that was passed in.
    ''' </summary>
    Public Sub RemoveWFStructure(ByRef idx As Short, Optional ByRef byKey As String = "")
        Dim k As Integer
        Dim s As New List(Of String)

        'If a specific object has been identified by name, get the index number 
        'of the structure to be removed.
        If byKey <> "" Then
            For k = 0 To WGrids.Count - 1
                If WGrids(k).StrName = byKey Then
                    idx = k
                    Exit For
                End If
            Next
        End If

        'If a specific structure has been identified, remove it from the collection
        If idx >= 0 And idx < WGrids.Count Then

            'Shift all elements in the collection after the one to be deleted 
            'down one slot in the collection
            For k = idx To WGrids.Count - 2

                ' Shifting each later entry down one slot and then dropping the last slot gives
                ' the same list as RemoveAt(idx).
                WGrids(k) = WGrids(k + 1)
            Next

            'Remove the last element of the collection
            WGrids.RemoveAt(WGrids.Count - 1)

            ' Only the last element of Blocks is dropped, whichever structure was removed. The
            ' remaining elements are not re-mapped here, and BuildWaferMap rebuilds the whole
            ' array from WGrids.
            ReDim Preserve Blocks(Blocks.Length - 2)
        End If

        'Remove any structures that are children of the one that was just removed
        s.Clear()
        ' Snapshot of the surviving names, used to spot structures whose parent has just gone.
        For k = 0 To WGrids.Count - 1
            s.Add(WGrids(k).StrName)
        Next

        k = 0
        Do While k < WGrids.Count
            ' The recursive call removes one orphan and then its own descendants. Scanning
            ' restarts at 0 because the list has shifted. Example: if A is the parent of B and B
            ' is the parent of C, removing A leaves [B, C], B is found to be an orphan, the
            ' recursion removes B and then C, and the list ends empty.
            If WGrids(k).ParentStructure <> "" And Not s.Contains(WGrids(k).ParentStructure) Then
                'The structure at index k is the child of a structure that has been removed
                RemoveWFStructure(CShort(k))

                'As an orphaned structure was removed, cyclically search through all structures
                'for orphaned structures within the objgrids collection again.
                k = 0
            Else
                ' A structure with no parent, or with a parent that still exists, is kept.
                k += 1
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Without SNUtility, the user strings are parsed straight into Shorts, so "3" gives 3. A parse
    ''' failure or COM error goes to ExceptionHandler, and any output not yet assigned keeps its
    ''' previous value.
    ''' </summary>
    Public Sub GetRealFromUserSTR(ByVal userrow As String, ByVal userCol As String, ByRef realRow As Short, ByRef realCol As Short, ByVal lblock As String)
        Try
            If SNUtility Is Nothing Then
                realRow = Short.Parse(userrow)
                realCol = Short.Parse(userCol)
            Else : SNUtility.GetRealFromUserSTR(userrow, userCol, realRow, realCol, lblock)
            End If

        Catch ex As Exception
            ExceptionHandler("GetRealFromUserXY", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' The reverse mapping. By default the row string is DieXY.X and the column string is DieXY.Y,
    ''' unchanged.
    ''' </summary>
    Public Sub GetUserFromRealSTR(ByRef userrow As String, ByRef userCol As String, ByVal DieXY As Point, ByVal lblock As String)
        Try
            If SNUtility Is Nothing Then
                userrow = DieXY.X
                userCol = DieXY.Y
            Else : SNUtility.GetUserFromRealSTR(userrow, userCol, DieXY.X, DieXY.Y, lblock)
            End If
        Catch ex As Exception
            ExceptionHandler("GetUserFromRealXY", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True with "0" and "0" when there is no utility object. Otherwise it reads the
    ''' object's startrow and startcol and returns False if either read throws, in which case
    ''' userrow may already have been set.
    ''' </summary>
    Public Function GetSNUtilityStartRowandCol(ByRef userrow As String, ByRef userCol As String) As Boolean
        Dim flag As Boolean = False
        Try
            If SNUtility Is Nothing Then
                flag = True
                userrow = 0
                userCol = 0
            Else
                Try : userrow = SNUtility.startrow : userCol = SNUtility.startcol : flag = True
                Catch ex As Exception : flag = False
                End Try
            End If
        Catch ex As Exception
            ExceptionHandler("GetUserFromRealXY", ex, ErrModId)
        End Try
        Return flag
    End Function

    ''' <summary>
    ''' Without a utility object, the real block name is returned unchanged.
    ''' </summary>
    Public Function GetUsrBlockFromReal(ByVal lblock As String) As String
        If SNUtility Is Nothing Then Return lblock
        Return SNUtility.GetUsrBlockFromReal(lblock)
    End Function

    ''' <summary>
    ''' Builds a minimal setup of one structure, one block and one map, so that Blocks(0), both
    ''' backup arrays and MapCrossRefXAR(0) can be used before any database is loaded.
    ''' </summary>
    Public Sub New()
        WGrids.Add(New clsBlockInfo)
        ReDim Blocks(0)
        Blocks(0) = New clsBlock
        WaferDiameter = 100
        MapCrossRefXAR.Add(New clsWaferMapItem)
        MapCrossRefXAR(0).MapNumber = 1
        MapCrossRefXAR(0).MapName = "1"
        ' The block holds the same clsBlockInfo object as WGrids(0), so changes to that structure
        ' show through the block.
        Blocks(0).About = WGrids(0)

        ReDim defaultMapBackup(0)
        defaultMapBackup(0) = New clsDieMap
        ReDim dynamicMapBackup(0)
        dynamicMapBackup(0) = New clsDieMap
    End Sub

    ''' <summary>
    ''' The largest Columns value among all blocks. It is 0 when Blocks is empty.
    ''' </summary>
    Public Function MaxNumberofHeadsperRow() As Short
        Dim MaxHeadsperRow As Short
        Dim k As Integer
        For k = 0 To Blocks.Length - 1
            If Blocks(k).About.Columns > MaxHeadsperRow Then MaxHeadsperRow = Blocks(k).About.Columns
        Next
        MaxNumberofHeadsperRow = MaxHeadsperRow
    End Function

    ''' <summary>
    ''' The largest Rows value among all blocks, working the same way.
    ''' </summary>
    Public Function MaxNumberofHeadsperCol() As Short
        Dim MaxHeadsperCol As Short
        Dim k As Integer
        For k = 0 To Blocks.Length - 1
            If Blocks(k).About.Rows > MaxHeadsperCol Then MaxHeadsperCol = Blocks(k).About.Rows
        Next
        MaxNumberofHeadsperCol = MaxHeadsperCol
    End Function


    ''' <summary>
    ''' Without SNUtility the name is BlockName &amp; "R" &amp; row &amp; "C" &amp; column; for
    ''' example, block "Block1" and point (2, 5) give "Block1R2C5". Any failure, such as a BlockNum
    ''' out of range, is reported and gives "".
    ''' </summary>
    Public Function GetHeadSN(ByRef DieXY As Point, ByRef BlockNum As Short) As String
        Dim Ret As String = ""
        Try
            If SNUtility Is Nothing Then : Ret = Blocks(BlockNum).BlockName & "R" & DieXY.X & "C" & DieXY.Y
            Else : Ret = SNUtility.GetHeadSNstr(DieXY.X, DieXY.Y, Blocks(BlockNum).BlockName)
            End If
        Catch ex As Exception
            ExceptionHandler("GetHeadSN", ex, ErrModId)
        End Try
        Return Ret
    End Function

    ''' <summary>
    ''' Copies the block at Index onto every other block that shares its structure object or has the
    ''' same Columns and Rows. With tout True it copies test outcomes, and with tout False it copies
    ''' indexer values.
    ''' </summary>
    Public Sub ApplySelToAllBlocks(ByRef Index As Short, ByRef tout As Boolean)
        Dim k As Short
        Dim fi, fj As Short
        Dim i, j As Short
        Dim flag As Boolean
        For k = 0 To Blocks.Length - 1S
            ' Assigning 0 resets the Boolean to False for each block.
            flag = 0
            If k <> Index Then
                If Blocks(k).About Is Blocks(Index).About Then flag = True
                If Not flag Then If Blocks(k).About.Columns = Blocks(Index).About.Columns And Blocks(k).About.Rows = Blocks(Index).About.Rows Then flag = True
                If flag Then
                    ' fi and fj are the last column and row indices both blocks share. Because a
                    ' match needs equal dimensions, two 3-row by 4-column blocks give fi = 3 and
                    ' fj = 2.
                    fi = IIf(Blocks(k).About.Columns < Blocks(Index).About.Columns, Blocks(k).About.Columns - 1S, Blocks(Index).About.Columns - 1S)
                    fj = IIf(Blocks(k).About.Rows < Blocks(Index).About.Rows, Blocks(k).About.Rows - 1S, Blocks(Index).About.Rows - 1S)

                    If tout Then
                        ' i runs over rows (up to fj) and j over columns (up to fi), so each point
                        ' is (row, column), as elsewhere.
                        For i = 0 To fj
                            For j = 0 To fi
                                Blocks(k).TestOutcome(New Point(i, j)) = Blocks(Index).TestOutcome(New Point(i, j))
                            Next j
                        Next i
                    Else
                        For i = 0 To fj
                            For j = 0 To fi
                                Blocks(k)(New Point(i, j)) = Blocks(Index)(New Point(i, j))
                            Next j
                        Next i
                    End If
                End If
            End If
        Next k
    End Sub

    ''' <summary>
    ''' With onlyBlock below 0, reloads everything and rebuilds Blocks. Otherwise it reloads only
    ''' that block's die map for the current map number and leaves the structures and Blocks as they
    ''' are.
    ''' </summary>
    Public Sub RestoreParameters(Optional ByRef onlyBlock As Short = -1)
        Dim objGrid As clsBlockInfo
        Dim dbCmd As New OleDb.OleDbCommand("SELECT * FROM WFMain", dBasePTR)
        Dim mapnum As Short

        ' Returns before the Try block, so ContextReset is not raised when there is no database.
        If dBasePTR Is Nothing Then : Exit Sub
        Else
            Try

                dBasePTR.Open()
                ' The map number is read once from objTester.WaferMapNumber and used for every die
                ' map read below.
                mapnum = objTester.WaferMapNumber

                If onlyBlock < 0 Then

                    Try

                        Dim dbRdr As OleDb.OleDbDataReader = dbCmd.ExecuteReader
                        ' An empty WFMain gets one row with WaferDiameter 150, so the read below
                        ' yields values. The other columns take whatever defaults the table
                        ' defines.
                        If Not dbRdr.HasRows Then
                            dbRdr.Close()
                            Dim tempCmd As New OleDb.OleDbCommand("INSERT INTO WFMain (WaferDiameter) VALUES (150)", dBasePTR)
                            tempCmd.ExecuteNonQuery()
                            dbRdr = dbCmd.ExecuteReader
                        End If
                        ' Only the first row is used.
                        If dbRdr.Read Then
                            OperatorDescription = dbRdr("OperatorDescription").ToString
                            WaferDiameter = dbRdr("WaferDiameter")
                            ' Assigning the property creates the COM object at once, through the
                            ' setter.
                            WaferSNModule = dbRdr("WaferSNUtility")
                            BlockRef = dbRdr("ProbeCardBlock")
                            XRef = dbRdr("ProbeCardDieX")
                            YRef = dbRdr("ProbeCardDieY")
                            ' The stored number is converted to ProdOrder: 0 is ColThenRow and 1
                            ' is RowThenCol.
                            ProductionOrder = dbRdr("ProductionTestOrder")
                            RefDieXOffs = dbRdr("RefDieXOffs")
                            RefDieYOffs = dbRdr("RefDieYOffs")
                        End If
                        dbRdr.Close()
                    Catch ex As Exception
                        ' An error here is reported, and loading carries on with the structures.
                        ExceptionHandler("RestoreParams1", ex, ErrModId)
                    End Try

                    '*************************************************************************************
                    'Restore the setupdescription (defining the structure of the wafer) from the WFstructures 
                    'table in the database
                    '*************************************************************************************
                    dbCmd.CommandText = "SELECT * FROM " & WFStructures
                    Try
                        Dim dbRdr As OleDb.OleDbDataReader = dbCmd.ExecuteReader

                        ' Rows are collected into a new list that replaces WGrids only after every
                        ' row has been read. A read error therefore keeps the previous structures.
                        Dim loaded As New List(Of clsBlockInfo)()
                        If Not dbRdr.HasRows Then
                            dbRdr.Close()
                            ' An empty table is seeded with a single top-level structure named
                            ' Block1.
                            Dim tempCmd As New OleDb.OleDbCommand("INSERT INTO WFStructures (StrName,StrColor) VALUES ('Block1',0)", dBasePTR)
                            tempCmd.ExecuteNonQuery()
                            dbRdr = dbCmd.ExecuteReader
                        End If
                        While dbRdr.Read
                            objGrid = New clsBlockInfo
                            objGrid.StrName = dbRdr("StrName")
                            objGrid.StrComment = dbRdr("StrComment")
                            objGrid.Prefix = dbRdr("Prefix")
                            objGrid.StrColor = dbRdr("StrColor")
                            objGrid.Columns = dbRdr("Columns")
                            objGrid.Rows = dbRdr("Rows")
                            objGrid.ColPitch = dbRdr("ColPitch")
                            objGrid.RowPitch = dbRdr("RowPitch")
                            objGrid.ColRef = dbRdr("ColRef")
                            objGrid.RowRef = dbRdr("RowRef")
                            ' The database columns ColRefPos and RowRefPos hold ColRefOffset and
                            ' RowRefOffset.
                            objGrid.ColRefOffset = dbRdr("ColRefPos")
                            objGrid.RowRefOffset = dbRdr("RowRefPos")
                            objGrid.ParentStructure = dbRdr("ParentName")
                            objGrid.Radius = dbRdr("Radius")
                            objGrid.FirstLoc = dbRdr("FirstLoc")
                            objGrid.SecondLoc = dbRdr("SecondLoc")
                            objGrid.ThirdLoc = dbRdr("ThirdLoc")
                            loaded.Add(objGrid)
                        End While
                        dbRdr.Close()
                        WGrids = loaded
                    Catch ex As Exception
                        ExceptionHandler("RestoreParams2", ex, ErrModId)
                    End Try


                    ' Children counts must be current before BuildWaferMap, because they decide
                    ' which blocks get child instances.
                    UpdateWGridsHS()

                    ' Replaces Blocks and both backup arrays with new objects holding blank die
                    ' maps. The saved maps are loaded into them further down.
                    BuildWaferMap()

                    '***********************************************************************
                    'Load the map information from the database and add it to the WaferMaps collection
                    '***********************************************************************
                    dbCmd.CommandText = "SELECT * FROM WFMaps ORDER BY MapNumber"
                    ' This read has no Try of its own, so an error here goes to the outer handler
                    ' and skips the migration and die map loading below.
                    Using dbRdr As OleDb.OleDbDataReader = dbCmd.ExecuteReader
                        ' The list is rebuilt in MapNumber order. An empty table gives map 1 named
                        ' "1", as in the constructor.
                        MapCrossRefXAR.Clear()
                        If dbRdr.HasRows Then
                            While dbRdr.Read
                                Dim setupmap As New clsWaferMapItem
                                setupmap.MapNumber = dbRdr("MapNumber")
                                setupmap.MapName = dbRdr("MapName")
                                MapCrossRefXAR.Add(setupmap)
                            End While
                        Else
                            MapCrossRefXAR.Add(New clsWaferMapItem With {.MapName = "1", .MapNumber = 1})
                        End If
                    End Using

                    '*************************************
                    'If the die maps are currently in the old format, convert the year 2K+ format.
                    '*************************************
                    MigratetoNewDataFormat()

                    '*************************************
                    'Fill all of the blocks with their default die maps read from the database for 
                    'the current mapnumber.
                    '*************************************
                    For k As Integer = 0 To Blocks.Length - 1
                        ' The migration just above must run first, because it turns old-format
                        ' rows into the DieMap2 rows read here. A block with no row for this map
                        ' keeps the blank map from BuildWaferMap.
                        RestoreDieMap(mapnum, k)
                    Next
                Else
                    ' The block index must be valid in the current Blocks array, which is not
                    ' rebuilt on this path.
                    RestoreDieMap(mapnum, onlyBlock)
                End If

                ' Assigning the stored name again recreates SNUtility, including on the
                ' single-block path, where WFMain is not read.
                WaferSNModule = mvarWaferSNModule

            Catch E As Exception
                ExceptionHandler("ReStoreParameters", E, ErrModId)
            Finally
                ' Raised before the connection closes, on success and on failure alike.
                RaiseEvent ContextReset()
                ' Checked because Open may have failed, leaving the connection closed.
                If dBasePTR.State <> System.Data.ConnectionState.Closed Then
                    dBasePTR.Close()
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Opens the connection, lets StoreParameters2 do the writing, and closes it in Finally.
    ''' </summary>
    Public Sub StoreParameters(Optional ByRef onlyBlock As Short = -1)
        If dBasePTR Is Nothing Then Exit Sub
        Try
            If BlnLogErrors Then LogErrors("Driver:StoreParameters (" & onlyBlock.ToString & ") >>>>>")

            dBasePTR.Open()
            StoreParameters2(onlyBlock)
        Catch E As Exception
            ExceptionHandler("StoreParameters", E, ErrModId)
        Finally
            dBasePTR.Close()
            If BlnLogErrors Then LogErrors("Driver:StoreParameters <<<<<")
        End Try
    End Sub

    ''' <summary>
    ''' Expects dBasePTR to be open already. With onlyBlock below 0, it replaces WFMain,
    ''' WFStructures, WFMaps and every DieMap2 row of the current map number. Otherwise it replaces
    ''' only the DieMap2 row of that block.
    ''' </summary>
    Public Sub StoreParameters2(Optional ByRef onlyBlock As Short = -1)
        Dim k As Integer
        Dim objGrid As clsBlockInfo
        ' Both commands start with placeholder text, which is replaced before each execution.
        Dim tempCmd As New OleDb.OleDbCommand("DELETE * FROM ", dBasePTR)
        Dim setupCmd As New OleDb.OleDbCommand("INSERT INTO [] () VALUES ()", dBasePTR)
        Dim mapnum As Short

        If dBasePTR Is Nothing Then
            Exit Sub
        End If

        Try
            If BlnLogErrors Then LogErrors("Driver:StoreParameters2 (" & onlyBlock.ToString & ") >>>>>")

            mapnum = objTester.WaferMapNumber

            'If the information applies to the whole frame, i.e. no block number is specified
            'then update the whole wafer.  Otherwise, update only the information for the 
            'specified block.

            If onlyBlock < 0 Then

                '***********************************************************************************
                '#############************* BUILD MAPPING STRUCTURE SETUP TABLES *************##########
                '***********************************************************************************
                tempCmd.CommandText = "DELETE * FROM WFMain"
                ' WFMain is cleared before the insert below, so the table keeps a single settings
                ' row.
                tempCmd.ExecuteNonQuery()

                '*************************************
                'Set the general variables in the WFMain table
                '*************************************
                setupCmd.CommandText = "INSERT INTO WFMain (OperatorDescription, WaferDiameter,WaferSNUtility,ProbeCardBlock,ProbeCardDieX,ProbeCardDieY,ProductionTestOrder,RefDieXOffs,RefDieYOffs) VALUES (?," & SqlNum(WaferDiameter) & ",?," & BlockRef & "," & XRef & "," & YRef & "," & ProductionOrder & "," & SqlNum(RefDieXOffs) & "," & SqlNum(RefDieYOffs) & ")"
                ' OLE DB binds "?" markers by position, so the two string parameters fill the two
                ' markers in order. Numbers are written into the text through SqlNum, so 2.5 is
                ' always written as "2.5" and never "2,5".
                setupCmd.Parameters.Clear()
                ' If(x, "") writes an empty string instead of Nothing.
                setupCmd.Parameters.AddWithValue("@OperatorDescription", If(OperatorDescription, ""))
                setupCmd.Parameters.AddWithValue("@WaferSNUtility", If(WaferSNModule, ""))
                setupCmd.ExecuteNonQuery()

                '*************************************
                'Set the wafer structure variables in the WFStructures table 
                '*************************************
                tempCmd.CommandText = "DELETE * FROM " & WFStructures
                ' One row is inserted per structure, in WGrids order.
                tempCmd.ExecuteNonQuery()
                For k = 0 To WGrids.Count - 1
                    objGrid = WGrids(k)
                    ' The seven "?" markers stand for StrName, StrComment, Prefix, ParentName,
                    ' FirstLoc, SecondLoc and ThirdLoc, in that order. The parameters added below
                    ' must follow the same order. Columns and Rows are bracketed so they are read
                    ' as column names.
                    setupCmd.CommandText = "INSERT INTO " & WFStructures & " (StrName,StrComment,Prefix,StrColor,[Columns],[Rows],ColPitch,RowPitch,ColRef,RowRef,ColRefPos,RowRefPos,[ParentName],Radius,FirstLoc,SecondLoc,ThirdLoc) VALUES (?, ?, ?, " & objGrid.StrColor & ", " & objGrid.Columns & ", " & objGrid.Rows & ", " & SqlNum(objGrid.ColPitch) & ", " & SqlNum(objGrid.RowPitch) & ", " & objGrid.ColRef & ", " & objGrid.RowRef & ", " & SqlNum(objGrid.ColRefOffset) & ", " & SqlNum(objGrid.RowRefOffset) & ", ?, " & SqlNum(objGrid.Radius) & ", ?, ?, ?)"
                    setupCmd.Parameters.Clear()
                    setupCmd.Parameters.AddWithValue("@StrName", If(objGrid.StrName, ""))
                    setupCmd.Parameters.AddWithValue("@StrComment", If(objGrid.StrComment, ""))
                    setupCmd.Parameters.AddWithValue("@Prefix", If(objGrid.Prefix, ""))
                    setupCmd.Parameters.AddWithValue("@ParentName", If(objGrid.ParentStructure, ""))
                    setupCmd.Parameters.AddWithValue("@FirstLoc", If(objGrid.FirstLoc, ""))
                    setupCmd.Parameters.AddWithValue("@SecondLoc", If(objGrid.SecondLoc, ""))
                    setupCmd.Parameters.AddWithValue("@ThirdLoc", If(objGrid.ThirdLoc, ""))
                    setupCmd.ExecuteNonQuery()
                Next k

                '*************************************
                'Set the wafer map variables in the WFmaps table
                '*************************************
                tempCmd.CommandText = "DELETE * FROM " & WFMaps
                tempCmd.ExecuteNonQuery()
                For k = 0 To MapCrossRefXAR.Count - 1
                    ' MapNumber is written into the text, and the map name is passed as a
                    ' parameter.
                    setupCmd.CommandText = "INSERT INTO " & WFMaps & " (MapNumber,MapName) " & _
                        "VALUES (" & MapCrossRefXAR(k).MapNumber & ",?)"
                    setupCmd.Parameters.Clear()
                    setupCmd.Parameters.AddWithValue("@MapName", If(MapCrossRefXAR(k).MapName, ""))
                    setupCmd.ExecuteNonQuery()
                Next k

                '********************************************************************
                'If the wafer has been drawn in the "Dynamic Device Selection Mode" in a Block, restore the default map for the 
                'current map number before storing it in the database.  The dynamic
                'mode can be detected in either of two ways.  1) the Dynamic mode variable,
                '"DynamicInBlocks" will be raised which will occur if the block screen is 
                'accessed in the Dynamic mode.  2) The default mode will be stored if the 
                'user has suspended dynamic wafer drawing and started working with the 
                'default mode (in this case a potentially invalid dynamic map is displayed in the 
                'block screen.
                '********************************************************************
                If DynamicInBlocks Or NeedRestoreDefault Then
                    ' Puts the backed-up default skip maps back into the blocks, so DieMap2
                    ' receives the default selection rather than a dynamic one.
                    RestoreDefaultMap()
                End If

                '*************************************************************
                'Delete the map and store all of the die maps in the block
                'for the current map number in the database
                '*************************************************************
                tempCmd.CommandText = "DELETE * FROM " & DieMap & " WHERE MapNumber=" & mapnum.ToString
                ' Clears every block's row for the current map number only. Rows of other map
                ' numbers are left as they are.
                tempCmd.ExecuteNonQuery()
                For k = 0 To Blocks.Length - 1
                    ' StoreDieMap sees the connection already open, so it leaves it open.
                    StoreDieMap(mapnum, k)
                Next

                If (DynamicInBlocks And Not DymapLoadedShowDefault) Or viewingDynamic Then
                    ' After the default map is saved, the dynamic map is put back into the blocks
                    ' for display.
                    RestoreDynamicMap()
                End If
            Else

                '****************************************************************************************
                'SKIP ALL OF THE OTHER STUFF AND ONLY STORE THE DIE MAP DETAILS FOR THIS MAP NUMBER AND BLOCK NUMBER
                '****************************************************************************************
                If DynamicInBlocks Or NeedRestoreDefault Then
                    RestoreDefaultMap()
                End If

                ' Clears only this block's row for the current map before it is rewritten.
                tempCmd.CommandText = "DELETE * FROM " & DieMap & " WHERE MapNumber=" & mapnum.ToString & " AND DieBlock=" & onlyBlock.ToString
                tempCmd.ExecuteNonQuery()
                StoreDieMap(mapnum, onlyBlock)

                If (DynamicInBlocks And Not DymapLoadedShowDefault) Or viewingDynamic Then
                    RestoreDynamicMap()
                End If
            End If

        Catch E As Exception
            ExceptionHandler("StoreParameters2", E, ErrModId)
        Finally
            If BlnLogErrors Then LogErrors("Driver:StoreParameters2 <<<<<")
        End Try
    End Sub

    ''' <summary>
    ''' Formats numbers with the invariant culture, so that SQL text always uses "." as the decimal
    ''' point.
    ''' </summary>
    Private Shared Function SqlNum(ByVal v As Object) As String
        Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
    End Function

    Sub CloseDbase()
        ' The connection is dropped entirely, so SetDBase must run again before any further
        ' database work.
        If dBasePTR IsNot Nothing Then dBasePTR.Close()
        dBasePTR = Nothing

        ' The file is compacted only past the default 4 MiB threshold. SetupName is kept.
        If SetupName <> "" Then
            CompactDB()
        End If
    End Sub

    '********************************************************************************************
    'Description: This routine compacts the open wafer description dBase.
    '
    Sub CompactDB(Optional ByVal dbSize As Integer = 4 * (2 ^ 20))
        ' Does nothing when the file does not exist, for example when SetupName is empty.
        If Not IO.File.Exists(SetupName) Then
            Return
        End If

        Dim fi As New IO.FileInfo(SetupName)

        ' The default threshold is 4 * 2^20 = 4,194,304 bytes. Smaller files are left alone.
        If fi.Length >= dbSize Then

            ' The mask keeps only the ReadOnly bit, so a non-zero result means the file cannot be
            ' replaced.
            Dim readonlyattr As IO.FileAttributes = fi.Attributes And IO.FileAttributes.ReadOnly
            If readonlyattr <> 0 Then
                gUserMSGBox(SetupName & " is a readonly file which cannot be compacted.", MsgBoxStyle.OkOnly, "EGWafer")
            Else

                Try
                    If BlnLogErrors Then LogErrors("Driver:CompactDB >>>>>")
                    Dim backupfilename = SetupName & ".bak"

                    ' Any earlier .bak file is replaced. The backup is made before compaction and
                    ' is kept afterwards.
                    If IO.File.Exists(backupfilename) Then IO.File.Delete(backupfilename)
                    IO.File.Copy(SetupName, backupfilename)
                    Dim tempfilename = SetupName & ".tmp"

                    ' A leftover .tmp file stops the compaction. The fresh .bak copy is still
                    ' kept.
                    If IO.File.Exists(tempfilename) Then
                        gUserMSGBox(tempfilename & " temporary file already exists.  " & _
                        "No database compact is done.", MsgBoxStyle.OkOnly, "EGWafer")
                    Else

                        ' DAO writes the compacted copy to the .tmp file. The original is then
                        ' deleted and the copy renamed to the original path. The file must not be
                        ' held open while this happens.
                        Dim engine As New DAO.DBEngine()
                        engine.CompactDatabase(SetupName, tempfilename)
                        IO.File.Delete(SetupName)
                        Rename(tempfilename, SetupName)
                    End If
                Catch Ex As Exception
                    modMain.ExceptionHandler("CompactDB", Ex, ErrModId)
                Finally
                    If BlnLogErrors Then LogErrors("Driver:CompactDB <<<<<")
                End Try

            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty name falls back to generic.mdb in AppDataPath, which is first copied from the
    ''' WFSetups.mdt template if it is missing. The connection is only built here, and callers open
    ''' it.
    ''' </summary>
    Sub SetDBase(ByVal dbName As String)
        Dim cs As OleDb.OleDbConnectionStringBuilder

        Try
            If dbName = "" Then
                If Not IO.File.Exists(AppDataPath & "\generic.mdb") Then
                    FileCopy(AppDataPath & "\WFSetups.mdt", AppDataPath & "\generic.mdb")
                End If
                dbName = AppDataPath & "\generic.mdb"
            End If

            ' An existing file is passed, together with the template, to
            ' Quasi97.ADOUtils.SynchronizeDatabases before the connection is built.
            If IO.File.Exists(dbName) Then

                Quasi97.ADOUtils.SynchronizeDatabases(AppDataPath & "\WFSetups.mdt", dbName)
            End If


            cs = New OleDb.OleDbConnectionStringBuilder
            ' The connection string uses the ACE OLE DB 12.0 provider, with the file path as its
            ' data source.
            cs.Provider = "Microsoft.ACE.OLEDB.12.0"

            Try
                If dbName = "" Then
                    If dBasePTR IsNot Nothing Then
                        If dBasePTR.State <> System.Data.ConnectionState.Closed Then dBasePTR.Close()
                    End If
                    dBasePTR = Nothing


                Else
                    dBasePTR = New OleDb.OleDbConnection
                    cs.DataSource = dbName
                    dBasePTR.ConnectionString = cs.ConnectionString
                End If
                ' SetupName changes only when building the connection succeeded.
                SetupName = dbName
            Catch ex As Exception

                ExceptionHandler("SetDbase1", ex, ErrModId)
            End Try

        Catch E As Exception
            ExceptionHandler("SetDBase", E, ErrModId)
            ' An outer failure, such as the template copy failing, is reported and also shown to
            ' the user.
            gUserMSGBox("Failed to open " & dbName, MsgBoxStyle.OkOnly, "EGWafer")
        End Try
    End Sub

    ''' <summary>
    ''' Recounts Children for every structure as the number of structures that name it as their
    ''' parent. For example, if B and C both name A, then A.Children is 2. Each structure whose name
    ''' matches a parent name is counted, including duplicates.
    ''' </summary>
    Public Sub UpdateWGridsHS() ' All Updates are based on GRIDS()
        Dim k, j As Integer

        ' Initialize hierarchy sizes to 0
        For k = 0 To WGrids.Count - 1S
            WGrids(k).Children = 0
        Next

        ' Calculate hierarchy sizes
        For k = 0 To WGrids.Count - 1S
            If WGrids(k).ParentStructure <> "" Then
                For j = 0 To WGrids.Count - 1
                    If WGrids(j).StrName = WGrids(k).ParentStructure Then WGrids(j).Children += 1S
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Every structure adds the product of Columns * Rows over all its ancestors. For example, a
    ''' 2x3 top structure A with a child B gives 1 + 6 = 7 blocks. The arrays are sized to that
    ''' count and then filled depth-first from each top-level structure.
    ''' </summary>
    Public Sub BuildWaferMap()
        Try
            Dim k As Integer
            Dim z As Short

            'calculate the number of blocks
            Dim numb As Short = 0
            For k = 0 To WGrids.Count - 1S
                z = 1S
                Dim gx = WGrids(k)
                ' Walks up the parent chain, multiplying in each ancestor's cell count. For a
                ' grandchild of a 2x2 structure under a 3x1 structure, z = 2*2*3*1 = 12.
                While gx.ParentStructure <> ""
                    For j As Integer = 0 To WGrids.Count - 1S
                        If WGrids(j).StrName = gx.ParentStructure Then
                            'Find out how many heads are in this block
                            z = z * CShort((WGrids(j).Columns * WGrids(j).Rows))
                            'make the parent 'gx' equal to the block that has just been checked.
                            gx = WGrids(j)
                        End If
                    Next
                End While
                ' numb is the total block count used to size the arrays below.
                numb += z
            Next

            'Resize the WaferMaps Array to the right number of blocks
            ReDim Blocks(numb - 1S)
            ' The backup arrays get the same length as Blocks, so they share indices. Their old
            ' contents are discarded.
            ReDim defaultMapBackup(numb - 1S)
            ReDim dynamicMapBackup(numb - 1S)

            'Find out how many blocks have a blank parent, i.e. the top ones
            Dim CurHead As Short = 0S
            ' CurHead is ByRef all the way down the recursion. It carries on across top-level
            ' structures and ends equal to numb.
            For k = 0 To WGrids.Count - 1S
                If WGrids(k).ParentStructure = "" Then
                    ' Top-level blocks have no parent block and a BlockPt of (0, 0).
                    BuildWaferMapSub(WGrids(k), CurHead, Nothing, 0, 0)
                End If

            Next
        Catch ex As Exception
            ExceptionHandler("BuildWaferMap", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Stores a new block at CurBlockNum and moves the index on. For a parent, it then recurses
    ''' once per child structure for each cell in row-major order. Example: for a 2x2 structure A
    ''' with child B, the order is A, B(0,0), B(0,1), B(1,0), B(1,1). With a second child C, all of
    ''' B's instances come before any of C's.
    ''' </summary>
    Public Sub BuildWaferMapSub(ByRef ForGrid As clsBlockInfo, ByRef CurBlockNum As Short, ByRef ParentBlk As clsBlock, ByRef ParentRow As Short, ByRef ParentCol As Short)
        Try
            Dim i As Integer
            Dim newBlk As New clsBlock

            Blocks(CurBlockNum) = newBlk
            newBlk.About = ForGrid
            newBlk.ParentBlock = ParentBlk
            ' Records which parent cell this instance sits in, as (row, column).
            newBlk.BlockPt = New Point(ParentRow, ParentCol)
            newBlk.ResetDieMap()

            Dim tmpDieMap As New clsDieMap
            ' A fresh backup slot is created for each block at the same index.
            defaultMapBackup(CurBlockNum) = tmpDieMap

            Dim tmpdynMap As New clsDieMap
            dynamicMapBackup(CurBlockNum) = tmpdynMap

            ' The index moves on before recursing, so the children follow their parent in Blocks.
            CurBlockNum += 1S
            ' Depends on Children counts from UpdateWGridsHS.
            If ForGrid.Children > 0 Then
                newBlk.isParentBlock = True
                Dim Row As Short
                Dim Col As Short
                For i = 0 To WGrids.Count - 1
                    If WGrids(i).ParentStructure = ForGrid.StrName Then
                        For Row = 0 To (ForGrid.Rows - 1S)
                            For Col = 0 To (ForGrid.Columns - 1S)
                                BuildWaferMapSub(WGrids(i), CurBlockNum, newBlk, Row, Col)
                            Next Col
                        Next Row
                    End If

                Next i
            End If
        Catch ex As Exception
            ExceptionHandler("BuildWaferMapSub", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Searches from (block, row, column), including that position, for the next die whose indexer
    ''' is True and whose outcome is 0 or below. Only enabled blocks without children are searched,
    ''' in the ProductionOrder scan order. On success it writes the position back to the ByRef
    ''' arguments and returns True. Otherwise it leaves them as they were and returns False.
    ''' </summary>
    Public Function FindNextEnabledSlider(ByRef startB As Short, ByRef startR As Short, ByRef startDie As Short) As Boolean
        Dim k As Short
        Dim j As Short
        Dim i As Short
        Dim found As Boolean

        k = startB
        j = startR
        i = startDie

        ' Wraps a position one past the end. In a 3-column block, column 3 becomes column 0 of the
        ' next row, and a row past the last becomes block k+1 at (0, 0).
        If i > (Blocks(k).About.Columns - 1S) Then i = 0 : j += 1S
        If j > (Blocks(k).About.Rows - 1S) Then i = 0 : j = 0 : k += 1S

        ' Returns False as soon as the start is past the last block, leaving the arguments as they
        ' were.
        If k > (Blocks.Length - 1S) Then
            FindNextEnabledSlider = False
            Exit Function
        End If

        ' ColThenRow moves along the columns of a row before going to the next row.
        If ProductionOrder = ProdOrder.ColThenRow Then

            Do
                'if not disabled or a parent
                If Blocks(k).Enabled And Blocks(k).About.Children = 0 Then

                    ' The starting row and column apply only to the first block searched. Every
                    ' later block starts at (0, 0).
                    Do
                        Do
                            'look for the next enabled item along the row in question.
                            If Blocks(k)(New Point(j, i)) = True And Blocks(k).TestOutcome(New Point(j, i)) <= 0 Then
                                ' An outcome of 0 or below is still waiting to be tested.
                                ' ResetTestoutcomes writes 0.
                                found = True : Exit Do
                            Else : i += 1S
                            End If
                        Loop Until i > Blocks(k).About.Columns - 1S

                        ' Stops the row loop without resetting the column, so i still points at
                        ' the die that was found.
                        If found Then Exit Do

                        'move to the next row
                        j += 1S : i = 0
                    Loop Until j > Blocks(k).About.Rows - 1S
                End If

                ' j and i are reset only when the search moves on to another block.
                If found Then Exit Do

                'move to the next block
                k += 1S : j = 0 : i = 0
            Loop Until k > Blocks.Length - 1S

        Else
            ' RowThenCol moves down the rows of a column before going to the next column.
            Do
                'if not disabled or a parent
                If Blocks(k).Enabled And Blocks(k).About.Children = 0 Then
                    Do
                        Do
                            'look for the next enabled item down the column in question.
                            If Blocks(k)(New Point(j, i)) = True And Blocks(k).TestOutcome(New Point(j, i)) <= 0 Then
                                ' j and i keep the row and column of the die that was found.
                                found = True
                                Exit Do
                            Else : j += 1S
                            End If
                        Loop Until j > (Blocks(k).About.Rows - 1S)

                        ' Otherwise the search restarts at row 0 of the next column.
                        If found Then Exit Do

                        'move to the next column
                        i += 1S : j = 0
                    Loop Until i > Blocks(k).About.Columns - 1S
                End If

                ' Stops the block loop with k still on the block where the die was found.
                If found Then Exit Do

                'move to the next block
                k += 1S : i = 0 : j = 0
            Loop Until k > Blocks.Length - 1S
        End If

        '********************************************
        'find out which subblock enabled die has been found in, if enabled
        '********************************************
        If found Then
            ' The block, row and column are returned through the ByRef arguments.
            startB = k
            startR = j
            startDie = i
        End If

        FindNextEnabledSlider = found
    End Function


    ''' <summary>
    ''' Packs one block into a single DieMap2 row. DieSkip has one character per die in row-major
    ''' order, "0" for indexer True and "1" for False. TestOutcome has four hex digits per die.
    ''' Example: a 2x2 block with indexer True, False, False, True and outcomes 0, 0, 3, 255 is
    ''' stored as "0110" and "0000000000030" + "0FF", that is "00000000000300FF".
    ''' </summary>
    Private Sub StoreDieMap(ByVal MapNum As Integer, ByVal BlockNum As Integer)
        Dim i As Integer
        Dim j As Integer


        If dBasePTR Is Nothing Then Throw New Exception("DBasePTR has not been set")
        ' Opens the connection only if it was closed, and closes only what it opened, so callers
        ' that hold an open connection keep it.
        Dim connWasClosed As Boolean = dBasePTR.State = ConnectionState.Closed
        If connWasClosed Then dBasePTR.Open()

        Try
            If BlnLogErrors Then LogErrors("Driver:StoreDieMap (" & MapNum.ToString & ", " & BlockNum.ToString & ") >>>>>")

            Dim SQL As New Text.StringBuilder
            Dim outcomeStr As New Text.StringBuilder

            ' Deleting first keeps a single row per map number and block.
            Dim tempcmd As New OleDb.OleDbCommand("DELETE * FROM " & DieMap & " WHERE MapNumber=" & _
                                                  MapNum.ToString & " AND DieBlock=" & BlockNum, dBasePTR)
            tempcmd.ExecuteNonQuery()

            With Blocks(BlockNum)

                For i = 0 To .About.Rows - 1
                    For j = 0 To .About.Columns - 1
                        If Blocks(BlockNum)(New Point(i, j)) Then
                            SQL.Append("0") 'devices are skiped when the value stored in the DB is 0
                        Else : SQL.Append("1")  ' and non-skiped at the value 1
                        End If

                        ' Each die's outcome is written as four hex characters from
                        ' ToString("X4"), so any outcome (e.g. -1 as FFFF) keeps its die's place.
                        ' RestoreDieMap reads as many characters per die as the string holds per
                        ' skip character, so maps stored one character per die still read.
                        outcomeStr.Append(.TestOutcome(New Point(i, j)).ToString("X4"))
                    Next
                Next

            End With

            ' Both strings hold only "0", "1" and hex digits, so they are written straight into
            ' the SQL text between quotes.
            tempcmd = New OleDb.OleDbCommand("INSERT INTO " & DieMap & " (MapNumber,DieBlock,DieSkip,TestOutcome) " & _
                               "VALUES (" & MapNum.ToString & "," & BlockNum.ToString & ",'" & SQL.ToString & "','" & _
                               outcomeStr.ToString & "')", dBasePTR)
            tempcmd.ExecuteNonQuery()

        Catch E As Exception
            ExceptionHandler("StoreDieMap", E, ErrModId)
        Finally
            If connWasClosed Then dBasePTR.Close()
            If BlnLogErrors Then LogErrors("Driver:StoreDieMap <<<<<")
        End Try
    End Sub

    ''' <summary>
    ''' With only one map, nothing is deleted and Blocks is rebuilt blank. Otherwise the map's
    ''' DieMap2 rows are deleted and it is removed from the list. The WFMaps table itself is
    ''' rewritten from the list only by StoreParameters2.
    ''' </summary>
    Public Sub DeleteWholeMap(ByVal mapname As String)
        If dBasePTR Is Nothing Then Throw New Exception("DBasePTR has not been set")
        Dim idx As Integer

        ' An unknown name gives index -1, so the lookup below throws, ExceptionHandler reports it,
        ' and nothing is deleted.
        If MapCrossRefXAR.Count = 1 Then : BuildWaferMap() : Exit Sub
        Else : idx = MapCrossRefXAR.FindIndex(Function(m) m.MapName = mapname)
        End If

        If dBasePTR IsNot Nothing Then
            Try

                dBasePTR.Open()

                'Delete all die map information associated with the map number specified.
                Dim tempCmd As New OleDb.OleDbCommand("DELETE * FROM " & DieMap & " WHERE MapNumber=" & MapCrossRefXAR(idx).MapNumber.ToString, dBasePTR)
                tempCmd.ExecuteNonQuery()

                '********************************************************************
                'Drop the map number if it is not the one that is currently being used.  If it is being used
                'make the map number the first one in the list (Default).
                '********************************************************************
                If objTester.WaferMapNumber = MapCrossRefXAR(idx).MapNumber Then
                    MapCrossRefXAR.RemoveAt(idx)
                    ' If the deleted map was the current one, the first remaining map becomes
                    ' current.
                    objTester.WaferMapNumber = MapCrossRefXAR(0).MapNumber
                Else : MapCrossRefXAR.RemoveAt(idx)
                End If


            Catch E As Exception
                ExceptionHandler("DeleteMap", E, ErrModId)
            Finally : dBasePTR.Close()
            End Try
        End If
    End Sub

    '****************************************************************************************
    'Function:       RestoreDiemap
    'Description:    Reads the die skip and test outcome strings of the block from the die map
    '                table and sets them on the block.
    '****************************************************************************************
    Public Sub RestoreDieMap(ByVal MapNum As Integer, ByVal BlockNum As Integer)
        Dim connWasClosed As Boolean = False

        If dBasePTR Is Nothing Then Throw New Exception("DBasePTR has not been set")
        connWasClosed = dBasePTR.State = ConnectionState.Closed
        If connWasClosed Then dBasePTR.Open()

        Try
            ' StoreDieMap's delete-then-insert normally leaves exactly one row per map number and
            ' block.
            Dim dbCmd As New OleDb.OleDbCommand("SELECT * FROM " & DieMap & " WHERE MapNumber=" & _
                 MapNum.ToString & " AND DieBlock=" & BlockNum, dBasePTR)

            Dim tmp_block As Short
            Dim di_row As Integer
            Dim di_col As Integer

            Using dbRdr As OleDb.OleDbDataReader = dbCmd.ExecuteReader
                If dbRdr.HasRows Then
                    Do While dbRdr.Read
                        ' The block index comes from the row itself. The WHERE clause makes it
                        ' equal to BlockNum.
                        tmp_block = dbRdr("DieBlock")

                        Dim tmp_die As String = dbRdr("DieSkip")
                        Dim tmp_TZ As String = dbRdr("TestOutcome")
                        Dim j As Integer
                        j = 0
                        di_row = 0
                        di_col = 0
                        ' Walks DieSkip one character per die and wraps to a new row at Columns.
                        ' It stops after the last row, so extra characters are ignored and a short
                        ' string leaves the remaining dies unchanged.
                        Do While j < tmp_die.Length
                            If di_col = Blocks(tmp_block).About.Columns Then : di_col = 0S : di_row += 1S
                            End If
                            If di_row = Blocks(tmp_block).About.Rows Then Exit Do

                            ' "0" gives indexer True, mirroring StoreDieMap.
                            Blocks(tmp_block)(New Point(di_row, di_col)) = (tmp_die(j) = "0")

                            ' Each die's hex width is the length of TestOutcome divided by the
                            ' length of DieSkip: 4 for maps written by StoreDieMap and 1 for maps
                            ' stored one character per die. Example: with 4 dies and a
                            ' 16-character string, die 2 reads characters 8 to 11, so "00FF" gives
                            ' 255.
                            Blocks(tmp_block).TestOutcome(New Point(di_row, di_col)) = _
                                Short.Parse(tmp_TZ.Substring(j * (tmp_TZ.Length \ tmp_die.Length), tmp_TZ.Length \ tmp_die.Length), Globalization.NumberStyles.HexNumber)
                            di_col += 1S
                            j += 1
                        Loop
                    Loop
                End If
            End Using

        Catch E As Exception
            ExceptionHandler("RestoreDieMap", E, ErrModId)
        Finally
            If connWasClosed Then dBasePTR.Close()
        End Try
    End Sub


#Region "'*** START OF OLD FORMAT STORE/RESTORE FUNCTIONS AND VARIABLES ***"
    
    ''' <summary>
    ''' Edits one block's die data with SQL by round-tripping through the old per-die table. The
    ''' block is written there row by row, updated, read back, saved as a packed DieMap2 row, and
    ''' the per-die rows are deleted again.
    ''' </summary>
    Public Sub SQLUpdate(ByVal sqlStatement As String, ByVal bknum As Integer)
        If dBasePTR Is Nothing Then Exit Sub
        ' Runs before this method opens the connection, so it opens and closes its own.
        StoreDieMapOldFormat(objTester.WaferMapNumber, bknum)

        Try

            dBasePTR.Open()
            Dim k As String

            ' The text returned by modMain.ParseNextString becomes the SET clause. The rest of
            ' sqlStatement, without its first five characters, becomes the WHERE condition.
            k = modMain.ParseNextString(sqlStatement, "WHERE")

            Dim sqlfull As String

            sqlStatement = Mid(sqlStatement, Len("WHERE") + 1, Len(sqlStatement) - Len("WHERE"))

            ' The caller's condition is ANDed with the current map number and block, so no other
            ' block's rows change.
            sqlfull = "UPDATE " & DieMapOld & " SET " & k & " WHERE (" & sqlStatement & ") AND (MapNumber=" & objTester.WaferMapNumber & " AND DieBlock=" & bknum & ")"

            Dim tempCmd As New OleDb.OleDbCommand(sqlfull, dBasePTR)
            tempCmd.ExecuteNonQuery()

        Catch E As Exception
            ExceptionHandler("StoreParameters", E, ErrModId)
        Finally
            If dBasePTR.State <> ConnectionState.Closed Then dBasePTR.Close()
        End Try

        ' These three calls run after Finally has closed the connection, so each helper opens and
        ' closes its own.
        RestoreDiemapOldFormat(objTester.WaferMapNumber, bknum)
        StoreDieMap(objTester.WaferMapNumber, bknum)
        DeleteDieMapOldFormat(objTester.WaferMapNumber, bknum)

    End Sub

    ''' <summary>
    ''' Removes every old-format row of one map number and block.
    ''' </summary>
    Public Sub DeleteDieMapOldFormat(ByVal wmn As Integer, ByVal bnum As Integer)
        If dBasePTR Is Nothing Then Throw New Exception("DbasePTR is not set")
        Dim connWasClosed As Boolean = dBasePTR.State = ConnectionState.Closed

        Try
            If connWasClosed Then dBasePTR.Open()

            Dim tempcmd As New OleDb.OleDbCommand("DELETE * FROM " & DieMapOld & " WHERE MapNumber=" & wmn & " AND DieBlock=" & bnum, dBasePTR)
            tempcmd.ExecuteNonQuery()

        Catch ex As Exception
            ExceptionHandler("DeleteDieMapOldFormat", ex, ErrModId)
        Finally
            If connWasClosed Then dBasePTR.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Writes one old-format row per die. DieSkip is Abs(CShort(Not value)): True becomes Abs(0) =
    ''' 0 and False becomes Abs(-1) = 1, matching the "0"/"1" meaning of the packed format.
    ''' </summary>
    Public Sub StoreDieMapOldFormat(ByVal wmn As Integer, ByVal bnum As Integer)
        If dBasePTR Is Nothing Then Throw New Exception("DbasePTR is not set")
        Dim connWasClosed As Boolean = dBasePTR.State = ConnectionState.Closed

        ' Clears the old rows first, so a block is never stored twice.
        DeleteDieMapOldFormat(wmn, bnum)

        Try
            If connWasClosed Then dBasePTR.Open()
            Dim i, j As Integer

            Dim tempcmd As New OleDb.OleDbCommand("", dBasePTR)

            With Blocks(bnum)
                For i = 0 To .About.Rows - 1
                    For j = 0 To .About.Columns - 1
                        ' Issue an SQL statement to insert a record into the table that
                        ' contains the die map details
                        tempcmd.CommandText = "INSERT INTO " & DieMapOld & " (MapNumber,DieBlock,DieRow,DieCol,DieSkip,TestOutcome) " & _
                                             "VALUES (" & wmn.ToString & "," & bnum.ToString & "," & i & "," & j & "," & _
                                             Math.Abs(CShort(Not Blocks(bnum)(New Point(i, j)))) & "," & .TestOutcome(New Point(i, j)) & ")"
                        tempcmd.ExecuteNonQuery()
                    Next j
                Next i

            End With

        Catch ex As Exception
            ExceptionHandler("StoreInOldFormat", ex, ErrModId)
        Finally
            If connWasClosed Then dBasePTR.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Applies the old-format rows of one block. DieSkip 0 sets indexer True, and TestOutcome is
    ''' copied as it is. Dies without a row keep their current values.
    ''' </summary>
    Private Sub RestoreDiemapOldFormat(ByVal wmn As Integer, ByVal bknum As Integer)
        Dim connWasClosed As Boolean = False

        If dBasePTR Is Nothing Then Throw New Exception("DBasePTR has not been set")
        connWasClosed = dBasePTR.State = ConnectionState.Closed
        If connWasClosed Then dBasePTR.Open()

        Try

            Dim tempcmd As New OleDb.OleDbCommand("", dBasePTR)
            Dim DieRow, DieCol As Integer

            tempcmd.CommandText = "SELECT * FROM " & DieMapOld & " WHERE MapNumber=" & wmn & _
                      " AND DieBlock=" & bknum & " ORDER BY DieRow, DieCol"


            With Blocks(bknum)


                Using dbrdr As OleDb.OleDbDataReader = tempcmd.ExecuteReader
                    If dbrdr.HasRows Then
                        Do While dbrdr.Read


                            Dim tmp_block As Short = dbrdr("DieBlock")
                            DieRow = dbrdr("DieRow")
                            DieCol = dbrdr("DieCol")

                            Dim pt As New Point(DieRow, DieCol)
                            Blocks(bknum)(pt) = (CShort(dbrdr("DieSkip")) = 0)
                            .TestOutcome(pt) = dbrdr("TestOutcome")

                        Loop
                    End If
                End Using
            End With

        Catch ex As Exception
            ExceptionHandler("RestoreDieMapOldFormat", ex, ErrModId)
        Finally
            If connWasClosed Then dBasePTR.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Converts the old-format rows of the current map number only, block by block: read the old
    ''' rows, write the packed row, delete the old rows. A progress form is shown while this runs.
    ''' </summary>
    Public Sub MigratetoNewDataFormat()

        If dBasePTR Is Nothing Then Throw New Exception("DBasePTR has not been set")
        Dim connWasClosed As Boolean = dBasePTR.State = ConnectionState.Closed
        ' The map number is passed as a positional parameter.
        Dim ncmd As New OleDb.OleDbCommand("SELECT COUNT(*) FROM " & DieMapOld & " WHERE MapNumber=?", dBasePTR)
        ncmd.Parameters.AddWithValue("@MapNumber", objTester.WaferMapNumber)
        Dim f As frmMigrate = Nothing

        Try
            If connWasClosed Then dBasePTR.Open()
            ' With no old-format rows for the current WaferMapNumber there is nothing to migrate.
            ' Only those rows are converted.
            If CType(ncmd.ExecuteScalar, Long) = 0 Then Exit Sub

            f = New frmMigrate
            f.Show()
            f.BringToFront()

            For bnum As Integer = 0 To Blocks.Length - 1

                RestoreDiemapOldFormat(objTester.WaferMapNumber, bnum)
                StoreDieMap(objTester.WaferMapNumber, bnum)

                DeleteDieMapOldFormat(objTester.WaferMapNumber, bnum)

                ' Progress is the share of blocks already done. With 4 blocks it shows 0, 25, 50
                ' and 75, and the form closes in Finally.
                f.ProgressBar1.Value = 100 * (1.0F * bnum / Blocks.Length)
                ' Lets the progress form repaint during the loop.
                Application.DoEvents()
            Next

        Catch ex As Exception
            ExceptionHandler("MigrateToNewDAtaFormat", ex, ErrModId)
        Finally
            If connWasClosed Then dBasePTR.Close()
            If f IsNot Nothing Then f.Close()
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Adds XOffset to ColRefOffset and YOffset to RowRefOffset of each top-level structure. It
    ''' then saves and reloads everything, so Blocks is rebuilt and ContextReset is raised. It
    ''' returns False only when an exception reaches this handler, because StoreParameters and
    ''' RestoreParameters report their own failures.
    ''' </summary>
    Public Function ChangeProbeCardOffset(ByVal XOffset As Single, ByVal YOffset As Single) As Boolean
        Try
            Dim ii As Short
            For ii = 0 To NumberOfStructures - 1
                ' Structures are looked up through objWaferDesc, while the count comes from this
                ' instance's NumberOfStructures.
                If objWaferDesc.GetWaferStructure(ii).ParentStructure = "" Then
                    Dim ns = objWaferDesc.GetWaferStructure(ii)
                    ns.ColRefOffset += XOffset
                    ns.RowRefOffset += YOffset
                End If

            Next

            StoreParameters()
            RestoreParameters()

            Return True
        Catch E As Exception
            ExceptionHandler("ChangeProbeCardOffset", E, ErrModId)
            Return False

        End Try
    End Function

#Region "'*************************** DIE MAP DYNAMIC SECTION Routines and Vars ********************"
    '*************************************************************************************************
    'Dynamic.
    'The following routines are used when the Dynamic Device Selection window menu items are 
    'selected.
    '*************************************************************************************************

    '****************************************************************************************
    'Sub: BackupMaps
    '
    'This functions makes call to the BackupDefaultMap Sub and ReadDynamic Map to initially setup
    'the backup for eighter default or dynamic, depends if the Dynamic Mode is entered.
    '****************************************************************************************
    Public Sub BackupMaps(ByVal fpath As String)
        'If entering Dynamic for the first time. then set the backup to default
        If Not DynamicInBlocks Then
            'Set the Dynamic flag for devices cleared in the Block screens
            DynamicInBlocks = True
            'Backup the default Map to the defaultMap Array
            BackupDefaultMap()
            ' The default skip maps were saved just above, before the file's dynamic map
            ' overwrites the blocks.
            ReadDynamicMap(fpath)
        End If

        'Check for an corrupted filepath
        If badDymapFlag Then
            ' A rejected file leaves the blocks holding the default map. Clearing DynamicInBlocks
            ' makes later stores skip the default restore and lets the next BackupMaps call try
            ' again.
            badDymapFlag = False
            DynamicInBlocks = False
        End If
    End Sub

    ''****************************************************************************************
    'Sub: BackupDefaultMap
    '
    'Get the original Map from the blocks and Store into the defaultMap Array  
    ''****************************************************************************************
    Public Sub BackupDefaultMap()
        Try

            Dim cnt As Integer
            ' One backup per block index. The arrays sized by BuildWaferMap keep both lengths
            ' equal to Blocks.
            For cnt = 0 To UBound(Blocks)
                'Resize the temp DieSkip to fit the values
                Dim DieSkip2D(Blocks(cnt).DieMapXLen, Blocks(cnt).DieMapYLen) As Boolean
                'Get die details of the block
                Blocks(cnt).getDieMap(DieSkip2D)
                'Copy the default map to defaultMap Array for all blocks containing all Devices 
                defaultMapBackup(cnt).setDieSkipMapCopy(DieSkip2D)
            Next

        Catch ex As Exception
            ExceptionHandler("BackupDefaultMap", ex, ErrModId)
        End Try

    End Sub

    ''****************************************************************************************
    'SUB: RestoreDefaultMap
    'Restores the Original Map from the defaultMap Array
    '****************************************************************************************
    Public Sub RestoreDefaultMap()
        ' Puts the default skip maps back into every block. Test outcomes are not touched.
        Try
            If BlnLogErrors Then LogErrors("Driver:RestoreDefaultMap >>>>>")

            Dim cnt As Integer
            For cnt = 0 To UBound(Blocks)
                'Resize the temp DieSkip
                Dim DieSkip2D(Blocks(cnt).DieMapXLen, Blocks(cnt).DieMapYLen) As Boolean
                'Get original Previous dies from defaultMap Array
                defaultMapBackup(cnt).getDieSkipMap(DieSkip2D)
                ' The temporary array is sized from the block's own DieMapXLen and DieMapYLen
                ' upper bounds, the same way as in BackupDefaultMap.
                Blocks(cnt).setDieMap(DieSkip2D)
            Next

        Catch ex As Exception
            ExceptionHandler("RestoreDefaultMap", ex, ErrModId)
        Finally
            If BlnLogErrors Then LogErrors("Driver:RestoreDefaultMap <<<<<")
        End Try
    End Sub

   
    ''' <summary>
    ''' Saves each block's current skip map into dynamicMapBackup at the same index.
    ''' </summary>
    Public Sub BackupDynamicMap()
        Try

            Dim cnt As Integer
            For cnt = 0 To UBound(Blocks)
                'Resize the temp DieSkip to fit the values
                Dim DieSkip2D(Blocks(cnt).DieMapXLen, Blocks(cnt).DieMapYLen) As Boolean
                'Get die details of the block
                Blocks(cnt).getDieMap(DieSkip2D)
                'Copy the dynamic map to dynamicMap Array for all blocks containing all Devices 
                dynamicMapBackup(cnt).setDieSkipMapCopy(DieSkip2D)
            Next

        Catch ex As Exception
            ExceptionHandler("BackupDynamicMap", ex, ErrModId)
        End Try
    End Sub

    ''****************************************************************************************
    'Sub: RestoreDynamicMap
    'Restores the original dynamic Map from the dynamicMap Array
    '****************************************************************************************
    Public Sub RestoreDynamicMap()
        ' Puts the dynamic skip maps back into every block. StoreParameters2 calls this after
        ' writing the default map.
        Try
            Dim cnt As Integer
            For cnt = 0 To UBound(Blocks)
                'Resize the temp DieSkip
                Dim DieSkip2D(Blocks(cnt).DieMapXLen, Blocks(cnt).DieMapYLen) As Boolean
                'Get original Previous dies from dynamicMap Array
                dynamicMapBackup(cnt).getDieSkipMap(DieSkip2D)
                Blocks(cnt).setDieMap(DieSkip2D)
            Next

        Catch ex As Exception
            ExceptionHandler("RestoreDynamicMap", ex, ErrModId)
        End Try
    End Sub

    '****************************************************************************************
    'SUB: ReadDyamicMap
    'Reads the users dynamic Map
    '****************************************************************************************
    Public Sub ReadDynamicMap(ByVal filePath As String)
        ' Expects one text line per block, in Blocks order, with one character per die in
        ' row-major order. "0" gives indexer True, and each die read has its outcome reset to 0.
        Dim srDynamic As New System.IO.StreamReader(filePath)
        Dim numBlocks As Integer = System.IO.File.ReadAllLines(filePath).Length

        Try
            ' A file whose line count differs from the block count is rejected before any block
            ' changes, and badDymapFlag tells BackupMaps to leave dynamic mode.
            If Blocks.Length <> numBlocks Then
                gUserMSGBox("[Dynamic Device Selection] There was a mismatch between the number of wafer " _
                          & "Block objects and the number of rows in the wafer map file. " _
                          & "Please verify that the map file was created to be used with the " _
                          & "current wafer setup file. The default die map will be used instead.", _
                 MsgBoxStyle.OkOnly, "EGWafer")

                badDymapFlag = True

                Exit Sub
            End If

            '***************************************************************************
            'Loop through the block array, setting the dies in the wafermap array from
            'the users dynamic map.
            '***************************************************************************
            Dim strReadDynamicMap As String
            Dim k, DieRow, DieCol, i As Integer

            For i = 0 To UBound(Blocks)
                If srDynamic.Peek() <> -1 Then
                    strReadDynamicMap = srDynamic.ReadLine()
                    k = 0
                    DieRow = 0
                    DieCol = 0
                    ' Wraps at Columns and stops after the last row, so a long line is cut short
                    ' and a short one leaves the remaining dies as they were.
                    Do While k < strReadDynamicMap.Length
                        'if > Column Length then go to next row
                        If DieCol = Blocks(i).About.Columns Then : DieCol = 0S : DieRow += 1S
                        End If

                        If DieRow = Blocks(i).About.Rows Then Exit Do

                        Dim p As New Point(DieRow, DieCol)
                        Blocks(i)(p) = (strReadDynamicMap(k) = "0")

                        'Reset the test outcome in the die map
                        Blocks(i).TestOutcome(p) = Short.Parse("0", Globalization.NumberStyles.HexNumber)
                        DieCol += 1S
                        k += 1
                    Loop

                End If
            Next

            ' Saves the dynamic map just read, so RestoreDynamicMap can put it back after
            ' StoreParameters2 swaps in the default.
            BackupDynamicMap()

        Catch ex As Exception
            ExceptionHandler("ReadDynamicMap", ex, ErrModId)
        Finally
            ' Runs even after the early Exit Sub, so the file is always released.
            srDynamic.Close()
        End Try

    End Sub

    '****************************** Sub Classes ************************************
    Public Class clsBlockItem
        Public Label As String = ""
        Public Property XPos() As Single
        Public Property YPos() As Single
        Public Property SLperx() As Integer
        Public Property SLpery() As Integer
        Public Property Enable() As Boolean
    End Class
    '****************************** Sub Classes ************************************
    Public Class clsWaferMapItem
        ''' <summary>
        ''' MapNumber is the key of the DieMap2 rows. DeleteWholeMap finds entries by MapName, and
        ''' both fields are saved to WFMaps.
        ''' </summary>
        Public Property MapNumber() As Short = 0
        Public Property MapName() As String = ""
        Public Property MapComment() As String = ""
    End Class
#End Region
End Class
