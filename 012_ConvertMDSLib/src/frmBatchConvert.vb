''' <summary>
''' Batch form that lists the *.mds setups in a chosen folder that have no matching ".mds_4" file
''' and runs each through a two-stage conversion, with an Undo that moves ".mds_4" files back over
''' ".mds". Start copies the folder and list rows into fPath and FList, then runs BatchProcess on a
''' background task. The task does stage 1 (ConvertDB) on its own thread and sends stage 2
''' (GuiBatchProc) to the UI thread with a blocking Invoke. Status from either thread goes through
''' AddStatus. qst.RemoteMode is 1 while a batch runs and goes back to 0 in workdone.
''' </summary>
Public Class frmBatchConvert
    ''' <summary>
    ''' Snapshot of txtPath taken at Start, so the worker never reads controls.
    ''' </summary>
    Dim fPath As String
    ''' <summary>
    ''' Filled in list order, so index i here equals row i of lstSetups; AddStatus relies on this to
    ''' highlight rows.
    ''' </summary>
    Dim FList As New List(Of String)
    Private dAddstatus As New delAddSt(AddressOf AddStatus)
    Private dWorkDone As New MethodInvoker(AddressOf workdone)
    Private dGUIThreadProcess As New delAddSt(AddressOf GuiBatchProc)
    ''' <summary>
    ''' Replaced on every Start; Abort cancels whichever batch was started last.
    ''' </summary>
    Private cts As System.Threading.CancellationTokenSource
    Public Delegate Sub delAddSt(msg As String, sNum As Integer)
    Private Sub lstStatus_DoubleClick(sender As Object, e As EventArgs) Handles lstStatus.DoubleClick
        If MessageBox.Show("Do you wish to clear status", "ConvertMDS_6", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            lstStatus.Items.Clear()
        End If
    End Sub
    Public Sub showFilesInPath()

        Dim A As String

        lstSetups.Items.Clear()
        ' A "*.mds" pattern can also match longer extensions such as ".mds_4", so the extension is
        ' checked again below.
        For Each A In System.IO.Directory.EnumerateFiles(txtPath.Text, "*.mds", System.IO.SearchOption.TopDirectoryOnly)
            If System.IO.Path.GetExtension(A).ToUpper = ".MDS" Then
                ' A is the full path ending in ".mds", so this tests for "<name>.mds_4".
                If Not System.IO.File.Exists(A & "_4") Then
                    Me.lstSetups.Items.Add(System.IO.Path.GetFileNameWithoutExtension(A))
                End If
            End If
        Next
    End Sub
    Private Sub cmdSelect_Click(sender As Object, e As EventArgs) Handles cmdSelect.Click
        Dim F As FolderBrowserDialog
        Dim path As String
        Try
            F = New FolderBrowserDialog
            F.ShowNewFolderButton = True
            F.Description = "Select Location with the setup files"
            F.ShowDialog()
            path = F.SelectedPath
            If path <> "" Then
                Me.lstSetups.Items.Clear()
                Me.txtPath.Text = path
                showFilesInPath()
            End If
            F = Nothing
        Catch ex As Exception
            AddStatus("Select Path: " & ex.Message)
        End Try
    End Sub
    Public Sub AddStatus(msg As String, Optional snum As Integer = -1)
        Dim defTopIndex As Integer
        If Me.InvokeRequired Then
            ' Posts without waiting, so the worker is not blocked by status updates.
            Me.BeginInvoke(dAddstatus, msg, snum)
        Else
            ' A non-negative snum highlights that setup and scrolls it to the bottom of the view,
            ' e.g. 200 px height / 20 px rows = 10 visible, snum 25 gives TopIndex 16.
            If snum >= 0 Then
                lstSetups.SelectedItems.Add(lstSetups.Items(snum))
                defTopIndex = lstSetups.ClientSize.Height \ lstSetups.ItemHeight
                lstSetups.TopIndex = Math.Max(snum - defTopIndex + 1, 0)
                lstSetups.Refresh()
            End If
            lstStatus.Items.Add(msg)
            defTopIndex = lstStatus.ClientSize.Height \ lstStatus.ItemHeight
            ' Same arithmetic on the status list, so the newest message stays in view.
            lstStatus.TopIndex = Math.Max(lstStatus.Items.Count - defTopIndex + 1, 0)
            lstStatus.Refresh()
        End If

    End Sub

    Private Sub cmdUndo_Click(sender As Object, e As EventArgs) Handles cmdUndo.Click
        Dim defTopIndex As Integer
        defTopIndex = lstSetups.ClientSize.Height \ lstSetups.ItemHeight
        Dim stp As String
        Dim i As Integer
        If MessageBox.Show("This will revert all mds_4 files in the current location to MDS extension. Do you wish to proceed?", "Undo convert", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then Exit Sub

        ' Late-bound call on the clicked button.
        sender.enabled = False
        Try
            ' The list shows only setups without a backup, so it is refilled with the setups that have
            ' one, and those are restored.
            lstSetups.Items.Clear()
            For Each bk As String In System.IO.Directory.EnumerateFiles(txtPath.Text, "*.mds_4")
                lstSetups.Items.Add(System.IO.Path.GetFileNameWithoutExtension(bk))
            Next
            For i = 0 To lstSetups.Items.Count - 1
                stp = txtPath.Text & "\" & lstSetups.Items(i).ToString
                If System.IO.File.Exists(stp & ".mds_4") Then
                    ' File.Move throws if the target exists, so any current .mds is removed first.
                    If System.IO.File.Exists(stp & ".mds") Then
                        System.IO.File.Delete(stp & ".mds")

                    End If
                    System.IO.File.Move(stp & ".mds_4", stp & ".mds")

                    lstSetups.SelectedItems.Add(lstSetups.Items(i))
                    lstSetups.TopIndex = Math.Max(i - defTopIndex + 1, 0)
                    lstSetups.Refresh()
                End If
            Next
        Catch ex As Exception
            ' The first failure stops the remaining restores; the button is still re-enabled
            ' below.
            AddStatus("Select Path: " & ex.Message)
        End Try
        sender.enabled = True

    End Sub

    Private Sub cmdSTART_Click(sender As Object, e As EventArgs) Handles cmdSTART.Click
        Dim i As Integer
        cts = New System.Threading.CancellationTokenSource
        fPath = txtPath.Text
        FList.Clear()
        For i = 0 To lstSetups.Items.Count - 1
            FList.Add(lstSetups.Items(i).ToString)
        Next
        ' Created but not started, so a failure in Start lands in the Try below; LongRunning gives
        ' the batch its own thread.
        Dim t As New System.Threading.Tasks.Task(AddressOf BatchProcess, cts.Token, Threading.Tasks.TaskCreationOptions.LongRunning)

        Try
            lstSetups.SelectedItems.Clear()
            qst.RemoteMode = 1
            t.Start()
            cmdAbort.Enabled = True
            cmdSTART.Enabled = Not cmdAbort.Enabled
            cmdSelect.Enabled = Not cmdAbort.Enabled
        Catch ex As Exception
            AddStatus("Error Starting batch convert: " & ex.Message)
        End Try
    End Sub
    Private Sub BatchProcess(ct As System.Threading.CancellationToken)
        'Thread procedure
        Dim i As Integer
        Dim stp As String
        For i = 0 To FList.Count - 1 Step 1
            ' Cancellation is only checked between setups; a setup already in progress finishes.
            If ct.IsCancellationRequested Then Exit For
            Try
                stp = fPath & "\" & FList(i).ToString
                If Not System.IO.File.Exists(stp & ".mds") Then
                    AddStatus("Could not find " & stp, i)
                    Continue For
                End If
                ' With no backup present, the setup is converted again.
                If System.IO.File.Exists(stp & ".mds_4") Then
                    'File Exists
                    'remove the backup so it could be reconverted
                    System.IO.File.Delete(stp & ".mds_4")
                    AddStatus("Deleting Backup of " & stp, i)
                End If
                ' A stage 1 failure is only logged; stage 2 still runs for the same setup.
                Try
                    ConvertDB(stp & ".mds")
                    AddStatus("Stage 1 Complete")
                Catch ex As Exception
                    AddStatus("Stage 1 conversion error:" & ex.Message, i)
                End Try

                ' Invoke waits for the UI thread, so only one setup is in stage 2 at a time, and
                ' the next starts only after this one closes.
                Invoke(dGUIThreadProcess, stp & ".mds", i)

            Catch ex As Exception
                ' Any other error stops the whole batch, but workdone still runs.
                AddStatus(ex.Message, i)
                Exit For
            End Try
        Next
        workdone()

    End Sub
    Private Sub cmdAbort_Click(sender As Object, e As EventArgs) Handles cmdAbort.Click
        If cts IsNot Nothing Then cts.Cancel()

    End Sub

    Public Sub workdone()
        If InvokeRequired Then
            ' Blocks the worker until the UI-side finish is done.
            Invoke(dWorkDone)
        Else
            AddStatus("Finalizing")
            qst.RemoteMode = 0
            Try
                ' Reopens the last highlighted setup; errors are ignored, including an empty
                ' selection, which gives index -1.
                qst.QuasiParameters.OpenSetupFile(Me.txtPath.Text & "\" & lstSetups.SelectedItems(lstSetups.SelectedItems.Count - 1) & ".mds")
            Catch ex As Exception

            End Try
            cmdAbort.Enabled = False
            cmdSTART.Enabled = Not cmdAbort.Enabled
            cmdSelect.Enabled = Not cmdAbort.Enabled
            ' Rebuilds the list from what is now on disk.
            showFilesInPath()
        End If
    End Sub
    ''' <summary>
    ''' Runs on the UI thread through dGUIThreadProcess.
    ''' </summary>
    Public Sub GuiBatchProc(stp As String, Optional snum As Integer = -1)
        'gui thread processing
        Try
            qst.QuasiParameters.OpenSetupFile(stp)
            AddStatus("Stage 2 Complete", snum)
        Catch ex1 As Exception
            AddStatus("Stage 2 conversion error:" & ex1.Message, snum)
        End Try
        ' Close is tried even when the open above failed.
        Try
            qst.QuasiParameters.CloseSetupFile(-1)
            AddStatus("Setup Saved", snum)
        Catch ex2 As Exception
            AddStatus("Error Saving setup:" & ex2.Message, snum)
        End Try


    End Sub
End Class
