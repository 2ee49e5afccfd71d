' A diagnostics window for clsFileDate that shows the DLL folder, lets the user choose another and
' times a scan for the newest DLL date. Its owner must set FileDate before the form loads, because
' every handler reads it.
Imports System.Windows.Forms

Friend Class frmLatestPreamp
    Inherits System.Windows.Forms.Form
    Friend FileDate As clsFileDate
    Private Const ErrModID As String = "frmLatestPreamp: " 'Module name for error messages

    ''' <summary>
    ''' The dialog result is ignored. SelectedPath starts at the current folder, so cancelling
    ''' writes back the same value, and an empty SelectedPath leaves the folder unchanged.
    ''' </summary>
    Private Sub cmdChangePath_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChangePath.Click
        Dim mFolderBrowser As New FolderBrowserDialog
        Try
            mFolderBrowser.Description = "Select Preamp DLL location"
            mFolderBrowser.SelectedPath = FileDate.PreampPath
            mFolderBrowser.ShowDialog()
            If mFolderBrowser.SelectedPath <> "" Then
                FileDate.PreampPath = mFolderBrowser.SelectedPath
                lblPreampPath.Text = FileDate.PreampPath
            End If
        Catch ex As Exception
            MsgBox(ErrModID & ex.Message)
        End Try
    End Sub

    Private Sub cmdGetDate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetDate.Click
        Dim SeekStopWatch As New Stopwatch
        SeekStopWatch.Restart()
        ' Shows the scan result and its elapsed milliseconds as text; an exception from the scan
        ' is not caught here.
        lblPreampDate.Text = FileDate.GetLatestDate()
        lblTime.Text = SeekStopWatch.ElapsedMilliseconds()
    End Sub

    Private Sub frmLatestPreamp_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        lblPreampPath.Text = FileDate.PreampPath
    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the last TmpChar in TmpString, or 0 if it is absent; "\" in
    ''' "a\b\c" gives 4. Only a one-character TmpChar can ever match.
    ''' </summary>
    Private Function FindRightmostCharInStr(ByRef TmpChar As String, ByRef TmpString As String) As Short
        Dim cnt As Short
        For cnt = Len(TmpString) To 1 Step -1
            If Mid(TmpString, cnt, 1) = TmpChar Then
                FindRightmostCharInStr = cnt
                Exit For
            End If
        Next cnt
    End Function
End Class
