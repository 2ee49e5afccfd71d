' Holds the settings and plot area for a high-field test object. RunTimeInit binds the form to its
' clsHighField, moves the parameter panel into the left splitter pane and sets up a line plot of
' amplitude against field. On Load the test's saved parameters are restored and shown: averages
' and cycles in text boxes, and the field sweep list in a grid with a direction lookup column.
' Averages and cycles edits are written back when their boxes lose focus, and parameters are
' stored when the form is disposed. RunTimeInit must run before Load, because Load does nothing
' while OwnerTest is Nothing.
Option Strict On
Option Explicit On
Imports CWAnalysisAdaptor
Imports Quasi97
Partial Public Class ucHighField
    Inherits ucGenericTestForm
    Const ErrModID As String = "ucHighField"
#Region "Form Variables"
    Public OwnerTest As clsHighField
    Private EnhGrid As clsGridCopyPaste
#End Region

#Region "Initialization"
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        OwnerTestKey = OwnerTestptr.Key
        ' OwnerTest is the same object as OwnerTestptr, cast so the high-field members can be
        ' reached; the CType throws if a different test type is passed.
        OwnerTest = CType(OwnerTestptr, clsHighField)
        OwnerTestptr.StatsToHide = qst.OptionsParameters.ExportStatsFromOptions()
        InitDefaultTestForm(pnlParams)
        With Me.grfdata
            .PeData.X(0) = 0
            .PeData.Y(0) = 0
            .PeString.MainTitle = OwnerTest.TestID & " Plot"
            ' This replaces the title set on the line above, so the plot title ends as
            ' TestID.UserName.
            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
            .PeConfigure.PrepareImages = True
            .PeData.AutoScaleData = False
            .PeString.YAxisLabel = "Amplitude (uV)"
            .PeString.XAxisLabel = "Magnetic Field (Oe)"
            .PePlot.Method = Gigasoft.ProEssentials.Enums.SGraphPlottingMethod.Line
            .PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            .PeGrid.Configure.XAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeGrid.Configure.YAxisScaleControl = Gigasoft.ProEssentials.Enums.ScaleControl.Normal
            .PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
            .PeGrid.Configure.AutoMinMaxPadding = 1
            .PeUserInterface.Cursor.PromptTracking = True 'tracking prompt for cursor
            .PeUserInterface.Cursor.PromptStyle = Gigasoft.ProEssentials.Enums.CursorPromptStyle.XYValues
            .PeData.SubsetByPoint = True
            .PeData.ScaleForXData = 0
            .PeData.ScaleForYData = 0
        End With
        EnhGrid = New clsGridCopyPaste(grdFieldSweep)
    End Sub

    ''' <summary>
    ''' With a panel, it empties the left pane, moves the panel into it and sizes both splitters
    ''' from the panel's AutoScrollMinSize plus margins. For example, a width of 300, a horizontal
    ''' margin of 6 and a pnlMain width of 1000 put the main splitter at 694. Without a panel, it
    ''' binds the parameter grid to colParameters instead.
    ''' </summary>
    Protected Overloads Sub InitDefaultTestForm(Optional ByRef paramMenu As Panel = Nothing)
        Dim paramPan As SplitterPanel
        If Not paramMenu Is Nothing Then
            paramPan = pnlParamResult.Panel1
            ' Removing index 0 until the pane is empty avoids skipping controls, which can happen
            ' when removing while stepping through the collection.
            Do While paramPan.Controls.Count > 0
                paramPan.Controls.RemoveAt(0)
            Loop
            Controls.Remove(paramMenu)
            paramPan.Controls.Add(paramMenu)
            pnlMain.Dock = DockStyle.Fill
            pnlParamResult.SplitterDistance = paramMenu.AutoScrollMinSize.Height + paramMenu.Margin.Vertical
            pnlMain.SplitterDistance = pnlMain.Width - paramMenu.AutoScrollMinSize.Width - paramMenu.Margin.Horizontal
            paramMenu.Dock = DockStyle.Fill
            paramPan.AutoScroll = True
        Else
            grdTestParam.DataSource = OwnerTest.colParameters
        End If
    End Sub
#End Region

#Region "Event Handlers"
    Private Sub btnStress_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStress.Click
        OwnerTest.Stress.ShowForm()
        ' The button icon shows whether any stress items are enabled after the stress dialog
        ' closes.
        btnStress.Image = CType(IIf(OwnerTest.Stress.HasEnabledStressItems(), My.Resources.checked, My.Resources.unchecked), Image)
    End Sub

    Private Sub myActivate()
    End Sub

    Private Sub frmHighField_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If OwnerTest IsNot Nothing Then
            OwnerTest.StoreParameters()
            ' Clearing OwnerTest makes the check above skip storing again if this handler runs a
            ' second time.
            OwnerTest = Nothing
        End If
    End Sub

    Private Sub frmHighField_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim ex As Exception, dirTable As New DataTable
        If OwnerTest Is Nothing Then Exit Sub
        Try
            Me.Text = OwnerTest.TestID & "." & OwnerTest.UserName
            ' Restores the saved values before they are read, so the boxes and grid show them
            ' rather than defaults.
            OwnerTest.RestoreParameters()
            txtAvg.Text = CStr(OwnerTest.Averages)
            txtCycles.Text = CStr(OwnerTest.Cycles)
            ' The grid's direction cells hold V (1, 2 or 3) and display D (+, - or +/-). V is
            ' Int16 so it matches the bound column's values.
            dirTable.Columns.Add("D", GetType(System.String))
            dirTable.Columns.Add("V", GetType(System.Int16))
            dirTable.Rows.Add("+", 1)
            dirTable.Rows.Add("-", 2)
            dirTable.Rows.Add("+/-", 3)
            Me.colDir.ValueMember = "V"
            Me.colDir.DisplayMember = "D"
            Me.colDir.DataSource = dirTable
            SweepRangeBindingSource.DataSource = OwnerTest.FieldSweepArr
            btnStress.Image = CType(IIf(OwnerTest.Stress.HasEnabledStressItems(), My.Resources.checked, My.Resources.unchecked), Image)
        Catch ex
            ExceptionHandler(ex, "Load", ErrModID)
        End Try
    End Sub

    Private Sub grdFieldSweep_AfterUpdate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim j As Integer
        For j = 0 To OwnerTest.FieldSweepArr.Count - 1


        Next j
        ' Makes the binding source re-read the current sweep row so the grid shows its stored
        ' values.
        SweepRangeBindingSource.ResetCurrentItem()
    End Sub
#End Region
#Region "Internal Event Handling"

    Friend Sub DoPlot(ByRef rslt As Quasi97.Result, ByRef TotCnt As Integer, ByRef cycle As Short)

    End Sub

    Friend Sub PlotFastTransfer(ByRef grf As Gigasoft.ProEssentials.Pesgo, ByRef rslt As Quasi97.Result, ByRef cycle As Short)
    End Sub
#End Region
    ''' <summary>
    ''' Text that does not parse puts the stored value back in the box. A changed value is written
    ''' and then displayed from OwnerTest, so the box shows whatever the property kept.
    ''' </summary>
    Private Sub txtAvg_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAvg.LostFocus
        ' Short.TryParse fails on empty or non-numeric text and on values outside -32768..32767.
        Dim newAvg As Short
        If Not Short.TryParse(txtAvg.Text, newAvg) Then
            txtAvg.Text = CStr(OwnerTest.Averages)
        ElseIf OwnerTest.Averages <> newAvg Then
            OwnerTest.Averages = newAvg
            txtAvg.Text = CStr(OwnerTest.Averages)
        End If
    End Sub

    Private Sub txtCycles_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCycles.LostFocus
        Dim newCycles As Short
        ' Works like txtAvg_LostFocus. For example, 40000 is outside the Short range, so it fails
        ' and the box reverts to the stored cycle count.
        If Not Short.TryParse(txtCycles.Text, newCycles) Then
            txtCycles.Text = CStr(OwnerTest.Cycles)
        ElseIf OwnerTest.Cycles <> newCycles Then
            OwnerTest.Cycles = newCycles
            txtCycles.Text = CStr(OwnerTest.Cycles)
        End If
    End Sub

    Private Sub grdFieldSweep_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdFieldSweep.DataError
        ' Cancel stops the failed operation, so a cell value the bound column can't accept is not
        ' committed.
        e.Cancel = True
    End Sub

   
End Class
