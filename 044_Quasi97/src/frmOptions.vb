' Fills both hotkey combo boxes from OptParams, sizes the form to the main client area, and binds
' its controls and two grids to OptParams and its tables. Statistic checkbox changes and closing
' the form both call OptParams.StatisticsChanged. Each hotkey combo writes its selected index
' straight back to OptParams.
Imports Quasi97.Options

Public Class frmOptions
    Private Const ErrModID As String = "frmOptions: "
    ''' <summary>
    ''' Set True only while Form_Load assigns optBinding.DataSource, marking control changes caused
    ''' by that binding rather than by the user.
    ''' </summary>
    Public NonUserFormControlOperation As Boolean

    ''' <summary>
    ''' One handler serves all seven statistic checkboxes: headers are refreshed before OptParams is
    ''' told the statistics changed.
    ''' </summary>
    Private Sub chkStats_check(ByVal eventSender As System.Windows.Forms.CheckBox, ByVal eventArgs As System.EventArgs) Handles chkCOD.CheckedChanged, chkCOV.CheckedChanged, chkSTD.CheckedChanged, chkRange.CheckedChanged, chkMin.CheckedChanged, chkMax.CheckedChanged, chkAvg.CheckedChanged
        ForceHeaderRefresh()
        OptParams.StatisticsChanged()
    End Sub

    Private Sub frmOptions_CursorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CursorChanged
    End Sub

    ''' <summary>
    ''' Recurses through child controls, but a control that has bindings is not descended into. Only
    ''' its first binding switches to OnPropertyChanged, so that value reaches the source as soon as
    ''' the property changes instead of on validation.
    ''' </summary>
    Public Sub CheckboxBindingBehaviorChange(ByVal fr As Windows.Forms.Control)
        For Each c As Control In fr.Controls
            If c.DataBindings.Count > 0 Then
                c.DataBindings(0).DataSourceUpdateMode = Windows.Forms.DataSourceUpdateMode.OnPropertyChanged
            ElseIf c.HasChildren Then
                CheckboxBindingBehaviorChange(c)
            End If
        Next
    End Sub

    Public Sub Form_Load() Handles MyBase.Load
        Try
            Dim Indx As Short
            cmbKey1.Items.Clear()
            cmbKey2.Items.Clear()
            With OptParams.ProductionHotKeysNet
                ' Both combos get the same list in the same order, so either SelectedIndex is a
                ' position in ProductionHotKeysNet. Setting SelectedIndex below also fires the
                ' SelectedIndexChanged handlers, which write the same value back.
                For Indx = 0 To .Count - 1
                    cmbKey1.Items.Add(.Item(Indx))
                    cmbKey2.Items.Add(.Item(Indx))
                Next Indx
            End With
            cmbKey1.DisplayMember = "KeyName"
            cmbKey2.DisplayMember = "KeyName"
            cmbKey1.SelectedIndex = OptParams.ProductionHotKey1
            cmbKey2.SelectedIndex = OptParams.ProductionHotKey2

            Left = 0
            Top = 0
            Width = gModMain.ClientWidth
            Height = gModMain.ClientHeight

            NonUserFormControlOperation = True
            optBinding.DataSource = OptParams
            NonUserFormControlOperation = False

            grdHdSelect.DataSource = OptParams.hdSelect.Table
            grdHdSelect.Refresh()
            grdCartridges.DataSource = OptParams.Cartridges.Table
            grdCartridges.Refresh()

            ' CInt(True) is -1 in VB, so Math.Abs maps True to 1 (Checked) and False to 0
            ' (Unchecked).
            chk2ndSite.CheckState = Math.Abs(CInt(OptParams.SecondTestSite))
        Catch ex As Exception
            ExceptionHandler("form_load ", ex, ErrModID)
        End Try
        ' A separate Try lets cartridge detection and grid rebinding run even when the first block
        ' fails.
        Try
            TConfig.DetectCartridge(True)
            DGVRebind(grdCartridges)
            DGVRebind(grdHdSelect)
        Catch ex As Exception
            ExceptionHandler("Activated ", ex, ErrModID)
        End Try
    End Sub

    Public Sub RefreshForm()
    End Sub

    Private Sub frmOptions_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        OptParams.StatisticsChanged()
    End Sub

    Private Sub grdHdSelect_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdHdSelect.CellEndEdit
        ' Only edits in the Label column resize designators. ToUpper makes the column match
        ' case-insensitive.
        Select Case grdHdSelect.Columns(e.ColumnIndex).DataPropertyName.ToUpper
            Case "LABEL"
                DesigParams.RedimDesignators()
        End Select
    End Sub

    Private Sub cmbKey1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKey1.SelectedIndexChanged
        OptParams.ProductionHotKey1 = cmbKey1.SelectedIndex
    End Sub

    Private Sub cmbKey2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbKey2.SelectedIndexChanged
        OptParams.ProductionHotKey2 = cmbKey2.SelectedIndex
    End Sub

    ''' <summary>
    ''' Handling DataError for both grids stops DataGridView from showing its default error dialog.
    ''' </summary>
    Private Sub grdHdSelect_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles grdHdSelect.DataError, grdCartridges.DataError
        Dim m As String = e.Exception.Message
    End Sub

    Private Sub chkHdSelProductionAvail_CheckedChanged(sender As Object, e As EventArgs) Handles chkHdSelProductionAvail.CheckedChanged

    End Sub

    Private Sub txtLoginPassword_TextChanged(sender As Object, e As EventArgs) Handles txtLoginPassword.TextChanged

    End Sub
End Class
