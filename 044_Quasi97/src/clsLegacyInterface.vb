Option Strict Off
Option Explicit On

''' <summary>
''' COM-visible under a fixed GUID so older clients can bind to it late through
''' iLegacyTestObjInterface.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)>
<System.Runtime.InteropServices.Guid("22837FFD-61BA-47A0-8BD0-C1B63FE72906")>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDispatch)>
<System.Runtime.InteropServices.ComDefaultInterface(GetType(iLegacyTestObjInterface))>
Public Class clsLegacyInterface
	Implements iLegacyTestObjInterface
	' declare an instance of the new test genrator class
	' this is the class that holds all of the data and methods
	' but executes in a native .NET environment
	<System.Runtime.InteropServices.ComVisible(False)>
	Public TestObjNet As clsQSTTestNET
	
	''' <summary>
	''' Shared by all instances and built once by the first constructor. Its Count sets the column
	''' width of the info table.
	''' </summary>
	Private Shared infoColumns As Collection ' List of InfoCol defs
	
	Public Property LastcolResults As clsCollection
	Property lastInfo As Object
	' this is a static collection of empty result objects which get filled
	' when colResults gets called - rather than waiting until we exit the
	' test program.  Array for test form is allocated during the test run

    Public ReadOnly Property TestID As String Implements iLegacyTestObjInterface.TestID
        Get
            TestID = TestObjNet.TestID
        End Get
    End Property
	
    ReadOnly Property colResultNames As clsCollection Implements iLegacyTestObjInterface.colResultNames
        Get
            ' return a collection of result names
            Dim myCol As clsCollection = New clsCollection

            Dim i As Short
            ' A Short index stops this loop at 32767 result names.
            For i = 0 To TestObjNet.colResultNames.Count - 1
                myCol.Add(TestObjNet.colResultNames(i))
            Next i

            colResultNames = myCol
        End Get
    End Property

    ''' <summary>
    ''' Each read rebuilds LastcolResults and lastInfo, so every call returns a new collection.
    ''' </summary>
    ReadOnly Property colResults As clsCollection Implements iLegacyTestObjInterface.colResults
        Get
            ' create the legacy results and pass them back
            ExportColResults()
            colResults = LastcolResults
        End Get
    End Property

    Sub ExportColResults()
        LastcolResults = New clsCollection 'colResults

        ' TestForm conversion
        ' allocate an empty XDB
        lastInfo = GStrFunc.NewXarrayDB
        ' An upper row bound of -1 starts the table with zero rows. Rows are then appended one per
        ' result.
        lastInfo.ReDim(0, -1, 0, infoColumns.Count - 1)

		Dim I As Integer
		' go through each result and copy the result to the result class object
		For I = 0 To TestObjNet.colResults.Count - 1
			
			' TestForm conversion
			lastInfo.AppendRows(1)
			' --- end TestForm conversion
			
			' get a fresh copy of a blank result
            Dim olegacyresult As Result = InitComResult()
			
			' set the non-list fields
			If I >= 0 Then
                Dim newNetResult As ResultNet = TestObjNet.colResults(I)
				' TestForm conversion
				With lastInfo
                    ' Columns 0 to 15 are written here, so infoColumns must hold at least 16
                    ' entries for these indexes to fit.
                    .value(I, 0) = newNetResult.Head
                    .value(I, 1) = newNetResult.Grade
                    .value(I, 2) = newNetResult.Cycles
                    .value(I, 3) = newNetResult.TestTime
                    .value(I, 4) = newNetResult.TestName
                    .value(I, 5) = newNetResult.Datecol
                    .value(I, 6) = newNetResult.TimeCol
                    .value(I, 7) = newNetResult.PartID
                    .value(I, 8) = newNetResult.OperatorID
                    .value(I, 9) = newNetResult.TesterID
                    .value(I, 10) = newNetResult.SpecID
                    .value(I, 11) = newNetResult.LotID
                    .value(I, 12) = newNetResult.Comments
                    .value(I, 13) = newNetResult.FailCode
                    .value(I, 14) = newNetResult.DataReference
                    .value(I, 15) = newNetResult.PartRef
                End With
				' --- end TestForm conversion

                Call CopyDataTable(newNetResult.Data, olegacyresult.data)
                Call CopyDataTable(newNetResult.Results, olegacyresult.Results)

                ' allocate a list of parameters
                olegacyresult.Parameters.ReDim(0, -1, 0, 1)
                For Each newPara In newNetResult.Parameters
                    olegacyresult.Parameters.AppendRows()
                    ' AppendRows adds the new row at the end, so UpperBound(1) is the index of
                    ' that row.
                    Dim paraIndex As Integer = olegacyresult.Parameters.UpperBound(1)
                    olegacyresult.Parameters(paraIndex, 0) = newPara.Key
                    olegacyresult.Parameters(paraIndex, 1) = newPara.Value
                Next

                ' allocate a list of grading limits
                olegacyresult.Grades.ReDim(0, -1, 0, 5)
                For Each newGrade In newNetResult.Grades
                    olegacyresult.Grades.AppendRows()
                    Dim gradeIndex As Integer = olegacyresult.Grades.UpperBound(1)
                    olegacyresult.Grades(gradeIndex, 0) = newGrade.ResName
                    olegacyresult.Grades(gradeIndex, 1) = newGrade.ResValue
                    olegacyresult.Grades(gradeIndex, 2) = newGrade.Stat
                    olegacyresult.Grades(gradeIndex, 3) = newGrade.Oper
                    olegacyresult.Grades(gradeIndex, 4) = newGrade.Value
                    olegacyresult.Grades(gradeIndex, 5) = newGrade.GradeName
                Next

                ' Copy over any passing or failing grades
                '   some people still depend on this behavior, but the plan is to eventualy
                '   map "value" to "resultvalue" in our legacy file output
				For J As Integer = 0 To newNetResult.PASSLIST.Count - 1
                    olegacyresult.PASSLIST.Add(newNetResult.PASSLIST.Item(J))
				Next J
				
				For J As Integer = 0 To newNetResult.FAILLIST.Count - 1
                    olegacyresult.FAILLIST.Add(newNetResult.FAILLIST.Item(J))
				Next J

                ' not copied earlier - gets lost when it is coverted to string
                olegacyresult.FailCode = newNetResult.FailCode
                olegacyresult.DataReference = newNetResult.DataReference
            End If
            ' now add the result to the collection
            LastcolResults.Add(olegacyresult)
        Next I
    End Sub

    ''' <summary>
    ''' Copies cell by cell by position, so the destination takes the source column order. An empty
    ''' table gives an upper row bound of -1.
    ''' </summary>
    Private Sub CopyDataTable(ByVal SrcDT As DataTable, ByVal DestXDB As Object)
        ' allocate xarraydb
        DestXDB.ReDim(0, SrcDT.Rows.Count - 1, 0, SrcDT.Columns.Count - 1)
        ' loop through data and add to XDB
        Dim rowindex As Integer
        Dim colindex As Integer
        For rowindex = 0 To SrcDT.Rows.Count - 1
            Dim row As DataRow = SrcDT.Rows(rowindex)
            For colindex = 0 To SrcDT.Columns.Count - 1
                DestXDB(rowindex, colindex) = row.Item(colindex)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Reading Info also rebuilds LastcolResults, because ExportColResults replaces both.
    ''' </summary>
    ReadOnly Property Info As Object Implements iLegacyTestObjInterface.Info
        Get
            ExportColResults()
            Info = lastInfo
        End Get
    End Property

    ReadOnly Property TestForm As Object Implements iLegacyTestObjInterface.TestForm
        Get
            ' for now just set a null
            TestForm = Nothing
        End Get
    End Property

	' call any function from the test class
    Function CallByNameNET(ByVal procName As String, ByVal usecalltype As Integer, ByVal ParamArray args() As Object) As Object Implements iLegacyTestObjInterface.CallByNameNET
        Try
            ' The call is late-bound on TestObjNet by name, and args is passed on as one array.
            CallByNameNET = CallByName(TestObjNet, procName, usecalltype, args)
        Catch ex As Exception
            ' Any exception is swallowed here, so a failed call and a call that returns 0 look the
            ' same to the caller.
            CallByNameNET = 0
        End Try
    End Function

    Sub New()
        If infoColumns Is Nothing Then
            infoColumns = New Collection
            InitInfoColumns(infoColumns)
        End If
    End Sub

    Public Sub RunTest() Implements iLegacyTestObjInterface.RunTest
        ' TestObjNet must be assigned before this call. If it is Nothing, a NullReferenceException
        ' is raised.
        TestObjNet.RunTest()
    End Sub

End Class
