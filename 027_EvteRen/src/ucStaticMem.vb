''' <summary>
''' A user control that reads and writes a device's static memory through the registers of
''' DeviceObj, either one 16-bit word at a time or as a burst. A burst read saves the words to a
''' .csv file of hex lines in the StatMeMFolder folder under AppDataPath, and a burst write loads a
''' chosen file from there back into memory. PopulateFiles keeps the burst-write combo box in step
''' with that folder. Each memory operation notes bit 3 of the memAddrMux register first and, if it
''' was 1, sets it back to 1 afterwards. A context menu picks which folder or file action
''' btnOpenFile performs.
''' </summary>
Friend Class ucStaticMem
    Const errModID As String = "ucStaticMem:"
    Public DeviceObj As clsStatMem
    '     '     '     '     EVENTS     '     '     '     '
    Event UpdateProg(ByVal prg As Single)
    Event UpdateStatus(ByVal sts As String)

    ''' <summary>
    ''' Starts with a backslash so it can be appended directly to AppDataPath, and each file name is
    ''' then appended after another backslash.
    ''' </summary>
    Public StatMeMFolder As String = "\PGStaticMem"

    Private Sub btnWriteMem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnWriteMem.Click
        Try
            Dim bLoadFreeze As Boolean
            ' The bit is only restored afterwards if it was 1 here; if it was 0, nothing is
            ' written back. An exception before the restore step leaves the bit as the address
            ' selection left it.
            bLoadFreeze = (DeviceObj.objIF.RegValue(CUShort(DeviceObj.BaseAddr + clsStatMem.Regs.memAddrMux), 3) = 1)
            ' Addresses and values are parsed as bare hex, so "1A0" is accepted but "0x1A0"
            ' throws. A value above FFFF overflows UInt16 and reaches ExceptionHandler before any
            ' write happens.
            DeviceObj.MemSingleSelAddr(UInt32.Parse(txtSingleWriteAddr.Text, System.Globalization.NumberStyles.HexNumber))
            DeviceObj.MemSingleWrite(UInt16.Parse(txtWriteMemVal.Text, System.Globalization.NumberStyles.HexNumber))
            If bLoadFreeze Then
                DeviceObj.objIF.SetRegB(CUShort(DeviceObj.BaseAddr + clsStatMem.Regs.memAddrMux), 3, 1)
            End If
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "btnWriteMem")
        End Try
    End Sub

    Private Sub btnReadMem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReadMem.Click
        Try
            Dim bLoadFreeze As Boolean
            bLoadFreeze = (DeviceObj.objIF.RegValue(CUShort(DeviceObj.BaseAddr + clsStatMem.Regs.memAddrMux), 3) = 1)
            DeviceObj.MemSingleSelAddr(UInt32.Parse(txtSingleReadAddr.Text, System.Globalization.NumberStyles.HexNumber))
            ' Shown as four hex digits, so a read of 10 displays "000A".
            txtReadMemVal.Text = DeviceObj.MemSingleread.ToString("X4")

            If bLoadFreeze Then
                DeviceObj.objIF.SetRegB(CUShort(DeviceObj.BaseAddr + clsStatMem.Regs.memAddrMux), 3, 1)
            End If
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "btnReadMem")
        End Try
    End Sub

    Private Sub btnBurstRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBurstRead.Click
        Try
            Dim bLoadFreeze As Boolean
            bLoadFreeze = (DeviceObj.objIF.RegValue(CUShort(DeviceObj.BaseAddr + clsStatMem.Regs.memAddrMux), 3) = 1)
            ' The user types the name without its extension; ".csv" is added here.
            Dim saveStr As String = AppDataPath & StatMeMFolder & "\" & txtBurstRead.Text & ".csv"
            If System.IO.File.Exists(saveStr) Then
                Dim ans As MsgBoxResult
                ans = MsgBox("File " & txtBurstRead.Text & " already exists, do you want overwrite it?", MsgBoxStyle.YesNo)
                If ans = MsgBoxResult.No Then
                    ' This leaves before the PopulateFiles call at the end of the method, so the
                    ' list is not refreshed when the user declines.
                    Exit Sub
                Else
                    System.IO.File.Delete(saveStr)
                End If
            End If
            ' Takes a decimal count and sizes the array to hold that many words: "16" gives
            ' indices 0 to 15. "0" gives an empty array, while a negative count throws.
            Dim values(Int32.Parse(txtNumWords.Text, System.Globalization.NumberStyles.Integer) - 1) As UInt16
            DeviceObj.MemBurstSelAddr(UInt32.Parse(txtBurstReadAddr.Text, System.Globalization.NumberStyles.HexNumber), True)
            ' Fills the whole array from the dataRD register after the burst address has been
            ' selected for reading with True.
            DeviceObj.objIF.GetRegBlock(CUShort(DeviceObj.BaseAddr + clsStatMem.Regs.dataRD), values, CType(1, Int16))

            '     '     '     '     save values to file     '     '     '     '
            Using sw As New System.IO.StreamWriter(saveStr, False)
                For k As Int32 = 0 To UBound(values)
                    ' One word per line as four hex digits, which is the same format
                    ' btnBurstWrite_Click parses back.
                    sw.WriteLine(values(k).ToString("X4"))
                Next
            End Using

            If bLoadFreeze Then
                DeviceObj.objIF.SetRegB(CUShort(DeviceObj.BaseAddr + clsStatMem.Regs.memAddrMux), 3, 1)
            End If
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "btnBurstRead")
        End Try
        PopulateFiles()
    End Sub
    Public Sub PopulateFiles()
        cmbBurstWrite.SuspendLayout()
        Try
            ' Remembered before the list is cleared, so the same file name can be reselected once
            ' the folder has been re-read.
            Dim currItem As String = cmbBurstWrite.Text
            If Not System.IO.Directory.Exists(AppDataPath & StatMeMFolder) Then
                System.IO.Directory.CreateDirectory(AppDataPath & StatMeMFolder)
            End If
            tt1.SetToolTip(cmbBurstWrite, "" &
                           "FULL PATH: " & AppDataPath & StatMeMFolder)
            tt1.SetToolTip(txtBurstRead, "" &
                           "FULL PATH: " & AppDataPath & StatMeMFolder)
            cmbBurstWrite.Items.Clear()
            For Each strFile As String In System.IO.Directory.EnumerateFiles(AppDataPath & StatMeMFolder, "*.csv")
                Dim fn As String = System.IO.Path.GetFileNameWithoutExtension(strFile)
                cmbBurstWrite.Items.Add(fn)
                ' An empty current text selects nothing. Otherwise, the last file whose name
                ' matches exactly becomes the selection.
                If Not currItem = "" Then
                    If fn = currItem Then
                        cmbBurstWrite.SelectedIndex = cmbBurstWrite.Items.Count - 1
                    End If
                End If
            Next
        Catch ex As Exception
            ExceptionHandler(ex, errModID, "Populatefiles")
        End Try
        cmbBurstWrite.ResumeLayout()
    End Sub

    '     '     '     '     WRITE     '     '     '     '     '     '     '     '     '     '
    '  opens existing file and writes data to static memory    '
    Private Sub btnBurstWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBurstWrite.Click
        Try
            Dim bLoadFreeze As Boolean
            bLoadFreeze = (DeviceObj.objIF.RegValue(CUShort(DeviceObj.BaseAddr + clsStatMem.Regs.memAddrMux), 3) = 1)
            ' With no item selected, SelectedItem is Nothing and ToString throws, which is caught
            ' below.
            Dim saveStr As String = AppDataPath & StatMeMFolder & "\" & cmbBurstWrite.SelectedItem.ToString & ".csv"
            If Not System.IO.File.Exists(saveStr) Then
                MsgBox("File " & cmbBurstWrite.SelectedItem.ToString & " no longer exists. Operation aborted.")
                Exit Sub
            End If
            '     '     '     '     read values from file     '     '     '     '
            Dim values() As UInt16 = Nothing
            Dim numValues As Int32 = 0
            Dim valueList As New List(Of UInt16)
            Using sr As New System.IO.StreamReader(saveStr)
                Do Until sr.EndOfStream
                    ' Every line must be a bare hex number of at most four digits. A blank or
                    ' non-hex line throws, and no memory is written.
                    valueList.Add(UInt16.Parse(sr.ReadLine, System.Globalization.NumberStyles.HexNumber))
                    numValues += 1
                Loop
                values = valueList.ToArray
            End Using
            ' False selects the burst address for writing, in contrast to True in
            ' btnBurstRead_Click. All words from the file then go to the dataWR register.
            DeviceObj.MemBurstSelAddr(UInt32.Parse(txtBurstWriteAddr.Text, System.Globalization.NumberStyles.HexNumber), False)
            DeviceObj.objIF.SetRegBlock(CUShort(DeviceObj.BaseAddr + clsStatMem.Regs.dataWR), values, CType(1, Int16))
            ' Here numValues equals the list count, so for example 32 lines report "Found 32
            ' [0x20] words".
            RaiseEvent UpdateStatus("Found " & numValues & " [0x" & numValues.ToString("X") & "] words in the file")

            If bLoadFreeze Then
                DeviceObj.objIF.SetRegB(CUShort(DeviceObj.BaseAddr + clsStatMem.Regs.memAddrMux), 3, 1)
            End If

        Catch ex As Exception
            ExceptionHandler(ex, errModID, "btnBurstWrite")
        Finally
            ' Runs even after the Exit Sub above, so a file that has vanished drops out of the
            ' list.
            PopulateFiles()
        End Try

    End Sub

    Private Sub btnOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenFile.Click
        Try
            ' Tag holds the menu item last chosen in OpenPathToolStripMenuItem_Click. The action
            ' is chosen by comparing that item's text with each menu item's text.
            Select Case CType(btnOpenFile.Tag, ToolStripMenuItem).Text
                Case OpenPathToolStripMenuItem.Text
                    System.Diagnostics.Process.Start("explorer.exe", AppDataPath & StatMeMFolder)
                Case OpenFileToolStripMenuItem.Text
                    Dim saveStr As String = AppDataPath & StatMeMFolder & "\" & txtBurstRead.Text & ".csv"
                    If System.IO.File.Exists(saveStr) Then
                        System.Diagnostics.Process.Start(saveStr)
                    Else
                        RaiseEvent UpdateStatus("File does not exist " & saveStr)
                    End If
                Case OpenWriteFileToolStripMenuItem.Text
                    ' Unlike the burst-read case, this uses the combo box text, which may be typed
                    ' rather than selected.
                    Dim saveStr As String = AppDataPath & StatMeMFolder & "\" & cmbBurstWrite.Text & ".csv"
                    If System.IO.File.Exists(saveStr) Then
                        System.Diagnostics.Process.Start(saveStr)
                    Else
                        RaiseEvent UpdateStatus("File does not exist " & saveStr)
                    End If
                Case RefreshPathToolStripMenuItem.Text
                    PopulateFiles()
            End Select

        Catch ex As Exception
            ExceptionHandler(ex, errModID, "btnOpenFile")
        End Try
    End Sub

    Dim ucLoaded As Boolean = False
    Private Sub ucStaticMem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The folder is created and listed before anything else uses it.
        PopulateFiles()
        ' Makes opening the burst-read file the default action, so btnOpenFile has a Tag before it
        ' is first clicked.
        OpenPathToolStripMenuItem_Click(OpenFileToolStripMenuItem, New System.EventArgs)
        ucLoaded = True
    End Sub

    ''' <summary>
    ''' Shared by all four menu items. It copies the chosen item's text onto the button and stores
    ''' the item in Tag. It then checks only that item, clearing the others like a radio group.
    ''' </summary>
    Private Sub OpenPathToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenPathToolStripMenuItem.Click, OpenFileToolStripMenuItem.Click, OpenWriteFileToolStripMenuItem.Click, RefreshPathToolStripMenuItem.Click
        btnOpenFile.Text = CType(sender, ToolStripMenuItem).Text
        btnOpenFile.Tag = sender
        For Each tstItm As ToolStripMenuItem In cxFile.Items
            tstItm.Checked = False
        Next
        CType(sender, ToolStripMenuItem).Checked = True
    End Sub

End Class
