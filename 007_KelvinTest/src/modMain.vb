Imports Quasi97

''' <summary>
''' Shared state and helpers of KelvinTest: the Quasi97 instance handed over in
''' Application.Initialize2, the module's data folder, plot colors, the Kelvin tests registered as
''' custom stress items, and messages and value checks.
''' </summary>
Module modMain
    Public qst As Quasi97.Application
    Public QSTEventLog As Boolean
    Public gForceShowErrors As Boolean
    Public AppDataPath As String
    Public Const Manufacturer As String = "Northwind Test Systems"
    Public VividColors(7) As Color
    Public gTimer As New CStopWatchMM
    Private Const ErrModID As String = "modMain: "

    ''' <summary>
    ''' Parallel lists of the custom stress IDs Quasi97 gave out and the test that owns each.
    ''' </summary>
    Public CustStressIDs As New List(Of Short)
    Public CustStressObjs As New List(Of clsKelvinTest)

    Public Sub GetAppDataPath()
        AppDataPath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) _
                      & "\" & Manufacturer & "\" & "Quasi97"
    End Sub

    Public Function MyMesgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly,
                              Optional ByRef title As String = "KelvinTest") As MsgBoxResult
        If Not QSTEventLog Then Return MsgBox(Prompt, style, title)
        Return qst.UserMsgBox(Prompt, style, title, 0)
    End Function

    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        If qst IsNot Nothing Then
            qst.UserMsgBox("[" & FuncName & "] " & ex.Message & Chr(13) & ex.StackTrace & Chr(13), MsgBoxStyle.OkOnly, ErrSource, 0)
        Else
            MessageBox.Show("[" & FuncName & "] " & ex.Message & Chr(13) & ex.StackTrace & Chr(13), ErrSource, MessageBoxButtons.OK)
        End If
    End Sub

    Public Sub SetStatusMessage(ByVal msg As String)
        If qst IsNot Nothing Then qst.QstStatus.Message = msg
    End Sub

    ''' <summary>
    ''' True when item lies within Min..max; otherwise the range is shown and False returned.
    ''' </summary>
    Public Function ValidateItem(ByRef item As Single, ByVal Min As Single, ByVal max As Single, Optional ByVal label As String = "") As Boolean
        If item < Min Or item > max Then
            MyMesgBox(label & " is out of range: " & Min & " .. " & max, MsgBoxStyle.OkOnly, "KelvinTest")
            Return False
        End If
        Return True
    End Function
End Module
