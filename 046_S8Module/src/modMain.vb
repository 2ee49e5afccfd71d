Imports Quasi97

''' <summary>
''' Shared state and helpers of the S8 module: the Quasi97 instance handed over in
''' Application.Initialize2, the module's data folder and error reporting.
''' </summary>
Module modMain
    Public qst As Quasi97.Application
    Public AppDataPath As String
    Public Const Manufacturer As String = "Northwind Test Systems"
    Public Const AssyName As String = "S8Module"

    Public Sub GetAppDataPath()
        AppDataPath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) _
                      & "\" & Manufacturer & "\" & "Quasi97"
    End Sub

    Public Function MyMesgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByRef title As String = AssyName) As MsgBoxResult
        If qst Is Nothing Then
            Return MessageBox.Show(Prompt, title, MessageBoxButtons.OK)
        Else
            Return qst.UserMsgBox(Prompt, style, title, 0)
        End If
    End Function

    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        MyMesgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ErrSource)
    End Sub

    ''' <summary>
    ''' Fills dt (columns key, name) with the tests of the current setup, sorted by name, after a
    ''' blank "no test" row; the test with key ExcludeKey (the caller itself) is left out.
    ''' </summary>
    Public Sub FillTestValueItems(ByRef dt As DataTable, Optional ByVal ExcludeKey As String = "")
        Try
            dt.Rows.Clear()
            dt.Rows.Add("", "")
            For Each ts As TestShell In qst.QuasiParameters.TestListLegacy.Values
                If ts.Key <> ExcludeKey AndAlso ts.TestPtr IsNot Nothing Then dt.Rows.Add(ts.Key, ts.TestID & "." & ts.UserName)
            Next
            dt.DefaultView.Sort = dt.Columns(1).ColumnName & " ASC"
        Catch ex As Exception
            ExceptionHandler("FillTestValueItems", ex, "modMain: ")
        End Try
    End Sub
End Module
