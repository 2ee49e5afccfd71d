' A Windows Forms editor for a contact-resistance test that shows and edits averages, cycles, and
' an enable flag and gain for each of four channels, and sets up a ProEssentials chart for the
' results. RunTimeInit must run first: it binds the test object, builds the chart and moves the
' parameter panel into place. The Load handler then fills the controls from the restored
' parameters. The LostFocus and change handlers write each edit straight back into the test
' object. Channel indexes 0 to 3 tie together the control arrays, each control's Tag and the
' test's TestEnable and TestGains arrays.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Gigasoft.ProEssentials.Enums
Imports Gigasoft.ProEssentials

Partial Public Class ucProbeContact
    Inherits Quasi97.ucGenericTestForm

#Region "Class level constants and variables."
    Private Const ErrMODID As String = "ucProbeContact:"
    Public OwnerTest As clsContactTest
    ''' <summary>
    ''' Filled in Load in the order Read, Aux, ELG A, ELG B, so each array position is the channel
    ''' number.
    ''' </summary>
    Private chkEnable() As CheckBox
    Private cmbGains() As ComboBox

#End Region

#Region "Routines to handle the generic user interface."

    ''' <summary>
    ''' Load assigns this to the Activate delegate. It puts "TestID.UserName" in the form caption
    ''' and the chart title, and does nothing until a test is bound.
    ''' </summary>
    Private Sub myActivate()
        Dim TmpText As String
        If OwnerTest Is Nothing Then Exit Sub
        Try
            TmpText = OwnerTest.TestID & "." & OwnerTest.UserName
            Me.Text = TmpText
            grfdata.PeString.MainTitle = TmpText
        Catch ex As Exception
            ExceptionHandler("MyActivate", ex, ErrMODID)
        End Try
    End Sub

#End Region

#Region "Form Overloader"
    Private Sub frmProbeContact_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim I, NumOptions As Integer
        Dim ChanNum As Short
        ' The position in this list is the value stored in TestGains, so index 0 means the system
        ' default; reordering the list changes what stored values mean.
        Dim gainoptions() As String = _
                 {"System Default", _
                  "+/- 6500 mV", _
                  "+/- 3000 mV", _
                  "+/- 1000 mV", _
                  "+/- 300 mV", _
                  "+/- 100 mV"}
        ' OwnerTest is set only by RunTimeInit; if Load runs before it, the controls stay empty.
        If OwnerTest Is Nothing Then Exit Sub
        Try
            chkEnable = New CheckBox() {chkRead, chkAux, chkEA, chkEB}
            cmbGains = New ComboBox() {cmbRGain, cmbAGain, cmbEAGain, cmbEBGain}
            OwnerTest.RestoreParameters()
            txtAvg.Text = CStr(OwnerTest.Averages)
            txtCycles.Text = OwnerTest.Cycles

            For ChanNum = 0 To 3
                cmbGains(ChanNum).Items.Clear()
                ' UBound gives 5 here, so the loop adds all six options.
                NumOptions = UBound(gainoptions)
                For I = 0 To NumOptions

                    cmbGains(ChanNum).Items.Add(gainoptions(I))
                Next
                chkEnable(ChanNum).Checked = OwnerTest.TestEnable(ChanNum)
                ' The stored gain is used directly as the index. A value outside -1 to 5 throws,
                ' which the Catch below handles, and the remaining channels are left unfilled.
                cmbGains(ChanNum).SelectedIndex = OwnerTest.TestGains(ChanNum)
            Next

            Me.Activate = AddressOf myActivate
            Call Me.myActivate()

        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrMODID)
        End Try
        ' Runs even when filling failed. Setting Checked and SelectedIndex above fires the change
        ' handlers, which write into this same test object before the parameters are restored
        ' again here.
        OwnerTest.RestoreParameters()
    End Sub

    ''' <summary>
    ''' Text that does not parse as a Short, such as "abc" or "40000" (above 32767), keeps the old
    ''' value, and the box is reset to it.
    ''' </summary>
    Private Sub txtAvg_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAvg.LostFocus
        Dim NewAvg As Short
        If Short.TryParse(txtAvg.Text, NewAvg) Then OwnerTest.averages = NewAvg
        txtAvg.Text = CStr(OwnerTest.averages)
    End Sub

    ''' <summary>
    ''' Same parse-or-revert rule as the averages box, applied to the cycle count.
    ''' </summary>
    Private Sub txtCycles_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCycles.LostFocus
        Dim NewCycles As Short
        If Short.TryParse(txtCycles.Text, NewCycles) Then OwnerTest.cycles = NewCycles
        txtCycles.Text = OwnerTest.cycles
    End Sub
#End Region

#Region "Routines to handle Test Initialization."
    ''' <summary>
    ''' The cast throws if the supplied test is not a clsContactTest. OwnerTest must be set here
    ''' before Load reads it.
    ''' </summary>
    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As Quasi97.clsQSTTestNET)
        Dim PlotColor As System.Drawing.Color
        Dim LineStyle As Integer
        MyBase.runTimeInit(OwnerTestptr)
        Me.ownerTestKey = OwnerTestptr.Key
        OwnerTest = CType(OwnerTestptr, clsContactTest)
        OwnerTestptr.StatsToHide = Main.QST.OptionsParameters.ExportStatsFromOptions()
        Call Me.InitDefaultTestForm(pnlCParams)

        With Me.grfdata
            'Here we are initializing just the items that are different from the
            'Default we set in the inirun.


            'All labels, titles
            .PeString.XAxisLabel = "Cycle"
            .PeString.YAxisLabel = "Contact Resistance (Ohm)"


            Call OwnerTest.GetSeriesColor(1, 1, PlotColor, LineStyle)
            .PePlot.Method = CType(8, SGraphPlottingMethod)
            .PePlot.MethodII = CType(6, SGraphPlottingMethodII)

            .PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None
            .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
            .PeGrid.Configure.XAxisScaleControl = CType(1, ScaleControl)
            .PeGrid.Configure.YAxisScaleControl = CType(1, ScaleControl)
            .PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
            .PeGrid.Configure.AutoMinMaxPadding = 25
            .PeUserInterface.Cursor.PromptTracking = True
            .PeUserInterface.Cursor.PromptStyle = CursorPromptStyle.XYValues

            ' Each subset is drawn from a single initial point. Y values equal to NullDataValue
            ' are treated by the chart as missing data.
            .PeData.SubsetByPoint = True
            .PeData.NullDataValueX = 0UL
            .PeData.Points = 1

            .PeData.NullDataValue = -1.0E+09

            .PePlot.Option.CurveGranularity = CType(1, CurveGranularity)

            .PePlot.DataShadows = DataShadows.None


            .PeString.MainTitle = OwnerTest.TestID & "." & OwnerTest.UserName
            ' Legend entries 0 to 3 follow channel order, and their colours come from
            ' GetSeriesColor with 1-based series numbers 1 to 4.
            .PeLegend.AnnotationText(0) = "Read Head"
            Call OwnerTest.GetSeriesColor(1, 1, PlotColor, LineStyle)
            .PeLegend.AnnotationColor(0) = PlotColor
            .PeLegend.AnnotationType(0) = LineStyle
            .PeLegend.AnnotationText(1) = "Aux"
            Call OwnerTest.GetSeriesColor(1, 2, PlotColor, LineStyle)
            .PeLegend.AnnotationColor(1) = PlotColor
            .PeLegend.AnnotationType(1) = LineStyle
            .PeLegend.AnnotationText(2) = "ELG A"
            Call OwnerTest.GetSeriesColor(1, 3, PlotColor, LineStyle)
            .PeLegend.AnnotationColor(2) = PlotColor
            .PeLegend.AnnotationType(2) = LineStyle
            .PeLegend.AnnotationText(3) = "ELG B"
            Call OwnerTest.GetSeriesColor(1, 4, PlotColor, LineStyle)
            .PeLegend.AnnotationColor(3) = PlotColor
            .PeLegend.AnnotationType(3) = LineStyle
            .PeAnnotation.Show = True
            .PeLegend.SubsetsToLegend(0) = -1
            ' Applies the property changes above, and Invalidate repaints the chart.
            Call .PeFunction.ReinitializeResetImage()
            .Invalidate()
        End With
        Call Quasi97.clsQSTTestNET.RefreshStatColumns(Me.grdStats, OwnerTest.StatsToHide)

    End Sub

    ''' <summary>
    ''' With a panel, it empties the left splitter pane, moves the panel into it and sizes both
    ''' splitters from the panel's MinimumSize. Without a panel, it binds the generic parameter grid
    ''' instead.
    ''' </summary>
    Protected Sub InitDefaultTestForm(Optional ByRef paramMenu As Panel = Nothing)
        Dim ParentPanel As SplitterPanel
        If Not paramMenu Is Nothing Then
            ParentPanel = Me.pnlParamResult.Panel1
            Do While ParentPanel.Controls.Count > 0
                ParentPanel.Controls.RemoveAt(0)
            Loop
            Me.Controls.Remove(paramMenu)
            ParentPanel.Controls.Add(paramMenu)
            Me.pnlMain.Dock = DockStyle.Fill
            ' After clearing, Item(0) is paramMenu. For example, a main width of 800 and a minimum
            ' width of 300 put the main splitter at 500.
            Me.pnlParamResult.SplitterDistance = ParentPanel.Controls.Item(0).MinimumSize.Height
            Me.pnlMain.SplitterDistance = Me.pnlMain.Width - ParentPanel.Controls.Item(0).MinimumSize.Width
            paramMenu.Dock = DockStyle.Fill
            ParentPanel.AutoScroll = True
            ParentPanel = Nothing
        Else
            grdTestParam.DataSource = OwnerTest.colParameters
        End If
    End Sub

#End Region

#Region "Parameter Selection Change Handlers"

    ''' <summary>
    ''' One handler serves all four checkboxes. Each checkbox's Tag must hold its channel number 0
    ''' to 3, matching the array order used in Load.
    ''' </summary>
    Private Sub chkAux_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAux.CheckedChanged, chkEA.CheckedChanged, chkEB.CheckedChanged, chkRead.CheckedChanged
        Dim Channum As Integer
        Dim O As CheckBox = CType(sender, CheckBox)
        Channum = CInt(O.Tag)
        OwnerTest.TestEnable(Channum) = CType(sender, CheckBox).Checked
    End Sub

    ''' <summary>
    ''' Stores the selected list position, which is -1 when nothing is selected, using the same
    ''' Tag-to-channel rule as the checkboxes.
    ''' </summary>
    Private Sub cmbRGain_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbRGain.SelectedIndexChanged, cmbAGain.SelectedIndexChanged, cmbEAGain.SelectedIndexChanged, cmbEBGain.SelectedIndexChanged
        Dim ChanNum As Integer
        Dim O As ComboBox = CType(sender, ComboBox)
        ChanNum = CInt(O.Tag)
        OwnerTest.TestGains(ChanNum) = O.SelectedIndex
    End Sub


#End Region
End Class
