' Hooks a write-current settings test into the Quasi97 host and gives register access to a preamp
' chip. Initialize2 stores the host in the shared Wqst reference and synchronizes RENBETO.mda with
' the host's setup temp database. It then binds a clsWriteProfile to that temp file, loads its
' rows, and registers its icon, control and test; Dispose removes those registrations. clsPreampIO
' turns register addresses and values into bit arrays for the hardware interface in Ext.
Imports Quasi97
Imports PreampBaseNET
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

Public Class Application
    Implements iAddin

    Private Const ErrModID As String = "Application: "
    Private Const MYDBASETABLE As String = "\RENBETO.mda"
    Property ModuleID As String = "RENBETO" Implements iAddin.ModuleID
    Public Property ModuleDescr As String = "TISR1984 Special Settings" Implements iAddin.ModuleDescr
    ReadOnly Property QuasiAddIn As Boolean Implements iAddin.QuasiAddIn
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Wqst is set before anything reads QuasiParameters, and the database is synchronized before
    ''' the profile object is bound to the setup temp file and RestoreParameters reads from it. An
    ''' exception goes to ExceptionHandler, and the registrations after the failing step are
    ''' skipped.
    ''' </summary>
    Public Sub Initialize2(ByRef q As Quasi97.Application) Implements Quasi97.iAddin.Initialize2
        Try
            Wqst = q
            GetAppDataPath()
            Call Quasi97.ADOUtils.SynchronizeDatabases(AppDataPath & MYDBASETABLE, Wqst.QuasiParameters.SetupTmpFileName)
            WriteProfileSettings = New clsWriteProfile
            With WriteProfileSettings
                .Setup = 1
                .UserName = "1"
                .SetDBase(Wqst.QuasiParameters.SetupTmpFileName)
            End With
            WriteProfileSettings.RestoreParameters()
            Wqst.QuasiParameters.RegisterIconForTest(WriteProfileSettings.TestID, My.Resources.write_profile)
            Wqst.QuasiParameters.RegisterTestControl(WriteProfileSettings.TestID.ToUpper, AssyTitle, AssyTitle & ".ucWriteProfile", My.Resources.write_profile)
            Wqst.QuasiParameters.RegisterTest(WriteProfileSettings, WriteProfileSettings.TestID)
        Catch ex As Exception
            ExceptionHandler(ex, "", "")
        End Try

    End Sub

    ''' <summary>
    ''' The add-in reports no custom stress support, and the two stress methods below have empty
    ''' bodies.
    ''' </summary>
    ReadOnly Property CustomStressSupport As Boolean Implements Quasi97.iAddin.CustomStressSupport
        Get
            Return False
        End Get
    End Property

    Sub RunCustomStress(ByVal sM As Quasi97.clsStress.StressMode, ByVal UniqueEventID As Short, ByRef EventParams As String) Implements Quasi97.iAddin.RunCustomStress

    End Sub

    Sub ValidateStressParam(ByVal eID As Short, ByRef ParamValue As String, ByRef RetValue As Boolean) Implements Quasi97.iAddin.ValidateStressParam

    End Sub

    ' To detect redundant calls
    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Cleanup runs at most once; disposedValue is set even when disposing is False or Wqst is
        ' Nothing, so later calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                If Not Wqst Is Nothing Then
                    ' The control was registered under the upper-cased TestID and the test under
                    ' TestID, which returns SharedTestID, so both calls use the keys from
                    ' Initialize2.
                    Wqst.QuasiParameters.UnregisterTestControl(WriteProfileSettings.TestID.ToUpper)
                    Wqst.QuasiParameters.UnRegisterTest(WriteProfileSettings, clsWriteProfile.SharedTestID)
                    WriteProfileSettings.SetDBase("")
                    WriteProfileSettings = Nothing
                    Wqst = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub


    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class

<ComVisible(True)> _
<ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class clsPreampIO
    Implements iPreampIO 'this is the interface that will be passed to your ucX.RegImg and ucX.TestRun.PreampIO
    ''' <summary>
    ''' Every register method in this class reaches the hardware through Ext, so it must be assigned
    ''' before any of them is called.
    ''' </summary>
    Public Ext As iExtIO 'this is the interface that the tool will pass to you and that you can use to access the hardware

    ''' <summary>
    ''' Reads the whole register, then Ext extracts the masked bits; Ext takes the mask first and
    ''' the register value second.
    ''' </summary>
    Public Function GetRegBits(ByVal addr As Short, ByVal mask As Short) As Short Implements iPreampIO.GetRegBits
        Return Ext.GetRegBits(mask, Me.GetRegister(addr))
    End Function

    ''' <summary>
    ''' Builds 16 entries of 0 or 1. Entry 0 is 0 here, where GetRegister uses 1. Entries 1 and 2
    ''' carry address bits 4 and 5, entry 3 is 0, entries 4 to 7 carry address bits 0 to 3, and
    ''' entries 8 to 15 carry data bits 0 to 7. For example, addr &amp;H13 and data &amp;HA5 set
    ''' entries 1, 4, 5, 8, 10, 13 and 15.
    ''' </summary>
    Public Sub SetRegister(ByVal addr As Short, ByVal data As Short) Implements iPreampIO.SetRegister
        Dim dt(15) As Short
        dt(0) = 0
        dt(1) = (addr And 16) / 16
        dt(2) = (addr And 32) / 32
        dt(3) = 0
        dt(4) = addr And 1
        dt(5) = (addr And 2) / 2
        dt(6) = (addr And 4) / 4
        dt(7) = (addr And 8) / 8
        dt(8) = (data And 1) / 1
        dt(9) = (data And 2) / 2
        dt(10) = (data And 4) / 4
        dt(11) = (data And 8) / 8
        dt(12) = (data And 16) / 16
        dt(13) = (data And 32) / 32
        dt(14) = (data And 64) / 64
        dt(15) = (data And 128) / 128
        Ext.SetRegister(addr, data, dt)
    End Sub

    ''' <summary>
    ''' Clears the table, then adds one row for each address from 16 to 35 (hex 10 to 23), holding
    ''' the address and its value as hex strings. The table must already have two columns.
    ''' </summary>
    <ComVisible(False)> _
    Public Sub ReadRegImgNET(ByRef RegImg As System.Data.DataTable) Implements PreampBaseNET.iPreampIO.ReadRegImgNET
        RegImg.Rows.Clear()

        For iAddr As Short = 16 To 35
            RegImg.Rows.Add(iAddr.ToString("X"), Me.GetRegister(iAddr).ToString("X"))
        Next
    End Sub

    Public Sub ReadRegImg(ByRef RegImg As Object) Implements iPreampIO.ReadRegImg
        ' RegImg is used late bound and must expose ReDim and Value. Rows 0 to 15 hold addresses
        ' &H10 to &H1F and rows 16 to 19 hold &H20 to &H23, the same 20 addresses that
        ' ReadRegImgNET reads.
        RegImg.ReDim(0, 19, 0, 1)
        For iAddr As Short = 0 To 15
            RegImg.Value(iAddr, 0) = Hex(16 + iAddr)
            RegImg.Value(iAddr, 1) = Hex(Me.GetRegister(16 + iAddr))
        Next
        For iAddr As Short = 0 To 3
            RegImg.Value(iAddr + 16, 0) = Hex(32 + iAddr)
            RegImg.Value(iAddr + 16, 1) = Hex(Me.GetRegister(32 + iAddr))
        Next
    End Sub

    ''' <summary>
    ''' The request uses the same layout as the first eight entries in SetRegister, with entry 0 set
    ''' to 1. The value is rebuilt from dtx after Ext fills it: a nonzero entry i sets bit i. For
    ''' example, 1,0,1,0,0,0,0,0 gives 5, so results range from 0 to 255.
    ''' </summary>
    Public Function GetRegister(ByVal addr As Short) As Short Implements iPreampIO.GetRegister
        Dim dt(7) As Short
        Dim dtx(7) As Short
        Dim i As Short
        Dim reg As Short
        dt(0) = 1
        dt(1) = (addr And 16) / 16
        dt(2) = (addr And 32) / 32
        dt(3) = 0
        dt(4) = addr And 1
        dt(5) = (addr And 2) / 2
        dt(6) = (addr And 4) / 4
        dt(7) = (addr And 8) / 8
        Ext.GetRegister(dt, dtx)
        reg = 0
        For i = 0 To UBound(dtx)
            If dtx(i) <> 0 Then
                reg = reg Or 2 ^ i
            End If
        Next i
        Return reg
    End Function

    ''' <summary>
    ''' Ext works out the new register value from addr, mask and val_Renamed, and SetRegister writes
    ''' that value as the whole register.
    ''' </summary>
    Public Sub SetRegBits(ByVal addr As Short, ByVal mask As Short, ByVal val_Renamed As Short) _
            Implements iPreampIO.SetRegBits
        SetRegister(addr, Ext.SetRegBits(addr, mask, val_Renamed))
    End Sub
End Class

Public Class clsWriteProfile
    Inherits clsQSTTestNET
    ''' <summary>
    ''' Holds one write-current row. By default it runs from 10 to 60, with scaling off (0 converts
    ''' to False) and the oscillation range, width and amplitude at 0.
    ''' </summary>
    Public Class WCC
        Public Property eFrom As Single = 10
        Public Property eto As Single = 60
        Public Property eScalePowerwithRate As Boolean = 0
        Public Property eOSCRange As Byte = 0
        Public Property eOSCWidth As Byte = 0
        Public Property eOSCAmp As Byte = 0
    End Class
    Const myTable As String = "RENBETO_WRITE"
    Const ErrmodID As String = "clsWriteProfile: "
    Dim Dbptr As OleDbConnection
    Property TestWriteFrequency As Single = 25.0
    Property TestWriteCurrent As Single = 40.0
    Public Shared SharedTestID As String = "Write Profile"
    ''' <summary>
    ''' The test reports itself unavailable unless the host's preamp chip setting is exactly
    ''' "TISR1984".
    ''' </summary>
    Public Overrides ReadOnly Property TestNotAvailable As Boolean
        Get 'test is not available unless it is software release for TISR1984
            Return Not Wqst.SystemParameters.PreampChip = "TISR1984"
        End Get
    End Property
    ''' <summary>
    ''' Exits while Dbptr is Nothing; in this class Dbptr is only handed to GenericSetDBase by
    ''' SetDBase. Rows are read in ArrayIndex order, and StoreParameters writes each row's list
    ''' position there, so the saved order comes back. The list is cleared before reading, so it
    ''' ends empty for an empty table and partly filled if a read fails midway.
    ''' </summary>
    Public Overrides Sub RestoreParameters()
        If Dbptr Is Nothing Then Exit Sub
        Try
            Dbptr.Open()
            Dim datareader As OleDbDataReader
            Dim cmd As New OleDbCommand("SELECT * FROM RENBETO_WRITE ORDER BY ArrayIndex")
            cmd.Connection = Dbptr
            With cmd
                .ExecuteScalar()
                datareader = .ExecuteReader()
            End With

            Dim wc As WCC
            WriteCurrentControl.Clear()
            While datareader.Read()
                wc = New WCC
                wc.eFrom = datareader("WriteCurrentFrom")
                wc.eto = datareader("WriteCurrentTo")
                wc.eScalePowerwithRate = datareader("ScalablePowerWDataRate")
                wc.eOSCAmp = datareader("OSCAmplitude")
                wc.eOSCRange = datareader("OSCRange")
                wc.eOSCWidth = datareader("OSCWidth")
                WriteCurrentControl.Add(wc)
            End While
        Catch ex As Exception
            ExceptionHandler(ex, "RestoreParameters", ErrmodID)
        Finally
            ' Runs on both the success and the error path, so the next Restore or Store call finds
            ' the connection closed.
            If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' All rows are deleted first, then each list entry is inserted with its index as ArrayIndex.
    ''' No transaction wraps these steps, so an error after the delete leaves only the rows inserted
    ''' so far.
    ''' </summary>
    Public Overrides Sub StoreParameters()
        If Dbptr Is Nothing Then Exit Sub
        Dim DataTableTmp As New DataTable
        Dim DeleteCmd As New OleDbCommand("DELETE * FROM RENBETO_WRITE", Dbptr)
        Dim InsertCommand As New OleDbCommand("", Dbptr)
        Try
            Dbptr.Open()
            DeleteCmd.ExecuteNonQuery()

            Dim i As Integer
            For i = 0 To WriteCurrentControl.Count - 1
                Dim curRecord As WCC = WriteCurrentControl(i)
                ' OleDb binds the ? placeholders by position, so the AddWithValue calls must
                ' follow the column order; the @ names are not used for matching.
                InsertCommand.CommandText = "INSERT INTO RENBETO_WRITE (ArrayIndex,WriteCurrentFrom,WriteCurrentTo,ScalablePowerWDataRate,OSCAmplitude,OSCRange,OSCWidth) VALUES (?, ?, ?, ?, ?, ?, ?)"
                InsertCommand.Parameters.Clear()
                InsertCommand.Parameters.AddWithValue("@ArrayIndex", i)
                InsertCommand.Parameters.AddWithValue("@WriteCurrentFrom", curRecord.eFrom)
                InsertCommand.Parameters.AddWithValue("@WriteCurrentTo", curRecord.eto)
                InsertCommand.Parameters.AddWithValue("@ScalablePowerWDataRate", curRecord.eScalePowerwithRate)
                InsertCommand.Parameters.AddWithValue("@OSCAmplitude", curRecord.eOSCAmp)
                InsertCommand.Parameters.AddWithValue("@OSCRange", curRecord.eOSCRange)
                InsertCommand.Parameters.AddWithValue("@OSCWidth", curRecord.eOSCWidth)
                InsertCommand.ExecuteNonQuery()
            Next
        Catch ex As Exception
            ExceptionHandler(ex, "StoreParameters", ErrmodID)
        Finally
            If Dbptr.State <> ConnectionState.Closed Then Dbptr.Close()
        End Try
    End Sub

    Public Overrides Sub RemoveRecord()
        Call GenericRemoveRecord(Dbptr, myTable)
    End Sub

    Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        Call GenericSetDBase(Dbptr, NewDBase)
    End Sub

    Public Overrides Function CheckRecords(ByVal NewDBase As String) As System.Collections.Generic.List(Of Short)
        Return GenericCheckRecords(NewDBase, myTable)
    End Function

    Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)

    End Sub

    Public Overrides ReadOnly Property ContainsGraph As Short
        Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property ContainsResultPerCycle As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property DualChannelCapable As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property FeatureVector As UInteger
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' This test only holds settings: running it shows a message and measures nothing.
    ''' </summary>
    Public Overrides Sub RunTest()
        MyMesgBox("You can not run this test. Use it only to change the settings for the write current.", MsgBoxStyle.OkOnly)
    End Sub

    Public Overrides ReadOnly Property TestID As String
        Get
            Return SharedTestID
        End Get
    End Property
End Class
