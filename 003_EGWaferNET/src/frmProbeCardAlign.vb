Option Strict Off
Option Explicit On
Imports Quasi97

''' <summary>
''' Z moves go to the prober as GPIB strings through IBWrite and IBRead. XY moves and position
''' readback go through objProber. Every handler catches its own exceptions and passes them to
''' ExceptionHandler with its name and ErrModId, so a failure leaves the displayed values as they
''' were.
''' </summary>
Friend Class frmProbeCardAlign
    '***************************************************************************
    '*Module Name:  frmProbeCardAlign
    '*
    '*Description:  Probe Card Alignment form
    '*
    '*Modification history:
    '* Date    Reason
    '* 02/10/00 Created
    '***************************************************************************
    ' Notes:
    '***************************************************************************
    Dim AbortSoak As Boolean 'true if soak should be aborted
    Const ErrModId As String = "frmProbeCardAlign: " 'identify module in exception handler

    ''' <summary>
    ''' These arrays are filled in Load and are indexed in the same order as the designer controls'
    ''' numeric suffixes.
    ''' </summary>
    Public CmdMoveX() As System.Windows.Forms.Button
    Public CmdMoveY() As System.Windows.Forms.Button
    Public lblRes() As System.Windows.Forms.Label
    '******************************************************************************
    'Name:  cmdGetResistance_Click()
    '
    'Description:
    ' Calls the cmdRead_Click() which when quasi interface use, it will read 
    ' resistance based on the CmbMeasureType
    '
    'Inputs:
    '
    'Outputs:
    '
    'Modification history:
    '
    '  Date   Reason
    '  2/25/99 Created
    '******************************************************************************
    Private Sub cmdGetResistance_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetResistance.Click

      'Call Function to read resistance and display table
      cmdRead_Click()

    End Sub

    '*****************************************************************************
    'Name:  CmdMoveToXYPosition_Click
    '
    'Description:
    'This is displayed when XY is stage is integrated into wafernet.
    'Used to move the Probe to X and Y Coordinates
    '
    'Inputs:
    '
    'Outputs:
    '
    'Modification history:
    '
    '  Date   Reason
    '  8/15/96 Created
    '*****************************************************************************
    Private Sub CmdMoveToXYPosition_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdMoveToXYPosition.Click
      Dim XMotor As Integer
      Dim YMotor As Integer
      Try

        'Supply the X and Y coordinates for probing.
        'If this is Suss Prober then give X and Y Motor Positions...
        With objProber
          .RequestWaferCentPos(0, 0, XMotor, YMotor)
        End With

      Catch ex As Exception

        ExceptionHandler("CmdMoveToXYPosition_Click", ex, ErrModId)

      End Try
    End Sub

    '*****************************************************************************
    'Name:  cmdSetZPos_Click
    '
    'Description:
    'When this button is clicked, the current Z position is set to zero by the
    'controller and this becomes the probe reference point for the r/w head.
    '
    'Inputs:
    '
    'Outputs:
    '
    'Modification history:
    '
    '  Date   Reason
    '  08/21/96 Created
    '*****************************************************************************
    Private Sub cmdSetZPos_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetZPos.Click
      Dim iRetCode As Short
      Dim sInp As String

      Try


        'Send Probe command to the GPIB
        IBWrite("PH")

        'Read status from GPIB
        sInp = IBRead(-1, True)

        'Make sure probe moved satisfactorily (0 = Passed)
        iRetCode = CShort(sInp <> "MC")

      Catch ex As Exception

        ExceptionHandler("cmdSetZPos_Click", ex, ErrModId)

      End Try
    End Sub

    '*****************************************************************************
    'Name:  cmdSoak_Click
    '
    'Description:
    'The following routines will soak the heads for a specified time. This
    'will do a repetitive cyclic seek on all the heads for the time period
    'specified. It displays a progress bar to show current state of the soak.
    'Additional requirements such as random seek within the band can also be
    'incported here if asked.
    '
    'Inputs:
    ' Caller  Argument  Description
    ' SoakTmr SoakTime  Number of minutes to soak.
    '             Soak Time varies from a minimum of 2 minutes to a
    '             maximum of 30 mins.
    'Outputs:
    '
    'Modification history:
    '
    '  Date   Reason
    '  08/21/96 Created
    '  08/23/96 Moved cLimit and cOffset constants to
    '           the head specific section.
    '*****************************************************************************
    Private Sub cmdSoak_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSoak.CheckedChanged
      Dim SoakTime As Double
      Dim SoakProgress As Short
      Dim SoakTmr As New CStopWatchMM 'variable for timing test

      Try

        ' This handler runs on CheckedChanged, so both checking and unchecking arrive here. Only
        ' the checked state starts a soak.
        If cmdSoak.Checked Then

          'Initialize
          objProber.MoveToReferenceDie()
          ' After the stage moves to the reference die, the prober's current block and die vector
          ' are set to the reference values from the wafer description, so its die state agrees
          ' with the move.
          objProber.CurrentBlock = objWaferDesc.BlockRef
          objProber.CurDieVector = New Point(CInt(objWaferDesc.XRef), CInt(objWaferDesc.YRef))

          'refresh form to move to new reference die
          gfrmMain.Refresh()

          'Initialize and display progressbar
          ProgressBar1.Visible = True
          ' ProgressBar1 keeps the default Maximum of 100, so ten steps of 10 fill it exactly.
          ProgressBar1.Value = 0

          'Determine the soak time. This is the duration of the entire arm movement
          'test. The time is hard-coded to minutes. For example, if you said 2,
          'then its 2 minutes.
          SoakTime = CDbl(txtSoakTime.Text)

          ' AbortSoak is checked only after each wait and DoEvents. An abort therefore takes
          ' effect at the end of the current tenth at the earliest, e.g. up to 1 minute into a
          ' 10-minute soak.
          AbortSoak = False
          ' The soak runs as ten equal waits of SoakTime / 10 minutes, multiplied by 60000. For 10
          ' minutes each wait is 60000 and the bar climbs 10 per step. The text box is overwritten
          ' with the minutes left (10, 9, ... 0), so the next soak starts from whatever value was
          ' left there.
          SoakTmr.Reset()

          'seek then update progress
          For SoakProgress = 1 To 10
            'seek ss seconds then exit

            SoakTmr.Wait(CSng(SoakTime / 10.0 * 60000)) 'cause the seek

            'Update the progress control
            ProgressBar1.Value = SoakProgress * 10

            'update remaining soak time (s)
            txtSoakTime.Text = CStr(SoakTime - SoakTime * SoakProgress / 10.0)
            Me.Refresh()

            'allow any other events to be processed
            System.Windows.Forms.Application.DoEvents()

            'abort soak if requested
            If AbortSoak Then Exit For
          Next

          'disable progressbar
          ProgressBar1.Visible = False

          ' Clearing Checked raises CheckedChanged again and enters the Else branch below, which
          ' sets the caption back to "Soak". The soak loop does not run a second time.
          cmdSoak.Checked = False
        Else
          AbortSoak = True
          cmdSoak.Text = "Soak"
        End If

      Catch ex As Exception

        ExceptionHandler("cmdSoak_Click", ex, ErrModId)

      End Try
    End Sub

    '*****************************************************************************
    'Name:  cmdVideo_Click
    '
    'Description:
    'If Screen is on then this is turned off else it is turned on
    '
    'Inputs:
    '
    'Outputs:
    '
    'Modification history:
    '
    '  Date   Reason
    '  08/15/96 Created
    '*****************************************************************************
    Private Sub cmdVideo_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVideo.CheckedChanged
      ' CheckedChanged also fires when Checked is set from code, so the video screen follows every
      ' change, not only clicks.
      Try

        'Done this way because when form loads, its value has to be set
        objVideo.Screen = cmdVideo.Checked

      Catch ex As Exception

        ExceptionHandler("cmdVideo_Click", ex, ErrModId)

      End Try
    End Sub

    '*****************************************************************************
    'Name:  cmbUpDown_Click
    '
    'Description:
    'Used to select what to do when cursor is adjusted with arrow keys
    'Allowed values -
    'None           - refuse to adjust cursor with arrow keys
    'UP             - adjust cursor with Z up
    'DOWN           - adjust cursor with Z down
    '2 PT           - adjust cursor with Z up or down depending on the state of
    '                 SliderCheck
    '
    'Inputs:
    '
    'Outputs:
    '
    'Modification history:
    '
    '  Date   Reason
    '  08/20/96 Created
    '*****************************************************************************
    Private Sub cmbUPDown_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbUPDown.TextChanged
      Try

        ' Without a front-end board, the selection still shows but nothing is sent to the board.
        If FrontEndBoard Is Nothing Then Exit Sub

        'Default is LIFTDIR down with medium speed
        'And it is OK to use the cursor keys to adjust the z position
        Select Case cmbUPDown.SelectedIndex
          ' Index 0 ("none") falls through every case and changes nothing on the board.
          Case 1 'up
            FrontEndBoard.SliderType = 1
            FrontEndBoard.MuxAddr = 0
          Case 2 'down
            FrontEndBoard.SliderType = 0
            FrontEndBoard.MuxAddr = 1
          Case 3 'Both - Actual status of the signal is done in calling routine
            ' Index 3 sets only MuxAddr. SliderType keeps whatever value the last UP or DOWN
            ' selection gave it.
            FrontEndBoard.MuxAddr = 2
        End Select

      Catch ex As Exception

        ExceptionHandler("cmbUpDown", ex, ErrModId)

      End Try
    End Sub

    '******************************************************************************
    'Name:  cmdClose_Click()
    '
    'Description:
    ' Closes the form
    '
    'Inputs:
    '
    'Outputs:
    '
    'Modification history:
    '
    '  Date   Reason
    '  2/25/99 Created
    '******************************************************************************
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

      'Close this Form Window
      Close()

    End Sub

    '*****************************************************************************
    'Name:  cmdProbe_Click
    '
    'Description:
    'When this button is clicked, all the heads are moved UP around 20 steps.
    'This can then be used to re-align the probe card. 
    'Once realigned, the CloseProbe button can be used to move the heads back
    'to the reference probing position.
    '
    'Inputs:
    '
    'Outputs:
    '
    'Modification history:
    '
    '  Date   Reason
    '  12/23/97 Created
    '*****************************************************************************
    Private Sub cmdProbe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProbe.Click
      Dim iRetCode As Short
      Dim sInp As String

      ' D2 only pads to two digits and never truncates: 5 gives "ZRZ+05", 10 gives "ZRZ+10", 150
      ' gives "ZRZ+150". CInt throws on non-numeric text, and the catch then reports it without
      ' sending anything.
      Try

        'Send Probe command to the GPIB
        IBWrite("ZRZ+" & CInt(txtZStep.Text).ToString("D2"))

        'Read status from GPIB
        sInp = IBRead(-1, False)

        'Make sure probe moved satisfactorily (0 = Passed)
        iRetCode = CShort(sInp <> "MC")

        'read z position
        txtZPos.Text = objProber.ReadZPos().ToString("F2")

      Catch ex As Exception

        ExceptionHandler("cmdProbe", ex, ErrModId)

      End Try
    End Sub

    '*****************************************************************************
    'Name:  cmdUnprobe_Click
    '
    'Description:
    'When this button is clicked, all the heads are moved down around 20 steps
    '
    'Inputs:
    'txtZStep.text  - current step value (normally 20)
    '
    'Outputs:
    '
    'Modification history:
    '
    '  Date   Reason
    '  12/23/97 Created
    '*****************************************************************************
    Private Sub cmdUnprobe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUnprobe.Click
      Dim iRetCode As Short
      Dim sInp As String

      ' This uses the same step format as the probe command with a minus sign: a step of 5 gives
      ' "ZRZ-05".
      Try

        'Send Unprobe command to the GPIB
        IBWrite("ZRZ-" & CInt(txtZStep.Text).ToString("D2"))

        'Read status from GPIB
        sInp = IBRead(-1, False)

        'Make sure probe moved satisfactorily (0 = Passed)
        iRetCode = CShort(sInp <> "MC")

        'read z position
        txtZPos.Text = objProber.ReadZPos().ToString("F2")

      Catch ex As Exception

        ExceptionHandler("cmdUnprobe", ex, ErrModId)

      End Try
    End Sub

    '*****************************************************************************
    'Name:  cmdRead_Click
    '
    'Description:
    'Does the Read Function
    '
    'Inputs:
    '
    'Outputs:
    '
    'Modification history:
    '
    '  Date   Reason
    '  12/23/97 Created
    '*****************************************************************************
    Private Sub cmdRead_Click()
      Dim fRes0 As Single, fRes1 As Single

      Try

        ' Without QST the resistance labels keep their previous text, "000.0" at first.
        If QST Is Nothing Then Exit Sub

        'enable Read bias test if it isn't running
        If Not QST.QuasiParameters.ReadBias Then QST.QuasiParameters.ReadBias = True

        'Disable the head ground cap
        QST.Barx2ParametersNEW.FastReadHeadGround(False)

        'read both channels at the same time
        'use default read bias levels
        Try
          fRes0 = QST.Barx2ParametersNEW.ReadPinPinRes(0, 10, QST.SystemParameters.DefaultReadBiasCh1 / 1000, 1, 3)
          ' Channel index 1 uses DefaultReadBiasCh2, and index 0 uses DefaultReadBiasCh1. Each
          ' default is divided by 1000 before it is passed.
          fRes1 = QST.Barx2ParametersNEW.ReadPinPinRes(1, 10, QST.SystemParameters.DefaultReadBiasCh2 / 1000, 1, 3)
        Finally
          'Enable the head ground cap
          QST.Barx2ParametersNEW.FastReadHeadGround(True)
        End Try

        'display resistances
        lblRes(0).Text = fRes0.ToString("F2")
        ' F2 rounds to two places: 123.456 shows as "123.46".
        lblRes(1).Text = fRes1.ToString("F2")
      Catch ex As Exception

        ExceptionHandler("cmdRead", ex, ErrModId)

      End Try
    End Sub

    '*****************************************************************************
    'Name:  Form_Load
    '
    'Description:
    'Initializes the form
    '
    'Inputs:
    '
    'Outputs:
    '
    'Modification history:
    '
    '  Date   Reason
    '  12/23/97 Created
    '*****************************************************************************
    Private Sub frmProbeCardAlign_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

      Try

        'Store the controls in arrays for convenience
        CmdMoveX = New System.Windows.Forms.Button() {_CmdMoveX_0, _CmdMoveX_1}
        CmdMoveY = New System.Windows.Forms.Button() {_CmdMoveY_0, _CmdMoveY_1}

        lblRes = New System.Windows.Forms.Label() {_lblRes_0, _lblRes_1}

        ' Setting index 0 ("none") raises TextChanged. Index 0 matches no case, so the front-end
        ' board settings are left unchanged.
        cmbUPDown.SelectedIndex = 0

        'read z and initialize
        txtZPos.Text = objProber.ReadZPos().ToString("F2")

        Dim p As PointF

        ' A failed XY read shows "-" in both boxes without aborting the rest of Load, so the
        ' measure types are still filled and the Z step box is still enabled.
        Try
          p = objProber.ReadXYMotorPos()

          'Supply the X and Y coordinates for probing.
          'If this is Suss Prober then give X and Y Motor Positions...

          txtXPos.Text = p.X.ToString("F2")
          txtYPos.Text = p.Y.ToString("F2")

        Catch
          txtXPos.Text = "-"
          txtYPos.Text = "-"
        End Try

        'Fill resistance test data types  'CmbMeasureType
        CmbMeasureType.Items.Clear()

        CmbMeasureType.Items.Add("Read Head (14-Bit)")
        CmbMeasureType.Items.Add("Read Head (16-Bit)")
        CmbMeasureType.Items.Add("Aux Point")
        CmbMeasureType.Items.Add("ELG A")
        CmbMeasureType.Items.Add("ELG B")
        CmbMeasureType.Items.Add("Write Head")
        CmbMeasureType.Items.Add("ELG C")
        CmbMeasureType.Items.Add("ELG D (G3B)")

        ' The Z step box is disabled in the designer and enabled only when Load gets this far. If
        ' an earlier step throws, it stays disabled and the probe buttons keep using its default
        ' text "10".
        txtZStep.Enabled = True

      Catch ex As Exception

        ExceptionHandler("Form_Load", ex, ErrModId)

      End Try
    End Sub

    '*****************************************************************************
    'Name:  CmdMoveX_Click
    '
    'Description:
    '
    'Inputs:
    '
    'Outputs:
    '
    'Modification history:
    '
    '  Date   Reason
    '  12/23/93 Created
    '*****************************************************************************
    Private Sub CmdMoveX_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _CmdMoveX_0.Click, _CmdMoveX_1.Click
      ' Array.IndexOf returns the position in CmdMoveX, which Load fills as {_CmdMoveX_0,
      ' _CmdMoveX_1}. Index 1 negates the step, and the Leave and Validating handlers keep the
      ' step text non-negative, so the direction comes only from the button. For example, a step
      ' of "10" on button 1 moves by -10.
      Dim Index As Short = Array.IndexOf(CmdMoveX, eventSender)
      Dim StepX As Integer
      Try

        StepX = CInt(txtXStep.Text)

        If Index = 1 Then
          StepX = -1 * StepX
        End If

        'Read current position
        Dim p As PointF = objProber.ReadXYMotorPos()
        ' The move is absolute: the current position plus the step, each rounded with CInt, which
        ' rounds halves to even. For example, X = 100.5 with step 10 gives CInt(100.5) = 100, so
        ' the target is 110.
        objProber.GoToAbsolutePosition(StepX + CInt(p.X), CInt(p.Y), clsTester.tCompAngle.NoComp)

        'Get current position
        p = objProber.ReadXYMotorPos()

        txtXPos.Text = p.X.ToString("F2")
        txtYPos.Text = p.Y.ToString("F2")

      Catch ex As Exception

        ExceptionHandler("cmdProbe", ex, ErrModId)

      End Try
    End Sub

    '*****************************************************************************
    'Name:  CmdMoveY_Click
    '
    'Description:
    '
    'Inputs:
    '
    'Outputs:
    '
    'Modification history:
    '
    '  Date   Reason
    '  12/23/93 Created
    '*****************************************************************************
    Private Sub CmdMoveY_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _CmdMoveY_0.Click, _CmdMoveY_1.Click
      ' Index 1 (_CmdMoveY_1) negates the step. The Y step box has no handler here that strips a
      ' minus sign.
      Dim Index As Short = Array.IndexOf(CmdMoveY, eventSender)
      Dim StepY As Integer

      Try

        StepY = CInt(txtYStep.Text)
        If Index = 1 Then
          StepY = -1 * StepY
        End If

        'Read current position
        Dim p As PointF = objProber.ReadXYMotorPos()

        objProber.GoToAbsolutePosition(CInt(p.X), StepY + CInt(p.Y), clsTester.tCompAngle.NoComp)

        'Get current position
        p = objProber.ReadXYMotorPos()
        txtXPos.Text = CStr(p.X)
        txtYPos.Text = CStr(p.Y)

      Catch ex As Exception

        ExceptionHandler("cmdProbe", ex, ErrModId)

      End Try
    End Sub

    '*****************************************************************************
    'Name:  txtXStep_Leave
    '
    'Description:
    '
    'Inputs:
    '
    'Outputs:
    '
    'Modification history:
    '
    '  Date   Reason
    '  12/23/93 Created
    '*****************************************************************************
    Private Sub txtXStep_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtXStep.Leave

      'Make sure this is >=0
      If IsNumeric(txtXStep.Text) Then
        ' The step is made non-negative, e.g. "-25" becomes "25". Non-numeric text is left for
        ' Validating.
        txtXStep.Text = CStr(System.Math.Abs(CDbl(txtXStep.Text)))
      End If

    End Sub

    '*****************************************************************************
    'Name:  txtXStep_Validating
    '
    'Description:
    '
    'Inputs:
    '
    'Outputs:
    '
    'Modification history:
    '
    '  Date   Reason
    '09/02/96 Created
    '*****************************************************************************
    Private Sub txtXStep_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtXStep.Validating
      Dim Cancel As Boolean = eventArgs.Cancel
      ' Cancelling validation on non-numeric text keeps focus in the box until a number is
      ' entered. Validating runs after Leave.
      If Not IsNumeric(txtXStep.Text) Then
        Cancel = True
      Else
        txtXStep.Text = CStr(System.Math.Abs(CDbl(txtXStep.Text)))
      End If
      eventArgs.Cancel = Cancel
    End Sub

    Private Sub BtnProbeCardChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnProbeCardChange.Click
        Try
            GShowForm(gfrmProbeCardChange, GetType(FrmProbeCardChange))
        Catch ex As Exception

            ExceptionHandler("BtnProbeCardChange_Click", ex, ErrModId)

        End Try

    End Sub

End Class
