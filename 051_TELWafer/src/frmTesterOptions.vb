' Options form that mirrors tester, prober and global wafer settings into its controls on Load and
' writes each change straight back to objTester, objProber or the module-level globals. Check
' boxes and combo boxes write on their change events. Text boxes mostly write when focus leaves
' them. Changes to channel mapping or step count are followed by objProber.EnableHeads(-1, -1,
' -1). Nothing is persisted until the form closes, when objTester.StoreParameters runs. Any
' exception in a guarded handler goes to ExceptionHandler, tagged with the handler name and
' ErrModId.
#Region "Imports"
Option Strict Off
Imports System.Windows.Forms

Imports Quasi97
#End Region

Friend Class frmTesterOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prefix passed to ExceptionHandler with every caught exception, so reported errors can be
    ''' traced to this form.
    ''' </summary>
    Private Const ErrModId As String = "frmTesterOptions: "
    ''' <summary>
    ''' The six auto-log check boxes, in the order built during Load; a box's position in this array
    ''' is the bit number it controls in objTester.AutoLogChange.
    ''' </summary>
    Public chkAutoLogChange() As CheckBox

    Private Sub chkAutoLogChange_checkedchanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles _chkAutoLogChange_0.CheckedChanged, _chkAutoLogChange_4.CheckedChanged, _chkAutoLogChange_3.CheckedChanged, _chkAutoLogChange_2.CheckedChanged, _chkAutoLogChange_1.CheckedChanged, _chkAutoLogChange_5.CheckedChanged

        ' The bit number is the sender's position in chkAutoLogChange. For example,
        ' _chkAutoLogChange_3 gives index 3 and mask 8: unchecking clears bit 3 and checking sets
        ' it, and all other bits are left as they were.
        Dim chkIndex As Integer = Array.IndexOf(chkAutoLogChange, eventSender)
        If Not CType(eventSender, CheckBox).Checked Then
            objTester.AutoLogChange = (objTester.AutoLogChange And Not (1 << chkIndex))
        Else
            objTester.AutoLogChange = (objTester.AutoLogChange Or (1 << chkIndex))
        End If
    End Sub

    ''' <summary>
    ''' Handles both channel boxes; _chkCH1_0 drives MapHeadsToCH0 and the other box drives
    ''' MapHeadsToCH1.
    ''' </summary>
    Private Sub chkCH1_checkedchanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles _chkCH1_0.CheckedChanged, _chkCH1_1.CheckedChanged
        Try
            If eventSender Is _chkCH1_0 Then
                objTester.MapHeadsToCH0 = _chkCH1_0.Checked
            Else
                objTester.MapHeadsToCH1 = _chkCH1_1.Checked
            End If
            ' Both channels mapped means probe both. With only one mapped, ChToProbe is set to
            ' that channel. With neither mapped, ChToProbe keeps its previous value.
            objTester.PrbBothChannels = objTester.MapHeadsToCH0 And objTester.MapHeadsToCH1
            If Not objTester.PrbBothChannels Then
                If objTester.MapHeadsToCH0 Then
                    objTester.ChToProbe = 0
                ElseIf objTester.MapHeadsToCH1 Then
                    objTester.ChToProbe = 1
                End If
            End If
            ' Called only after the mapping flags and ChToProbe are settled, so the prober call
            ' sees the final channel state.
            objProber.EnableHeads(-1, -1, -1)
        Catch excep As Exception
            ExceptionHandler("chkCH1_Click", excep, ErrModId)
        End Try
    End Sub

    Private Sub ChkLightPoleAlert_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ChkLightPoleAlert.CheckedChanged
        objTester.UseProberLightPoleToAlert = ChkLightPoleAlert.Checked
    End Sub

    Private Sub ChkMagnetOverheat_checkedchanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ChkMagnetOverheat.CheckedChanged
        If ChkMagnetOverheat.Checked = True Then
            objTester.CheckForMagnetOverheat = True
        Else
            objTester.CheckForMagnetOverheat = False
        End If
    End Sub

    Private Sub chkPreProbe_checkedchanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkPreProbe.CheckedChanged
        Try
            objTester.PreProbe = chkPreProbe.Checked
        Catch excep As Exception
            ExceptionHandler("chkPreProbe_Click", excep, ErrModId)
        End Try
    End Sub

    Private Sub CmbStep_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CmbStep.SelectedIndexChanged
        Try
            ' With Option Strict Off, the combo text is converted implicitly. Load sets
            ' SelectedIndex to StepNSliders - 1, so the item at index k must read k + 1:
            ' StepNSliders 3 selects index 2, whose text must be "3".
            objTester.StepNSliders = CmbStep.Text
            objProber.EnableHeads(-1, -1, -1)
        Catch excep As Exception
            ExceptionHandler("CmbStep_Change", excep, ErrModId)
        End Try
    End Sub

    Private Sub cmdCloseForm_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCloseForm.Click
        Me.Close()
    End Sub

    Private Sub cmdConnect_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdConnect.Click
        Try
            ' Short.Parse throws on empty or non-numeric text, so neither the address nor Connect
            ' is touched in that case.
            objTester.GPIBaddress = Short.Parse(txtGPIBAddress.Text)
            objProber.Connect(objTester.GPIBaddress)
        Catch excep As Exception
            ExceptionHandler("cmdConnect_Click", excep, ErrModId)
        End Try
    End Sub

    Private Sub cmdVideoControl_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdVideoControl.Click
        Try
            objVideo.ShowControlWindow()
        Catch excep As Exception
            ExceptionHandler("cmdVideoControl_Click", excep, ErrModId)
        End Try
    End Sub

    Private Sub frmTesterOptions_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Try
            ' Array order fixes the bit numbering used by the auto-log handler and the loop below,
            ' with _chkAutoLogChange_0 as bit 0.
            chkAutoLogChange = New CheckBox() {_chkAutoLogChange_0, _chkAutoLogChange_1, _chkAutoLogChange_2, _chkAutoLogChange_3, _chkAutoLogChange_4, _
               _chkAutoLogChange_5}
            ' Setting Checked and SelectedIndex here raises the matching change handlers, which
            ' write the same values straight back to their sources.
            chkPreProbe.Checked = objTester.PreProbe
            txtPreprobeYOffset.Text = CStr(objTester.preprobeYOffset)
            txtPreprobeXOffset.Text = CStr(objTester.preprobeXOffset)
            txtDelaymS.Text = CStr(objTester.preprobedelay)
            txtWaferSetupFile.Text = objTester.WaferSetupFile
            txtVideoDriver.Text = objTester.VideoDriver
            ' StepNSliders is one-based and the combo index is zero-based.
            CmbStep.SelectedIndex = objTester.StepNSliders - 1
            _chkCH1_0.Checked = objTester.MapHeadsToCH0
            _chkCH1_1.Checked = objTester.MapHeadsToCH1
            txtGPIBAddress.Text = CStr(objTester.GPIBaddress)
            ChkLightPoleAlert.Checked = objTester.UseProberLightPoleToAlert
            ChkMagnetOverheat.Checked = objTester.CheckForMagnetOverheat
            ChkRecalcRefDieOffs.Checked = objTester.RecalcRefDieOffs
            ChkMoveXYSep.Checked = objTester.MoveXYSep
            ChkAutoUpdRefPos.Checked = objTester.AutoUpdRootRefPos
            For i As Short = 0 To chkAutoLogChange.Length - 1
                ' Under Option Strict Off, a nonzero masked value converts to True. AutoLogChange
                ' 5 (binary 101) checks boxes 0 and 2 and leaves the rest unchecked.
                chkAutoLogChange(i).Checked = objTester.AutoLogChange And 1 << i
            Next i
            ' These indices come straight from objProber; their change handlers write back only
            ' once the form reports Created.
            CmbBxProberVersion.SelectedIndex = objProber.ProberSoftwareVersion
            CmbBxStepControl.SelectedIndex = objProber.ProberStepControl
            _chkDynamicEnable.Checked = DynamicEnabled
            _txtWaferList.Text = WaferList
            _chkTemp.Checked = SuppressTemp
            _chkPerm.Checked = SuppressPerm
            _chkBlockNames.Checked = BlockNameList
            chkIgnoreAlignMsg.Checked = SuppressAlignAtTempMsg
            txtWaferInfo.Text = objTester.waferInfoFile
        Catch excep As Exception
            ExceptionHandler("form_load", excep, ErrModId)
        End Try
    End Sub

    Private Sub frmTesterOptions_FormClosing(ByVal eventSender As Object, ByVal eventArgs As FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel is written back with the value it arrived with, so the close always proceeds once
        ' parameters are stored.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As Integer = eventArgs.CloseReason
        ' Persists every setting edited through the form; this runs on each close, whatever the
        ' close reason.
        objTester.StoreParameters()
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub txtGPIBAddress_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtGPIBAddress.Leave
        Try
            ' Invalid text is reported through ExceptionHandler and the stored address keeps its
            ' old value.
            objTester.GPIBaddress = CShort(txtGPIBAddress.Text)
        Catch excep As Exception
            ExceptionHandler("txtGPIBAddress_LostFocus", excep, ErrModId)
        End Try
    End Sub

    Private Sub txtPreprobeYOffset_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtPreprobeYOffset.Leave
        Try
            ' Written only when focus leaves the box, so a half-typed value is never stored.
            objTester.preprobeYOffset = Single.Parse(txtPreprobeYOffset.Text)

        Catch excep As Exception
            ExceptionHandler("txtPreprobeYOffset_LostFocus", excep, ErrModId)
        End Try
    End Sub

    Private Sub txtDelaymS_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtDelaymS.Leave
        Try
            objTester.preprobedelay = Single.Parse(txtDelaymS.Text)
        Catch excep As Exception
            ExceptionHandler("txtDelaymS_LostFocus", excep, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the Y offset, which waits for Leave, this writes on every keystroke. Intermediate
    ''' text such as "-" or an empty box fails Single.Parse, is reported, and leaves the last valid
    ''' value in place.
    ''' </summary>
    Private Sub txtPreprobeXOffset_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtPreprobeXOffset.TextChanged
        Try
            objTester.preprobeXOffset = Single.Parse(txtPreprobeXOffset.Text)
        Catch excep As Exception
            ExceptionHandler("txtPreprobeXOffset_Change", excep, ErrModId)
        End Try
    End Sub

    Private Sub txtWaferSetupFile_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtWaferSetupFile.Leave
        ' Reads the property back so the box shows the value as objTester holds it after
        ' assignment.
        objTester.WaferSetupFile = txtWaferSetupFile.Text
        txtWaferSetupFile.Text = objTester.WaferSetupFile
    End Sub

    Private Sub CmbBxProberVersion_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBxProberVersion.SelectedIndexChanged
        ' Changes raised before the form reports Created are not forwarded to objProber.
        If Me.Created Then
            objProber.ProberSoftwareVersion = CmbBxProberVersion.SelectedIndex
        End If
    End Sub

    Private Sub CmbBxStepControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBxStepControl.SelectedIndexChanged
        If Me.Created Then
            objProber.ProberStepControl = CmbBxStepControl.SelectedIndex
        End If
    End Sub

    Private Sub chkDynamicEnable(ByVal sender As Object, ByVal e As System.EventArgs) Handles _chkDynamicEnable.CheckedChanged
        Try
            DynamicEnabled = _chkDynamicEnable.Checked
        Catch excep As Exception
            ExceptionHandler("chkDynamicEnable", excep, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True and puts the chosen path in wafList. A cancelled dialog leaves FileName empty,
    ''' so the function returns False and wafList is not touched. A failure is reported and also
    ''' returns False.
    ''' </summary>
    Private Function OpenWaferList(ByRef wafList As String) As Boolean
        Try
            Dim OpenFD As New OpenFileDialog
            OpenFD.RestoreDirectory = False
            OpenFD.Title = "Browse Wafer Lists"
            OpenFD.Filter = "Wafer List File (*.csv) | *.csv"
            OpenFD.ShowDialog()
            If Len(OpenFD.FileName) = 0 Then ' cancelled
                OpenWaferList = False
            Else
                wafList = OpenFD.FileName
                OpenFD = Nothing
                OpenWaferList = True
            End If
            ' Leaves before the Catch block; the return value has already been set on both
            ' branches.
            Exit Function

        Catch excep As Exception
            ExceptionHandler("OpenWaferList", excep, ErrModId)
            OpenWaferList = False
        End Try
    End Function

    Private Sub btnBrowse(ByVal sender As Object, ByVal e As System.EventArgs) Handles _btnBrowse.Click
        Try
            Dim wafList As String = ""
            ' WaferList and the text box change only when a file was actually chosen.
            If OpenWaferList(wafList) Then
                WaferList = wafList
                _txtWaferList.Text = WaferList
            End If
        Catch excep As Exception
            ExceptionHandler("btnBrowse", excep, ErrModId)
        End Try
    End Sub

    Private Sub chkSupressTemp(ByVal sender As Object, ByVal e As System.EventArgs) Handles _chkTemp.CheckedChanged
        Try
            SuppressTemp = _chkTemp.Checked
        Catch excep As Exception
            ExceptionHandler("chkSupressTemp", excep, ErrModId)
        End Try
    End Sub

    Private Sub chkSupressPerm(ByVal sender As Object, ByVal e As System.EventArgs) Handles _chkPerm.CheckedChanged
        Try
            SuppressPerm = _chkPerm.Checked
        Catch excep As Exception
            ExceptionHandler("chkSupressPerm", excep, ErrModId)
        End Try
    End Sub

    Private Sub chkBlockNames(ByVal sender As Object, ByVal e As System.EventArgs) Handles _chkBlockNames.CheckedChanged
        Try
            BlockNameList = _chkBlockNames.Checked
        Catch excep As Exception
            ExceptionHandler("chkBlockNames", excep, ErrModId)
        End Try
    End Sub

    Private Sub ChkRecalcRefDieOffs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkRecalcRefDieOffs.CheckedChanged
        objTester.RecalcRefDieOffs = ChkRecalcRefDieOffs.Checked
    End Sub

    Private Sub ChkMoveXYSep_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkMoveXYSep.CheckedChanged
        objTester.MoveXYSep = ChkMoveXYSep.Checked
    End Sub

    Private Sub ChkAutoUpdRefPos_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAutoUpdRefPos.CheckedChanged
        objTester.AutoUpdRootRefPos = ChkAutoUpdRefPos.Checked
    End Sub

    Private Sub chkIgnoreAlignMsg_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIgnoreAlignMsg.CheckedChanged
        ' Read back after assignment so the box reflects the stored global value.
        SuppressAlignAtTempMsg = chkIgnoreAlignMsg.Checked
        chkIgnoreAlignMsg.Checked = SuppressAlignAtTempMsg
    End Sub

    Private Sub btnOpenWaferInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpenWaferInfo.Click
        Try
            Dim wafInfo As String = ""
            ' objTester.waferInfoFile changes only when a file was chosen, and the box then shows
            ' the stored value.
            If OpenWaferInfo(wafInfo) Then
                objTester.waferInfoFile = wafInfo
                txtWaferInfo.Text = objTester.waferInfoFile
            End If
        Catch excep As Exception
            ExceptionHandler("btnOpenWaferInfo", excep, ErrModId)
        End Try
    End Sub

    Private Sub btnTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTemplate.Click
        Try
            ' The template always goes to this fixed name under AppDataPath, and an existing file
            ' is never overwritten; the user is told and nothing is written.
            Dim path As String = AppDataPath + "\WaferInfoTemplate.csv"

            If System.IO.File.Exists(path) Then
                gUserMSGBox("The file '" & path & "' already exists!", vbOKOnly, "TELWafer")
                Exit Sub
            End If

            Dim sw As New System.IO.StreamWriter(path)
            ' Twelve columns; the example row below also has twelve fields, with the three
            ' optional ones left empty.
            sw.WriteLine("Enumerator Prefix,Ref Col Pos,Ref Row Pos,Ref Col Die #,Ref Row Die #,Column Pitch,Row Pitch,Columns,Rows,Color (Optional),Comment (Optional),Test Group (Optional)")
            sw.WriteLine("EXAMPLE,0,0,0,0,0,0,1,1,,,")

            ' Close flushes the two lines to disk before the success message is shown.
            sw.Close()
            sw.Dispose()
            MsgBox("A template file was created at " & path)
        Catch excep As Exception
            ExceptionHandler("btnTemplate_Click", excep, ErrModId)
        End Try
    End Sub


    Private Sub txtWaferInfo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWaferInfo.Leave
        ' Typed paths are stored as-is with no existence check, then read back so the box matches
        ' objTester.
        objTester.waferInfoFile = txtWaferInfo.Text
        txtWaferInfo.Text = objTester.waferInfoFile
    End Sub


    ''' <summary>
    ''' Same contract as OpenWaferList: True with the path in wafInfo on a selection, False on
    ''' cancel or error, with wafInfo untouched in those cases.
    ''' </summary>
    Private Function OpenWaferInfo(ByRef wafInfo As String) As Boolean
        Try
            Dim OpenFD As New OpenFileDialog
            OpenFD.RestoreDirectory = False
            OpenFD.Title = "Browse Wafer Info Files"
            OpenFD.Filter = "Wafer Info File (*.csv) | *.csv"
            OpenFD.ShowDialog()
            If Len(OpenFD.FileName) = 0 Then ' cancelled
                OpenWaferInfo = False
            Else
                wafInfo = OpenFD.FileName
                OpenFD = Nothing
                OpenWaferInfo = True
            End If
            Exit Function

        Catch excep As Exception
            ExceptionHandler("OpenWaferInfo", excep, ErrModId)
            OpenWaferInfo = False
        End Try
    End Function
End Class
