' Windows Forms diagnostics panel for a six-board multiplexer reached through GMux6x. Indicator
' labels are coloured green when a board status bit is set, and yellow or red when it is not.
' Radio buttons choose the selected board, check boxes switch per-board bits in register 90, and a
' calibration loop runs BarG3.SelfCalibrate for each board. The label arrays are built in Load,
' and the check and detect handlers index into them. Closing by the user hides the form instead of
' disposing it.
Option Strict Off
Option Explicit On

Imports QuasiDAL

'------------------------------------------------------------------------------------------
Public Class frm6xMux

    Inherits System.Windows.Forms.Form
    '-----------------------------------------------------------------------------------------------------------
    Const ErrModID As String = "frm6xMux: "
    '-----------------------------------------------------------------------------------------------------------
    Public shpMagnet() As System.Windows.Forms.Label
    Public shpON() As System.Windows.Forms.Label

    Public shpPower() As System.Windows.Forms.Label

    Public shpPresent() As System.Windows.Forms.Label
    '------------------------------------------------------------------------------------------
    Public TestID As String = "6xMux Diagnostics"

    '-----------------------------------------------------------------------------------------------------------
    Public UserName As String = ""
    '-----------------------------------------------------------------------------------------------------------
    Public Setup As Short = 1

    Public RefreshLogHeader As Boolean 'pass this key value to testexecutive
    Public FeatureVector As Long

    'unclassified
    Public Overridable Function TestActionPending(ByRef TestUniqueKey As String) As Boolean
        ' Always reports no pending action, whatever key is passed.
        Return False
    End Function

    Public ReadOnly Property TestForm As Object
        Get
            Return Me
        End Get
    End Property

    'unclassified
    Private _TestNotAvailable As Boolean
    Public Property TestNotAvailable As Boolean
        Get
            Return _TestNotAvailable
        End Get
        Set(value As Boolean)
            _TestNotAvailable = value
        End Set
    End Property

    Public Sub QuasiTestsUpdated(ByRef TestUniqueKey As String, ByRef Substitute As String)

    End Sub

    Private Sub chk5S_checkedchanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chk5S_5.CheckedChanged, chk5S_4.CheckedChanged, chk5S_3.CheckedChanged, chk5S_2.CheckedChanged, chk5S_1.CheckedChanged, chk5S_0.CheckedChanged
        ' Tag is used as a bit index, so the mask keeps only that bit of int6xSTATUS_POWER. For
        ' example, Tag 3 passes 8 as the value when checked and 0 when unchecked.
        GMux6x.SetRegBits(90, cls2xBarG3.REGBITS.int6xSTATUS_POWER And (1 << eventSender.tag), CInt(IIf(eventSender.CheckState <> 0, 1 << eventSender.tag, 0)))
    End Sub

    Private Sub cmdCalibrateAll_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdCalibrateAll.Click
        Try
            lstFeedback.Items.Clear()

            cmdCalibrateAll.Enabled = False
            ' Cleared before the loop so that a stale abort does not stop board 1. It is checked
            ' after every board, so a flag that is already set ends the loop even after a success.
            Quasi.AbortTest = False
            For i As Short = 0 To 5
                ' Boards 1 to 6 map to heads 0, 2, 4, 6, 8 and 10.
                Quasi.CurrentHead = CShort(i * 2)
                ' A nonzero result counts as success, and only then are the three EEPROM images
                ' written. On a zero result the failure is reported, and the closing message then
                ' says the run was cancelled.
                If (BarG3.SelfCalibrate(lstFeedback) <> 0) Then
                    BarG3.BarInterfEE.EESend(False)
                    BarG3.G2EEprom.EESend(False)
                    BarG3.Bar2xWriterEE.EESend(False)
                Else
                    gUserMsgBox("2xBar Gen3 Calibration on board #" & (i + 1).ToString & "FAILED")
                    Quasi.AbortTest = True
                End If
                If Quasi.AbortTest Then Exit For
            Next

            If Quasi.AbortTest Then
                gUserMsgBox("2xBar Gen3 Calibration has been Cancelled!")
            Else
                gUserMsgBox("2xBar Gen3 Calibration Successful! New calibration has been saved to EEPROMs.")
            End If

        Catch ex As Exception
            ExceptionHandler("cmdCalibrateAll ", ex, ErrModID)
        End Try
        ' Sits outside the Try, so the button comes back even when ExceptionHandler has caught an
        ' error.
        cmdCalibrateAll.Enabled = True
    End Sub

    Private Sub cmdCheck_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdCheck.Click
        ' The array position is the selection number, 0 to 6, so it can be indexed directly by
        ' SelectBoard.
        Dim optInterface() As System.Windows.Forms.RadioButton = New System.Windows.Forms.RadioButton() {Me.optInterface_0, Me.optInterface_1, Me.optInterface_2, Me.optInterface_3, Me.optInterface_4, Me.optInterface_5, Me.optInterface_6}
        Try

            Dim IFPres As Integer = GMux6x.GetRegBits(90, -1, True)
            Dim SelfPres As Integer = GMux6x.GetRegBits(89, -1, False)
            ' Selection 6 (MUX) lights no board's ON and checks optInterface_6.
            Dim NowSelected As Short = GMux6x.SelectBoard

            ' Bits 6 and 7 (values 64 and 128) of register 89 drive the two magnet lamps.
            shpMagnet(0).ForeColor = IIf((SelfPres And 64) <> 0, System.Drawing.Color.Green, System.Drawing.Color.Yellow)
            shpMagnet(1).ForeColor = IIf((SelfPres And 128) <> 0, System.Drawing.Color.Green, System.Drawing.Color.Yellow)

            For i As Short = 0 To 5
                ' The mask 63 keeps bits 0 to 5. With Option Strict Off, 2 ^ i is converted for
                ' the And, so when i = 2, 63 And 4 gives 4 and the lamp turns green.
                shpPower(i).ForeColor = IIf((SelfPres And 63 And 2 ^ i) <> 0, System.Drawing.Color.Green, System.Drawing.Color.Yellow)
                ' The comparison yields True (-1) when board i is the selected one. Or-ing it with
                ' the interface bit makes the lamp green if either condition holds.
                shpON(i).ForeColor = IIf(((NowSelected = i) Or (IFPres And 63 And 2 ^ i)) <> 0, System.Drawing.Color.Green, System.Drawing.Color.Yellow)
                shpPresent(i).ForeColor = IIf(GMux6x.BoardPresent(i), System.Drawing.Color.Green, System.Drawing.Color.Yellow)
            Next

            ' A value outside 0 to 6 would throw here and be caught below. Setting Checked raises
            ' optInterface_CheckedChanged, which closes the calibration form and writes
            ' SelectBoard again.
            optInterface(NowSelected).Checked = True
        Catch ex As Exception
            ExceptionHandler("cmdCheck", ex, ErrModID)
        End Try


    End Sub

    Private Sub cmdDetect6xMux_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdDetect6xMux.Click
        ofrmDiag.Close()
        oFrm2xBarCalibration?.Close()
        ' Each board is selected in turn before its presence is read, so the loop leaves
        ' SelectBoard last set to 5.
        GMux6x.Initialize()
        For i As Short = 0 To 5
            GMux6x.SelectBoard = i
            shpPresent(i).ForeColor = IIf(GMux6x.BoardPresent(i), System.Drawing.Color.Green, System.Drawing.Color.Red)
        Next
    End Sub
    Private Sub cmdHide_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdHide.Click
        Me.Close()
    End Sub

    Private Sub frm6xMux_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs for every close reason, so the global reference is dropped even when the form is
        ' only being hidden.
        If gModMain.CurTestNet Is Me Then gModMain.CurTestNet = Nothing
        If (e.CloseReason = Windows.Forms.CloseReason.UserClosing) Then
            ' A user close is turned into a hide, which keeps this instance and its state for
            ' reuse. Other close reasons go ahead.
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub frm6xMux_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' These control arrays are indexed by board number and must exist before cmdCheck or
        ' cmdDetect6xMux runs.
        shpPresent = New System.Windows.Forms.Label() {Me.shpPresent_0, Me.shpPresent_1, Me.shpPresent_2, Me.shpPresent_3, Me.shpPresent_4, Me.shpPresent_5}
        shpMagnet = New System.Windows.Forms.Label() {Me.shpMagnet_0, Me.shpMagnet_1}
        shpON = New System.Windows.Forms.Label() {Me.shpON_0, Me.shpON_1, Me.shpON_2, Me.shpON_3, Me.shpON_4, Me.shpON_5}
        shpPower = New System.Windows.Forms.Label() {Me.shpPower_0, Me.shpPower_1, Me.shpPower_2, Me.shpPower_3, Me.shpPower_4, Me.shpPower_5}

        ' Skips colouring when the multiplexer object has not been created, leaving the designer
        ' colours in place.
        If GMux6x IsNot Nothing Then
            For i As Short = 0 To 5
                shpPresent(i).ForeColor = IIf(GMux6x.BoardPresent(i), System.Drawing.Color.Green, System.Drawing.Color.Red)
            Next
        End If
    End Sub

    Private Sub lstFeedBack_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles lstFeedback.DoubleClick
        lstFeedback.Items.Clear()
    End Sub
    Private Sub optInterface_CheckedChanged(ByVal eventSender As System.Windows.Forms.RadioButton, ByVal eventArgs As System.EventArgs) Handles optInterface_0.CheckedChanged, optInterface_1.CheckedChanged, optInterface_2.CheckedChanged, optInterface_3.CheckedChanged, optInterface_4.CheckedChanged, optInterface_5.CheckedChanged, optInterface_6.CheckedChanged
        ' The handler also fires for the button being unchecked, and that call is ignored here.
        If eventSender.Checked Then
            ' The index is the button's position in this list, so optInterface_6 yields 6.
            Dim Index As Short = CShort(Array.IndexOf(New System.Windows.Forms.RadioButton() {Me.optInterface_0, Me.optInterface_1, Me.optInterface_2, Me.optInterface_3, Me.optInterface_4, Me.optInterface_5, Me.optInterface_6}, eventSender))
            oFrm2xBarCalibration?.Close()
            GMux6x.SelectBoard = Index
        End If
    End Sub
End Class
'------------------------------------------------------------------------------------------
