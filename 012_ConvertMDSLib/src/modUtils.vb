' Converts an existing DAO database in place after copying it to a backup beside the source file.
' Each user table is walked row by row: text fields have the micro sign replaced by "u" and
' "(Ohms" replaced by "(Ohm". The Version field of the Quasi table is then raised to 6000 if it is
' lower. Any failure after the backup is taken is rethrown as ConvertFailedException, carrying the
' source path. The Finally block closes the database and restores the cursor. TableExists and
' FieldExists probe a collection by name and treat a failed lookup as absent.
Imports System
Imports System.IO
Imports System.Windows.Forms
Public Module modUtils
	Public qst As Object
	
	Public Const Manufacturer As String = "DalviDor Int'l"
	Public AppDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\DalviDor Int'l\Quasi97"
	
	''' <summary>
	''' Returns True only when indexing by name succeeds; any exception from the lookup yields
	''' False.
	''' </summary>
	Function TableExists(ByRef td As DAO.TableDefs, ByRef name As String) As Boolean
		Dim tableName As String

		Try
			tableName = td.Item(name).Name
			TableExists = True
		Catch ex As Exception
			TableExists = False
		End Try
	End Function
	
	Function FieldExists(ByRef td As DAO.TableDef, ByRef name As String) As Boolean
		Dim fieldName As String

		Try
			fieldName = td.Fields.Item(name).Name
			FieldExists = True
		Catch ex As Exception
			FieldExists = False
		End Try
	End Function
	
	Sub ConvertDB(ByVal srcFile As String)

		Dim db As DAO.Database
		Dim i As Short
		Dim str As String
		Dim j As Short
        Dim r As Short
        Dim rs As DAO.Recordset
        Dim strBackupFile As String

        Cursor.Current = Cursors.WaitCursor
        ' An empty path returns without copying or opening anything.
        If srcFile = "" Then
            Exit Sub
        End If
        If Not File.Exists(srcFile) Then
            Throw New FileNotFoundException("Source file " & srcFile & " does not exist. Conversion Failed.")

        End If
        ' For example, data.mdb is backed up as data.mdb_4, and an existing backup stops the run
        ' so it is never overwritten.
        strBackupFile = srcFile & "_4"
        If File.Exists(strBackupFile) Then
            Throw New BackupExistsException("Backup " & strBackupFile & " already exists.")
        End If
        FileCopy(srcFile, strBackupFile)
        Try
            db = DAODBEngine_definst.OpenDatabase(srcFile)
            For i = 0 To db.TableDefs.Count - 1
                ' Only tables with neither the system nor the hidden attribute are rewritten.
                If (db.TableDefs(i).Attributes And (DAO.TableDefAttributeEnum.dbSystemObject Or DAO.TableDefAttributeEnum.dbHiddenObject)) = 0 Then
                    rs = db.TableDefs(i).OpenRecordset()
                    If rs.RecordCount > 0 Then
                        rs.MoveLast()
                        rs.MoveFirst()
                        While Not rs.EOF
                            ' Every row is edited and saved, whether or not a field changed.
                            rs.Edit()
                            For r = 0 To rs.Fields.Count - 1
                                ' Type 10 is the DAO text field type; null values are left
                                ' untouched.
                                If Not IsDBNull(rs.Fields(r).Value) And rs.Fields(r).Type = 10 Then
                                    str = rs.Fields(r).Value
                                    ' A case-insensitive search that replaces all occurrences, so
                                    ' "5µm" becomes "5um".
                                    j = InStr(1, str, "µ", CompareMethod.Text)
                                    If j > 0 Then
                                        If Mid(str, j, 1) = "µ" Then
                                            str = Replace(str, "µ", "u", 1, -1, CompareMethod.Text)
                                            rs.Fields(r).Value = str
                                        End If
                                    End If
                                    ' The field is re-read so that the second replacement works on
                                    ' the result of the first.
                                    str = rs.Fields(r).Value
                                    j = InStr(1, str, "(Ohms", CompareMethod.Binary)
                                    If j > 0 Then
                                        str = Replace(str, "(Ohms", "(Ohm", 1, -1, CompareMethod.Text)
                                        rs.Fields(r).Value = str
                                    End If
                                End If
                            Next
                            rs.Update(1)
                            rs.MoveNext()
                        End While
                    End If
                End If
            Next
            ' Val parses the stored text, so "5100" is raised to "6000", while "6000" or higher is
            ' kept.
            rs = db.OpenRecordset("Quasi")
            If Val(rs.Fields("Version").Value) < 6000 Then
                rs.Edit()
                rs.Fields("version").Value = "6000"
                rs.Update(1)
            End If
            db.Close()
            db = Nothing
		Catch ex As Exception
			Throw New ConvertFailedException(ex.Message, srcFile)
        Finally
            ' The normal path already set db to Nothing, so this close runs only after a failure,
            ' and its own errors are ignored.
            If Not db Is Nothing Then
                Try
                    db.Close()
                Catch
                End Try
                db = Nothing
            End If
            Cursor.Current = Cursors.Default
        End Try
	End Sub
End Module
