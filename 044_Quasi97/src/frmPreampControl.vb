' Form for editing the preamp actions run on each preamp event and the ABHV offset settings kept
' in SysParams and HSAUtils. Load binds the system binding source to SysParams, prepares the
' action grid and event list, then calls myActivate to build the bit and register lookup lists for
' the grid's combo columns. Picking an event loads its actions into the grid, text boxes write
' back to SysParams when they lose focus, and closing the form stores both parameter sets.
#Region " Imports "
Option Explicit On

Imports Microsoft.VisualBasic
#End Region

Public Class frmPreampControl

#Region " Variables and Declarations "

    Private Const ErrModID As String = "frmPreampControl: "

    Public Localupdate As Boolean

    Private WithEvents PreampEvents As HSAPreampUtils
    ''' <summary>
    ''' Exposes the private myActivate through a delegate, so the lookup lists can be rebuilt
    ''' without making the method public.
    ''' </summary>
    Property Activate() As System.Windows.Forms.MethodInvoker = New System.Windows.Forms.MethodInvoker(AddressOf myActivate)

    Private enHGrid As clsGridCopyPaste

#End Region

#Region " Form Events "

    Private Sub lstPreampEvents_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles lstPreampEvents.SelectedIndexChanged
        Try
            Me.Frame2.Text = "Items for " & lstPreampEvents.SelectedItem
            ' Any exception here is swallowed, so a failed lookup leaves the previous grid
            ' contents in place.
            Me.grdPreampActions.DataSource = HSAUtils.PreampActions(CStr(lstPreampEvents.SelectedItem))
        Catch
        End Try

    End Sub

    Private Sub cmbABHVOffsetCalcMode_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbABHVOffsetCalcMode.SelectedIndexChanged

        If Not SysParams.CalcABHVOffsetMode = Me.cmbABHVOffsetCalcMode.Text Then
            SysParams.CalcABHVOffsetMode = cmbABHVOffsetCalcMode.Text
        End If

    End Sub

    Private Sub chkEnabCalcABHVOffset_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnabCalcABHVOffset.CheckedChanged

        ' The comparison is taken before the write, so the calibration warning appears only when
        ' the stored setting really changes.
        Dim isChanged As Boolean = (SysParams.EnabCalcABHVOffset <> chkEnabCalcABHVOffset.Checked)
        SysParams.EnabCalcABHVOffset = chkEnabCalcABHVOffset.CheckState <> CheckState.Unchecked
        If isChanged Then gUserMsgBox("Preamp Offset impacts Resistance Calibration." & vbCr & "Please Verify calibration was done with Preamp Offset " & CStr(IIf(SysParams.EnabCalcABHVOffset, "On", "Off")) & " or set calibration value to zero.", MsgBoxStyle.OkOnly, "Quasi 97", 0)

    End Sub

    Private Sub frmPreampControl_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Both parameter sets are stored before the binding source that points at SysParams is
        ' disposed.
        SysParams.SysVolatileNull.StoreParameters()
        HSAUtils.StoreParameters()
        ClsSystemBindingSource.Dispose()

    End Sub

    Private Sub DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) _
        Handles grdPreampActions.DataError
        ' Cancelling suppresses the grid's default error dialog for cell values that fail to
        ' convert.
        e.Cancel = True
    End Sub

    Private Sub grdPreampActions_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) _
    Handles grdPreampActions.EditingControlShowing

    End Sub

#End Region

#Region " Subs and Functions "

    Private Sub myActivate()

        Try

            Dim datTab As New DataTable
            With datTab
                .Columns.Add("DispVal", GetType(String))
                .Columns.Add("ActVal", GetType(Integer))
                ' Builds one row per data bit, with label Dn and value 1 << n. For a mask of &HFF
                ' this gives rows D0 to D7 with values 1 to 128. At v = 8 the test is 256 And 255
                ' = 0, so the loop stops. D0 is always added because the test runs after the first
                ' row. Only unbroken low bits are listed: for a mask of &HF0, only D0 is added.
                Dim v As Integer = 0
                Do
                    .Rows.Add(New Object() {"D" & CStr(v), 1 << v})
                    v = v + 1
                Loop While ((1 << v) And TConfig.PreampIC.DataBitMask) <> 0
            End With

            With colPrActionBitNum
                .DisplayMember = "DispVal"
                .ValueMember = "ActVal"
                .DataSource = datTab
            End With

            Dim datTabRegs As New DataTable
            ' The register table must supply DispVal and ActVal columns, because the combo column
            ' below binds to those names.
            TConfig.PreampIC.GetRegisterList(datTabRegs)

            With colPrActionRegs
                .DisplayMember = "DispVal"
                .ValueMember = "ActVal"
                .DataSource = datTabRegs
            End With

            Localupdate = True

            Localupdate = False

            ' Rebinding comes after both combo columns have their lookup sources set.
            DGVRebind(grdPreampActions)

            txtCurrentABHVOffset.Text = CStr(HSAUtils.ABHVOffset)

        Catch ex As Exception
            ExceptionHandler("myActivate", ex, ErrModID)
        End Try

    End Sub

    Private Sub frmPreampControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Me.Load
        Try

            ClsSystemBindingSource.DataSource = SysParams

            colPrActionBitVal.Items.Clear()
            ' A bit value can only be chosen as 0 or 1.
            colPrActionBitVal.Items.AddRange(New Object() {0, 1})

            ' With column generation off, the grid shows only its designer columns and adds none
            ' from the action data.
            grdPreampActions.AutoGenerateColumns = False
            DoubleBufferedDGV(grdPreampActions, True)

            cmbABHVOffsetCalcMode.Text = SysParams.CalcABHVOffsetMode

            enHGrid = New clsGridCopyPaste(grdPreampActions)

            lstPreampEvents.DataSource = HSAUtils.PreampEvents
            ' Assigning the WithEvents field hooks HSAUtils events to any handlers on this form
            ' declared for PreampEvents.
            PreampEvents = HSAUtils

            myActivate()

        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try

    End Sub

    Private Sub txtABHVOffsetCalcMinBias_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtABHVOffsetCalcMinBias.LostFocus

        ' Non-numeric text leaves the stored value unchanged. The box is then always refilled from
        ' SysParams, so invalid input is reverted.
        If IsNumeric(txtABHVOffsetCalcMinBias.Text) Then
            SysParams.CalcABHVOffsetMinBias = CSng(txtABHVOffsetCalcMinBias.Text)
        End If
        txtABHVOffsetCalcMinBias.Text = CStr(SysParams.CalcABHVOffsetMinBias)

    End Sub

    Private Sub txtABHVOffsetMaxResChange_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtABHVOffsetMaxResChange.LostFocus

        If IsNumeric(txtABHVOffsetMaxResChange.Text) Then
            SysParams.ABHVOffsetMaxResChange = CSng(txtABHVOffsetMaxResChange.Text)
        End If
        txtABHVOffsetMaxResChange.Text = CStr(SysParams.ABHVOffsetMaxResChange)

    End Sub

    Private Sub txtABHVOffsetRes1_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtABHVOffsetRes1.LostFocus

        ' Unlike the bias and resistance-change boxes, this has no IsNumeric check, and the text
        ' is not rewritten afterwards.
        SysParams.CalcABHVOffsetRes1 = CSng(myCDbl(txtABHVOffsetRes1.Text))

    End Sub

    Private Sub txtABHVOffsetRes2_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtABHVOffsetRes2.LostFocus

        SysParams.CalcABHVOffsetRes2 = CSng(myCDbl(txtABHVOffsetRes2.Text))

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRecalculateABHVOffset.Click

        ' Recalculates first, then shows the resulting offset in the read-out box.
        HSAUtils.CalcABHVOffset()
        txtCurrentABHVOffset.Text = CStr(HSAUtils.ABHVOffset)

    End Sub

#End Region

End Class
