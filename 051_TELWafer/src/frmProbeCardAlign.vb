' Provides a manual alignment panel for a wafer prober: the operator jogs the stage in X and Y,
' steps Z up and down, sets the Z probe position, runs a timed soak at the reference die and reads
' pin-to-pin resistance on two channels. All stage work goes through the shared objProber object,
' and readings go through QST, which may be absent. After every XY jog the form reads the position
' back from the prober rather than trusting the requested target, so the displayed coordinates
' reflect where the stage actually is. Step boxes are normalised on Leave and Validating, so
' handlers can assume numeric, non-negative or clamped values.
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility
Imports Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System
Friend Class frmProbeCardAlign


    Private Const ErrModId As String = "frmProbeCardAlign: "

    Private Sub cmdGetResistance_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetResistance.Click
        cmdRead_Click()
    End Sub

    ''' <summary>
    ''' Jogs X by the step and adds a small Y offset of step times YMoveSlope to follow the slope
    ''' shown on the form. With a step of 100 and a slope of 0.02, the offset is 2, and _CmdMoveX_1
    ''' moves by (-100, -2). CInt rounds half to even, so a step of 25 at slope 0.02 gives 0.5,
    ''' which becomes an offset of 0. Ticking ChkMoveNoAngle removes the offset.
    ''' </summary>
    Private Sub CmdMoveX_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _CmdMoveX_1.Click, _CmdMoveX_0.Click

        Dim XStep As Integer

        Dim StageMove As Double
        Dim StageAngleMove As Double
        Dim ProberAngleMove As Integer

        Dim CurXY As PointF
        Dim TmpXY As PointF

        XStep = CInt(txtXStep.Text)

        StageMove = CDbl(txtXStep.Text)
        StageAngleMove = StageMove * objProber.YMoveSlope
        ProberAngleMove = CInt(StageAngleMove)

        If ChkMoveNoAngle.Checked Then
            ProberAngleMove = 0
        End If
        If eventSender Is _CmdMoveX_1 Then
            XStep = -1 * XStep
            ProberAngleMove = -1 * ProberAngleMove
        End If

        ' The target is built from the current prober position, so each click is a relative jog,
        ' and the text boxes show the position read back afterwards.
        Call objProber.GetXYCoordinates(CurXY)
        Call objProber.GoToAbsolutePosition(New Point(CInt(CurXY.X + XStep), CInt(CurXY.Y + ProberAngleMove)), 2)
        objProber.GetXYCoordinates(TmpXY)

        txtXPos.Text = CStr(TmpXY.X)
        txtYPos.Text = CStr(TmpXY.Y)

    End Sub

    ''' <summary>
    ''' Mirrors the X jog: moves Y by the step and adds an X offset of step times XMoveSlope, with
    ''' both values negated for _CmdMoveY_1.
    ''' </summary>
    Private Sub CmdMoveY_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _CmdMoveY_1.Click, _CmdMoveY_0.Click

        Dim YStep As Integer

        Dim StageMove As Double
        Dim StageAngleMove As Double
        Dim ProberAngleMove As Integer

        Dim CurXY As PointF
        Dim TmpXY As PointF

        YStep = CInt(txtYStep.Text)

        StageMove = CDbl(txtYStep.Text)
        StageAngleMove = StageMove * objProber.XMoveSlope
        ProberAngleMove = CInt(StageAngleMove)

        If ChkMoveNoAngle.Checked Then
            ProberAngleMove = 0
        End If
        If eventSender Is _CmdMoveY_1 Then
            YStep = -1 * YStep
            ProberAngleMove = -1 * ProberAngleMove
        End If

        Call objProber.GetXYCoordinates(CurXY)

        Call objProber.GoToAbsolutePosition(New Point(CInt(CurXY.X + ProberAngleMove), CInt(CurXY.Y + YStep)), 2)
        objProber.GetXYCoordinates(TmpXY)

        txtXPos.Text = CStr(TmpXY.X)
        txtYPos.Text = CStr(TmpXY.Y)

    End Sub

    Private Sub cmdSetZPos_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetZPos.Click
        Dim ErrorMSG As String
        Dim ErrorTitl As String

        Try


            ' A False return is reported with the prober's accumulated error text, and the form
            ' stays open.
            If objProber.SetZProbePos = False Then

                ErrorMSG = "Could Not Set Z Probe Position" & vbCrLf
                ErrorMSG = ErrorMSG & objProber.ErrorStringList
                ErrorTitl = "TELWafer"
                gUserMSGBox(ErrorMSG, MsgBoxStyle.OkOnly, ErrorTitl)
                Exit Sub
            End If

        Catch ex As Exception
            ExceptionHandler("cmdSetZPos_Click", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Only the checked transition does any work. Setting cmdSoak.Checked back to False at the end
    ''' raises this handler again, and that call falls through without doing anything.
    ''' </summary>
    Private Sub cmdSoak_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSoak.CheckedChanged
        Dim SoakTimeElapsed As Double
        Dim I As Short
        Dim MyTimer As New Quasi97.CStopWatchMM

        Try

            If cmdSoak.Checked Then


                ' Before waiting, the prober moves to the reference die and its block and die
                ' vector are set to match it, so later stepping starts from that die.
                Call objProber.MoveToReferenceDie(False, New PointF)
                objProber.CurrentBlock = objWaferDesc.BlockRef
                objProber.CurDieVector = New Point(objWaferDesc.XRef, objWaferDesc.YRef)

                gfrmMain.Refresh()


                ProgressBar1.Visible = True
                ProgressBar1.Value = 0

                SoakTimeElapsed = CDbl(txtSoakTime.Text)

                Call MyTimer.Reset()

                ' Splits the soak into ten equal waits of the entered value times 6000 each. An
                ' entry of 5 gives ten waits of 30000, and the box counts down 4.5, 4, and so on
                ' to 0. DoEvents lets the form repaint between slices.
                For I = 1 To 10

                    Call MyTimer.Wait(CSng(SoakTimeElapsed / 10 * 60000))
                    ProgressBar1.Value = I * 10
                    txtSoakTime.Text = CStr(SoakTimeElapsed - SoakTimeElapsed * I / 10)
                    Call System.Windows.Forms.Application.DoEvents()

                Next I

                ProgressBar1.Visible = False
                cmdSoak.Checked = False
            End If

        Catch ex As Exception
            ExceptionHandler("cmdSoak_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdVideo_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVideo.CheckedChanged
        Try

            objVideo.Screen = cmdVideo.Checked


        Catch ex As Exception
            ExceptionHandler("cmdVideo_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmbUPDown_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbUPDown.TextChanged

        Dim Indx As Integer

        Try

            ' Does nothing until FrontEndBoard exists. Form load sets SelectedIndex to 0, which
            ' can raise this handler.
            If FrontEndBoard Is Nothing Then Exit Sub
            Indx = cmbUPDown.SelectedIndex

        Catch ex As Exception
            ExceptionHandler("cmbUpDown", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()

    End Sub

    Private Sub CmdProbe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProbe.Click
        Dim ErrorMSG As String
        Dim ErrorTitl As String

        Dim ActualMove As Short

        Try

            ' Handles pending service requests from the prober before Z moves, so a stale request
            ' is not mixed up with the result of this move.
            Call objProber.HandleUnproccessedSRQs()

            ' Probe always moves Z up by the magnitude of the step, whatever sign was typed. The
            ' position shown is the one the prober reports back through ActualMove.
            If objProber.MoveZ(CShort(Abs(CDbl(txtZStep.Text))), ActualMove) Then
                txtZPos.Text = CStr(ActualMove)
            Else


                ErrorMSG = "Could Not Move Z" & vbCrLf
                ErrorMSG = ErrorMSG & "Make Sure Z-Contact Settint is set to Auto; and GPIB Control Enabled" & vbCrLf
                ErrorMSG = ErrorMSG & objProber.ErrorStringList
                ErrorTitl = "TELWafer"

                gUserMSGBox(ErrorMSG, MsgBoxStyle.OkOnly, ErrorTitl)

            End If
        Catch ex As Exception
            ExceptionHandler("cmdProbe", ex, ErrModId)
        End Try
    End Sub

    Private Sub CmdUnprobe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUnprobe.Click
        Dim ErrorMSG As String
        Dim ErrorTitl As String

        Dim NewZ As Short

        Try
            ' Unprobe uses the negated magnitude, so it moves opposite to Probe by the same
            ' amount.
            If objProber.MoveZ(CShort(-1 * Abs(CDbl(txtZStep.Text))), NewZ) Then
                txtZPos.Text = CStr(NewZ)
            Else


                ErrorMSG = "Could Not Move Z" & vbCrLf
                ErrorMSG = ErrorMSG & objProber.ErrorStringList
                ErrorTitl = "TELWafer"

                gUserMSGBox(ErrorMSG, MsgBoxStyle.OkOnly, ErrorTitl)

            End If
        Catch ex As Exception
            ExceptionHandler("cmdProbe", ex, ErrModId)
        End Try
    End Sub
    ''' <summary>
    ''' Reads resistance on channels 0 and 1, using each channel's default read bias divided by
    ''' 1000. Called from cmdGetResistance, it exits quietly when QST is Nothing, and it switches
    ''' ReadBias on first if it is off.
    ''' </summary>
    Private Sub cmdRead_Click()

        Dim tmpX, tmpY As Single

        Try
            If (QST Is Nothing) Then
                Exit Sub
            End If

            If Not QST.QuasiParameters.ReadBias Then
                QST.QuasiParameters.ReadBias = True
            End If

            ' FastReadHeadGround(False) comes before the two reads, and it is set back to True
            ' once both reads are done, even if a read fails.
            QST.Barx2G3Parameters.FastReadHeadGround(False)

            Try
                tmpX = CSng(QST.Barx2G3Parameters.ReadPinPinRes(0, 10, CSng(QST.SystemParameters.DefaultReadBiasCh1 / 1000), 1, 3))
                tmpY = CSng(QST.Barx2G3Parameters.ReadPinPinRes(1, 10, CSng(QST.SystemParameters.DefaultReadBiasCh2 / 1000), 1, 3))
            Finally
                QST.Barx2G3Parameters.FastReadHeadGround(True)
            End Try
            ' Both results are shown with two decimals. If either read throws, neither label is
            ' updated.
            _lblRes_0.Text = tmpX.ToString("F2")
            _lblRes_1.Text = tmpY.ToString("F2")

        Catch ex As Exception
            ExceptionHandler("cmdRead", ex, ErrModId)
        End Try


    End Sub


    ''' <summary>
    ''' Fills the position and slope boxes from the prober so that the jog handlers and the display
    ''' start from the stage's real state.
    ''' </summary>
    Private Sub frmProbeCardAlign_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim CurrentPt As PointF

        Try

            cmbUPDown.SelectedIndex = 0


            Call objProber.GetXYCoordinates(CurrentPt)
            txtXPos.Text = CStr(CurrentPt.X)
            txtYPos.Text = CStr(CurrentPt.Y)
            TxtXSlope.Text = CStr(objProber.XMoveSlope)
            TxtYSlope.Text = CStr(objProber.YMoveSlope)


            txtZStep.Enabled = True

        Catch ex As Exception
            ExceptionHandler("Form_Load", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps only the magnitude of the X step, because the direction comes from which jog button is
    ''' pressed.
    ''' </summary>
    Private Sub txtXStep_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtXStep.Leave
        If IsNumeric(txtXStep.Text) Then
            txtXStep.Text = CStr(Math.Abs(CDbl(txtXStep.Text)))
        End If
    End Sub

    ''' <summary>
    ''' Non-numeric text cancels validation and keeps focus in the box, so CInt in the jog handler
    ''' does not see bad input. Note that txtYStep has no such handler.
    ''' </summary>
    Private Sub txtXStep_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtXStep.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        If IsNumeric(txtXStep.Text) Then
            txtXStep.Text = CStr(Math.Abs(CDbl(txtXStep.Text)))
        Else
            Cancel = True
        End If
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub txtZStep_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZStep.Leave

        ' Non-numeric text is left for Validating to reject. Numeric values are clamped to the
        ' range 5 to 95, so 3 becomes 5 and 120 becomes 95.
        If Not IsNumeric(txtZStep.Text) Then
            Exit Sub
        ElseIf CDbl(txtZStep.Text) < 5 Then
            txtZStep.Text = CStr(5)
        ElseIf CDbl(txtZStep.Text) > 95 Then
            txtZStep.Text = CStr(95)
        End If

    End Sub

    ''' <summary>
    ''' Same clamp as on Leave, but non-numeric text also cancels focus change, so the Probe and
    ''' Unprobe conversions always see a number within 5 to 95.
    ''' </summary>
    Private Sub txtZStep_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtZStep.Validating
        Dim Cancel As Boolean = eventArgs.Cancel

        If Not IsNumeric(txtZStep.Text) Then
            Cancel = True
        ElseIf CDbl(txtZStep.Text) < 5 Then
            txtZStep.Text = CStr(5)
        ElseIf CDbl(txtZStep.Text) > 95 Then
            txtZStep.Text = CStr(95)
        End If

        eventArgs.Cancel = Cancel
    End Sub

End Class
