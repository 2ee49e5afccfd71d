' A settings form for a high-field magnet device. The form reads its values from OwnerDevice when
' it loads, then each control writes its change straight back to that same object. Buttons run the
' device's calibration, degauss and magnet-resistance routines, and read or write single registers
' and the EEPROM image that the grid shows. Diagnostic controls stay hidden until a marker file is
' found at load time or the right password is entered on a frame double-click.
Imports C1.Win.C1Gauge
Imports Quasi97
Imports System.IO
Imports System.Globalization
Imports System.ComponentModel

Public Class frmHighFieldParameters
#Region "Constants"
    Private Const ErrModID = "frmHighFieldParameters"
#End Region
#Region "Fields"
    ''' <summary>
    ''' Every handler reaches the device through this field. It must be assigned before the form
    ''' loads, or the form keeps its designer defaults. Being WithEvents, it also routes
    ''' MagnetAngleChanged into lblAngle.
    ''' </summary>
    Public WithEvents OwnerDevice As clsHighFieldParameters
#End Region
#Region "Private Routines"
    ''' <summary>
    ''' The two angle variables are passed in at their zero defaults and are not read afterwards.
    ''' The grid is rebound afterwards so it shows the current contents of the device's EEPROM
    ''' image.
    ''' </summary>
    Private Sub btnCalibrateRotationalSensor_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCalibrateRotationalSensor.Click
        Dim highangle, lowangle As Double

        If Not OwnerDevice Is Nothing Then
            OwnerDevice.CalibrateMagnetAngleSensor(highangle, lowangle)

            DGVRebind(grdEEProm)
        End If
    End Sub
    Private Sub chkAddMagnetAngleLotID_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAddMagnetAngleLotID.CheckedChanged
        If OwnerDevice IsNot Nothing Then
            OwnerDevice.MagnetAngleAsLotID = chkAddMagnetAngleLotID.Checked
        End If
    End Sub
    Private Sub chkSetFieldClosedLoop_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSetFieldClosedLoop.CheckedChanged
        If OwnerDevice IsNot Nothing Then
            OwnerDevice.SetFieldClosedLoop = chkSetFieldClosedLoop.Checked
        End If
    End Sub
    Private Sub chkShowMagnetAngleForm_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkShowMagnetAngleForm.CheckedChanged
        If OwnerDevice IsNot Nothing Then
            OwnerDevice.ShowMagnetAngle = chkShowMagnetAngleForm.Checked
        End If
    End Sub
    Private Sub cmdCalibrateSensor_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalibrateSensor.Click
        ' The button stays disabled while the calibration call runs, so a second click cannot
        ' start an overlapping calibration.
        cmdCalibrateSensor.Enabled = False
        If OwnerDevice IsNot Nothing Then
            OwnerDevice.CalibrateFieldSensor()
        End If
        cmdCalibrateSensor.Enabled = True
    End Sub
    Private Sub cmdDegauss_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDegauss.Click
        If OwnerDevice IsNot Nothing Then
            OwnerDevice.Degauss()
        End If
    End Sub
    Private Sub cmdMeasMagnetRes_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMeasMagnetRes.Click
        Dim closedloop As Boolean
        Dim resistance As Single

        ' OwnerDevice is not checked for Nothing here, unlike the other handlers.
        If Not qst.QuasiParameters.Start Then
            MyMesgBox("System must be Started to measure Magnet Resistance.", MsgBoxStyle.OkOnly, "HighFieldApp")
            Exit Sub
        End If
        ' Closed-loop field control is switched off for the measurement and then put back to the
        ' setting the user had.
        closedloop = OwnerDevice.SetFieldClosedLoop
        OwnerDevice.SetFieldClosedLoop = False
        resistance = qst.PSBoardParameters.MagnetResistance(0.5)
        lblMagnetResistance.Text = resistance
        OwnerDevice.SetFieldClosedLoop = closedloop
    End Sub
    ''' <summary>
    ''' Sends the raw serial frame built by SetRegister directly to the hardware, bypassing
    ''' OwnerDevice.Interf. Both boxes are parsed as hex, so text that is not hex throws.
    ''' </summary>
    Private Sub cmdOldWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOldWrite.Click
        SetRegister(UShort.Parse(txtOldADDR.Text, Globalization.NumberStyles.HexNumber), UShort.Parse(txtOldData.Text, Globalization.NumberStyles.HexNumber))
    End Sub
    Private Sub cmdReadADDR_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReadADDR.Click
        If OwnerDevice IsNot Nothing Then
            lblData.Text = OwnerDevice.Interf.GetRegister(UShort.Parse(txtReadADDR.Text, Globalization.NumberStyles.HexNumber)).ToString("X")
        End If
    End Sub
    Private Sub cmdReadEEPROM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReadEEPROM.Click
        If OwnerDevice IsNot Nothing Then
            ' Copying the read image into the write image means a later EESend writes back exactly
            ' what was just read, plus any grid edits.
            OwnerDevice.Interf.EEReceive()
            OwnerDevice.Interf.EEImageCopyReadToWrite()
            DGVRebind(grdEEProm)
        End If
    End Sub
    Private Sub cmdSaveToEEPROM_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveToEEPROM.Click
        If OwnerDevice IsNot Nothing Then
            ' Reading back after the send refreshes the grid with what the device actually holds.
            OwnerDevice.Interf.EESend()
            OwnerDevice.Interf.EEReceive()
            DGVRebind(grdEEProm)
        End If
    End Sub
    Private Sub cmdWriteADDR_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWriteADDR.Click
        If OwnerDevice IsNot Nothing Then
            OwnerDevice.Interf.SetRegister(UShort.Parse(txtADDR.Text, Globalization.NumberStyles.HexNumber), UShort.Parse(txtData.Text, Globalization.NumberStyles.HexNumber))
        End If
    End Sub
    ''' <summary>
    ''' Builds a 24-element bit frame, most significant bit first. Elements 0 to 3 are 0 and element
    ''' 4 is 1. Elements 5 to 7 hold only the low three bits of Addr. Elements 8 to 23 hold the 16
    ''' data bits. For example, Addr=5 and data=&amp;H0003 set elements 4, 5, 7, 22 and 23.
    ''' </summary>
    Public Sub SetRegister(ByVal Addr As UInt16, ByVal data As UInt16)
        Dim DSCI As Short
        Dim ADDR_CS() As Short
        Dim ADDR_Bits() As Short
        ReDim ADDR_CS(23)
        ReDim ADDR_Bits(7)

        DSCI = Addr
        ADDR_CS(0) = 0
        ADDR_CS(1) = 0
        ADDR_CS(2) = 0
        ADDR_CS(3) = 0
        ADDR_CS(4) = 1
        ADDR_CS(5) = (DSCI And 4) / 4
        ADDR_CS(6) = (DSCI And 2) / 2
        ADDR_CS(7) = (DSCI And 1) / 1
        ' Walks from element 23 down to 8, shifting data right each step, so the data's least
        ' significant bit lands in element 23.
        For DSCI = 23 To 8 Step -1
            If data And 1 Then ADDR_CS(DSCI) = 1
            data = data >> 1
        Next
        ' The serial line is enabled only for the duration of the frame write.
        qst.QSTHardware.SerialEnable(1, 1)
        qst.QSTHardware.SerialWrite(ADDR_CS)
        qst.QSTHardware.SerialEnable(1, 0)
    End Sub
    Private Sub cmdWriteEEPROM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWriteEEPROM.Click
        If OwnerDevice IsNot Nothing Then
            OwnerDevice.Interf.EESend()
        End If
    End Sub
    Private Sub frmHighFieldParameters_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clearing the WithEvents field also detaches the MagnetAngleChanged handler, so the
        ' device no longer updates this closed form.
        OwnerDevice = Nothing
    End Sub
    Private Sub frmHighFieldParameters_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            If OwnerDevice IsNot Nothing Then
                ' With AutoGenerateColumns off, the grid shows only the columns defined in the
                ' designer.
                DoubleBufferedDGV(grdEEProm, True)
                grdEEProm.AutoGenerateColumns = False
                OwnerDevice.RestoreParameters()
                lblAngle.Text = OwnerDevice.MagnetAngle
                txtDegaussPeakField.Text = OwnerDevice.DegaussPeakField
                ' Setting these check boxes fires their CheckedChanged handlers, which write the
                ' same values back to OwnerDevice.
                chkAddMagnetAngleLotID.Checked = OwnerDevice.MagnetAngleAsLotID
                chkSetFieldClosedLoop.Checked = OwnerDevice.SetFieldClosedLoop
                chkShowMagnetAngleForm.Checked = OwnerDevice.ShowMagnetAngle
                chkIgnoreSensorErr.Checked = OwnerDevice.IgnoreSensorErr
                grdEEProm.DataSource = OwnerDevice.Interf.EEImg
                ' The leading backslash makes this path resolve to the root of the current drive.
                If File.Exists("\Diagnostics.txt") Then
                    EnableDiagnostics()
                End If
            End If
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub
    Private Sub ownerdevice_MagnetAngleChanged(ByRef angle As Single) Handles OwnerDevice.MagnetAngleChanged
        lblAngle.Text = angle
    End Sub
    Private Sub txtDegaussPeakField_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtDegaussPeakField.Validating
        ' Cancel is never changed, so focus always leaves the box. Non-numeric text stays on
        ' screen while the stored value is left as it was.
        Dim Cancel As Boolean = eventArgs.Cancel
        If OwnerDevice IsNot Nothing Then
            If IsNumeric(txtDegaussPeakField.Text) Then
                OwnerDevice.DegaussPeakField = CSng(txtDegaussPeakField.Text)
            End If
            eventArgs.Cancel = Cancel
        End If
    End Sub
    ''' <summary>
    ''' Reveals the register and EEPROM tools and unlocks the grid for editing.
    ''' </summary>
    Private Sub EnableDiagnostics()
        chkSetFieldClosedLoop.Visible = True
        cmdOldWrite.Visible = True
        cmdReadADDR.Visible = True
        cmdWriteADDR.Visible = True
        txtADDR.Visible = True
        txtData.Visible = True
        txtOldADDR.Visible = True
        txtOldData.Visible = True
        Label16.Visible = True
        Label17.Visible = True
        Label18.Visible = True
        Label19.Visible = True
        Label20.Visible = True
        Label21.Visible = True
        lblData.Visible = True
        grdEEProm.Enabled = True
        txtReadADDR.Visible = True
        cmdReadEEPROM.Visible = True
        cmdWriteEEPROM.Visible = True
    End Sub
    Private Sub fmeDiagnostics_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame1.DoubleClick, Frame2.DoubleClick, fmeDiagnostics.DoubleClick
        Dim Resp As String
        ' The diagnostics unlock only if the prompt's answer matches the fixed string exactly. A
        ' cancelled prompt returns an empty string, which does not match.
        Resp = InputBox("Please enter the password.", "HighFieldOpt", , , )
        If Resp = "Quasi97" Then
            EnableDiagnostics()
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Assigning the property its own current value makes its setter run again with that value.
        OwnerDevice.FieldSensorDAC = OwnerDevice.FieldSensorDAC
    End Sub
    Private Sub chkIgnoreSensorErr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIgnoreSensorErr.CheckedChanged
        If OwnerDevice IsNot Nothing Then
            OwnerDevice.IgnoreSensorErr = chkIgnoreSensorErr.Checked
        End If
    End Sub
#End Region
End Class
