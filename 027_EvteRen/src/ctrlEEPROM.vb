' Lists a caller-supplied collection of EEPROM objects in a combo box, binds the selected one's
' EEImg table to a grid, and runs read, write, erase, copy and backup actions on it. After
' ColEEPROMS is assigned, RefreshEEPROM fills the combo, and the selection change binds the grid.
' Read and write set EEReadFromFile and IgnoreAcq from the checkboxes for one call, restore them
' afterwards and report OK or FAIL through UpdateStatus. Backup All writes every EEPROM's rows to
' one XML file that points to an XSL stylesheet.
Imports System.IO
Public Class ctrlEEPROM

    ''' <summary>
    ''' Passed as the module identifier to ExceptionHandler by every handler here.
    ''' </summary>
    Private Const ErrModID As String = "ctrlRegSet: "
    ''' <summary>
    ''' Filled by the owner, since nothing here adds to it; combo index i is list index i because
    ''' RefreshEEPROM adds IDs in list order.
    ''' </summary>
    Public ColEEPROMS As List(Of EEPROM)
    ''' <summary>
    ''' Raised after each read or write with an OK or FAIL text.
    ''' </summary>
    Public Event UpdateStatus(ByVal Sender As Object, ByVal e As UpdateStatusEventArgs)

    <System.Runtime.InteropServices.ProgId("UpdateStatusEventArgs_NET.UpdateStatusEventArgs")> _
    Public NotInheritable Class UpdateStatusEventArgs
        Inherits EventArgs
        Public newStat As String
        Public Sub New(ByRef newStat As String)
            Me.newStat = newStat
        End Sub
    End Class

    Public Sub New()
        InitializeComponent()
        DoubleBufferedDGV(grdEEProm, True)
        ' Keeps the designer columns instead of generating one column per table column when
        ' DataSource is set.
        grdEEProm.AutoGenerateColumns = False
    End Sub

    ''' <summary>
    ''' Setting SelectedIndex to 0 raises SelectedIndexChanged, which binds the grid; with an empty
    ''' list the grid is unbound instead, so it shows no stale image.
    ''' </summary>
    Sub RefreshEEPROM()
        Try
            If ColEEPROMS Is Nothing Then Exit Sub
            Dim i As Integer
            cmbEEPROM.Items.Clear()
            For i = 0 To ColEEPROMS.Count - 1
                cmbEEPROM.Items.Add(ColEEPROMS.Item(i).ID)
            Next i
            If cmbEEPROM.Items.Count > 0 Then
                cmbEEPROM.SelectedIndex = 0
            Else
                grdEEProm.DataSource = Nothing
                grdEEProm.Refresh()
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "RefreshEEPROM")
        End Try

    End Sub

    Private Sub cmdBackupAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBackupAll.Click
        Dim s As StreamWriter = Nothing
        Try
            Dim quote As String = ChrW(34)
            Dim sFile As String
            Dim i As Short
            Dim j As Integer
            cmdBackupAll.Enabled = False
            sFile = My.Application.Info.AssemblyName & " EEPROMS.xml"
            ' The stylesheet is copied only when the folder is first created, so later backups
            ' reuse that copy.
            If Directory.Exists(AppDataPath & "\EEPROMS") = False Then
                Directory.CreateDirectory(AppDataPath & "\EEPROMS")
                System.IO.File.Copy(My.Application.Info.DirectoryPath & "\eeproms.xsl", AppDataPath & "\EEPROMS\eeproms.xsl")
            End If
            sFile = AppDataPath & "\EEPROMS\" & sFile
            ' False overwrites any earlier backup with the same name.
            s = New StreamWriter(sFile, False)
            s.WriteLine("<?xml version=" & quote & "1.0" & quote & " encoding=" & quote & "UTF-8" & quote & " standalone=" & quote & "yes" & quote & " ?>")
            s.WriteLine("<?xml-stylesheet type=" & quote & "text/xsl" & quote & " href=" & quote & "eeproms.xsl" & quote & "?>")
            s.WriteLine("<EEPROMS>")
            s.WriteLine("<AppName>" & My.Application.Info.AssemblyName & "</AppName>")
            For i = 0 To ColEEPROMS.Count - 1
                With ColEEPROMS.Item(i)
                    s.WriteLine("<EEPROM>")
                    s.WriteLine("<ID>" & .ID & "</ID>")
                    ' Columns 0, 1 and 2 of each EEImg row become Name, Write and Read.
                    For j = 0 To ColEEPROMS.Item(i).EEImg.Rows.Count - 1
                        s.WriteLine("<Field>")
                        s.WriteLine("<Name>" & .EEImg.Rows.Item(j).Item(0).ToString & "</Name>")
                        s.WriteLine("<Write>" & .EEImg.Rows.Item(j).Item(1).ToString & "</Write>")
                        s.WriteLine("<Read>" & .EEImg.Rows.Item(j).Item(2).ToString & "</Read>")
                        s.WriteLine("</Field>")
                    Next j
                    s.WriteLine("</EEPROM>")
                End With
            Next i
            s.WriteLine("</EEPROMS>")
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdBackupAll")
        End Try
        ' Closing after the Try means a partial file is still flushed and released when writing
        ' fails.
        If s IsNot Nothing Then s.Close()
        cmdBackupAll.Enabled = True
    End Sub

    Private Sub cmdEEBackup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEEBackup.Click
        Try
            cmdEEBackup.Enabled = False
            ' With nothing selected, Item(-1) throws and the exception goes to ExceptionHandler.
            ColEEPROMS.Item(cmbEEPROM.SelectedIndex).BackUPEEPROM()
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdeeBackup")
        End Try
        cmdEEBackup.Enabled = True
    End Sub

    Private Sub cmdEraseEE_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEraseEE.Click
        Try
            cmdEraseEE.Enabled = False
            Dim vResp As MsgBoxResult
            Dim strMessage As String
            strMessage = "Are you sure you want to Erase contents of " & ColEEPROMS.Item(cmbEEPROM.SelectedIndex).ID & "?"
            vResp = gUserMsgBox(strMessage, MsgBoxStyle.YesNo, "EvteRen")
            ' Erasing runs only on Yes.
            If vResp = MsgBoxResult.Yes Then
                ColEEPROMS.Item(cmbEEPROM.SelectedIndex).EEErase(32)
                ' Re-reading after the erase makes the grid show the device's new contents.
                btnEERead_Click(btnEERead, New System.EventArgs)
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmeEraseEE")
        End Try
        cmdEraseEE.Enabled = True
    End Sub

    Private Sub cmbEEPROM_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbEEPROM.SelectedIndexChanged
        Try
            ' SelectedIndex becomes -1 while RefreshEEPROM clears the items, so binding is skipped
            ' then.
            If cmbEEPROM.SelectedIndex = -1 Then Exit Sub
            grdEEProm.DataSource = ColEEPROMS.Item(cmbEEPROM.SelectedIndex).EEImg
            grdEEProm.Refresh()
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmbEEPROM_Click")
        End Try
    End Sub

    Private Sub btnEEWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEEWrite.Click
        Try
            btnEEWrite.Enabled = False
            btnEERead.Enabled = False
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim oldFlag As Boolean
            ' The old value is kept so the file override lasts only for this write.
            oldFlag = ColEEPROMS.Item(cmbEEPROM.SelectedIndex).EEReadFromFile
            Try
                ' CheckState converts to Boolean, so Checked (1) and Indeterminate (2) both turn
                ' the override on, and Unchecked (0) leaves it off.
                If chkEEFile.CheckState Then
                    ColEEPROMS.Item(cmbEEPROM.SelectedIndex).EEReadFromFile = True
                End If
                ColEEPROMS.Item(cmbEEPROM.SelectedIndex).IgnoreAcq = chkIgnoreAck.Checked
                If ColEEPROMS.Item(cmbEEPROM.SelectedIndex).EESend Then
                    RaiseEvent UpdateStatus(Me, New UpdateStatusEventArgs("Write EEPROM - OK"))
                Else
                    RaiseEvent UpdateStatus(Me, New UpdateStatusEventArgs("Write EEPROM - FAIL"))
                End If
            Finally
                ' IgnoreAcq is reset to False whatever it was before, so the checkbox only affects
                ' this one call.
                ColEEPROMS.Item(cmbEEPROM.SelectedIndex).IgnoreAcq = False
                ' The flag was changed only when the box was checked, so only then does it need
                ' restoring.
                If chkEEFile.CheckState Then
                    ColEEPROMS.Item(cmbEEPROM.SelectedIndex).EEReadFromFile = oldFlag
                End If
            End Try
            grdEEProm.Refresh()
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "btnEEWrite:Click")
        End Try
        ' Cursor and buttons are restored after the Catch so the control recovers even when the
        ' write fails.
        System.Windows.Forms.Cursor.Current = Cursors.Default
        btnEEWrite.Enabled = True
        btnEERead.Enabled = True
    End Sub

    ''' <summary>
    ''' Copies the read values into the write values of the selected image, then repaints the bound
    ''' grid.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCopy.Click
        If cmbEEPROM.SelectedIndex = -1 Then Exit Sub
        ColEEPROMS.Item(cmbEEPROM.SelectedIndex).EEImageCopyReadToWrite()
        grdEEProm.Refresh()
    End Sub

    Private Sub btnEERead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEERead.Click
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            btnEERead.Enabled = False
            btnEEWrite.Enabled = False
            Dim oldFlag As Boolean
            oldFlag = ColEEPROMS.Item(cmbEEPROM.SelectedIndex).EEReadFromFile
            Try
                If chkEEFile.CheckState Then
                    ColEEPROMS.Item(cmbEEPROM.SelectedIndex).EEReadFromFile = True
                End If
                ColEEPROMS.Item(cmbEEPROM.SelectedIndex).IgnoreAcq = chkIgnoreAck.Checked
                If ColEEPROMS.Item(cmbEEPROM.SelectedIndex).EEReceive Then
                    RaiseEvent UpdateStatus(Me, New UpdateStatusEventArgs("Read EEPROM - OK"))
                Else
                    RaiseEvent UpdateStatus(Me, New UpdateStatusEventArgs("Read EEPROM - FAIL"))
                End If
            Finally
                ColEEPROMS.Item(cmbEEPROM.SelectedIndex).IgnoreAcq = False
                ' Here the flag is restored unconditionally, which has the same effect as the
                ' guarded restore in the write handler.
                ColEEPROMS.Item(cmbEEPROM.SelectedIndex).EEReadFromFile = oldFlag
            End Try
            grdEEProm.Refresh()
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "btnEERead")
        End Try
        System.Windows.Forms.Cursor.Current = Cursors.Default
        btnEERead.Enabled = True
        btnEEWrite.Enabled = True
    End Sub

End Class
