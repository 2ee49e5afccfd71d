' Edits the settings of a clsAtBias test on a form. Load fills the combo lists from the test's
' arrays, restores its saved parameters and copies them into the controls. Each control's change,
' leave or validation event then writes its value back to OwnerTest, and most of them redisplay
' what the test kept. RunTimeInit sets OwnerTest, so it has to run before Load fills anything.
' SkipValidation links Load to the bias range, gain and units handlers so that restoring values
' does not write them back.
Option Strict Off
Option Explicit On
Imports System.ComponentModel
Imports Quasi97

Public Class ucAtBias
    Inherits ucGenericNoGraph

    ''' <summary>
    ''' Passed to ExceptionHandler with the procedure name, so errors from this form can be told
    ''' apart.
    ''' </summary>
    Private Const ErRModID As String = "ucAtBias:" 'Module Identifier for error processing
    Public OwnerTest As clsAtBias 'This tests CLStoTest object
    ''' <summary>
    ''' True only while Load copies restored values into the controls; the guarded handlers return
    ''' at once during that time.
    ''' </summary>
    Private SkipValidation As Boolean = False

    Private Sub chkUse2Pt_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) _
        Handles chkUse2Pt.CheckedChanged

        OwnerTest.Use2PT = chkUse2Pt.Checked
    End Sub


    Private Sub cmbBiasRange_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) _
        Handles cmbBiasRange.SelectedIndexChanged

        If SkipValidation Then Exit Sub

        OwnerTest.BiasRange = CByte(cmbBiasRange.SelectedIndex)
        CheckBias()
        RefreshDependents()
    End Sub


    ''' <summary>
    ''' After a change to range, gain or units, the stored bias is put through the Bias property
    ''' again and the text shows whatever value the property holds afterwards. GValidateOption is
    ''' switched to quiet around this so the re-check stays silent, then restored.
    ''' </summary>
    Private Sub CheckBias()
        Dim OldValidateOption As Byte
        OldValidateOption = GValidateOption
        GValidateOption = ValidateOptions.eQuiet

        OwnerTest.Bias = OwnerTest.Bias
        txtBias.Text = OwnerTest.Bias
        GValidateOption = OldValidateOption
    End Sub

    Private Sub cmbMeasureGain_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) _
        Handles cmbMeasureGain.SelectedIndexChanged

        If SkipValidation Then Exit Sub

        ' The list index is taken as the gain code, so the order of measGains must match the codes
        ' MeasureGain expects.
        OwnerTest.MeasureGain = CByte(CShort(cmbMeasureGain.SelectedIndex))
        CheckBias()
    End Sub

    ''' <summary>
    ''' This handler has no SkipValidation guard. Setting cmbChannel during Load still runs it, so
    ''' it rebuilds the bias range list for the restored test type.
    ''' </summary>
    Private Sub cmbMeasureType_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) _
        Handles cmbChannel.SelectedIndexChanged

        OwnerTest.TestType = CType(CByte(cmbChannel.SelectedIndex), clsAtBias.eTestTypes)
        cmbBiasRange.Items.Clear()
        Dim I As Integer
        ' Test type 0 offers only a single 20mA range, and every other type lists all of
        ' BiasRanges.
        If CByte(OwnerTest.TestType) > 0 Then
            For I = 0 To UBound(OwnerTest.BiasRanges)
                cmbBiasRange.Items.Add(OwnerTest.BiasRanges(I))
            Next
        Else
            cmbBiasRange.Items.Add("20mA")
        End If
        ' This keeps the selection inside the new list. For example, a stored BiasRange of 3 with
        ' type 0 (one item) selects index 0.
        If OwnerTest.BiasRange < cmbBiasRange.Items.Count Then
            cmbBiasRange.SelectedIndex = OwnerTest.BiasRange
        Else
            cmbBiasRange.SelectedIndex = cmbBiasRange.Items.Count - 1
        End If
        RefreshDependents()
    End Sub

    Private Sub RefreshDependents()

    End Sub

    Private Sub cmbBiasUnit_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) _
        Handles cmbBiasUnit.SelectedIndexChanged

        If SkipValidation Then Exit Sub

        OwnerTest.BiasUnits = CType(CByte(cmbBiasUnit.SelectedIndex), clsAtBias.eBiasUnits)
        CheckBias()
        ' The VI bias unit disables the seed, step count and step delay fields; every other unit
        ' enables them.
        txtSeedBias.Enabled = OwnerTest.BiasUnits <> clsAtBias.eBiasUnits.VI
        txtBiasSteps.Enabled = OwnerTest.BiasUnits <> clsAtBias.eBiasUnits.VI
        txtStepDelay.Enabled = OwnerTest.BiasUnits <> clsAtBias.eBiasUnits.VI
    End Sub

    Private Sub myActivate()

        ' RunTimeInit has not supplied a test yet, so there is nothing to show.
        If OwnerTest Is Nothing Then
            Exit Sub
        End If

        Try

            Text = OwnerTest.TestID & "." & OwnerTest.UserName


        Catch ex As Exception

            ExceptionHandler("MyActivate", ex, ErRModID)

        End Try

    End Sub


    Private Sub frmResistance_Load(eventSender As Object, eventArgs As EventArgs) _
        Handles MyBase.Load

        Try
            If OwnerTest Is Nothing Then
                Exit Sub
            End If

            cmbChannel.Items.Clear()
            Dim I As Integer
            For I = 0 To UBound(OwnerTest.TestTypes)
                cmbChannel.Items.Add(OwnerTest.TestTypes(I))
            Next
            cmbBiasRange.Items.Clear()
            For I = 0 To UBound(OwnerTest.BiasRanges)
                cmbBiasRange.Items.Add(OwnerTest.BiasRanges(I))
            Next
            cmbMeasureGain.Items.Clear()
            For I = 0 To UBound(OwnerTest.measGains)
                cmbMeasureGain.Items.Add(OwnerTest.measGains(I))
            Next

            ' Saved parameters are restored before any control is filled, so the controls show the
            ' restored values and not the defaults.
            OwnerTest.RestoreParameters()
            SkipValidation = True
            cmbChannel.SelectedIndex = CByte(OwnerTest.TestType)
            ' Clamps to the last entry when the stored range is beyond the list that was just
            ' built.
            cmbBiasRange.SelectedIndex = Math.Min(CInt(OwnerTest.BiasRange), cmbBiasRange.Items.Count - 1)
            txtBias.Text = OwnerTest.Bias
            cmbBiasUnit.SelectedIndex = CByte(OwnerTest.BiasUnits)
            txtSeedBias.Text = OwnerTest.SeedBias
            txtBiasSteps.Text = OwnerTest.BiasSteps
            txtAvg.Text = CStr(OwnerTest.Averages)
            cmbMeasureGain.SelectedIndex = OwnerTest.MeasureGain
            chkUse2Pt.Checked = OwnerTest.Use2PT
            chkKeepAftertest.Checked = OwnerTest.KeepBiasAfterTest

            txtSoakTime.Text = OwnerTest.SoakTime.ToString
            txtStepDelay.Text = OwnerTest.StepDelay.ToString
            SkipValidation = False
            RefreshDependents()

            ' Hands myActivate over through Activate, and the next call runs it once now to set
            ' the caption to the test ID and user name.
            Activate = New Windows.Forms.MethodInvoker(AddressOf myActivate)

            myActivate()

        Catch ex As Exception

            ExceptionHandler("Load", ex, ErRModID)

        End Try

    End Sub


    Private Sub txtAvg_Leave(eventSender As Object, eventArgs As EventArgs) _
        Handles txtAvg.LostFocus

        Dim NewAvg As Short
        ' Text that does not parse as a 16-bit integer leaves Averages unchanged. The following
        ' line then restores the text from the property, so "abc" reverts to the old count.
        If Int16.TryParse(txtAvg.Text, NewAvg) Then OwnerTest.Averages = NewAvg
        txtAvg.Text = CStr(OwnerTest.Averages)
    End Sub


    Private Sub txtBias_Leave(eventSender As Object, eventArgs As EventArgs) _
        Handles txtBias.LostFocus

        Try
            ' Single.Parse throws on text that is not a number. The exception goes to
            ' ExceptionHandler, and the box keeps the typed text.
            OwnerTest.Bias = Single.Parse(txtBias.Text)
            txtBias.Text = OwnerTest.Bias

        Catch ex As Exception

            ExceptionHandler("txtBias", ex, ErRModID)

        End Try

    End Sub

    ''' <summary>
    ''' Runtime initializations and configuration
    ''' </summary>
    ''' <remarks>
    ''' Derived classes should *always* call this MyBase method first upon running their rtn
    ''' </remarks>
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        ' The base call comes first, as the remarks require. After it the key is copied and the
        ' pointer is cast. DirectCast throws if the test is not a clsAtBias.
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        OwnerTest = DirectCast(OwnerTestptr, clsAtBias)

        ' StatsToHide is set from the options before RefreshStatColumns reads it to choose the
        ' grid's stat columns.
        OwnerTestptr.StatsToHide = QST.OptionsParameters.ExportStatsFromOptions()

        InitDefaultTestForm(pnlRSParams)

        Call clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
    End Sub

    ''' <summary>
    ''' When a panel is given, it replaces the generic parameter grid inside the split and fills it.
    ''' When no panel is given, the grid is bound to the test's parameter collection.
    ''' </summary>
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Control = Nothing)

        If paramMenu IsNot Nothing Then

            Dim pnlRSPARAMSplit As TableLayoutPanel = pnlParamSplit
            pnlRSPARAMSplit.Controls.Remove(grdTestParam)
            ' The panel is taken off the form itself so that it sits only inside the split.
            Me.Controls.Remove(paramMenu)
            pnlRSPARAMSplit.Controls.Add(paramMenu)
            pnlMain.Dock = DockStyle.Fill
            paramMenu.Dock = DockStyle.Fill
            pnlRSPARAMSplit.AutoScroll = True
        Else
            grdTestParam.DataSource = OwnerTest.colParameters

        End If

    End Sub


    Private Sub chkKeepAftertest_CheckedChanged(sender As Object,
                                                e As EventArgs) Handles chkKeepAftertest.CheckedChanged
        OwnerTest.KeepBiasAfterTest = chkKeepAftertest.Checked
    End Sub

    Private Sub chkRegisterAsStress_CheckedChanged(sender As Object,
                                                   e As EventArgs) Handles chkRegisterAsStress.CheckedChanged
    End Sub

    Private Sub txtSeedBias_LostFocus(sender As Object, e As EventArgs) _
        Handles txtSeedBias.LostFocus

        ' Non-numeric text is ignored, and the next line puts the stored seed back into the box.
        If IsNumeric(txtSeedBias.Text) Then OwnerTest.SeedBias = CSng(txtSeedBias.Text)
        txtSeedBias.Text = OwnerTest.SeedBias
    End Sub

    Private Sub txtBiasSteps_LostFocus(sender As Object, e As EventArgs) _
        Handles txtBiasSteps.LostFocus

        ' The text goes straight to BiasSteps; with Option Strict Off the conversion is implicit.
        ' The next line shows the stored result.
        OwnerTest.BiasSteps = txtBiasSteps.Text
        txtBiasSteps.Text = OwnerTest.BiasSteps
    End Sub

    Private Sub txtStepDelay_Validated(sender As Object,
                                       e As EventArgs) _
        Handles txtStepDelay.Validated
        txtStepDelay.Text = CStr(OwnerTest.StepDelay)
    End Sub

    Private Sub txtStepDelay_Validating(sender As Object,
                                        e As CancelEventArgs) _
        Handles txtStepDelay.Validating
        ' Validating stores the number and never sets e.Cancel, so focus always moves on.
        ' Validated then runs and rewrites the box from StepDelay, which reverts non-numeric
        ' input.
        If IsNumeric(txtStepDelay.Text) Then OwnerTest.StepDelay = CSng(txtStepDelay.Text)
    End Sub

    Private Sub txtSoakTime_Validated(sender As Object,
                                      e As EventArgs) _
        Handles txtSoakTime.Validated

        txtSoakTime.Text = CStr(OwnerTest.SoakTime)
    End Sub

    Private Sub txtSoakTime_Validating(sender As Object,
                                       e As CancelEventArgs) _
        Handles txtSoakTime.Validating
        ' Follows the same Validating-then-Validated pattern as StepDelay: a numeric entry is
        ' stored, and the box is then refreshed from SoakTime.
        If IsNumeric(txtSoakTime.Text) Then OwnerTest.SoakTime = CSng(txtSoakTime.Text)
    End Sub

    Private Sub txtBias_TextChanged(sender As Object, e As EventArgs) Handles txtBias.TextChanged

    End Sub
End Class
