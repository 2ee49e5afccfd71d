Imports Q97Sh
Imports System.Runtime.InteropServices

''' <summary>
''' Quasi97. Wrapper for DataTable that implements the Xarray interface, used to persists arraylike structure of grids in FileSystem table
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)>
Public Class clsXarrayShell

    ''' <summary>
    ''' Quasi97. ComVisible(false) therefore not affected by changes to interface iXarray
    ''' </summary>
    <ComVisible(False)>
    Public Table As New DataTable

    ''' <summary>
    ''' Quasi97. implements iXarray.Lowerbound()
    ''' </summary>
    Function Lowerbound(rank As Short) As Integer
        ' Both dimensions are zero-based, so Upperbound is always Count - 1.
        Return 0
    End Function

    ''' <summary>
    ''' Quasi97. implements iXarray.Count()
    ''' </summary>
    Function Count(rank As Short) As Short
        ' Rank 2 is columns and any other rank is rows; a table of 5 rows and 3 columns gives
        ' Count(1) = 5 and Count(2) = 3.
        Return IIf(rank = 2, Table.Columns.Count, Table.Rows.Count)
    End Function

    ''' <summary>
    ''' Quasi97. implements iXarray.Upperbound()
    ''' </summary>
    Function Upperbound(rank As Short) As Integer
        ' An empty dimension gives -1, so a loop from Lowerbound to Upperbound runs zero times.
        Return Count(rank) - 1
    End Function

    ''' <summary>
    ''' Quasi97 implements iXarray.Value()
    ''' </summary>
    Default Public Property Value(r As Short, c As Short) As Object
        Get
            Return Table.Rows(r)(c)
        End Get
        Set(value As Object)
            Table.Rows(r)(c) = value
        End Set
    End Property

    ''' <summary>
    ''' Value under the name callers use.
    ''' </summary>
    Public Property Item(r As Short, c As Short) As Object
        Get
            Return Table.Rows(r)(c)
        End Get
        Set(value As Object)
            Table.Rows(r)(c) = value
        End Set
    End Property

    ''' <summary>
    ''' set a value. Does not implement iXarray, but useful in VBScript context.
    ''' </summary>
    ''' <param name="r">Zero-based row index</param>
    ''' <param name="c">Zero-based col index</param>
    Public Sub xSet(r As Short, c As Short, value As Object)
        Table.Rows(r)(c) = value
    End Sub

    ''' <summary>
    ''' adjust table size
    ''' </summary>
    ''' <param name="fr1">currently ignored</param>
    ''' <param name="to1">sets new upperbound row number</param>
    ''' <param name="fr2">currently ignored</param>
    ''' <param name="to2">sets new upperbound column number</param>
    Public Sub xReDim(ByVal fr1 As Short, ByVal to1 As Short, ByVal fr2 As Short, ByVal to2 As Short)                        'implements iXarray.ReDim, but not formally (can't, VB reserved word)

        ' to1 is an upper bound, so the target is to1 + 1 rows; with to1 = 2 on 5 rows, index 3 is
        ' removed twice, leaving rows 0 to 2.
        While Table.Rows.Count > to1 + 1
            Table.Rows.RemoveAt(to1 + 1)
        End While

        While Table.Rows.Count < to1 + 1
            ' New rows hold DBNull in every cell until a value is set.
            Table.Rows.Add()
        End While

        While Table.Columns.Count > to2 + 1
            Table.Columns.RemoveAt(to2 + 1)
        End While

        ' Added columns take the DataTable default type of String.
        While Table.Columns.Count < to2 + 1
            Table.Columns.Add()
        End While

    End Sub

    ''' <summary>
    ''' column data type is always string, no-op.
    ''' </summary>
    Public WriteOnly Property DefaultColumnType(colidx As Short) As Integer
        Set(value As Integer)

        End Set
    End Property

    ''' <summary>
    ''' Quasi97 copy contents to Xarray
    ''' </summary>
    ''' <param name="xdb">Object supporting iXarray interface</param>
    Public Sub GetXar(ByRef xdb As Object)
        ' The new upper bounds are count - 1, so an empty table passes -1. Each cell goes through
        ' CStr, so the target receives strings only.
        xdb.ReDim(0, Table.Rows.Count - 1, 0, Table.Columns.Count - 1)

        For r As Integer = 0 To Table.Rows.Count - 1
            For c As Integer = 0 To Table.Columns.Count - 1
                xdb.Value(r, c) = If(Table.Rows(r).IsNull(c), "", CStr(Table.Rows(r)(c)))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Quasi97 copy contents from Xarray, expand table if necessary.
    ''' </summary>
    Public Sub SetFromXar(v As Object)         'assume v is a iXarray-conforming object containing strings

        ' Columns are added or removed at the end, so leading rows and columns keep their place
        ' until every cell is overwritten below.
        While Table.Columns.Count < CInt(v.Count(2))
            Table.Columns.Add()
        End While

        While Table.Columns.Count > CInt(v.Count(2))
            Table.Columns.RemoveAt(Table.Columns.Count - 1)
        End While

        While Table.Rows.Count < CInt(v.Count(1))
            Table.Rows.Add()
        End While

        While Table.Rows.Count > CInt(v.Count(1))
            Table.Rows.RemoveAt(Table.Rows.Count - 1)
        End While

        For r As Integer = 0 To Table.Rows.Count - 1
            For c As Integer = 0 To Table.Columns.Count - 1
                ' v(r, c) calls the default member of v, so v must expose one.
                Table.Rows(r)(c) = CStr(v(r, c))
            Next
        Next

    End Sub

    ''' <summary>
    ''' searches for first occurrance starting at StartingRow. Not in iXarray. 
    ''' </summary>
    ''' <returns>found:row number, not found:0</returns>
    Function Find(ByVal StartingRow As Integer, ByVal ColtoSearch As Integer, ByVal ValToSearch As String) As Integer
        ' The search includes StartingRow. A StartingRow at or past the row count skips the loop.
        For i As Integer = StartingRow To Me.Table.Rows.Count - 1
            If Not Table.Rows(i).IsNull(ColtoSearch) AndAlso CStr(Table.Rows(i)(ColtoSearch)) = ValToSearch Then Return i
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Quasi97. factory method creates instance from object collection. Very similar to FromT.
    ''' </summary>
    Public Shared Function ToXar(sobj As IEnumerable(Of iXarrayAdapt)) As clsXarrayShell
        Dim rt As New clsXarrayShell

        For Each ls As iXarrayAdapt In sobj
            Dim lv() As Object = ls.ArrayForm

            ' Columns only grow, to the widest ArrayForm seen; with arrays of 3 then 5 elements
            ' the table ends with 5 columns. The row count is passed unchanged.
            If UBound(lv) > rt.Upperbound(2) Then
                ' redim
                rt.xReDim(0, rt.Upperbound(1), 0, UBound(lv))
            End If

            Dim lobj() As Object = ls.ArrayForm    'should perhaps be strings, rather than objects. not sure
            ' The table is widened first because Rows.Add fails on an array longer than the column
            ' count. A shorter array leaves the remaining cells DBNull.
            rt.Table.Rows.Add(lobj)
        Next

        Return rt

    End Function

    ''' <summary>
    ''' Quasi97. method copies to collection from xarray. Very similar to ToT.
    ''' </summary>
    ''' <param name="dobj">collection to set values in</param>
    Public Shared Sub FromXar(sobj As clsXarrayShell, ByRef dobj As IList, TypeName As String, Optional AssyName As String = "Quasi97")

        ' Surplus items are dropped from the end of the list.
        While dobj.Count > sobj.Count(1)
            dobj.RemoveAt(dobj.Count - 1)
        End While

        While dobj.Count < sobj.Count(1)
            dobj.Add(Activator.CreateInstance(AssyName, TypeName, True, System.Reflection.BindingFlags.Default, Nothing, Nothing, Nothing, Nothing).Unwrap())
        End While

        If dobj.Count <> sobj.Count(1) Then Throw New Exception("number of items in the list must match")

        For i As Integer = 0 To sobj.Upperbound(1)
            ' Row i is assigned to item i through late binding, so each item needs a settable
            ' Arrayform.
            dobj(i).Arrayform = sobj.Table.Rows(i).ItemArray
        Next

    End Sub

End Class
