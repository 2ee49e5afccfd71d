' Keeps a bindable list of barcode definitions and saves it across two OLE DB databases. The setup
' database holds each barcode's setup name, verification string and selection flags. A second
' database holds the heads string for each barcode, matched by verification string. SetDBase must
' assign the connections before RestoreParameters or StoreParameters do anything, and both of
' those methods open and close each connection around their own work. RestoreParameters rebuilds
' BarCodeGrid from the setup table and fills in heads, StoreParameters replaces both tables with
' the grid's contents, and GetBarCodeHeadArrFromStr turns a heads string into one Boolean per
' head.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

<ClassInterfaceAttribute(ClassInterfaceType.AutoDual)> _
<ComVisibleAttribute(True)> _
Public Class clsBarCodeDefinitions

    <ComVisible(False)> _
    Public BarCodeGrid As New BindingList(Of BarCodeItem)

    Private WithEvents QuasiEvents As QuasiCls

    ''' <summary>
    ''' Slot 0 is the setup database and slot 1 the heads database; a slot left as Nothing makes
    ''' restore and store skip that database.
    ''' </summary>
    Private dbPTR(1) As OleDbConnection
    ''' <summary>
    ''' Prefix passed to ExceptionHandler so reported errors name this class.
    ''' </summary>
    Private ErrModId As String = "clsBarCodeDefinitions: "
    Private Const DBTable As String = "BarCodes"

    Public Sub SetDBase(ByVal SetDefsStr As String, ByVal SettingSetupDefs As Boolean)
        Dim ODBC As New OleDbConnectionStringBuilder
        Dim Idx As Short
        ODBC.Provider = "Microsoft.ACE.OLEDB.12.0"
        ' SettingSetupDefs selects slot 0; any other call sets slot 1.
        Idx = IIf(SettingSetupDefs, 0, 1)
        Try
            ' An empty path closes and drops the connection. A nonempty path only builds the
            ' connection string, so the connection stays closed until a restore or store opens it.
            If SetDefsStr = "" Then
                If dbPTR(Idx) IsNot Nothing Then
                    If dbPTR(Idx).State <> ConnectionState.Closed Then
                        dbPTR(Idx).Close()
                    End If
                End If
                dbPTR(Idx) = Nothing
            Else
                dbPTR(Idx) = New OleDbConnection
                ODBC.DataSource = SetDefsStr
                dbPTR(Idx).ConnectionString = ODBC.ConnectionString
            End If
        Catch ex As Exception
            ExceptionHandler(ex.Source + " ", ex, ErrModId)
        End Try
    End Sub

    Public Sub GetBarCodeHeadArrFromStr(ByRef HeadArr() As Boolean, ByRef HeadStr As String)
        Dim Idx, Idx2 As Short
        ' The array gets one entry per head. The string is padded with "1" until it is longer than
        ' the head count; with 4 heads, "10" becomes "10111". Because HeadStr is ByRef, the
        ' caller's string keeps the padding.
        ReDim HeadArr(SysParams.NumberOfHeads - 1)
        While Len(HeadStr) <= UBound(HeadArr) + 1
            HeadStr = HeadStr + "1"
        End While
        For Idx = 0 To UBound(HeadArr)
            ' A character whose myCDbl value differs from False (zero) marks that head True; Idx2
            ' advances in step with Idx.
            HeadArr(Idx2) = myCDbl(HeadStr(Idx)) <> False
            Idx2 += 1
        Next

    End Sub

    '====================================================================
    Public Sub RestoreParameters()
        Dim Cmd As OleDbCommand
        Dim DPReader As OleDbDataReader
        ' With no setup connection the grid is left untouched.
        If dbPTR(0) Is Nothing Then Exit Sub
        Try
            dbPTR(0).Open()
            Cmd = New OleDbCommand("SELECT * FROM " + DBTable, dbPTR(0))
            DPReader = Cmd.ExecuteReader
            ' The grid is cleared only after the reader has opened, so a failed open or query
            ' leaves the previous contents in place.
            BarCodeGrid.Clear()
            While DPReader.Read
                Dim BarCodeItem As New BarCodeItem
                BarCodeItem.SetupName = DPReader("SetupName")
                BarCodeItem.VerificationString = DPReader("BarCodeVerificationString")
                BarCodeItem.SelectHeads = DPReader("SelectHeads")
                BarCodeItem.SelectSetup = DPReader("SelectSetup")
                ' Default heads string, kept when there is no heads database or no matching row.
                BarCodeItem.Heads = "111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111"
                If dbPTR(1) Is Nothing Then
                Else
                    ' Errors in the heads lookup are swallowed, so one bad row falls back to the
                    ' default heads string instead of ending the whole restore.
                    Try
                        dbPTR(1).Open()
                        Cmd = New OleDbCommand("SELECT * FROM " + DBTable + " WHERE BarCodeVerificationString=?", dbPTR(1))
                        Cmd.Parameters.AddWithValue("@VerificationString", BarCodeItem.VerificationString)
                        Dim DPReader2 As OleDbDataReader
                        DPReader2 = Cmd.ExecuteReader
                        If DPReader2.Read Then
                            BarCodeItem.Heads = DPReader2("Heads")
                        End If
                    Catch
                    Finally
                        ' The heads connection is opened and closed again for every setup row.
                        If dbPTR(1).State <> ConnectionState.Closed Then dbPTR(1).Close()
                    End Try
                End If
                BarCodeGrid.Add(BarCodeItem)
            End While
        Catch ex As Exception
            ExceptionHandler("RestoreParameters ", ex, ErrModId)
        Finally
            If dbPTR(0).State <> ConnectionState.Closed Then dbPTR(0).Close()
        End Try

    End Sub
    '====================================================================
    Public Sub StoreParameters()
        Dim Cmd As OleDbCommand
        Dim N As Short
        If dbPTR(0) Is Nothing Then Exit Sub
        Try
            dbPTR(0).Open()
            ' The table is emptied and every grid row is inserted again, so rows removed from the
            ' grid disappear from the database.
            Cmd = New OleDbCommand("DELETE * FROM " + DBTable, dbPTR(0))
            Cmd.ExecuteNonQuery()
            For N = 0 To BarCodeGrid.Count - 1
                Cmd = New OleDbCommand("", dbPTR(0))
                Cmd.CommandText = "INSERT INTO BarCodes (SetupName,BarCodeVerificationString,SelectHeads,SelectSetup) VALUES (?, ?, ?, ? )"
                Cmd.Parameters.AddWithValue("@SetupName", BarCodeGrid(N).SetupName)
                Cmd.Parameters.AddWithValue("@VerificationString", BarCodeGrid(N).VerificationString)
                Cmd.Parameters.AddWithValue("@SelectHeads", BarCodeGrid(N).SelectHeads)
                Cmd.Parameters.AddWithValue("@SelectSetup", BarCodeGrid(N).SelectSetup)
                Cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            ExceptionHandler("StoreParameters1 ", ex, ErrModId)
        Finally
            If dbPTR(0).State <> ConnectionState.Closed Then dbPTR(0).Close()
        End Try
        ' The heads database is handled in a separate block, so it is still written when the setup
        ' database write fails.
        If dbPTR(1) Is Nothing Then Exit Sub
        Try
            dbPTR(1).Open()
            Cmd = New OleDbCommand("DELETE * FROM " + DBTable, dbPTR(1))
            Cmd.ExecuteNonQuery()
            For N = 0 To BarCodeGrid.Count - 1
                Cmd = New OleDbCommand("", dbPTR(1))
                ' Heads rows are keyed only by verification string, which is how RestoreParameters
                ' matches them back to setup rows.
                Cmd.CommandText = "INSERT INTO BarCodes (BarCodeVerificationString,Heads) VALUES (?, ? )"
                Cmd.Parameters.AddWithValue("@VerificationString", BarCodeGrid(N).VerificationString)
                Cmd.Parameters.AddWithValue("@Heads", BarCodeGrid(N).Heads)
                Cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            ExceptionHandler("StoreParameters2 ", ex, ErrModId)
        Finally
            If dbPTR(1).State <> ConnectionState.Closed Then dbPTR(1).Close()
        End Try
    End Sub
    '=====================================================================


    Public Sub New()
        BarCodeGrid.Clear()
        ' Hooking the shared Quasi object enables the handler below.
        QuasiEvents = Quasi
    End Sub

    '==============================================
    Private Sub QuasiEvents_OpenSetupFileTerminate(ByRef FileName As String) Handles QuasiEvents.OpenSetupFileTerminate
        ' When a setup file finishes opening, the setup database recordsets are refreshed.
        RefreshSetupDatabaseRecordsets()
    End Sub

End Class
