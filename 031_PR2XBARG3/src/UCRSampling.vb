' A user control that edits the settings of a resistance-sampling test object held in OwnerTest
' and shows its results on a chart of resistance per cycle. RunTimeInit binds the test object,
' moves the parameter panel into the split layout and sets up the chart. Load then fills the combo
' boxes from the test's lists, restores saved parameters and copies them into the controls.
' Setting a combo selection raises its handler, which writes the index back into OwnerTest. Load
' does nothing until OwnerTest has been assigned, which RunTimeInit does.
Option Strict Off
Option Explicit On
Imports Quasi97
Imports Microsoft.Win32.SafeHandles
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.CompilerServices


Partial Public Class UCRSampling
    Inherits ucGenericTestForm

    ''' <summary>
    ''' Passed to ExceptionHandler with each method name, so reported errors show which module
    ''' raised them.
    ''' </summary>
    Const ErRModID As String = "UCRSampling:"
    ''' <summary>
    ''' Every handler reads and writes this object without a null check, so it must be set before
    ''' the user works with the controls.
    ''' </summary>
    Public OwnerTest As clsRSamplingTest

    ''' <summary>
    ''' After ShowForm the icon is read again from HasEnabledStressItems: checked if any stress item
    ''' is enabled, unchecked otherwise.
    ''' </summary>
    Private Sub btnStress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        Me.btnStress.Image = CType(IIf(OwnerTest.Stress.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked), System.Drawing.Image)
    End Sub

    Private Sub chkUse2Pt_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUse2Pt.CheckStateChanged
        OwnerTest.Use2PT = chkUse2Pt.Checked
    End Sub

    ''' <summary>
    ''' The combo index is stored directly as the range code. CheckBias re-applies the bias under
    ''' the new range. RefreshDependents then runs because the bias box and the voltage/current
    ''' selector are enabled only when BiasRange is above 0.
    ''' </summary>
    Private Sub cmbBiasRange_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBiasRange.SelectedIndexChanged
        OwnerTest.BiasRange = CShort(cmbBiasRange.SelectedIndex)
        Call Me.CheckBias()
        RefreshDependents()
    End Sub
    ''' <summary>
    ''' Turns the global validation option to quiet, then assigns bias to itself so the property
    ''' setter runs again against the current range, gain and mode without prompting. The text box
    ''' then shows whatever value the setter kept, and the previous option is put back.
    ''' </summary>
    Private Sub CheckBias()
        Dim oldvalidateoption As ModTests.ValidateOptions = GValidateOption
        GValidateOption = ModTests.ValidateOptions.eQuiet
        OwnerTest.Bias = OwnerTest.bias
        txtBias.Text = OwnerTest.bias
        GValidateOption = oldvalidateoption
    End Sub
    ''' <summary>
    ''' Changing the gain stores the index and runs the bias setter again through CheckBias.
    ''' </summary>
    Private Sub cmbMeasureGain_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmbMeasureGain.SelectedIndexChanged
        OwnerTest.MeasureGain = CShort(cmbMeasureGain.SelectedIndex)
        Call Me.CheckBias()
    End Sub
    Private Sub cmbMeasureType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles cmbMeasureType.SelectedIndexChanged

        ' The bias range list depends on the type. Types above 0 list OwnerTest.BiasRanges, and
        ' type 0 gets two fixed entries.
        OwnerTest.TestType = CType(cmbMeasureType.SelectedIndex, clsRSamplingTest.eTestTypes)
        cmbBiasRange.Items.Clear()

        If OwnerTest.TestType > 0 Then
            Dim br As Integer
            For br = 0 To UBound(OwnerTest.BiasRanges)
                cmbBiasRange.Items.Add(OwnerTest.BiasRanges(br))
            Next br
        Else
            cmbBiasRange.Items.Add("System Default")
            cmbBiasRange.Items.Add("20mA")
        End If

        ' A stored range that the new list cannot hold is clamped to the last entry. For example,
        ' BiasRange 3 with type 0 has two items, so index 1 is selected. The SelectedIndex
        ' assignment raises cmbBiasRange_SelectedIndexChanged, which writes the clamped index back
        ' into OwnerTest.
        If OwnerTest.BiasRange < cmbBiasRange.Items.Count Then
            cmbBiasRange.SelectedIndex = OwnerTest.BiasRange
        Else
            cmbBiasRange.SelectedIndex = cmbBiasRange.Items.Count - 1
        End If

        RefreshDependents()

    End Sub
    ''' <summary>
    ''' IIf(...,0,1) cast to Boolean gives False for WriterRes and True for any other type. For
    ''' example, a non-WriterRes type with BiasRange 0 enables the range and gain combos but
    ''' disables the bias box and the voltage/current selector.
    ''' </summary>
    Private Sub RefreshDependents()
        cmbBiasRange.Enabled = CType(IIf(OwnerTest.TestType = clsRSamplingTest.eTestTypes.WriterRes, 0, 1), Boolean)
        txtBias.Enabled = Not (OwnerTest.TestType = clsRSamplingTest.eTestTypes.WriterRes) And OwnerTest.BiasRange > 0
        cmbMeasureGain.Enabled = CType(IIf(OwnerTest.TestType = clsRSamplingTest.eTestTypes.WriterRes, 0, 1), Boolean)
        cmbVoltageCur.Enabled = (OwnerTest.BiasRange > 0)
    End Sub
    Private Sub cmbVoltageCur_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles cmbVoltageCur.SelectedIndexChanged
        ' Bias is re-checked because the voltage/current choice changes the conditions the bias
        ' setter works under.
        OwnerTest.voltcurSelect = CShort(cmbVoltageCur.SelectedIndex)

        Call Me.CheckBias()

    End Sub
    ''' <summary>
    ''' Kept as the Activate callback so the caption (TestID.UserName) and the stress icon can be
    ''' refreshed later. Errors are reported rather than thrown.
    ''' </summary>
    Private Sub myActivate()
        If QST Is Nothing Or OwnerTest Is Nothing Then Exit Sub
        Try
            Me.Text = OwnerTest.TestID & "." & OwnerTest.UserName & ""
            Me.btnStress.Image = CType(IIf(OwnerTest.Stress.HasEnabledStressItems, My.Resources.checked, My.Resources.unchecked), System.Drawing.Image)
        Catch ex As System.Exception
            ExceptionHandler("MyActivate", ex, ErRModID)
        End Try
    End Sub

    Private Sub frmResistance_Load(ByVal eventSender As System.Object, _
                                   ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            If OwnerTest Is Nothing Then Exit Sub
            ' RebuildTypes runs first so that TestTypes, BiasRanges and measGains are current
            ' before the combos are filled.
            OwnerTest.RebuildTypes()
            cmbMeasureType.Items.Clear()
            For i As Integer = 0 To UBound(OwnerTest.TestTypes)
                cmbMeasureType.Items.Add(OwnerTest.TestTypes(i))
            Next i
            cmbBiasRange.Items.Clear()
            For i As Integer = 0 To UBound(OwnerTest.BiasRanges)
                cmbBiasRange.Items.Add(OwnerTest.BiasRanges(i))
            Next i
            cmbMeasureGain.Items.Clear()
            For i As Integer = 0 To UBound(OwnerTest.measGains)
                cmbMeasureGain.Items.Add(OwnerTest.measGains(i))
            Next i

            ' Parameters are restored only after the lists exist, because a SelectedIndex beyond
            ' Items.Count would throw.
            OwnerTest.RestoreParameters()

            ' A saved type that the rebuilt list lacks is reported and left unselected. Otherwise
            ' its handler replaces the bias range list filled above.
            If OwnerTest.TestType < cmbMeasureType.Items.Count Then
                cmbMeasureType.SelectedIndex = OwnerTest.TestType
            Else
                MyMesgBox("[UCRSampling:] TestType is not available in current configuration.", MsgBoxStyle.OkOnly)
            End If
            ' Because the type handler may already have clamped OwnerTest.BiasRange, this assigns
            ' the value it now holds.
            cmbBiasRange.SelectedIndex = OwnerTest.BiasRange
            cmbMeasureGain.SelectedIndex = OwnerTest.MeasureGain
            txtBias.Text = OwnerTest.bias
            txtField.Text = OwnerTest.field
            txtAvg.Text = OwnerTest.Averages
            txtCycles.Text = OwnerTest.Cycles
            txtCycleDelay.Text = OwnerTest.CycleDelay
            chkUse2Pt.Checked = OwnerTest.Use2PT
            cmbVoltageCur.SelectedIndex = OwnerTest.voltcurSelect
            RefreshDependents()
            txtfirsptdelay.Text = OwnerTest.FirstPtDelay
            ' The callback is stored for later activations and also called once now, so the
            ' caption and icon are right on first display.
            Me.Activate = AddressOf myActivate

            myActivate()
        Catch ex As System.Exception
            ExceptionHandler("Load", ex, ErRModID)
        End Try

    End Sub

    ''' <summary>
    ''' Double-clicking the parameter panel shows the first-point delay field and its label. The
    ''' try-all-ranges button also appears, but only when a file exists at that fixed path.
    ''' </summary>
    Private Sub pnlParams_DblClick() Handles pnlRSParams.DoubleClick
        Dim fnam As String
        txtfirsptdelay.Visible = True
        Label9.Visible = True
        fnam = "c:\diagnostics.txt"
        If IO.File.Exists(fnam) Then
            btnTryAllBRanges.Visible = True
        End If
    End Sub

    Private Sub txtAvg_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAvg.LostFocus
        Dim avgValue As Short
        ' Text that does not parse as Short leaves Averages unchanged; "abc" or "40000" both fail.
        ' The box is then reloaded from OwnerTest, so rejected input reverts and accepted input
        ' shows what the setter kept.
        If Short.TryParse(txtAvg.Text, avgValue) Then OwnerTest.Averages = avgValue
        txtAvg.Text = OwnerTest.Averages
    End Sub

    Private Sub txtBias_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBias.LostFocus
        Dim biasValue As Single
        ' Unlike CheckBias, this assignment runs under whatever validation option is currently
        ' set.
        If Single.TryParse(txtBias.Text, biasValue) Then OwnerTest.bias = biasValue
        txtBias.Text = OwnerTest.bias
    End Sub

    Private Sub txtCycleDelay_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycleDelay.LostFocus
        Dim delayValue As Single
        If Single.TryParse(txtCycleDelay.Text, delayValue) Then OwnerTest.CycleDelay = delayValue
        txtCycleDelay.Text = OwnerTest.CycleDelay
    End Sub

    Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.LostFocus
        Dim cyclesValue As Short
        If Short.TryParse(txtCycles.Text, cyclesValue) Then OwnerTest.Cycles = cyclesValue
        txtCycles.Text = OwnerTest.Cycles
    End Sub

    Private Sub txtField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtField.LostFocus
        Dim fieldValue As Single
        If Single.TryParse(txtField.Text, fieldValue) Then OwnerTest.Field = fieldValue
        txtField.Text = OwnerTest.field
    End Sub
    Private Sub txtfirsptdelay_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtfirsptdelay.LostFocus
        Dim firstDelayValue As Single
        ' This box is not reloaded from OwnerTest afterwards, so it keeps the typed text even when
        ' parsing fails.
        If Single.TryParse(txtfirsptdelay.Text, firstDelayValue) Then OwnerTest.FirstPtDelay = firstDelayValue
    End Sub

    ''' <summary>
    ''' The cast throws InvalidCastException if the test passed in is not a clsRSamplingTest.
    ''' OwnerTest is set before InitDefaultTestForm, whose panel-less branch reads
    ''' OwnerTest.colParameters.
    ''' </summary>
    Public Overloads Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        Me.OwnerTestKey = OwnerTestptr.Key
        Me.OwnerTest = CType(OwnerTestptr, clsRSamplingTest)

        ' The hide list comes from the global options and is applied to the stats grid at the end
        ' of this method.
        OwnerTestptr.StatsToHide = QST.OptionsParameters.ExportStatsFromOptions()

        InitDefaultTestForm(pnlRSParams)
        With grfdata
            .PeString.XAxisLabel = "Cycle"
            .PeString.YAxisLabel = "Resistance (Ohm)"
            Dim seriesColor As System.Drawing.Color
            Dim seriesStyle As Integer
            OwnerTest.GetSeriesColor(1, 1, seriesColor, seriesStyle)
            .PePlot.Method = CType(8, Gigasoft.ProEssentials.Enums.SGraphPlottingMethod)
            .PePlot.MethodII = CType(6, Gigasoft.ProEssentials.Enums.SGraphPlottingMethodII)
            .PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.XAxisScaleControl = CType(1, Gigasoft.ProEssentials.Enums.ScaleControl)
            .PeGrid.Configure.YAxisScaleControl = CType(1, Gigasoft.ProEssentials.Enums.ScaleControl)
            .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
            .PeGrid.Configure.AutoMinMaxPadding = 25
            .PeUserInterface.Cursor.PromptTracking = True
            .PeUserInterface.Cursor.PromptStyle = Gigasoft.ProEssentials.Enums.CursorPromptStyle.XYValues
            ' Points whose value equals NullDataValue are treated as missing by the chart rather
            ' than plotted.
            .PeData.SubsetByPoint = True
            .PeData.NullDataValueX = 0
            .PeData.Points = 1
            .PeData.NullDataValue = -1000000000.0
            .PePlot.Option.CurveGranularity = CType(1, Gigasoft.ProEssentials.Enums.CurveGranularity)
            .PePlot.DataShadows = Gigasoft.ProEssentials.Enums.DataShadows.None
            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
            .PeLegend.SubsetsToLegend(0) = -1
            .PeFunction.ReinitializeResetImage()
            .Invalidate()
        End With
        clsQSTTestNET.RefreshStatColumns(grdStats, OwnerTest.StatsToHide)
    End Sub

    ''' <summary>
    ''' Empties the parameter side of the split, moves the given panel into it and sizes both
    ''' splitters from the panel's minimum size. After the clear, Controls(0) is the panel just
    ''' added. Without a panel, the parameter grid is bound to colParameters instead.
    ''' </summary>
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As System.Windows.Forms.Panel = Nothing)
        If paramMenu IsNot Nothing Then
            With Me.pnlParamResult.Panel1
                While .Controls.Count > 0
                    .Controls.RemoveAt(0)
                End While
                Me.Controls.Remove(paramMenu)
                .Controls.Add(paramMenu)
                pnlMain.Dock = DockStyle.Fill
                Me.pnlParamResult.SplitterDistance = .Controls(0).MinimumSize.Height
                ' The main splitter leaves exactly the panel's minimum width on its far side.
                Me.pnlMain.SplitterDistance = Me.pnlMain.Width - .Controls(0).MinimumSize.Width
                paramMenu.Dock = DockStyle.Fill
                .AutoScroll = True
            End With
        Else
            Me.grdTestParam.DataSource = OwnerTest.colParameters
        End If
    End Sub

    ''' <summary>
    ''' Runs the test once for each bias range index from 1 to UBound, skipping index 0. For
    ''' example, four ranges give runs at 1, 2 and 3. DoEvents lets the UI repaint between runs, and
    ''' Finally restores the original range even if a run throws. The combo is never changed during
    ''' the loop.
    ''' </summary>
    Private Sub btnTryAllBRanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTryAllBRanges.Click
        Dim i As Integer
        Dim origRange As Short = OwnerTest.BiasRange

        Try
            For i = 1 To UBound(OwnerTest.BiasRanges)
                OwnerTest.BiasRange = CShort(i)
                OwnerTest.RunTest()
                System.Windows.Forms.Application.DoEvents()
            Next i
        Catch ex As System.Exception
            ExceptionHandler("TryAllBRanges", ex, ErRModID)
        Finally
            OwnerTest.BiasRange = origRange
        End Try

    End Sub
End Class
