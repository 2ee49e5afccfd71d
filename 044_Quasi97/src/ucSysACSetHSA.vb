''' <summary>
''' Shows and edits the HSA preamp read gain, its gain formula and the adjust-gain-for-MR-resistance
''' flag. On load it fills the gain combo from the preamp's gain list and subscribes to preamp-chip
''' and gain-change events, which the Disposed handler removes again. The localUpdate flag marks
''' changes made from code, so the gain-changed handler does not react while it or Load is writing
''' to the controls.
''' </summary>
Public Class ucSysACSetHSA : Inherits SysContainer
    Private localUpdate As Boolean = False

    Private Sub ucSysACSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmbPreampRDxRDyGain.Text = CStr(TConfig.PreampRdxRdyGain)
        txtHSAPreampGainFormula.Text = HSABuffBrd.PreampIC.HSAPreampGainFormula
        AddHandler SysParams.PreampChipChanged, AddressOf pchanged
        AddHandler CType(HSABuffBrd.PreampIC, clsPreampHSA).PreampRdxRdyGainChanged, AddressOf PreampEvents_PreampRdxRdyGainChanged
        localUpdate = True
        AssignPreampRdxRdyGainArray()
        cmbPreampRDxRDyGain.Text = CStr(TConfig.PreampRdxRdyGain)
        chkAdjustGainForMRRes.Checked = _sys.AdjustGainForMRRes
        localUpdate = False
        cmbPreampRDxRDyGain.Enabled = TConfig.Feat.ProgrammableACGain
    End Sub

    Private Sub pchanged(ByRef Preamp As String)
        AssignPreampRdxRdyGainArray()
    End Sub

    Private Sub chkAdjustGainForMRRes_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAdjustGainForMRRes.CheckedChanged
        _sys.AdjustGainForMRRes = chkAdjustGainForMRRes.Checked
    End Sub
    ' Manages when you select a preamp in the prompt window
    Private Sub PreampEvents_PreampRdxRdyGainChanged(newG As Single, gFormula As String)
        ' If updating the controls leads back into this event, the flag makes the nested call
        ' return without touching them.
        If Not localUpdate Then
            localUpdate = True
            cmbPreampRDxRDyGain.Text = CStr(newG)
            txtHSAPreampGainFormula.Text = gFormula
            localUpdate = False
        End If
    End Sub

    Private Sub AssignPreampRdxRdyGainArray()
        cmbPreampRDxRDyGain.Items.Clear()
        With TConfig.PreampIC.GainList
            For i As Short = 0 To .Count - 1
                cmbPreampRDxRDyGain.Items.Add(.Item(i))
            Next
        End With
    End Sub

    Private Sub cmbPreampRDxRDyGain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPreampRDxRDyGain.SelectedIndexChanged
        ' Parses the displayed text, so every list entry must convert to Single.
        TConfig.PreampRdxRdyGain() = CSng(cmbPreampRDxRDyGain.Text)
    End Sub

    Private Sub ucSysACSetHSA_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        RemoveHandler SysParams.PreampChipChanged, AddressOf pchanged
        RemoveHandler CType(HSABuffBrd.PreampIC, clsPreampHSA).PreampRdxRdyGainChanged, AddressOf PreampEvents_PreampRdxRdyGainChanged
    End Sub
End Class
