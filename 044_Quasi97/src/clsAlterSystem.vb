' Holds one system setup (read biases for both channels, write current, field, DC gains and a
' stress profile) and stores it in an Access database through OleDb. Storage goes to the
' single-row System table when the test ID is SYSTEM_RESET, and otherwise to the Sysvolatile row
' whose Setup column matches this setup's number. SetDBase must give a database path before
' StoreParameters, RestoreParameters or RemoveRecord run; each of those opens the connection and
' closes it again. RunTest makes this instance the current system setup, switches stress profiles
' in that order, and reports both read biases as results. Changed values reach the GUI through
' PropertyChanged.
Imports System.ComponentModel
<Serializable>
Public Class clsAlterSystem
Inherits clsQSTTestNET
Implements INotifyPropertyChanged
''' <summary>
''' Built by SetDBase but never left open; each database method opens it and closes it in its own
''' Finally block.
''' </summary>
Private DbPtr As System.Data.OleDb.OleDbConnection
Private Const ErrModId As String = "clsAlterSystem: "

''' <summary>
''' The constructor replaces this initial value with "System_Set", so only SetTestID produces the
''' reset ID afterwards.
''' </summary>
Private _TestID As String = "SYSTEM_RESET"

Private _ClampVoltage As Single
''' <summary>
''' Every setter written this way returns early when the value is unchanged, so PropertyChanged
''' fires only on a real change.
''' </summary>
Public Property ClampVoltage As Single
  Get
    Return _ClampVoltage
  End Get
  Set
    If Object.Equals(_ClampVoltage, Value) Then Return
    _ClampVoltage = Value
    OnPropertyChanged("ClampVoltage")
  End Set
End Property

Private _AuxBiasMode As Short
Public Property AuxBiasMode As Short
  Get
    Return _AuxBiasMode
  End Get
  Set
    If Object.Equals(_AuxBiasMode, Value) Then Return
    _AuxBiasMode = Value
    OnPropertyChanged("AuxBiasMode")
  End Set
End Property

Private _AuxBiasOnInReadMode As Short
Public Property AuxBiasOnInReadMode As Short
  Get
    Return _AuxBiasOnInReadMode
  End Get
  Set
    If Object.Equals(_AuxBiasOnInReadMode, Value) Then Return
    _AuxBiasOnInReadMode = Value
    OnPropertyChanged("AuxBiasOnInReadMode")
  End Set
End Property

Private _ShieldDefault As Short
Public Property ShieldDefault As Short
  Get
    Return _ShieldDefault
  End Get
  Set
    If Object.Equals(_ShieldDefault, Value) Then Return
    _ShieldDefault = Value
    OnPropertyChanged("ShieldDefault")
  End Set
End Property

Private _ShieldBiasMode As Short
Public Property ShieldBiasMode As Short
  Get
    Return _ShieldBiasMode
  End Get
  Set
    If Object.Equals(_ShieldBiasMode, Value) Then Return
    _ShieldBiasMode = Value
    OnPropertyChanged("ShieldBiasMode")
  End Set
End Property

Private _ShieldBiasOnInReadMode As Short
Public Property ShieldBiasOnInReadMode As Short
  Get
    Return _ShieldBiasOnInReadMode
  End Get
  Set
    If Object.Equals(_ShieldBiasOnInReadMode, Value) Then Return
    _ShieldBiasOnInReadMode = Value
    OnPropertyChanged("ShieldBiasOnInReadMode")
  End Set
End Property

Private _OppositeChannel As Short
Public Property OppositeChannel As Short
  Get
    Return _OppositeChannel
  End Get
  Set
    If Object.Equals(_OppositeChannel, Value) Then Return
    _OppositeChannel = Value
    OnPropertyChanged("OppositeChannel")
  End Set
End Property


Private _auxbias(1) As Single
''' <summary>
''' Each backing array has two slots, so ChanNum must be 0 or 1; any other index throws
''' IndexOutOfRangeException. Unlike the scalar properties, neither indexed property raises
''' PropertyChanged.
''' </summary>
Default Public Property AuxBiasCurrent(ByVal ChanNum As Short) As Single
  Get
    Return _auxbias(ChanNum)
  End Get
  Set
    _auxbias(ChanNum) = Value
  End Set
End Property

Private _ShieldVolt(1) As Single
Public Property ShieldVolt(ByVal ChanNum As Short) As Single
  Get
    Return _ShieldVolt(ChanNum)
  End Get
  Set(ByVal Value As Single)
    _ShieldVolt(ChanNum) = Value
  End Set
End Property


''' <summary>
''' Public fields let StoreParameters, RestoreParameters and RunTest reach the value without the
''' bias check in the property setter.
''' </summary>
Public mvarDefaultReadBiasCh1 As Single = 0.1!

Public Property DefaultReadBiasCh1() As Single
  Get
    Return mvarDefaultReadBiasCh1
  End Get
  Set(ByVal Value As Single)
    If Object.Equals(mvarDefaultReadBiasCh1, Value) Then Exit Property
    ' When the check fails, the old value stays and no change event is raised.
    If ChanMan.DCChannel.ValidateBias(Value, "Bias CH0") Then
      mvarDefaultReadBiasCh1 = Value
      OnPropertyChanged("DefaultReadBiasCh1")
    End If
  End Set
End Property

Public mvarDefaultReadBiasCh2 As Single = 0.1!
Public Property DefaultReadBiasCh2() As Single
  Get
    Return mvarDefaultReadBiasCh2
  End Get
  Set(ByVal Value As Single)
    If Object.Equals(mvarDefaultReadBiasCh2, Value) Then Exit Property
    If ChanMan.DCChannel.ValidateBias(Value, "Bias Ch1") Then
      mvarDefaultReadBiasCh2 = Value
      OnPropertyChanged("DefaultReadBiasCh2")
    End If
  End Set
End Property


'5-29-12 Even though there is one default field for both channels. I could still move this to the base class, but I don't want other classes,
'that don't support this feature to inherit this unnecessary property
Public AuxBiasEnable As Short
'5-16-16 I don't think this property applies to alter-system, but the menu is set-up to support it
Public ShieldVoltEnable As Short

''' <summary>
''' The comparison ignores case, so "system_reset" also switches storage to the System table.
''' </summary>
Public Sub SetTestID(ByVal Value As String)
  _TestID = Value
  ImSystemNull = Value.ToUpper = "SYSTEM_RESET"
End Sub

'5-15-08 Units become amps, not mA
'does this system setup have bias on on write?

Private _BiasOnInWriteMode As Boolean
Public Property BiasOnInWriteMode As Boolean
  Get
    Return _BiasOnInWriteMode
  End Get
  Set
    If Object.Equals(_BiasOnInWriteMode, Value) Then Return
    _BiasOnInWriteMode = Value
    OnPropertyChanged("BiasOnInWriteMode")
  End Set
End Property
Private _DefaultWriteCurrent As Single
Public Property DefaultWriteCurrent As Single
  Get
    Return _DefaultWriteCurrent
  End Get
  Set
    If Object.Equals(_DefaultWriteCurrent, Value) Then Return
    _DefaultWriteCurrent = Value
    OnPropertyChanged("DefaultWriteCurrent")
  End Set
End Property

'5-15-08 Units now become oersteds, not Oe
Private _DefaultField As Single 'w oersteds
Public Property DefaultField() As Single
  Get
    DefaultField = _DefaultField
  End Get
  Set(ByVal Value As Single)
    If Object.Equals(_DefaultField, Value) Then Exit Property
    ' The limits are made symmetric from the magnitude of MaximumField, so a MaximumField of 500
    ' or -500 both allow -500 to 500.
    Dim lbound As Single = -Math.Abs(SysParams.MaximumField)
    Dim ubound = Math.Abs(SysParams.MaximumField)
    If ValidateItemExcep(Value, lbound, ubound, "Default Field") Then
      _DefaultField = Value
      OnPropertyChanged("DefaultField")
    End If
  End Set
End Property


'5-3-16
Private _AmpGain As Short
Public Property AmpGain As Short
  Get
    Return (_AmpGain)
  End Get
  Set
    If Object.Equals(_AmpGain, Value) Then Return
    ' Without selectable amp gains, any Short is accepted unchecked.
    If TConfig.Feat.AmpDCGainSelectable Then
      If ValidateItem(Value, "System: AmpGain", {-1, 4}) Then
        _AmpGain = Value
        OnPropertyChanged("AmpGain")
      End If
    Else
      _AmpGain = Value

      OnPropertyChanged("AmpGain")
    End If
  End Set
End Property
Private _ResGain As Short
Public Property ResGain As Short
  Get
    Return (_ResGain)
  End Get
  Set
    If Object.Equals(_ResGain, Value) Then Return
    ' When gains are not selectable, the new value is dropped entirely, and ResGain changes only
    ' through RestoreParameters.
    If TConfig.Feat.DCGainSelectable Then
      If ValidateItem(Value, "System: ResGain", {0, 4}) Then
        _ResGain = Value

        OnPropertyChanged("ResGain")
      End If
    Else
      'nothing to do in opc-net-4, because it's always just low, high
    End If
  End Set
End Property

''' <summary>
''' Setup starts at 1 and OppositeChannel at 0. A new NativeRes is registered as the result labels.
''' </summary>
Public Sub New()
  Setup = 1
  OppositeChannel = 0
  _TestID = "System_Set"
  Stress.StressParamsSaved = SysStressParamsSaved
  RegisterResults2(New NativeRes())
End Sub

''' <summary>
''' Both ByRef arrays are replaced, filled in menu order, then trimmed so their length equals the
''' number of entries.
''' </summary>
Public Sub RefreshDCGainMenu(ByRef ResGains() As String, ByRef AmpGains() As String)
  Dim ResCount As Short = -1
  Dim AmpCount As Short = -1
  Try
    ' Each array gets 101 slots as scratch space. If an exception stops the method, the caller is
    ' left with these untrimmed arrays.
    ReDim ResGains(100)
    ReDim AmpGains(100)
    If TConfig.Feat.DCGainSelectable Then
      ResCount += 1
      ResGains(ResCount) = "+/- 3000 mV"
      ResCount += 1
      ResGains(ResCount) = "+/- 1000 mV"
      ResCount += 1
      ResGains(ResCount) = "+/- 300 mV"
      ResCount += 1
      ResGains(ResCount) = "+/- 100 mV"
      ResCount += 1
      ResGains(ResCount) = "+/- 6500 mV"

      AmpCount += 1
      AmpGains(AmpCount) = "Use Res Gain"
      AmpCount += 1
      AmpGains(AmpCount) = "+/- 30 mV"
      AmpCount += 1
      AmpGains(AmpCount) = "+/- 10 mV"
      AmpCount += 1
      AmpGains(AmpCount) = "+/- 3 mV"
      AmpCount += 1
      AmpGains(AmpCount) = "+/- 1 mV"
      AmpCount += 1
      AmpGains(AmpCount) = "+/- 65 mV"
    Else
      ResCount += 1
      ResGains(ResCount) = "Low (+/- 3V)"
      ResCount += 1
      ResGains(ResCount) = "High (+/- 1V)"

      AmpCount += 1
      AmpGains(AmpCount) = "Use Res Gain"
      AmpCount += 1
      AmpGains(AmpCount) = "+/- 30mV"
      AmpCount += 1
      AmpGains(AmpCount) = "+/- 10mV"

    End If

    ' A count of 4, for example, gives ReDim Preserve (4), which keeps exactly five entries.
    ReDim Preserve ResGains(ResCount)
    ReDim Preserve AmpGains(AmpCount)
  Catch ex As Exception
    ExceptionHandler("RefreshDCGainMenu", ex, ErrModId)
  End Try
End Sub

'Used for both resets and regular setups

Public Overrides Sub StoreParameters()
  'checks to see if a parameter list already exists
  Dim tbl As System.Data.DataTable
  Dim oleAdapt As System.Data.OleDb.OleDbDataAdapter
  Dim comBuild As System.Data.OleDb.OleDbCommandBuilder
  Try
    ' The reset setup uses the whole System table; any other setup selects only its own
    ' Sysvolatile row by Setup number.
    If ImSystemNull Then
      oleAdapt = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM System", DbPtr)
    Else
      oleAdapt = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM Sysvolatile WHERE Setup=?", DbPtr)
      oleAdapt.SelectCommand.Parameters.AddWithValue("Setup", CInt(Setup))
    End If
    ' The bracket quote characters let the generated INSERT and UPDATE commands use column names
    ' that clash with Access keywords.
    comBuild = New System.Data.OleDb.OleDbCommandBuilder(oleAdapt)
    comBuild.QuotePrefix = "["
    comBuild.QuoteSuffix = "]"
    tbl = New System.Data.DataTable
    ' The connection is opened before the builder generates commands, because it reads the table
    ' schema through the select command.
    DbPtr.Open()

    'This gets the commandtextupdatecommand
    oleAdapt.InsertCommand = comBuild.GetInsertCommand

    oleAdapt.UpdateCommand = comBuild.GetUpdateCommand
    ' An empty result gets a blank row, so the code below always writes to row 0, and Update then
    ' inserts it rather than updating it.
    If oleAdapt.Fill(tbl) = 0 Then tbl.Rows.Add()

    ' Only Sysvolatile rows carry Setup and OppositeChannel, so the System row skips those
    ' columns.
    If Not ImSystemNull Then
      tbl.Rows(0)("Setup") = Setup
      tbl.Rows(0)("OppositeChannel") = OppositeChannel
    End If

    'System table also relies on importing Sysvolatile table as well, since that
    ' has some values too
    tbl.Rows(0)("ReadBias") = mvarDefaultReadBiasCh1
    tbl.Rows(0)("ReadBiasCh2") = mvarDefaultReadBiasCh2
    tbl.Rows(0)("Field") = _DefaultField
    tbl.Rows(0)("ResGain") = _ResGain
    tbl.Rows(0)("AmpGain") = _AmpGain
    tbl.Rows(0)("WriteCurrent") = _DefaultWriteCurrent
    tbl.Rows(0)("BiasOnInWriteMode") = BiasOnInWriteMode
    ' Only row 0 is written, so if a Setup number matched several rows, only the first would
    ' change.
    oleAdapt.Update(tbl)
  Catch ex As Exception
    ExceptionHandler("StoreParameters " & ImSystemNull, ex, ErrModId)
  Finally
    If DbPtr.State <> ConnectionState.Closed Then DbPtr.Close()
  End Try

  ' The stress profile is stored under the same test ID and setup even if the database write above
  ' failed.
  Stress.StoreParametersNew(_TestID, Setup)

End Sub

''' <summary>
''' Reads the first matching row back into the backing fields. Because the fields are assigned
''' directly, bias and field limits are not checked and no change event is raised, except for
''' OppositeChannel and BiasOnInWriteMode, which go through their properties.
''' </summary>
Public Overrides Sub RestoreParameters()
  Dim OleRead As System.Data.OleDb.OleDbDataReader
  Dim OleCmd As System.Data.OleDb.OleDbCommand
  Try
    OleCmd = New System.Data.OleDb.OleDbCommand("", DbPtr)
    If ImSystemNull Then
      OleCmd.CommandText = "SELECT * FROM System"
    Else
      OleCmd.CommandText = "SELECT * FROM SysVolatile WHERE Setup=?"
      OleCmd.Parameters.AddWithValue("Setup", CInt(Setup))
    End If
    DbPtr.Open()
    OleRead = OleCmd.ExecuteReader
    ' With no matching row, every value keeps what it had. A DBNull or failed conversion partway
    ' down leaves the earlier fields already updated.
    If OleRead.Read Then
      mvarDefaultReadBiasCh1 = OleRead("ReadBias")
      mvarDefaultReadBiasCh2 = OleRead("ReadBiasCh2")
      _DefaultWriteCurrent = OleRead("WriteCurrent")
      _DefaultField = OleRead("Field")

      'backwards compatible
      _ResGain = OleRead("ResGain")
      _AmpGain = OleRead("AmpGain")

      ' An AmpGain below -1, for example -2 with a ResGain of 3, is replaced by the ResGain,
      ' giving 3.
      If _AmpGain < -1 Then
        _AmpGain = _ResGain
      End If

      If Not ImSystemNull Then
        OppositeChannel = OleRead("OppositeChannel")
      End If
      BiasOnInWriteMode = OleRead("BiasOnInWriteMode")
    End If

  Catch ex As Exception
    'set-up is probably missing. It is only produced when run/set-up is saved,
    ExceptionHandler("RestoreParameters", ex, ErrModId)
  Finally
    If DbPtr.State <> ConnectionState.Closed Then DbPtr.Close()
  End Try
End Sub

''' <summary>
''' Holds the names under which RunTest reports the two read biases.
''' </summary>
Private Class NativeRes
  Public rbCH0 As String = "Read Bias CH0"
  Public rbCH1 As String = "Read Bias CH1"
End Class
Public Const NumberOfSetupsRun As Short = 1
''' <summary>
''' Set only by SetTestID, and false otherwise. It picks the System table over Sysvolatile and stops
''' RemoveRecord.
''' </summary>
Private ImSystemNull As Boolean
''' <summary>
''' This setup's own stress profile. The constructor points its saved parameters at
''' SysStressParamsSaved, and SetDBase gives it this setup's ID and number.
''' </summary>
Public Stress As New clsStress() With {.ID = "Stress"}
Private NR As New NativeRes()
''' <summary>
''' In dual channel mode only the results are produced; no setup switch or stress step runs.
''' </summary>
Public Overrides Sub RunTest()

  Dim sw2 As New CStopWatchMM
  Dim res As New ResultNet

  Try
    ' The single ResultNet added here is result set 0, the one raised and logged below.
    colResults.Clear()
    colResults.Add(res)
    If CurHdw.DualChanMode Then 'This where I disable single channel behavior in the dual channel mode (so I can use the old code without see new errors
    Else 'single channel

      ' Saves the current stress parameters before any stress is applied, but only when this
      ' profile has stress entries.
      If Stress.StressList.Count(1) > 0 Then
        Stress.RunStress2(clsStress.StressMode.strStoreParams)
      End If
      ' The previously current setup restores its stress before this instance replaces it; after
      ' the next line, that older setup could no longer be reached this way.
      SysParams.SysVolatileCurrent.Stress.RunStress2(clsStress.StressMode.strrestoreparams) 'restore the old stress when switching tests
      SysParams.SysVolatileCurrent = Me
      'sets the system to a known state, so the user can verify it)
      Quasi.ReadBias = Quasi.ReadBias 'send the commands
      'runs the test:

      If Stress.StressList.Count(1) > 0 Then
        ' Applies this setup's stress after the read bias has been sent.
        Stress.RunStress2(clsStress.StressMode.strRunStress)
      End If

      ' The null setup does not keep its stress applied; its parameters are restored straight
      ' away.
      If SysParams.SysVolatileNull Is Me Then 'restore immediately
        Stress.RunStress2(clsStress.StressMode.strrestoreparams) 'restore the old stress when null test

      End If
    End If
    ' Values are rounded to three decimals, so a read bias of 0.12345 is reported as 0.123.
    res.AddResult2(NR.rbCH0,
                   Math.Round(CDbl(mvarDefaultReadBiasCh1), 3),
                   1, False)
    res.AddResult2(NR.rbCH1,
                   Math.Round(CDbl(mvarDefaultReadBiasCh2), 3),
                   1, False)


    RaiseNewResultsAvailable(New Integer() {0})
    res.AddInfo2(Me, 0, Quasi.CurInfo)
    ' Results are raised and info is attached in every mode, but production mode returns before
    ' logging.
    If Quasi.ProductionMode Then Exit Sub
    Quasi.LogResults2(Me, 0, 1, 1, True)
  Catch ex As Exception
    ExceptionHandler("clsAlterSystem:" & "RunTest", ex, ErrModId)
  End Try
End Sub


''' <summary>
''' Both paths finish by giving the stress profile this setup's ID, number and database.
''' </summary>
Public Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
  Dim dbBuild As New System.Data.OleDb.OleDbConnectionStringBuilder
  dbBuild.Provider = "Microsoft.ACE.OLEDB.12.0"

  ' An empty path closes and drops the connection, so the database methods have no connection
  ' until a path is set again.
  If NewDBase = "" Then
    If DbPtr IsNot Nothing Then
      If DbPtr.State <> ConnectionState.Closed Then
        DbPtr.Close()
      End If
      DbPtr = Nothing
    End If
    Stress.SetDBase(NewDBase)
  Else
    ' Only the connection string is set here; the file is not opened or checked until a database
    ' method runs.
    DbPtr = New System.Data.OleDb.OleDbConnection
    dbBuild.DataSource = NewDBase
    DbPtr.ConnectionString = dbBuild.ConnectionString
  End If

  Stress.OwnerTestID = TestID
  Stress.OwnerSetupNumber = Setup
  Stress.SetDBase(NewDBase)
End Sub

Public Overrides ReadOnly Property DualChannelCapable() As Boolean
  Get
    Return True
  End Get
End Property

Public Overrides ReadOnly Property ContainsGraph() As Short
  Get
    Return 0
  End Get
End Property

Public Overrides ReadOnly Property ContainsResultPerCycle() As Boolean
  Get
    Return False
  End Get
End Property

Public Overrides ReadOnly Property FeatureVector() As UInt32
  Get
    Return 192UI
  End Get
End Property

Public Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
  colResults.Clear()
  RaiseResultsCleared(doRefreshPlot)
End Sub

Public Overrides Sub RemoveRecord()
  ' The System row is never deleted, and with no connection nothing happens.
  If ImSystemNull = True Then Exit Sub  'big fat troubles if I delete "null"
  If DbPtr Is Nothing Then Exit Sub
  ' DELETE * is the Access form of the statement and removes every Sysvolatile row for this Setup
  ' number.
  Dim OleCmd As New System.Data.OleDb.OleDbCommand("DELETE * FROM Sysvolatile" _
                                                   & " WHERE Setup=?", DbPtr)
  OleCmd.Parameters.AddWithValue("Setup", CInt(Setup))
  Try
    DbPtr.Open()
    OleCmd.ExecuteNonQuery()
  Catch sqlex As Exception
    ExceptionHandler("RemoveRecord ", sqlex, ErrModId)
  Finally
    DbPtr.Close()
  End Try

  Stress.DeleteStressFromDB()


  ' The connection is dropped even if the delete failed, so SetDBase must run again before this
  ' instance can store or restore.
  DbPtr = Nothing
End Sub

''' <summary>
''' Uses its own temporary connection, so DbPtr and the current setup are not touched.
''' </summary>
Public Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
  Dim dbBuild As New System.Data.OleDb.OleDbConnectionStringBuilder With
      {
        .Provider = "Microsoft.ACE.OLEDB.12.0"
      }
  Dim dbPtr2 As New System.Data.OleDb.OleDbConnection
  'builds out array and reads from database
  Dim TheResult As New List(Of Short)
  If NewDBase = "" Then Return TheResult
  dbPtr2 = New System.Data.OleDb.OleDbConnection
  dbBuild.DataSource = NewDBase
  dbPtr2.ConnectionString = dbBuild.ConnectionString

  Try
    dbPtr2.Open()
    If Not TheResult Is Nothing Then
      Dim oleCmd As New System.Data.OleDb.OleDbCommand(
        "SELECT Setup FROM SysVolatile", dbPtr2)

      Dim oleRead As System.Data.OleDb.OleDbDataReader = oleCmd.ExecuteReader
      While oleRead.Read
        ' Setup numbers of 0 or below are left out. On a read error, the numbers gathered so far
        ' are still returned.
        If oleRead("Setup") > 0 Then TheResult.Add(oleRead("Setup"))
      End While
    End If
  Catch ex As Exception
    ExceptionHandler("CheckRecords ", ex, ErrModId)
  Finally
    If dbPtr2.State <> ConnectionState.Closed Then dbPtr2.Close()
  End Try
  Return TheResult
End Function

Friend Shared sharedtestid As String = "System_Set"
''' <summary>
''' Read-only; SetTestID is the only way to change it after construction.
''' </summary>
Public Overrides ReadOnly Property TestID() As String
  Get
    Return _TestID
  End Get
End Property

#Region "Property Changed implementation to support Passing Changed Value from this class to the GUI"
'change raiszed to public instead of default protected
<NonSerialized>
Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
''' <summary>
''' Public, so code outside the class can also raise change notifications for this instance.
''' </summary>
Public Overridable Sub OnPropertyChanged(ByVal propertyName As String)
  RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
End Sub

#End Region
End Class
