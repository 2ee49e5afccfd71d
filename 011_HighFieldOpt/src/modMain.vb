Imports Quasi97

''' <summary>
''' Shared state of the HighField option: the Quasi97 instance handed over in
''' clsHOption.Initialize3, the data folder holding HighFieldOpt.mda, and message settings.
''' </summary>
Module modMain
    Public Const Manufacturer As String = "Northwind Test Systems"

    Public qst As Quasi97.Application
    Public AppDataPath As String
    Public gTimer As New CStopWatchMM

    ''' <summary>
    ''' Messages go through the program's message box, which keeps its event log.
    ''' </summary>
    Public QSTEventLog As Boolean = True

    ''' <summary>
    ''' Shows messages to an operator (security level 0) too.
    ''' </summary>
    Public ShowErrors As Boolean

    Public Sub GetAppDataPath()
        AppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & Manufacturer & "\Quasi97"
    End Sub

    ''' <summary>
    ''' The fab revision: the first dash-separated part of a board's revision field, e.g. "F" of
    ''' "F-2".
    ''' </summary>
    Public Function GetFabRev(ByVal fld As String) As String
        Return ParseNext(fld, "-")
    End Function
End Module
