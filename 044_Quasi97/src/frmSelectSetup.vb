' Lets the user browse, organise and open Access-format setup files, listed in a tree of named
' groups and setup entries whose keys match the entries in SetupListParams.SetupsCollection.
' Form_Load builds the tree with AddChildren and reselects the setup opened last. Each selection
' goes through tv_AfterSelect, which reads the file's Description and System tables over OLE DB to
' fill the detail panel and the node icon. Edits to the list always change the collection entry
' and the tree node together, keyed by UniqueKey. A stored password gates every editing command
' through EditUnlocked.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.IO

Partial Friend Class frmSelectSetup

    ''' <summary>
    ''' Prefix passed to ExceptionHandler with each handler's name so reported errors show which
    ''' form raised them.
    ''' </summary>
    Private Const ErrModId As String = _
            "frmSelectSetup: "
    ''' <summary>
    ''' True while Form_Load sets up the controls, so tv_AfterSelect returns at once instead of
    ''' reading setup files for selections made during initialisation.
    ''' </summary>
    Private SWUpdate As Boolean

    ''' <summary>
    ''' Loaded from settings in Form_Load and written back unchanged in FormClosing.
    ''' </summary>
    Private UserSetWidth As Single
    Private UserSetHeight As Single
    ''' <summary>
    ''' Root tree node, keyed "~0"; every top-level group or setup entry lists this key as its
    ''' Parent.
    ''' </summary>
    Private ParentNode As TreeNode
    ''' <summary>
    ''' False while a password is set and not yet entered; the edit buttons, menu items, description
    ''' box and label editing all take their enabled state from it.
    ''' </summary>
    Private EditUnlocked As Boolean

    ''' <summary>
    ''' Values count up from 0 and are assigned directly as ImageIndex/SelectedImageIndex, so their
    ''' order must match the order of images in the tree's image list.
    ''' </summary>
    Private Enum eImages As Byte
        ecatopen
        epassword
        elinkbroken
        esetup
        eroot
        ewrongtc
    End Enum

    Private Enum ePopUp As Byte
        eRename
        eadd
        eDelete
        eLock
    End Enum

    ''' <summary>
    ''' Adds an existing setup file to the list under the selected group, or beside the selected
    ''' setup, and remembers its folder as the start folder for the next file dialog.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        Try
            Dim fileDialog As New OpenFileDialog
            With fileDialog

                .Filter = "Quasi Setup File  (*.mds)|*.mds|All Files (*.*)|*.*"
                .FileName = ""
                .ShowReadOnly = False
                .FilterIndex = 1
                .InitialDirectory = gModMain.GetSetupFileInitDir
                myshowDialog(fileDialog)

                ' Len is nonzero only when a file was picked; a cancelled dialog leaves FileName
                ' empty, and nothing is added.
                If Len(.FileName) Then
                    Dim Setup = .FileName
                    gModMain.WriteSetupFileInitDir(IO.Path.GetDirectoryName(Setup))
                    AddFiletoArray(Setup)
                End If
            End With
        Catch ex As Exception
            ExceptionHandler("cmdAdd", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected setup's file to a name the user chooses, lists the copy beside the
    ''' original and titles it with the new file name.
    ''' </summary>
    Private Sub cmdCreateCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCreateCopy.Click
        Dim Setup As clsSetups.SetupNode
        Dim newSetupFileName As String
        Dim msg As String
        Dim newSetupNode As TreeNode
        Dim oldFile As String = ""

        Try
            Setup = SetupListParams.SetupsCollection.Item(tv.SelectedNode.Name)
            ' A group has no file, so oldFile stays empty, File.Exists fails, and the message
            ' names an empty path.
            If Setup.isSetup Then oldFile = Setup.SetupFile

            If IO.File.Exists(oldFile) Then

                Dim saveDialog As New SaveFileDialog
                With saveDialog

                    .Filter = "Quasi Setup File  (*.mds)|*.mds|All Files (*.*)|*.*"
                    .FileName = ""
                    .FilterIndex = 1
                    .InitialDirectory = gModMain.GetSetupFileInitDir


                    myshowDialog(saveDialog)

                    If Len(.FileName) = 0 Then Exit Sub

                    newSetupFileName = .FileName

                    gModMain.WriteSetupFileInitDir(IO.Path.GetDirectoryName(newSetupFileName))

                    ' File.Copy without the overwrite flag throws when the target exists, which
                    ' lands in ExceptionHandler, and nothing is listed.
                    File.Copy(oldFile, newSetupFileName)
                    ' newDB = True makes AddFiletoArray replace the copied description, and it
                    ' leaves the new node selected, so tv.SelectedNode below refers to the copy.
                    AddFiletoArray(newSetupFileName, True)

                    ' This keeps the text after the last backslash or slash, so "C:\Setups\a.mds" becomes
                    ' "a.mds".
                    Dim fields = newSetupFileName.Split("\"c, "/"c)
                    newSetupFileName = fields(UBound(fields))
                    ' Renames the copy's entry and every tree node that points at the same file to
                    ' the bare file name.
                    With tv.SelectedNode()
                        ChangeSetupDescription(.Name, newSetupFileName)
                    End With
                    newSetupNode = tv.SelectedNode
                    ' Sorting may change the tree's selection, so the node is kept first and
                    ' selected again afterwards.
                    tv.Sort()
                    If Not (newSetupNode Is Nothing) Then tv.SelectedNode = newSetupNode
                End With
            Else
                msg = oldFile & " does not exist"
                gUserMsgBox(msg, MsgBoxStyle.OkOnly, "Quasi 97", 0)
            End If
        Catch ex As Exception
            ExceptionHandler("cmdCreateCopy", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a setup by copying the template quasi2k.mda from AppDataPath to the chosen path,
    ''' then lists it as a new entry.
    ''' </summary>
    Private Sub cmdCreateNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCreateNew.Click
        Try
            Dim saveDialog As New SaveFileDialog
            With saveDialog
                .Filter = "Quasi Setup File  (*.mds)|*.mds|All Files (*.*)|*.*"
                .FileName = ""
                .FilterIndex = 1
                .InitialDirectory = gModMain.GetSetupFileInitDir

                myshowDialog(saveDialog)

                If Len(.FileName) = 0 Then Exit Sub

                Dim newSetup = .FileName


                gModMain.WriteSetupFileInitDir(IO.Path.GetDirectoryName(newSetup))

                ' Overwriting needs an explicit Yes; answering No leaves both the existing file
                ' and the list untouched.
                If IO.File.Exists(newSetup) Then
                    Dim msg = "File already exists. Do you wish to overwrite existing file with new file?"
                    If gUserMsgBox(msg, MsgBoxStyle.YesNo, "Quasi 97", 0) = MsgBoxResult.No Then Exit Sub
                End If
                ' The overwrite flag is True because the user has already agreed to replace any
                ' existing file.
                IO.File.Copy(AppDataPath & "\quasi2k.mda", newSetup, True)

                AddFiletoArray(newSetup, True)

            End With
        Catch ex As Exception
            ExceptionHandler("CreateNew", ex, ErrModId)
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the selected setup's file from disk after confirmation and removes its entry from
    ''' the tree and the collection.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        Dim Setup = New clsSetups.SetupNode
        Try

            ' A node keyed "~" is treated as a non-setup without a collection lookup, so the
            ' method ends at the next check.
            If tv.SelectedNode.Name = "~" Then
                Setup.isSetup = False
            Else
                Setup = SetupListParams.SetupsCollection.Item(tv.SelectedNode.Name)
            End If

            If Not Setup.isSetup Then Exit Sub
            Dim msg = "Are you sure you wish to permanently delete " & Setup.SetupFile
            If gUserMsgBox(msg, MsgBoxStyle.OkCancel, "Quasi 97", 0) = MsgBoxResult.Cancel Then Exit Sub

            ' If the file being deleted is the one Quasi has open, it is closed first so the
            ' delete is not attempted on an open file.
            If Setup.SetupFile = Quasi.SetupFileName Then
                Quasi.CloseSetupFile(1)
            End If
            ' A read-only file is kept and only a message is shown; in both branches the entry is
            ' still removed from the list.
            If (My.Computer.FileSystem.GetFileInfo(Setup.SetupFile).Attributes And IO.FileAttributes.ReadOnly) <> 0 Then
                gUserMsgBox("Can not delete setup file because it is read only.", MsgBoxStyle.Information, "Quasi 97", 0)
            Else
                IO.File.Delete(Setup.SetupFile)
            End If
            RemoveCurrentFromGrid()
        Catch ex As Exception
            ExceptionHandler("cmdDelete", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' The button does one of two jobs depending on its caption: with "Change Password" it sets a
    ''' new password after double entry, and otherwise it checks the entered password and unlocks
    ''' editing.
    ''' </summary>
    Private Sub cmdPassword_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPassword.Click
        Dim Password1 As String
        Dim Password2 As String
        Dim Pass As String
        Dim FmStyle As Short

        Try
            If cmdPassword.Text = "Change Password" Then
                Pass = "Change Password"
                FmStyle = 1
                ' A cancel at the first prompt (-1) ends the change without touching the stored
                ' password.
                If PasswordFrmParams.GetPassword(Pass, FmStyle) <> 0 Then Exit Sub
                Password1 = PasswordFrmParams.Password
                Pass = "Verify Password"
                FmStyle = 0
                ' The verify prompt's return value is not checked, so a cancel here gives whatever
                ' Password holds, and the result depends on the match test below.
                PasswordFrmParams.GetPassword(Pass, FmStyle)
                Password2 = PasswordFrmParams.Password
                ' The new password is stored only when both entries are identical; an empty pair
                ' also matches, which stores an empty password.
                If Password1 = Password2 Then
                    SetupListParams.Password = Password1
                    Pass = "Password Change Accepted"
                    gUserMsgBox(Pass, MsgBoxStyle.Information, "Quasi 97", 0)
                Else
                    gUserMsgBox("Passwords do not match, new password not accepted.", MsgBoxStyle.Information, "Quasi 97", 0)
                End If
            Else
                ' Locked state: one prompt, compared with the stored password.
                Pass = "Enter Password"
                FmStyle = 0
                PasswordFrmParams.GetPassword(Pass, FmStyle)
                Password1 = PasswordFrmParams.Password
                ' On a match every edit button is enabled and the caption switches to "Change
                ' Password", so the next click changes the password instead of asking for it
                ' again.
                If Password1 = SetupListParams.Password Then
                    cmdCreateNew.Enabled = True
                    cmdAdd.Enabled = True
                    cmdDelete.Enabled = True
                    cmdCreateCopy.Enabled = True
                    cmdRemove.Enabled = True
                    cmdPassword.Text = "Change Password"
                    EditUnlocked = True
                    ' Running the selection handler again makes the detail panel and menu states
                    ' pick up the unlocked EditUnlocked value.
                    tv_AfterSelect(tv, New TreeViewEventArgs(tv.SelectedNode))  'reset the information

                Else
                    Pass = "Incorrect Password"
                    gUserMsgBox(Pass, MsgBoxStyle.Information, "Quasi 97", 0)
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("cmdPassword", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
        RemoveCurrentFromGrid()
    End Sub

    ''' <summary>
    ''' Opens the selected setup and closes this form on success; for a group it does nothing.
    ''' </summary>
    Private Sub cmdSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelect.Click
        Dim S As String
        Dim Setup As clsSetups.SetupNode

        Try
            Setup = SetupListParams.SetupsCollection.Item(tv.SelectedNode.Name)

            If Setup.isSetup Then
                S = Setup.SetupFile
                ' The form is hidden, and pending paint messages are processed, before the file is
                ' opened.
                Me.Hide()
                System.Windows.Forms.Application.DoEvents()

                ' The choice is stored before opening, so it is persisted even while
                ' Quasi.OpenSetupFile runs.
                SetupListParams.SelectedSetup = S
                SetupListParams.StoreParameters()

                S = Quasi.OpenSetupFile(SetupListParams.SelectedSetup)
                ' OpenSetupFile returns an empty string on failure; the form is then shown again
                ' so the user can pick another setup.
                If S <> vbNullString Then
                    SetupListParams.RestoreParameters()
                    ' Closing raises FormClosing, which stores the parameters again and calls
                    ' SetupSelectTerm.
                    Me.Close()
                Else
                    Me.Show()
                End If
            End If

        Catch ex As Exception
            ExceptionHandler("cmdSelect", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the form to the main client area, loads the setup list, locks editing if a password is
    ''' set, builds the tree and selects the previously opened setup.
    ''' </summary>
    Public Sub Form_Load() Handles Me.Load

        Me.SuspendLayout()

        Try

            ' The defaults 2000 and 3000 apply only when no setting has been saved yet.
            UserSetHeight = CSng(myGetSetting("Quasi97\SetupSelection", "SplitHeight", CStr(2000)))
            UserSetWidth = CSng(myGetSetting("Quasi97\SetupSelection", "SplitWidth", CStr(3000)))

            ' Suppresses tv_AfterSelect until the buttons and EditUnlocked are set, because that
            ' handler reads them.
            SWUpdate = True
            With Me
                .Location = New Point(0, 0)
                .Width = gModMain.ClientWidth
                .Height = gModMain.ClientHeight
            End With


            SetupListParams.SetupSelectInit()
            SetupListParams.RestoreParameters()

            Dim ds = New DataSet
            ' quasi.xml in AppDataPath records the last opened setup file; its path is used below
            ' to reselect that setup's node.
            ds.ReadXml(AppDataPath & "\quasi.xml", XmlReadMode.Auto)
            Dim oldsetupselect = ADOUtils.GetXMLItem(Of String)(ds, "Setups", "SelectedSetup", "", True)

            ' With a password set, every edit button stays disabled and the caption keeps its
            ' design-time text until cmdPassword_Click verifies the password.
            If SetupListParams.Password <> "" Then
                EditUnlocked = False
                cmdCreateNew.Enabled = False
                cmdAdd.Enabled = False
                cmdDelete.Enabled = False
                cmdCreateCopy.Enabled = False
                cmdRemove.Enabled = False
            Else
                EditUnlocked = True
                cmdPassword.Text = "Change Password"
                ' With no password and an empty list, the buttons that need a selected setup are
                ' disabled.
                If SetupListParams.SetupListArr.Count(1) < 1 Then
                    cmdSelect.Enabled = False
                    cmdDelete.Enabled = False
                    cmdCreateCopy.Enabled = False
                    cmdRemove.Enabled = False
                End If
            End If
            SWUpdate = False

            tv.Nodes.Clear()


            tv.PathSeparator = " > "

            ' The root node has the fixed key "~0", which tv_BeforeLabelEdit and tv_AfterSelect
            ' test so it cannot be renamed.
            ParentNode = tv.Nodes.Add("~0", "Quasi97 MDS Setup Files", eImages.eroot, eImages.eroot)
            ParentNode.Name = "~0"
            ' AddChildren returns the node whose setup file equals the last opened file, or
            ' Nothing if no entry matches.
            Dim oldnodeselect = Me.AddChildren(ParentNode, SetupListParams.SetupsCollection, oldsetupselect)
            ' Windows' tree control selects its first node when it takes focus with none selected; Mono's does not.
            If oldnodeselect Is Nothing Then oldnodeselect = ParentNode

            If oldnodeselect IsNot Nothing Then
                tv.SelectedNode = oldnodeselect
                oldnodeselect.EnsureVisible()
                ' Setting SelectedNode above already raises AfterSelect with real arguments; this
                ' direct call passes Nothing and so returns at its guard.
                tv_AfterSelect(tv, Nothing)
            End If

        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModId)
        Finally

            Me.ResumeLayout()
        End Try
        ' Runs after the Finally block, so the Select button takes focus even if loading failed.
        cmdSelect.Focus()

    End Sub

    ''' <summary>
    ''' Saves the splitter sizes and setup list parameters, then calls SetupSelectTerm; because
    ''' cmdSelect_Click closes the form, this also runs after a successful selection.
    ''' </summary>
    Private Sub frmSelectSetup_FormClosing(ByVal eventSender As System.Object, _
            ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        mySaveSetting("Quasi97\SetupSelection", "SplitHeight", CStr(UserSetHeight))
        mySaveSetting("Quasi97\SetupSelection", "SplitWidth", CStr(UserSetWidth))
        SetupListParams.StoreParameters()
        SetupListParams.SetupSelectTerm()
    End Sub


    ''' <summary>
    ''' Removes the selected node and its entries from the list without touching files; it also
    ''' handles the tree menu's Delete.
    ''' </summary>
    Private Sub RemoveCurrentFromGrid() Handles mnuDelete.Click
        Dim x, y, SetupCnt As Short

        Try
            ' Runs once for each direct child, and each pass removes the current FirstNode, so the
            ' next child becomes FirstNode; e.g. a group with 3 children runs 3 passes, each
            ' finding one child's key in the collection.
            For y = 1 To CType(tv.SelectedNode.GetNodeCount(False), Short)
                SetupCnt = CShort(SetupListParams.SetupsCollection.Count)
                x = 1
                Do While x <= SetupCnt
                    ' Entries are matched by UniqueKey against the node's Name, because the
                    ' collection is searched by position here.
                    If SetupListParams.SetupsCollection.Item(x).UniqueKey = tv.SelectedNode.FirstNode.Name Then
                        SetupListParams.SetupsCollection.Remove(CStr(x))
                        tv.SelectedNode.FirstNode.Remove()
                        Exit Do
                    End If
                    x = CShort(x + 1)
                Loop
            Next y
            ' The count is read again because the child loop may have removed entries.
            SetupCnt = CShort(SetupListParams.SetupsCollection.Count)

            x = 1
            Do While x <= SetupCnt
                If SetupListParams.SetupsCollection.Item(x).UniqueKey = tv.SelectedNode.Name Then
                    SetupListParams.SetupsCollection.Remove(CStr(x))
                    tv.SelectedNode.Remove()
                    Exit Do
                End If
                x = CShort(x + 1)
            Loop

            ' Once the collection is empty, the buttons that need a selected setup are disabled.
            If SetupListParams.SetupsCollection.Count = 0 Then
                cmdSelect.Enabled = False
                cmdDelete.Enabled = False
                cmdCreateCopy.Enabled = False
                cmdRemove.Enabled = False
            End If
        Catch ex As Exception
            ExceptionHandler("RemoveCurrentFromGrid", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a setup file's description and tester configuration, creates a new collection entry
    ''' with a fresh key and adds a matching tree node, then selects it.
    ''' </summary>
    Public Sub AddFiletoArray(ByRef sfile As String, Optional ByRef newDB As Boolean = False)
        Dim msg = ""
        Dim TesterConfig As Short = 0
        Dim ConnStringBuilder As OleDbConnectionStringBuilder
        Dim conn As OleDbConnection

        Dim parentkey As String
        Dim parentTreeNode As TreeNode
        Dim newsetupNode As TreeNode


        Dim CurrentSetup As clsSetups.SetupNode
        Try


            ' With no selection, the root is used, so the file goes to the top level.
            If tv.SelectedNode Is Nothing Then tv.SelectedNode = tv.Nodes(0)

            CurrentSetup = SetupListParams.SetupsCollection.Item(tv.SelectedNode.Name)
            ' The new entry is placed inside the selected group, or beside the selected setup
            ' under that setup's parent.
            If CurrentSetup.isSetup = False Then
                parentTreeNode = tv.SelectedNode
                parentkey = parentTreeNode.Name
            Else
                parentTreeNode = tv.SelectedNode.Parent()
                parentkey = parentTreeNode.Name
            End If

            ' The ACE OLE DB provider opens the setup as an Access database; the file is only read
            ' here and is never updated.
            ConnStringBuilder = New OleDbConnectionStringBuilder
            ConnStringBuilder.Provider = "Microsoft.ACE.OLEDB.12.0"
            ConnStringBuilder.DataSource = sfile

            conn = New OleDbConnection
            conn.ConnectionString = ConnStringBuilder.ConnectionString


            Try
                conn.Open()
                Dim dataAdapter As New OleDbDataAdapter("SELECT * FROM Description", conn)
                Dim ds As New DataSet
                dataAdapter.Fill(ds)

                Dim dataTable = ds.Tables(0)

                ' A file with no Description row gets an empty in-memory row, so the lines below
                ' can index row 0.
                If dataTable.Rows.Count = 0 Then dataTable.Rows.Add()
                ' For new or copied files, and for missing or empty descriptions, the text is
                ' "..." plus the last 20 characters of the path; e.g.
                ' "C:\Setups\Alpha\Beta\test01.mds" (31 characters) gives
                ' "...lpha\Beta\test01.mds".
                If newDB OrElse IsDBNull(dataTable.Rows(0).Item("Description")) _
                        OrElse dataTable.Rows(0).Item("Description") = "" Then
                    dataTable.Rows(0).Item("Description") = "..." & If(Len(sfile) > 20, sfile.Substring(Len(sfile) - 20), sfile)
                End If
                msg = dataTable.Rows(0).Item("Description")

                ' The System table's TesterConfig value becomes the entry's CategoryDescription;
                ' tv_AfterSelect and AddChildren compare it with DetectedTesterConfig to choose
                ' the icon.
                Dim OdbcCommand = New OleDbCommand("SELECT TesterConfig FROM System", conn)
                Dim OdbcReader As OleDbDataReader = OdbcCommand.ExecuteReader()

                If OdbcReader.Read Then
                    TesterConfig = CShort(OdbcReader.Item("Testerconfig"))
                Else
                    ' A System table with no rows gives a configuration of 8.
                    TesterConfig = 8
                End If

                dataTable = Nothing
            Catch ex As Exception
                ' A failure to open or read the file is reported, but the entry is still added
                ' below, with an empty description and TesterConfig 0.
                ExceptionHandler("AddFileToArray ", ex, ErrModId)
            Finally
                If conn.State <> ConnectionState.Closed Then
                    conn.Close()
                End If
            End Try


            ' The entry returned by the lookup serves as a template and all of its fields are set
            ' again, so the group's or setup's original entry stays under its own key.
            CurrentSetup.isSetup = True
            CurrentSetup.CategoryDescription = CStr(TesterConfig)
            CurrentSetup.Parent = parentkey
            CurrentSetup.SetupDescription = msg
            CurrentSetup.SetupFile = sfile
            ' A freshly generated key, so adding the same file twice gives two distinct entries
            ' and nodes.
            CurrentSetup.UniqueKey = SetupListParams.GenerateKey
            SetupListParams.SetupsCollection.AddKeyed(CurrentSetup, CurrentSetup.UniqueKey)

            newsetupNode = New TreeNode(CurrentSetup.SetupDescription, eImages.esetup, eImages.esetup)
            newsetupNode.Name = CurrentSetup.UniqueKey
            parentTreeNode.Nodes.Add(newsetupNode)
            newsetupNode.EnsureVisible()

            ' Selecting the node raises AfterSelect, and the explicit call repeats it; each pass
            ' reads the file again and replaces the node text with the stored description.
            tv.SelectedNode = newsetupNode
            tv_AfterSelect(Me.tv, New TreeViewEventArgs(newsetupNode))


            ' The delete, copy and remove buttons follow EditUnlocked; Select is enabled whenever
            ' entries exist.
            If SetupListParams.SetupsCollection.Count < 1 Then
                cmdSelect.Enabled = False
                cmdDelete.Enabled = False
                cmdCreateCopy.Enabled = False
                cmdRemove.Enabled = False
            Else
                cmdSelect.Enabled = True

                cmdDelete.Enabled = EditUnlocked
                cmdCreateCopy.Enabled = EditUnlocked
                cmdRemove.Enabled = EditUnlocked

            End If
        Catch ex As Exception
            ExceptionHandler("AddFileToArray1 ", ex, ErrModId)
        End Try
    End Sub


    ''' <summary>
    ''' Stores a node's new label as the setup description (for a setup) or as the group name (for a
    ''' group).
    ''' </summary>
    Private Sub tv_AfterLabelEdit(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.NodeLabelEditEventArgs) Handles tv.AfterLabelEdit
        Dim NewDescr As String
        Dim node As TreeNode
        Dim icnt As Short
        Dim Setup As clsSetups.SetupNode

        Try
            NewDescr = eventArgs.Label
            node = eventArgs.Node
            ' Label is Nothing when the edit ends without a change, and VB treats Nothing as equal
            ' to vbNullString, so unchanged and empty labels are both ignored.
            If node Is Nothing Or NewDescr = vbNullString Then Exit Sub
            Setup = SetupListParams.SetupsCollection(node.Name)
            ' For a setup, ChangeSetupDescription updates the collection and every node for that
            ' file; for a group, only the CategoryDescription of the local entry is set here.
            If Setup.isSetup Then
                ChangeSetupDescription(Setup.UniqueKey, NewDescr)
                txtSetupDescription.Text = NewDescr
            Else
                Setup.CategoryDescription = NewDescr
                txtSetupDescription.Text = ""
            End If

            ' The entry is removed by position and then added again under its key, so the
            ' collection holds the changed fields.
            For icnt = 1 To CShort(SetupListParams.SetupsCollection.Count)
                If SetupListParams.SetupsCollection.Item(icnt).UniqueKey = Setup.UniqueKey Then
                    SetupListParams.SetupsCollection.Remove(CStr(icnt))
                    Exit For
                End If
            Next

            SetupListParams.SetupsCollection.AddKeyed(Setup, Setup.UniqueKey)

            ' The breadcrumb label is refreshed because the node's text is part of FullPath.
            If node IsNot Nothing Then lblCategory.Text = node.FullPath

        Catch ex As Exception
            ExceptionHandler("AfterLabelEdit ", ex, ErrModId)
        End Try

    End Sub


    ''' <summary>
    ''' Fills the detail panel for the selected node, sets its icons and enables commands by node
    ''' kind, lock state and file state.
    ''' </summary>
    Private Sub tv_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tv.AfterSelect
        Dim node As TreeNode
        Dim imageIndex As eImages
        Dim Description As String
        Dim setup As clsSetups.SetupNode

        ' During Form_Load setup, selections change nothing here.
        If SWUpdate Then Exit Sub
        ' Form_Load calls this with Nothing; such calls return without doing anything.
        If e Is Nothing Then Exit Sub

        Try
            node = e.Node
            lblCategory.Text = node.FullPath

            ' Looks up the selected node's entry by its key; the root is looked up too, under
            ' "~0".
            setup = SetupListParams.SetupsCollection(tv.SelectedNode.Name)
            mnuAddGroup.Enabled = EditUnlocked
            mnuDelete.Enabled = EditUnlocked
            If Not setup.isSetup Then
                ' Groups can be renamed when unlocked, but the root never can; every setup-only
                ' button is disabled for groups.
                mnuRename.Enabled = EditUnlocked And setup.UniqueKey <> "~0"
                lblSetupName.Text = ""
                txtSetupDescription.Text = ""
                lblCreated.Text = ""
                lblModified.Text = ""
                chkReadOnly.CheckState = System.Windows.Forms.CheckState.Unchecked
                cmdSelect.Enabled = False
                cmdCreateCopy.Enabled = False
                cmdRemove.Enabled = False
                cmdDelete.Enabled = False
                txtSetupDescription.Enabled = False
            Else
                lblSetupName.Text = setup.SetupFile

                ' A missing file gets the broken-link icon and cannot be selected, renamed or
                ' described, though it can still be removed from the list.
                If Not IO.File.Exists(setup.SetupFile) Then
                    cmdSelect.Enabled = False
                    imageIndex = eImages.elinkbroken
                    lblCreated.Text = ""
                    lblModified.Text = ""
                    chkReadOnly.Checked = False
                    txtSetupDescription.Text = ""
                    txtSetupDescription.Enabled = False
                    mnuRename.Enabled = False
                Else
                    cmdSelect.Enabled = True

                    Dim OdbcConnectionString As String
                    Dim ConnStringBuilder As OleDbConnectionStringBuilder
                    Dim conn As OleDbConnection

                    OdbcConnectionString = setup.SetupFile

                    ConnStringBuilder = New OleDbConnectionStringBuilder
                    ConnStringBuilder.Provider = "Microsoft.ACE.OLEDB.12.0"
                    ConnStringBuilder.DataSource = OdbcConnectionString

                    conn = New OleDbConnection
                    conn.ConnectionString = ConnStringBuilder.ConnectionString


                    Try
                        conn.Open()

                        ' The command builder supplies the update command needed to write a
                        ' default description back to the file.
                        Dim dataAdapter As New OleDbDataAdapter("SELECT * FROM DESCRIPTION", conn)
                        Dim dataAdapterBuilder As New OleDbCommandBuilder(dataAdapter)
                        Dim ds As New DataSet
                        dataAdapter.Fill(ds)
                        dataAdapter.InsertCommand = dataAdapterBuilder.GetInsertCommand()
                        dataAdapter.UpdateCommand = dataAdapterBuilder.GetUpdateCommand()

                        Dim dataTable = ds.Tables(0)

                        ' An empty Description table gets a new row; when its Description is
                        ' DBNull it is filled with the file name without extension (e.g.
                        ' "C:\Setups\line1.mds" gives "line1") and saved to the file.
                        If dataTable.Rows.Count = 0 Then dataTable.Rows.Add()
                        If IsDBNull(dataTable.Rows(0).Item("Description")) Then
                            dataTable.Rows(0).Item("Description") = System.IO.Path.GetFileNameWithoutExtension(OdbcConnectionString)
                            dataAdapter.Update(ds)
                        End If
                        setup.SetupDescription = dataTable.Rows(0).Item("Description")

                        Dim OdbcCommand As OleDbCommand
                        Dim OdbcReader As OleDbDataReader

                        OdbcCommand = New OleDbCommand("SELECT TesterConfig FROM System", conn)
                        OdbcReader = OdbcCommand.ExecuteReader()

                        ' No System row gives 8; a DBNull TesterConfig leaves the entry's previous
                        ' CategoryDescription unchanged.
                        If Not OdbcReader.Read Then
                            setup.CategoryDescription = (8).ToString
                        ElseIf Not IsDBNull(OdbcReader.Item("TesterConfig")) Then
                            setup.CategoryDescription = CStr(OdbcReader.Item("TesterConfig"))
                        End If
                        dataTable = Nothing


                    Catch ex As Exception
                    Finally
                        If conn.State <> ConnectionState.Closed Then
                            conn.Close()
                        End If
                    End Try

                    txtSetupDescription.Text = setup.SetupDescription
                    ' The normal setup icon is shown only when the file's tester configuration
                    ' equals the detected one, otherwise the wrong-configuration icon; a
                    ' non-numeric CategoryDescription makes CShort throw, which the outer handler
                    ' reports.
                    If DetectedTesterConfig() = CShort(setup.CategoryDescription) Then
                        imageIndex = eImages.esetup
                    Else
                        imageIndex = eImages.ewrongtc
                    End If

                    Description = setup.SetupDescription


                    node.Text = Description

                    lblCreated.Text = CStr(File.GetCreationTime(setup.SetupFile))
                    lblModified.Text = CStr(File.GetLastWriteTime(setup.SetupFile))

                    chkReadOnly.Checked = ((My.Computer.FileSystem.GetFileInfo(setup.SetupFile).Attributes And FileAttributes.ReadOnly) <> 0)

                    tv.SelectedNode.ImageIndex = CInt(imageIndex)
                    txtSetupDescription.Enabled = EditUnlocked And chkReadOnly.CheckState = System.Windows.Forms.CheckState.Unchecked
                    mnuRename.Enabled = EditUnlocked And chkReadOnly.CheckState = System.Windows.Forms.CheckState.Unchecked
                    ' The updated entry is stored again under the node's key, so later lookups see
                    ' the description and configuration just read.
                    SetupListParams.SetupsCollection.Remove(tv.SelectedNode.Name)
                    SetupListParams.SetupsCollection.AddKeyed(setup, tv.SelectedNode.Name)
                End If
                node.SelectedImageIndex = CInt(imageIndex)
                ' A read-only file shows the password icon while selected, whatever its normal
                ' icon is.
                If chkReadOnly.Checked Then
                    tv.SelectedNode.SelectedImageIndex = eImages.epassword
                Else
                    tv.SelectedNode.SelectedImageIndex = CInt(imageIndex)
                End If

                ' A setup with a missing file can still be copied, removed or deleted when
                ' unlocked; the copy command then reports that the file does not exist.
                cmdCreateCopy.Enabled = EditUnlocked
                cmdRemove.Enabled = EditUnlocked
                cmdDelete.Enabled = EditUnlocked
            End If
        Catch ex As Exception
            ExceptionHandler("TV_AfterSelect", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether a node label may be edited: never for the root, and only when editing is
    ''' unlocked and the selected setup is not read-only.
    ''' </summary>
    Private Sub tv_BeforeLabelEdit(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.NodeLabelEditEventArgs) Handles tv.BeforeLabelEdit
        Dim node As TreeNode

        Try
            node = eventArgs.Node
            If node Is Nothing Then Exit Sub
            ' The root node "~0" is a fixed heading and cannot be renamed.
            If node.Name = "~0" Then eventArgs.CancelEdit = True : Exit Sub
            ' Mono's tree begins the edit at the press on the selected node, where Windows waits out
            ' a double-click: a press does not rename (the menu's Rename does), so a double-click selects.
            If Control.MouseButtons <> MouseButtons.None Then eventArgs.CancelEdit = True : Exit Sub

            ' chkReadOnly reflects the selected node, which for a group is always unchecked, so
            ' only the unlock state matters for groups.
            eventArgs.CancelEdit = chkReadOnly.CheckState <> System.Windows.Forms.CheckState.Unchecked Or Not EditUnlocked
        Catch ex As Exception
            ExceptionHandler("tvBeforeLabelEdit", ex, ErrModId)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Enter commits the description at once by running the same code as leaving the box.
    ''' </summary>
    Private Sub txtSetupDescription_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSetupDescription.KeyUp
        If e.KeyCode = Keys.Enter Then
            txtSetupDescription_lostFocus(sender, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Saves the edited description for the selected setup, then sorts the tree and keeps the
    ''' selection.
    ''' </summary>
    Private Sub txtSetupDescription_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
                            Handles txtSetupDescription.LostFocus

        Dim selectednode As TreeNode

        Try
            ChangeSetupDescription(tv.SelectedNode.Name, txtSetupDescription.Text)

            selectednode = tv.SelectedNode()
            ' Sorting can move the renamed node, so it is selected again and the breadcrumb is
            ' rebuilt from its new FullPath.
            tv.Sort()
            If Not (selectednode Is Nothing) Then tv.SelectedNode = selectednode

            lblCategory.Text = tv.SelectedNode.FullPath

        Catch ex As Exception
            ExceptionHandler("txtSetupDescription", ex, ErrModId)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Sets a setup entry's description, stores it again in the collection, asks SetupListParams to
    ''' update it, and puts the new text on every node that refers to the same file.
    ''' </summary>
    Private Sub ChangeSetupDescription(ByRef setupKey As String, ByRef newDescr As String)
        Dim icnt As Short
        Dim Setup As clsSetups.SetupNode

        Try
            Setup = SetupListParams.SetupsCollection(setupKey)
            ' Only setup entries change here; a group key still reaches UpdateSetupDescription and
            ' the node pass below.
            If Setup.isSetup Then
                For icnt = 1 To CShort(SetupListParams.SetupsCollection.Count)
                    If SetupListParams.SetupsCollection.Item(icnt).UniqueKey = Setup.UniqueKey Then
                        SetupListParams.SetupsCollection.Remove(CStr(icnt))
                        Exit For
                    End If
                Next

                Setup.SetupDescription = newDescr
                SetupListParams.SetupsCollection.AddKeyed(Setup, Setup.UniqueKey)
            End If

            ' Called with the setup's key after the collection holds the new description.
            SetupListParams.UpdateSetupDescription(Setup.UniqueKey)
            Dim SelectTVArr As List(Of TreeNode)
            SelectTVArr = New List(Of TreeNode)
            ' Every node of the tree is collected, so entries added more than once for the same
            ' file all show the new text.
            FlattenNodeTree(tv.Nodes(), SelectTVArr)
            For Each tvnode In SelectTVArr
                If SetupListParams.SetupsCollection.Item(tvnode.Name).SetupFile = Setup.SetupFile Then
                    tvnode.Text = Setup.SetupDescription
                End If
            Next


        Catch ex As Exception
            ExceptionHandler("changeSetupDescription", ex, ErrModId)
        End Try
    End Sub

    Private Sub mnuRename_click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles mnuRename.Click
        If tv.SelectedNode IsNot Nothing Then tv.SelectedNode.BeginEdit()
    End Sub

    ''' <summary>
    ''' Adds a group named "New_Group" inside the selected group, or beside the selected setup, and
    ''' starts editing its label.
    ''' </summary>
    Private Sub mnuAddGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles mnuAddGroup.Click
        Dim Setup As clsSetups.SetupNode
        Dim newNode As TreeNode
        Try
                Setup = SetupListParams.SetupsCollection(tv.SelectedNode.Name)
                Setup.SetupDescription = ""
                Setup.SetupFile = ""
                Setup.CategoryDescription = "New_Group"
                ' The selected entry serves as a template: its fields are cleared and it gets a
                ' fresh key, so the existing entry stays under its own key.
                If Setup.isSetup Then
                    Setup.UniqueKey = SetupListParams.GenerateKey()
                    Setup.isSetup = False
                    Setup.Parent = tv.SelectedNode.Parent.Name
                    SetupListParams.SetupsCollection.AddKeyed(Setup, Setup.UniqueKey)
                    newNode = tv.SelectedNode.Parent.Nodes.Add(Setup.UniqueKey, Setup.CategoryDescription, eImages.ecatopen, eImages.ecatopen)
                Else
                    Setup.UniqueKey = SetupListParams.GenerateKey()
                    Setup.isSetup = False
                    Setup.Parent = tv.SelectedNode.Name
                    SetupListParams.SetupsCollection.AddKeyed(Setup, Setup.UniqueKey)
                    newNode = tv.SelectedNode.Nodes.Add(Setup.UniqueKey, Setup.CategoryDescription, eImages.ecatopen, eImages.ecatopen)
                End If
                tv.Sort()
                newNode.EnsureVisible()
                tv.SelectedNode = newNode
            ' Editing starts at once so the user can replace the default name; tv_BeforeLabelEdit
            ' may still cancel it.
            tv.SelectedNode.BeginEdit()
        Catch ex As Exception
            ExceptionHandler("mnuAddGroup", ex, ErrModId)
        End Try

    End Sub

    ''' <summary>
    ''' One handler serves both the lock and unlock menu items; the sender decides which, and only
    ''' the ReadOnly bit of the file's attributes is changed.
    ''' </summary>
    Private Sub mnuLock_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                    Handles mnuLock.Click, UnlockToolStripMenuItem.Click
        Dim Setup As clsSetups.SetupNode
        ' True only for the lock item; any other sender unlocks.
        Dim locked = (sender Is mnuLock)
        Try
                Setup = SetupListParams.SetupsCollection.Item(tv.SelectedNode.Name)
                If Not Setup.isSetup Then
                    gUserMsgBox("Can only lock/unlock setups", MsgBoxStyle.OkOnly, "Quasi 97", 0)
                    Exit Sub
                End If
                If File.Exists(Setup.SetupFile) Then
                    Dim attr = File.GetAttributes(Setup.SetupFile)
                    ' OR sets just the ReadOnly flag and AND NOT clears just that flag, so the
                    ' other attributes stay as they were.
                    If locked Then
                        attr = attr Or FileAttributes.ReadOnly
                    Else
                        attr = attr And Not FileAttributes.ReadOnly
                    End If
                    File.SetAttributes(Setup.SetupFile, attr)

                    ' The icon and checkbox are updated directly; an unlocked setup gets the
                    ' normal icon even if its tester configuration differs.
                    If locked Then
                        tv.SelectedNode.SelectedImageIndex = eImages.epassword
                        chkReadOnly.Checked = True
                    Else

                        tv.SelectedNode.SelectedImageIndex = eImages.esetup
                        chkReadOnly.Checked = False

                    End If
                Else
                    gUserMsgBox("File " & Setup.SetupFile & " does not exist, or can not be accessed", _
                                            MsgBoxStyle.OkOnly, "Quasi 97", 0)
                End If
            Catch ex As Exception
                ExceptionHandler("mnuLock", ex, ErrModId)
            End Try
    End Sub

    ''' <summary>
    ''' Adds, recursively, a node for each collection entry whose Parent is ParentNode's key, and
    ''' returns the node for oldsetupSelect, or Nothing.
    ''' </summary>
    Private Function AddChildren(ByVal ParentNode As TreeNode, ByRef col As clsCollection, ByVal oldsetupSelect As String) As TreeNode
        Dim icnt As Short
        Dim Setup As clsSetups.SetupNode
        Dim ic As eImages
        Dim NewNode As TreeNode
        Dim selectedNode As TreeNode = Nothing

        Try
            ' Each level scans the whole collection, so entries may appear in any order, and a
            ' child can come before its parent in the collection.
            For icnt = 1 To CShort(col.Count)
                Setup = col.Item(icnt)
                If Setup.Parent = ParentNode.Name Then
                    ' Groups get the open-folder icon; setups get the normal icon when the tester
                    ' configuration matches, otherwise the wrong-configuration icon.
                    ic = CType(IIf(Setup.isSetup, _
                            IIf(DetectedTesterConfig = myCDbl(Setup.CategoryDescription), _
                                eImages.esetup, eImages.ewrongtc), eImages.ecatopen), eImages)

                    NewNode = New TreeNode(IIf(Setup.isSetup, Setup.SetupDescription, Setup.CategoryDescription), ic, ic)
                    NewNode.Name = Setup.UniqueKey
                    ParentNode.Nodes.Add(NewNode)
                    If Not Setup.isSetup Then
                        ' Recurses only into groups, because only groups hold children; a match
                        ' found deeper replaces any earlier one.
                        Dim subtreenode = AddChildren(NewNode, col, oldsetupSelect)
                        If subtreenode IsNot Nothing Then selectedNode = subtreenode
                    End If
                    ' If several entries share the file, the last one visited is returned.
                    If Setup.SetupFile = oldsetupSelect Then selectedNode = NewNode
                End If
            Next icnt
        Catch ex As Exception
            ExceptionHandler("AddChildren", ex, ErrModId)
        End Try

        Return selectedNode
    End Function

    ''' <summary>
    ''' Double-clicking a setup opens it like the Select button; double-clicking a group does not
    ''' call it.
    ''' </summary>
    Private Sub tv_NodeMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tv.NodeMouseDoubleClick

        Try
            Dim setup As clsSetups.SetupNode = SetupListParams.SetupsCollection(e.Node.Name)

            If setup.isSetup Then
                cmdSelect_Click(cmdSelect, e)
            End If

        Catch ex As Exception
            ExceptionHandler("NodeMouseDoubleClick", ex, ErrModId)
        End Try
    End Sub

End Class
