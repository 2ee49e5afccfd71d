' Provides a settings form for tester, prober and wafer-list options, held in the shared objects
' objTester, objProber, objVideo and in module-level flags. Load first builds the two checkbox
' arrays that the indexed handlers depend on, then copies the current settings into the controls.
' After that, each change, leave or lost-focus handler writes its control's value straight back,
' and the head-channel and step handlers also call objProber.EnableHeads. Closing the form calls
' objTester.StoreParameters. Most handlers catch exceptions and pass them to ExceptionHandler with
' this form's prefix.
Imports TimeDomain.ISIServdotNet
Friend Class frmTesterOptions

    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Prefix passed to every ExceptionHandler call so reported errors name this form.
    ''' </summary>
    Private Const ErrModId As String = "frmTesterOptions: "

    ''' <summary>
    ''' Holds the five auto-log checkboxes in bit order, so that position i in the array maps to bit
    ''' i of objTester.AutoLogChange; it is filled in Load.
    ''' </summary>
    Public chkAutoLogChange() As CheckBox
    ''' <summary>
    ''' Holds the two channel checkboxes, where position 0 is channel 0 and position 1 is channel 1;
    ''' it is filled in Load.
    ''' </summary>
    Public chkCH1() As CheckBox

#Region "Event Handlers"

    Private Sub chkAutoLogChange_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _chkAutoLogChange_4.CheckedChanged, _chkAutoLogChange_3.CheckedChanged, _chkAutoLogChange_2.CheckedChanged, _chkAutoLogChange_1.CheckedChanged, _chkAutoLogChange_0.CheckedChanged
        ' The sender's position in the array selects the bit; this needs the array already built
        ' by Load.
        Dim index As Short = Array.IndexOf(chkAutoLogChange, eventSender)

        ' Checked is Boolean and is compared with CheckState.Unchecked (0), so False clears the
        ' bit and True sets it. For example, with AutoLogChange = 5, unchecking index 2 gives 5
        ' And Not 4 = 1, and checking index 1 then gives 1 Or 2 = 3.
        Select Case chkAutoLogChange(index).Checked
            Case System.Windows.Forms.CheckState.Unchecked
                objTester.AutoLogChange = objTester.AutoLogChange And Not 2 ^ index
            Case Else
                objTester.AutoLogChange = objTester.AutoLogChange Or 2 ^ index

        End Select

    End Sub

    Private Sub chkCH1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _chkCH1_0.CheckedChanged, _chkCH1_1.CheckedChanged
        ' Position 0 or 1 in chkCH1 chooses which channel flag this box controls.
        Dim index As Short = Array.IndexOf(chkCH1, eventSender)
        Try
    
            If index = 0 Then
                objTester.MapHeadsToCH0 = chkCH1(index).Checked
            ElseIf index = 1 Then
                objTester.MapHeadsToCH1 = chkCH1(index).Checked
            End If

            ' Both channels are probed only when both are mapped. Otherwise the single mapped
            ' channel becomes ChToProbe, and if neither is mapped ChToProbe keeps its old value.
            objTester.PrbBothChannels = objTester.MapHeadsToCH0 And objTester.MapHeadsToCH1
            If Not objTester.PrbBothChannels Then
                If objTester.MapHeadsToCH0 Then
                    objTester.ChToProbe = 0
                ElseIf objTester.MapHeadsToCH1 Then
                    objTester.ChToProbe = 1
                End If
            End If

            ' Re-applies the head selection on the prober after any channel-mapping change.
            objProber.EnableHeads()
        Catch ex As Exception
            ExceptionHandler("chkCH1_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub ChkEnableStepN_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkEnableStepN.CheckedChanged
        Try
        
            If ChkEnableStepN.Checked = True Then
                objTester.EnableStepByN = True
            Else
                objTester.EnableStepByN = False
            End If
        Catch ex As Exception
            ExceptionHandler("ChkEnableStepN_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub chkPreProbe_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPreProbe.CheckedChanged
        Try
        
            objTester.PreProbe = chkPreProbe.Checked
        Catch ex As Exception
            ExceptionHandler("chkPreProbe_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub CmbStep_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbStep.SelectedIndexChanged
        Try
            ' Reads the selected item's text rather than its index, so a non-numeric or
            ' out-of-range entry throws and is reported.
            objTester.StepNSliders = CType(CmbStep.Text, Short)
            ' A new step count is pushed to the prober immediately.
            objProber.EnableHeads()
        Catch ex As Exception
            ExceptionHandler("CmbStep_Change", ex, ErrModId)
        End Try

    End Sub

    Private Sub cmdCloseForm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCloseForm.Click
        Me.Close()
    End Sub

    Private Sub cmdConnect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdConnect.Click
        Try
    
            ' Val reads the leading number and gives 0 for text with none; a value too large for
            ' Short throws and is reported, so Connect is not reached.
            objTester.GPIBaddress = CType(Val(txtGPIBAddress.Text), Short)
            ' SelectedIndex is -1 when nothing is selected, so the stored timeout is kept in that
            ' case.
            If cmbGPIBTimeout.SelectedIndex >= 0 Then
                objTester.GPIBTimeout = CType(cmbGPIBTimeout.SelectedIndex, System.Int16)
            End If
            ' Connects with the address just stored, not with a previously saved one.
            objProber.Connect(objTester.GPIBaddress)
        Catch ex As Exception
            ExceptionHandler("cmdConnect_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdVideoControl_Click()
        Try
    
            ' Opens the video control window through objVideo; any failure is reported, not
            ' raised.
            objVideo.ShowControlWindow()
        Catch ex As Exception
            ExceptionHandler("cmdVideoControl_Click", ex, ErrModId)
        End Try

    End Sub

    Private Sub frmTesterOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
    
            ' The arrays are built before any Checked assignment below, because setting Checked
            ' raises CheckedChanged, and the indexed handlers look up the sender in these arrays.
            chkCH1 = New CheckBox() {Me._chkCH1_0, Me._chkCH1_1}
            chkAutoLogChange = New CheckBox() {Me._chkAutoLogChange_0, Me._chkAutoLogChange_1, Me._chkAutoLogChange_2, Me._chkAutoLogChange_3, Me._chkAutoLogChange_4}
        
            ' A True Boolean converts to -1, so Abs makes it 1, which assigns back as True.
            chkPreProbe.Checked = Math.Abs(CType(objTester.PreProbe, System.Int32))
            txtPreprobeYOffset.Text = CType(objTester.preprobeYOffset, String)
            txtPreprobeXOffset.Text = CType(objTester.preprobeXOffset, String)
            txtDelaymS.Text = CType(objTester.preprobedelay, String)
            txtPreDelaymS.Text = CType(objTester.PreZupDelay, String)
            TxtProbeTimes.Text = CType(objTester.PreProbeNumberofTimes, String)

            txtWaferSetupFile.Text = objTester.WaferSetupFile
            ' Index is the step count minus one, so StepNSliders = 3 selects index 2. An
            ' out-of-range value throws, and the remaining controls below are then left unloaded.
            CmbStep.SelectedIndex = (objTester.StepNSliders - 1)
            _chkCH1_0.Checked = objTester.MapHeadsToCH0
            _chkCH1_1.Checked = objTester.MapHeadsToCH1
            ChkEnableStepN.Checked = objTester.EnableStepByN

            txtGPIBAddress.Text = CType(objTester.GPIBaddress, String)
            cmbGPIBTimeout.SelectedIndex = objTester.GPIBTimeout
            cmbAngComp.SelectedIndex = objTester.CompForAngle
            Dim i As Int16
            For i = 0 To chkAutoLogChange.Length - 1
                ' Tests bit i with 1 << i, which is the same bit the change handler sets with 2 ^
                ' index; for example, AutoLogChange = 5 checks boxes 0 and 2.
                chkAutoLogChange(i).Checked = Math.Abs(CType(CBool(objTester.AutoLogChange And (1 << i)), System.Int32))
            Next
            _chkEnableDynamic.Checked = DynamicEnabled
            _txtWaferList.Text = WaferList
            _chkSuppressTemp.Checked = SuppressTemp
            _chkSuppressPerm.Checked = SuppressPerm
            _chkBlockNameList.Checked = BlockNameList
        Catch ex As Exception
            ExceptionHandler("form_load", ex, ErrModId)
        End Try
        
    End Sub

    Private Sub frmTesterOptions_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancel is read and written back unchanged, so this handler never stops the close.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        ' Persists all objTester settings each time the form closes, whatever the close reason.
        objTester.StoreParameters()

        eventArgs.Cancel = Cancel
    End Sub

    Private Sub txtGPIBAddress_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGPIBAddress.Leave
        Try
            ' Stores the address when focus leaves the box, so the value is kept even without
            ' pressing Connect.
            objTester.GPIBaddress = CType(Val(txtGPIBAddress.Text), Short)
        Catch ex As Exception
            ExceptionHandler("txtGPIBAddress_Leave", ex, ErrModId)
        End Try
    End Sub

    Private Sub txtPreprobeYOffset_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPreprobeYOffset.Leave
        Try
            
            objTester.preprobeYOffset = CType(Val(txtPreprobeYOffset.Text), Single)
        Catch ex As Exception
            ExceptionHandler("txtPreprobeYOffset_LostFocus", ex, ErrModId)
        End Try
    End Sub

    Private Sub txtDelaymS_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDelaymS.Leave
        Try
            
            ' The Leave and LostFocus handlers both store the same parsed value, so either event
            ' alone is enough to save it.
            objTester.preprobedelay = CType(Val(txtDelaymS.Text), Single)
        Catch ex As Exception
            ExceptionHandler("txtDelaymS_LostFocus", ex, ErrModId)
        End Try
    End Sub

    Private Sub txtDelaymS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelaymS.LostFocus
        Try
            objTester.preprobedelay = CType(Val(txtDelaymS.Text), Single)
        Catch ex As Exception
            ExceptionHandler("txtDelaymS_LostFocus", ex, ErrModId)
        End Try
    End Sub

    Private Sub txtPreprobeXOffset_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPreprobeXOffset.TextChanged
        Try
         
            ' Unlike the Y offset, this runs on every keystroke; partial text such as "-" parses
            ' to 0 until typing is finished.
            objTester.preprobeXOffset = CType(Val(txtPreprobeXOffset.Text), Single)
        Catch ex As Exception
            ExceptionHandler("txtPreprobeXOffset_Change", ex, ErrModId)
        End Try
    End Sub

    Private Sub txtWaferSetupFile_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWaferSetupFile.Leave
        objTester.WaferSetupFile = txtWaferSetupFile.Text
        ' Reads the value back so the box shows what objTester holds after the assignment.
        txtWaferSetupFile.Text = objTester.WaferSetupFile
    End Sub

    Private Sub TxtProbeTimes_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtProbeTimes.Leave
        Try
            
            ' Val returns a Double, which is converted when assigned to the property; text with no
            ' leading number stores 0.
            objTester.PreProbeNumberofTimes = Val(TxtProbeTimes.Text)
        Catch ex As Exception
            ExceptionHandler("TxtProbeTimes_LostFocus", ex, ErrModId)
        End Try
    End Sub

    Private Sub TxtProbeTimes_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtProbeTimes.LostFocus
        Try
            
            objTester.PreProbeNumberofTimes = Val(TxtProbeTimes.Text)
        Catch ex As Exception
            ExceptionHandler("TxtProbeTimes_LostFocus", ex, ErrModId)
        End Try

    End Sub

    Private Sub txtPreDelaymS_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPreDelaymS.Leave
        Try
            
            ' Stores the pre-Z-up delay on leaving the box; LostFocus below repeats the same
            ' assignment.
            objTester.PreZupDelay = Val(txtPreDelaymS.Text)
        Catch ex As Exception
            ExceptionHandler("TxtProbeTimes_LostFocus", ex, ErrModId)
        End Try
    End Sub

    Private Sub txtPreDelaymS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPreDelaymS.LostFocus
        Try
            objTester.PreZupDelay = Val(Me.txtPreDelaymS.Text)
        Catch ex As Exception
            ExceptionHandler("TxtProbeTimes_LostFocus", ex, ErrModId)
        End Try

    End Sub

    Private Sub chkEnableDynamic(ByVal sender As Object, ByVal e As System.EventArgs) Handles _chkEnableDynamic.CheckedChanged
        Try
            ' Updates the module-level flag that Load reads back into this checkbox.
            DynamicEnabled = _chkEnableDynamic.Checked
        Catch ex As Exception
            ExceptionHandler("chkEnableDynamic", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True and sets wafList only when a file was chosen. If the dialog is cancelled,
    ''' FileName stays empty, the function returns False and wafList is left as it was.
    ''' </summary>
    Private Function OpenWaferList(ByRef wafList As String) As Boolean
        Try
            Dim OD As New OpenFileDialog

            OD.RestoreDirectory = False
            OD.Title = "Browse Wafer Lists"
            OD.Filter = "Wafer List Files (*.csv) | *.csv"

            ' The dialog result is not checked; an empty FileName is what signals cancel.
            OD.ShowDialog()

            If Len(OD.FileName) = 0 Then
                Return False
            Else
                wafList = OD.FileName
            End If
            OD = Nothing
            Return True
        Catch ex As Exception
            ExceptionHandler("OpenWaferList", ex, ErrModId)
            Return False
        End Try
    End Function

    Private Sub btnBrowse(ByVal sender As Object, ByVal e As System.EventArgs) Handles _btnBrowse.Click
        Try
            Dim wafList As String = ""
            ' WaferList and the text box change only when a file was actually picked.
            If OpenWaferList(wafList) Then
                WaferList = wafList
                _txtWaferList.Text = WaferList
            End If
        Catch ex As Exception
            ExceptionHandler("btnBrowse", ex, ErrModId)
        End Try
    End Sub

    Private Sub chkSuppressTemp(ByVal sender As Object, ByVal e As System.EventArgs) Handles _chkSuppressTemp.CheckedChanged
        Try
            ' Writes straight through to the module-level flag that Load reads into this box.
            SuppressTemp = _chkSuppressTemp.Checked
        Catch ex As Exception
            ExceptionHandler("chkSuppressTemp", ex, ErrModId)
        End Try
    End Sub

    Private Sub chkSuppressPerm(ByVal sender As Object, ByVal e As System.EventArgs) Handles _chkSuppressPerm.CheckedChanged
        Try
            SuppressPerm = _chkSuppressPerm.Checked
        Catch ex As Exception
            ExceptionHandler("chkSuppressPerm", ex, ErrModId)
        End Try
    End Sub

    Private Sub chkBlockNameList(ByVal sender As Object, ByVal e As System.EventArgs) Handles _chkBlockNameList.CheckedChanged
        Try
            BlockNameList = _chkBlockNameList.Checked
        Catch ex As Exception
            ExceptionHandler("chkBlockNameList", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmbGPIBTimeout_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbGPIBTimeout.SelectedIndexChanged
        ' Skips the -1 index that appears when the selection is cleared, so the stored timeout is
        ' kept.
        If cmbGPIBTimeout.SelectedIndex >= 0 Then
            objTester.GPIBTimeout = cmbGPIBTimeout.SelectedIndex
        End If

    End Sub

    Private Sub cmbAngComp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAngComp.SelectedIndexChanged
        ' Stores the raw index with no range guard, so a cleared selection stores -1.
        objTester.CompForAngle = cmbAngComp.SelectedIndex
    End Sub

#End Region 
End Class
