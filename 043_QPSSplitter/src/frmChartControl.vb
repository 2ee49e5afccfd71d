' Lets the user set manual X and Y axis limits for a ChartOptions target and rescales its chart
' after each change. Load gathers the designer controls into index-ordered arrays and fills the
' four limit boxes from the target. Each checkbox switches one axis between manual and automatic
' scaling and enables that axis's boxes and step buttons. Typed or stepped text is parsed into
' xmin, xmax, ymin or ymax. The step buttons only rewrite box text, so their values reach the
' target through TextChanged. Closing stores the target's parameters and releases it.
Option Strict Off
Option Explicit On

Friend Class frmChartControl
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Must be set before the form loads; while it is Nothing, Load only builds the arrays and the
	''' checkbox and text handlers return at once.
	''' </summary>
	Public TargetObject As ChartOptions
	Const ErrModID As String = "frmChartControl:"
	''' <summary>
	''' Index 0 is the X-axis checkbox and 1 the Y-axis one; the box and button arrays run xmin,
	''' xmax, ymin, ymax.
	''' </summary>
	Public chkManualMinMax() As CheckBox
	Public cmdMinus() As Button
	Public cmdPlus() As Button
	Public txtManualMinMax() As TextBox
	
	Private Sub chkManualMinMax_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _chkManualMinMax_0.CheckedChanged, _chkManualMinMax_2.CheckedChanged
		Dim Index As Integer
		Dim Checker As Boolean
		Dim ArrayNum As Integer
		
		If TargetObject Is Nothing Then Exit Sub
		
		Index = Array.IndexOf(chkManualMinMax, eventSender)
		
		Checker = chkManualMinMax(Index).Checked
		' Maps a checkbox to its pair of boxes and buttons: checkbox 0 gives 0 and 1, checkbox 1
		' gives 2 and 3.
		ArrayNum = Index * 2
		
		Select Case Index
			Case 0
				TargetObject.xon = Checker
				If TargetObject.xon = True Then
					TargetObject.grfData.PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.MinMax
				Else
					TargetObject.grfData.PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
				End If
			Case 1
				TargetObject.yon = Checker
				If TargetObject.yon = True Then
					TargetObject.grfData.PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.MinMax
				Else
					TargetObject.grfData.PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
				End If
		End Select
		
		txtManualMinMax(ArrayNum).Enabled = Checker
		txtManualMinMax(ArrayNum + 1).Enabled = Checker
		
		cmdMinus(ArrayNum).Enabled = Checker
		cmdMinus(ArrayNum + 1).Enabled = Checker
		cmdPlus(ArrayNum).Enabled = Checker
		cmdPlus(ArrayNum + 1).Enabled = Checker
		
		' Rescales the chart with the new on/off state even when no limit text changed.
		TargetObject.ScaleChart()
	End Sub
	
	Private Sub cmdMinus_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdMinus_0.Click, _cmdMinus_1.Click, _cmdMinus_2.Click, _cmdMinus_3.Click
		Dim Index As Integer
		
		Index = Array.IndexOf(cmdMinus, eventSender)
		' StepBase gives 0 for non-numeric text, so the step starts from 0. Setting Text raises
		' TextChanged, which stores the new limit.
		If Index < 2 Then
			txtManualMinMax(Index).Text = CStr(StepBase(txtManualMinMax(Index).Text) - TargetObject.GoodXIncrement)
		Else
			txtManualMinMax(Index).Text = CStr(StepBase(txtManualMinMax(Index).Text) - TargetObject.GoodYIncrement)
		End If
		
		TargetObject.ScaleChart()
	End Sub
	
	Private Sub cmdPlus_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdPlus_0.Click, _cmdPlus_1.Click, _cmdPlus_2.Click, _cmdPlus_3.Click
		Dim Index As Integer
		
		Index = Array.IndexOf(cmdPlus, eventSender)
		' Same index split as the minus button, stepping upward instead.
		If Index < 2 Then
			txtManualMinMax(Index).Text = CStr(StepBase(txtManualMinMax(Index).Text) + TargetObject.GoodXIncrement)
		Else
			txtManualMinMax(Index).Text = CStr(StepBase(txtManualMinMax(Index).Text) + TargetObject.GoodYIncrement)
		End If
		
		TargetObject.ScaleChart()
	End Sub
	
	
	Private Sub frmChartControl_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If TargetObject IsNot Nothing Then
            ' Settings are stored before the reference is cleared, so events raised during
            ' teardown find Nothing and do no work.
            TargetObject.StoreParameters("", 0)
            TargetObject = Nothing
        End If
	End Sub
	
	Private Sub frmChartControl_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The arrays must exist before any Checked or Text assignment below, because those
        ' assignments raise handlers that index them.
        chkManualMinMax = New CheckBox() {_chkManualMinMax_0, _chkManualMinMax_2}
        cmdMinus = New Button() {_cmdMinus_0, _cmdMinus_1, _cmdMinus_2, _cmdMinus_3}
        cmdPlus = New Button() {_cmdPlus_0, _cmdPlus_1, _cmdPlus_2, _cmdPlus_3}
        txtManualMinMax = New TextBox() {_txtManualMinMax_0, _txtManualMinMax_1, _txtManualMinMax_2, _txtManualMinMax_3}

        If TargetObject Is Nothing Then Exit Sub
        With TargetObject
            ' A Checked value that differs from the current one raises CheckedChanged, which
            ' copies it back and sets the enabled state of the matching controls.
            chkManualMinMax(0).Checked = .xon
            chkManualMinMax(1).Checked = .yon

            ' With manual scaling off, the stored limits are first seeded from the chart's current
            ' manual limits so the boxes show values.
            If .xon = False Then

                .xmin = .grfData.PeGrid.Configure.ManualMinX
                .xmax = .grfData.PeGrid.Configure.ManualMaxX
            End If
            If .yon = False Then

                .ymin = .grfData.PeGrid.Configure.ManualMinY
                .ymax = .grfData.PeGrid.Configure.ManualMaxY
            End If
            ' Each assignment raises TextChanged, which stores the parsed value and rescales once
            ' per box.
            txtManualMinMax(0).Text = CStr(.xmin)
            txtManualMinMax(1).Text = CStr(.xmax)
            txtManualMinMax(2).Text = CStr(.ymin)
            txtManualMinMax(3).Text = CStr(.ymax)
        End With

    End Sub
	
	Private Sub txtManualMinMax_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _txtManualMinMax_0.TextChanged, _txtManualMinMax_1.TextChanged, _txtManualMinMax_2.TextChanged, _txtManualMinMax_3.TextChanged
		Dim value As Single
		Dim Index As Integer
		
		If TargetObject Is Nothing Then Exit Sub
		Index = Array.IndexOf(txtManualMinMax, eventSender)
		
		Try
			' Partial or non-numeric text, such as a lone minus sign while typing, leaves the
			' stored limit unchanged.
			If IsNumeric(txtManualMinMax(Index).Text) Then
				value = Single.Parse(txtManualMinMax(Index).Text)
			Else
				Exit Sub
			End If
			
			Select Case Index
				Case 0
					TargetObject.xmin = value
				Case 1
					TargetObject.xmax = value
				Case 2
					TargetObject.ymin = value
				Case 3
					TargetObject.ymax = value
			End Select
			
			TargetObject.ScaleChart()
			
		Catch excep As Exception
			' Errors from parsing or from rescaling are passed to the shared handler instead of
			' escaping the event.
			ExceptionHandler(ErrModID & "txtManualMinMax_Change", excep, ErrModID)
		End Try
		
	End Sub
	
	' Reads a limit box in the current culture, as CStr writes it; non-numeric text gives 0.
	Private Function StepBase(ByVal Text As String) As Double
		If IsNumeric(Text) Then Return CDbl(Text)
		Return 0
	End Function
End Class
