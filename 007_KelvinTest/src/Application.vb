Imports System.Drawing
Imports Quasi97

''' <summary>
''' Add-in entry point: syncs the settings database, registers the test class and routes custom
''' stress events to the stress objects.
''' </summary>
Public Class Application
  Implements iAddin

  Const MYDBASETABLE = "\KelvinTest.mda"     ' database table file name
  Private Const ErrModID = "Application: "

  Public Property ModuleDescr() As String Implements iAddin.ModuleDescr
  Public Property ModuleID() As String Implements iAddin.ModuleID

    Public ReadOnly Property CustomStressSupport() As Boolean Implements iAddin.CustomStressSupport
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property QuasiAddIn() As Boolean Implements iAddin.QuasiAddIn
        Get
            Return True
        End Get
    End Property

    Public Sub New()
    ModuleDescr = "KelvinTest Suite"
    ModuleID = "KelvinTest"
  End Sub


  ' called by QuasiStat to initialize the add-in
  Public Sub Initialize2(ByRef qs As Quasi97.Application) Implements iAddin.Initialize2
    Dim SourceFile As String
    Try
      ' Set while the add-in is wired up so startup errors are shown; cleared only if every step
      ' below succeeds.
      gForceShowErrors = True
      qst = qs                  ' pass QuasiStat instance to globals
      QSTEventLog = (qst IsNot Nothing)
      GetAppDataPath()          ' get app data path

      ' AppDataPath is filled in by GetAppDataPath above, so this line must follow it.
      SourceFile = AppDataPath & MYDBASETABLE   ' source database table
      ADOUtils.SynchronizeDatabases(SourceFile, qst.QuasiParameters.SetupTmpFileName)

      ' initialize the vivid colors
      VividColors(0) = Color.Blue
      ' Eight fixed colors at indexes 0 to 7.
      VividColors(1) = Color.FromArgb(0, 136, 0)
      VividColors(2) = Color.FromArgb(204, 0, 0)
      VividColors(3) = Color.FromArgb(238, 136, 0)
      VividColors(4) = Color.FromArgb(0, 136, 136)
      VividColors(5) = Color.FromArgb(204, 0, 136)
      VividColors(6) = Color.FromArgb(15, 255, 0)
      VividColors(7) = Color.Black

      '-- Register a test class
      'This can be repeated for different test classes. These will appear in the
      'test tree and in the "test" dropdown box in the General Test view
      qst.QuasiParameters.RegisterTestClassNET( _
        clsKelvinTest.SharedTestID, _
        "KelvinTest", _
        "KelvinTest.clsKelvinTest", _
        My.Resources.Kelvin, _
        "KelvinTest.ucKelvinTest" _
      )

      gForceShowErrors = False
    Catch ex As Exception
      ExceptionHandler("Initialize2", ex, ErrModID)
    End Try
  End Sub

  ' Dispose -- QuasiStat calls this when exiting
  Private disposedValue As Boolean = False        ' To detect redundant calls

  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        Try

          ' Both lists are cleared together so the IDs and objects stay paired by index.
          CustStressObjs.Clear()
          CustStressIDs.Clear()

          '-- (optional) Unregister the test class
          If qst IsNot Nothing Then
            qst.QuasiParameters.UnregisterTestClass2(clsKelvinTest.SharedTestID)
          End If

          qst = Nothing
        Catch ex As Exception
          ExceptionHandler("Terminate", ex, ErrModID)
        End Try

      End If
    End If
    ' Set even when disposing is False, so any later call does nothing.
    Me.disposedValue = True
  End Sub

#Region " IDisposable Support "
  ' This code added by Visual Basic to correctly implement the disposable pattern.
  Public Sub Dispose() Implements iAddin.Dispose

    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
#End Region

#Region "Custom Stress"
  ''' <summary>
  ''' Every object whose ID matches is called with the same ByRef values; with no match, ParamValue
  ''' and RetValue stay as passed.
  ''' </summary>
  Public Sub ValidateStressParam(ByVal eID As Short, ByRef ParamValue As String, ByRef RetValue As Boolean) Implements iAddin.ValidateStressParam
    Dim i As Integer

    '-- Walk though the list of earlier stress objects created at SINIT time
    For i = 0 To CustStressIDs.Count - 1
      ' CustStressIDs and CustStressObjs are parallel lists: the ID at index i belongs to the
      ' object at index i.
      If CustStressIDs.Item(i) = eID Then
        '-- Call the customstress object's ValidateStressParam function
        CustStressObjs.Item(i).ValidateStressParam(eID, ParamValue, RetValue)
      End If
    Next
  End Sub


  Public Sub RunCustomStress(ByVal stressMode As Quasi97.clsStress.StressMode, ByVal UniqueEventID As Short, ByRef EventParams As String) Implements iAddin.RunCustomStress
    Dim i As Integer

    For i = 0 To CustStressIDs.Count - 1
      ' SINIT goes to every object with its own stored ID, whatever UniqueEventID is; other modes
      ' reach only matching objects.
      If stressMode = clsStress.StressMode.SINIT Then
        ' Stress Initialization
        CustStressObjs.Item(i).RunCustomStress(stressMode, CustStressIDs.Item(i), EventParams)
      ElseIf CustStressIDs.Item(i) = UniqueEventID Then
        ' We have a match; let the object do its thing
        CustStressObjs.Item(i).RunCustomStress(stressMode, UniqueEventID, EventParams)
      End If
    Next
  End Sub

#End Region
End Class
