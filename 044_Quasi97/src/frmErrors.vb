''' <summary>
''' Collects messages into a two-level tree grouped by title, where repeating a title and prompt
''' refreshes the existing entry's timestamp instead of adding a duplicate. AddMessage first moves
''' itself onto the UI thread, then finds or creates the title node and its prompt child, selects
''' that child and raises the form. The label always shows the full prompt of the selected entry. A
''' user close only hides the form, so entries survive until Clear empties the tree.
''' </summary>
Friend Class frmErrors
    Const ErrModID As String = "frmErrors: "

    Private Delegate Sub delAddMessage(ByVal title As String, ByVal prompt As String)

    ''' <summary>
    ''' One delegate instance serves both Invoke paths, so each call re-enters AddMessage with the
    ''' same arguments on the owning thread.
    ''' </summary>
    Private AddMSGDel As New delAddMessage(AddressOf AddMessage)

    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        tvErrors.Nodes.Clear()
        Me.Hide()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.Hide()
    End Sub


    Public Sub AddMessage(ByVal title As String, ByVal prompt As String)
        Dim i As Short
        Dim objParent As TreeNode = Nothing
        Dim objSub As TreeNode = Nothing

        If tvErrors.InvokeRequired() = True Then
            Invoke(AddMSGDel, New Object() {title, prompt})
            Exit Sub
        End If
        ' Before this form has a handle, its check reports False on any thread; the main window's
        ' check then tells.
        If gRootForm IsNot Nothing AndAlso gRootForm.InvokeRequired() = True Then
            gRootForm.Invoke(AddMSGDel, New Object() {title, prompt})
            Exit Sub
        End If

        Try
            ' The bare title is the node key; a failed lookup leaves objParent Nothing, so a node
            ' keyed and labelled by the title is created.
            objParent = tvErrors.Nodes(title)
        Catch ex As Exception
        End Try
        If objParent Is Nothing Then
            objParent = tvErrors.Nodes.Add(title, title)
        End If

        ' Only the text gets the time, so the key stays the bare title, e.g. "Net" shows as
        ' "[14:03:22] Net".
        objParent.Text = "[" & Format(Now, "HH:mm:ss") & "] " & title

        For i = 0 To (objParent.Nodes.Count - 1)
            ' Children match on Tag, which holds the full prompt, because Text is timestamped and
            ' cut to 80 characters.
            If objParent.Nodes(i).Parent Is objParent AndAlso objParent.Nodes(i).Tag = prompt Then
                objSub = objParent.Nodes(i)
                objParent.Nodes(i).Text = "[" & Format(Now, "HH:mm:ss") & "] " & Microsoft.VisualBasic.Left(prompt, 80)
                Exit For
            End If
        Next i

        If objSub Is Nothing Then
            If objParent.Nodes.Count > 0 Then
                objSub = objParent.Nodes.Add("[" & Format(Now, "HH:mm:ss") & "] " & Microsoft.VisualBasic.Left(prompt, 80))
            Else
                ' First 
                objSub = objParent.Nodes.Add("[" & Format(Now, "HH:mm:ss") & "] " & Microsoft.VisualBasic.Left(prompt, 80))
            End If
            ' The untruncated prompt kept here drives both duplicate matching and the label.
            objSub.Tag = prompt
        End If

        objSub.EnsureVisible()
        objParent.EnsureVisible()
        tvErrors.SelectedNode = objSub
        lblFullText.Text = CStr(objSub.Tag)

        Me.BringToFront()
        Me.Show()
    End Sub


    Private Sub frmErrors_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            ' Subtracting the form size from the screen's far edges places it bottom-right, e.g.
            ' 1920x1080 with a 400x300 form gives (1520, 780).
            Dim rect As System.Drawing.Rectangle = Screen.GetBounds(gRootForm)
            Dim posLeft As Long = rect.Left + rect.Width - Me.Width
            Dim posTop As Long = rect.Top + rect.Height - Me.Height
            Me.Location = New Point(CInt(posLeft), CInt(posTop))

            If Not TopMost Then TopMost = True
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    Private Sub frmErrors_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' Other close reasons, such as application shutdown, are not cancelled.
        If UnloadMode = System.Windows.Forms.CloseReason.UserClosing Then
            Me.Hide()
            eventArgs.Cancel = True
        End If
    End Sub

    Private Sub tvErrors_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvErrors.AfterSelect
        If Not e Is Nothing AndAlso Not e.Node Is Nothing Then
            lblFullText.Text = CStr(e.Node.Tag)
        End If
    End Sub
End Class
