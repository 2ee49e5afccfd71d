Imports Quasi97

''' <summary>
''' Shared state and helpers of the CMeter module: the Quasi97 instance handed over in
''' Application.Initialize2, the capacitance meter of the CMeter hardware option, the module's
''' data folder, message boxes and the test screens' parameter panel.
''' </summary>
Module modMain
    Public Const AssyName As String = "CMeterApp"
    Public Const Manufacturer As String = "Northwind Test Systems"

    Public qst As Quasi97.Application
    Public CMeterHDW As CMeterOpt.clsHardware
    Public AppDataPath As String
    Public GTimer As New CStopWatchMM
    Public VividColors(7) As Color

    ''' <summary>
    ''' Cleared when the module starts; callers force the reference capacitor warning on screen
    ''' until it is set.
    ''' </summary>
    Public VerifiedCalOnce As Boolean

    ''' <summary>
    ''' Codes a test writes in place of its results: -4 when the meter's reference capacitor reads
    ''' off its nominal value (as clsCTest writes).
    ''' </summary>
    Public Class ErrCodeInfo
        Public Enum eTestInfo As Short
            ettTestGradingError = -4
        End Enum
    End Class

    Public Sub Main()
        VividColors(0) = Color.DarkBlue
        VividColors(1) = Color.FromArgb(0, 136, 0)
        VividColors(2) = Color.FromArgb(204, 0, 0)
        VividColors(3) = Color.FromArgb(238, 136, 0)
        VividColors(4) = Color.FromArgb(0, 136, 136)
        VividColors(5) = Color.FromArgb(204, 0, 136)
        VividColors(6) = Color.FromArgb(15, 255, 0)
        VividColors(7) = Color.Black
    End Sub

    Public Sub GetAppDataPath()
        AppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & Manufacturer & "\Quasi97"
    End Sub

    ''' <summary>
    ''' An operator (security level 0) is shown only the messages the caller forces; the others
    ''' answer 0 unseen.
    ''' </summary>
    Public Function MyMesgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly, _
                              Optional ByRef title As String = AssyName, Optional ByVal ForceShow As Boolean = False) As MsgBoxResult
        If qst Is Nothing Then Return MsgBox(Prompt, style, title)
        If qst.QuasiParameters.SecurityLevel = 0 And Not ForceShow Then Return 0
        Return qst.UserMsgBox(Prompt, style, title, 0)
    End Function

    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        MyMesgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ErrSource)
    End Sub

    ''' <summary>
    ''' A CMeter test does not run on a tester without the capacitance meter board; with no tester
    ''' attached it is listed as available.
    ''' </summary>
    Public Function gTestNotAvailable(ByVal test As clsQSTTestNET) As Boolean
        Return qst.QSTHardware.Present And (CMeterHDW Is Nothing OrElse Not CMeterHDW.Present)
    End Function

    ''' <summary>
    ''' Moves the screen's own parameter panel into the generic test form's parameter pane, sized
    ''' to the panel's content.
    ''' </summary>
    Public Sub InitDefaultTestForm(ByVal paramMenu As Panel, ByVal genForm As ucGenericTestForm)
        Dim hostpanel As SplitterPanel = genForm.pnlParamResult.Panel1
        hostpanel.Controls.Clear()
        genForm.Controls.Remove(paramMenu)
        hostpanel.Controls.Add(paramMenu)
        genForm.pnlMain.Dock = DockStyle.Fill
        genForm.pnlParamResult.SplitterDistance = paramMenu.AutoScrollMinSize.Height + paramMenu.Margin.Vertical
        genForm.pnlMain.SplitterDistance = genForm.pnlMain.Width - paramMenu.AutoScrollMinSize.Width - paramMenu.Margin.Horizontal
        paramMenu.Dock = DockStyle.Fill
        hostpanel.AutoScroll = True
    End Sub
End Module
