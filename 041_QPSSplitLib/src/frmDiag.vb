' Diagnostics window for the splitter hardware held in curHDW, which the caller must assign before
' the form loads; most handlers do nothing while it is Nothing. Load builds the label arrays,
' fills the combo boxes and binds the EEPROM grid, and Activated re-syncs the grid and combos each
' time the form is activated. The EEPROM buttons act on the chip chosen in cmbEEPROM, through a
' file or the device, then rebind the grid. Other buttons read registers, ADC, magnet resistance
' or supply status into labels, while combo changes write channel choices back to the hardware.
#Region "Compiler Options"    '--Compiler Options
Option Strict On
Option Explicit On
#End Region                  '----------------

#Region "Imported Namespaces"  '--Imported Namespaces
Imports Quasi97                '----------------------
#End Region                    '-----------------------

Friend Class frmDiag
    Inherits System.Windows.Forms.Form

#Region "Constants"             '--Constants
    ''' <summary>
    ''' Passed to ExceptionHandler together with the handler name, so reported errors name this
    ''' form.
    ''' </summary>
    Const ErrModID As String = "frmDiag: "
    '----------------------------------------
#End Region

#Region "Public Variables"      '--Public Variables
    ''' <summary>
    ''' If this is still Nothing when Load runs, the label arrays stay unset and the combo boxes
    ''' stay empty.
    ''' </summary>
    Public curHDW As clsHardware
    '---------------------------
#End Region

#Region "Private Variables"      '--Private Variables
    ''' <summary>
    ''' The entries line up by index with lblReadAddr: entry i shows the value read from the address
    ''' in lblReadAddr(i). Both arrays are built in Load with nine entries.
    ''' </summary>
    Private lblSingleRead() As Label
    Private lblReadAddr() As Label
    ''' <summary>
    ''' Three entries, indexed 0 to 2 by the loop in cmdQPSStatus_Click.
    ''' </summary>
    Private lblQPSStatus() As Label
    ''' <summary>
    ''' Kept in a field for the form's lifetime and created only after the grid is configured in
    ''' Load.
    ''' </summary>
    Private EnhGrid As clsGridCopyPaste
    '----------------------------------
#End Region

#Region "Event Handlers"    '--Event Handlers
    Private Sub btnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub btnCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCopy.Click
        If curHDW Is Nothing = False Then
            ' Acts on the chip at cmbEEPROM's index, then rebinds the grid so it shows the image
            ' as the call left it.
            curHDW.EEPROMS.Item(Me.cmbEEPROM.SelectedIndex).EEImageCopyReadToWrite()
            DGVRebind(Me.grdEEPROM)
        End If
    End Sub
    Private Sub btnEERead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEERead.Click
        If curHDW Is Nothing = False Then
            Try
                Windows.Forms.Cursor.Current = Cursors.WaitCursor
                ' Both EEPROM buttons are disabled so no second transfer can start during this
                ' one. Finally restores them and the cursor even when the call throws.
                Me.btnEERead.Enabled = False
                Me.btnEEWrite.Enabled = False
                ' When checked, the chip image is taken from a file rather than received from the
                ' device.
                If Me.chkEEFromFile.Checked Then
                    curHDW.EEPROMS.Item(Me.cmbEEPROM.SelectedIndex).EERead_FromFile()
                Else
                    curHDW.EEPROMS.Item(Me.cmbEEPROM.SelectedIndex).EEReceive()
                End If
                DGVRebind(Me.grdEEPROM)
            Catch ex As Exception
                ExceptionHandler(ex, ErrModID, "BtnEERead")
            Finally
                Windows.Forms.Cursor.Current = Cursors.Default
                Me.btnEERead.Enabled = True
                Me.btnEEWrite.Enabled = True
            End Try
        End If
    End Sub
    Private Sub btnEEWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEEWrite.Click
        If curHDW Is Nothing = False Then
            Try
                'write to EEPROM
                Me.btnEEWrite.Enabled = False
                Me.btnEERead.Enabled = False
                Windows.Forms.Cursor.Current = Cursors.WaitCursor
                ' The same check box routes the write to a file instead of sending it to the
                ' device.
                If Me.chkEEFromFile.Checked Then
                    curHDW.EEPROMS.Item(Me.cmbEEPROM.SelectedIndex).EEWrite_ToFile()
                Else
                    curHDW.EEPROMS.Item(Me.cmbEEPROM.SelectedIndex).EESend()
                End If
                DGVRebind(Me.grdEEPROM)
            Catch ex As Exception
                ExceptionHandler(ex, ErrModID, "btnEEWrite")
            Finally
                Windows.Forms.Cursor.Current = Cursors.Default
                Me.btnEEWrite.Enabled = True
                Me.btnEERead.Enabled = True
            End Try
        End If
    End Sub
    Private Sub cmbEEPROM_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cmbEEPROM.SelectedIndexChanged
        ' The index is -1 when nothing is selected, and the guard avoids Item(-1). curHDW is not
        ' checked here, but the list is only filled when curHDW was set in Load.
        If cmbEEPROM.SelectedIndex <> -1 Then
            grdEEPROM.DataSource = curHDW.EEPROMS.Item(cmbEEPROM.SelectedIndex).EEImg
        End If
    End Sub

    Private Sub cmdBackupAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBackupAll.Click
        Dim iEEPROMS As Integer

        If curHDW Is Nothing = False Then
            ' A failure on one chip is reported and the loop goes on to the next, so one bad chip
            ' does not stop the other backups.
            For iEEPROMS = 0 To curHDW.EEPROMS.Count - 1
                ' The flag is raised only around this chip's send and backup and lowered before
                ' the next chip, also when they fail.
                Try
                    curHDW.EEPROMS.Item(iEEPROMS).EEReadFromFile = True
                    curHDW.EEPROMS.Item(iEEPROMS).EESend()
                    curHDW.EEPROMS.Item(iEEPROMS).BackUPEEPROM()
                Catch ex As Exception
                    ExceptionHandler(ex, ErrModID, "cmdBackupAll")
                Finally
                    curHDW.EEPROMS.Item(iEEPROMS).EEReadFromFile = False
                End Try
            Next
        End If
    End Sub

    Private Sub frmDiag_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        If curHDW Is Nothing = False Then
            ' Activated runs each time the form is activated, so hardware state changed elsewhere
            ' is shown again here.
            DGVRebind(Me.grdEEPROM)
            cmbADC.SelectedIndex = CInt(curHDW.USBVMONChannel)
            cmbQSTMaster.SelectedIndex = CInt(curHDW.Registry.QSTMaster)
            ' The shape turns green when a supply is present and red otherwise.
            If curHDW.PSPresent Then
                Me.shpPresent.ForeColor = Color.LimeGreen
            Else
                Me.shpPresent.ForeColor = Color.Red
            End If
        End If
    End Sub
    Private Sub frmDiag_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim EECnt As Integer

        If curHDW Is Nothing = False Then
            Try
                ' The designer controls are gathered into arrays so the loops can index them. The
                ' order fixes which address label pairs with which value label.
                lblSingleRead = New Label() {_lblSingleRead_0, _lblSingleRead_1, _lblSingleRead_2, _lblSingleRead_3, _lblSingleRead_4, _lblSingleRead_5, _lblSingleRead_6, _lblSingleRead_7, _lblSingleRead_8}
                lblReadAddr = New Label() {_lblReadAddr_0, _lblReadAddr_1, _lblReadAddr_2, _lblReadAddr_3, _lblReadAddr_4, _lblReadAddr_5, _lblReadAddr_6, _lblReadAddr_7, _lblReadAddr_8}
                lblQPSStatus = New Label() {_lblQPSStatus_0, _lblQPSStatus_1, _lblQPSStatus_2}

                ' With AutoGenerateColumns off, the grid shows only the columns defined on it, not
                ' every property of the bound image.
                Me.grdEEPROM.AutoGenerateColumns = False
                DoubleBufferedDGV(Me.grdEEPROM, True)

                Me.Text = "QPSSplitter Diagnostics"
                For EECnt = 0 To curHDW.EEPROMS.Count - 1
                    Me.cmbEEPROM.Items.Add(curHDW.EEPROMS.Item(EECnt).ID)
                Next EECnt
                ' This raises cmbEEPROM_ClickEvent, which binds the grid to the first chip. With
                ' no chips the assignment throws, the Catch reports it, and the remaining setup is
                ' skipped.
                Me.cmbEEPROM.SelectedIndex = 0
                ' Item order maps to channel numbers: Ch1 is index 0, so choosing Ch2 gives index
                ' 1, and 1 is written to USBVMONChannel.
                Me.cmbADC.Items.Clear()
                Me.cmbADC.Items.Add("Ch1")
                Me.cmbADC.Items.Add("Ch2")
                Me.cmbADC.Items.Add("Ch3")
                Me.cmbQSTMaster.Items.Clear()
                Me.cmbQSTMaster.Items.Add("Ch1")
                Me.cmbQSTMaster.Items.Add("Ch2")
                Me.cmbQSTMaster.Items.Add("Ch3")
                Me.cmbQPS.Items.Clear()
                Me.cmbQPS.Items.Add("Ch1")
                Me.cmbQPS.Items.Add("Ch2")
                Me.cmbQPS.Items.Add("Ch3")
                ' These assignments raise the ItemChange handlers, so opening the form writes
                ' the current USBVMONChannel and QSTMaster back unchanged.
                Me.cmbADC.SelectedIndex = CInt(curHDW.USBVMONChannel)
                Me.cmbQSTMaster.SelectedIndex = CInt(curHDW.Registry.QSTMaster)
                Me.cmbQPS.SelectedIndex = 0
                Me.EnhGrid = New clsGridCopyPaste(Me.grdEEPROM)
            Catch ex As Exception
                ExceptionHandler(ex, ErrModID, "Load")
            End Try
        End If
    End Sub
    Private Sub btnSingleRead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSingleRead.Click
        If curHDW Is Nothing = False Then
            Dim registerRead As UShort
            Dim iRegs As Integer
            Dim strAddr As String
            ' Each address label is expected to read like "0x00A4". Substring(2) drops the prefix
            ' and the hex parse gives register 164. A value of 10 is then shown as "0x000A".
            For iRegs = 0 To UBound(Me.lblSingleRead)
                strAddr = lblReadAddr(iRegs).Text
                strAddr = strAddr.Substring(2)
                ' There is no Try in this handler, so a parse or register-read failure escapes the
                ' click handler.
                registerRead = curHDW.Registry.GetRegister(UShort.Parse(strAddr, Globalization.NumberStyles.HexNumber))
                Me.lblSingleRead(iRegs).Text = "0x" & registerRead.ToString("X4")
            Next
        End If
    End Sub
    Private Sub btnSingleWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSingleWrite.Click
        If curHDW Is Nothing = False Then
            ' Both boxes are parsed as bare hex digits, so "1F" gives 31. A "0x" prefix, empty
            ' text or invalid text throws before anything is written.
            curHDW.Registry.USB.SingleWrite(UShort.Parse(Me.txtAddr.Text, Globalization.NumberStyles.HexNumber), UShort.Parse(Me.txtData.Text, Globalization.NumberStyles.HexNumber))
        End If
    End Sub
    Private Sub cmbADC_ItemChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbADC.SelectedIndexChanged
        If curHDW Is Nothing = False Then
            ' The combo index is written as the channel number, and it would be -1 if nothing were
            ' selected.
            curHDW.USBVMONChannel = CShort(Me.cmbADC.SelectedIndex)
        End If
    End Sub
    Private Sub cmbQSTMaster_ItemChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbQSTMaster.SelectedIndexChanged
        If curHDW Is Nothing = False Then
            curHDW.Registry.QSTMaster = CShort(Me.cmbQSTMaster.SelectedIndex)
        End If
    End Sub
    Private Sub cmdADC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdADC.Click
        If curHDW Is Nothing = False Then
            ' The ADC reading for the selected channel is shown with three decimals.
            Me.lblADC.Text = (curHDW.HReadADC(CShort(Me.cmbADC.SelectedIndex))).ToString("F3")
        End If
    End Sub
    Private Sub cmdMagnetRes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMagnetRes.Click
        If curHDW Is Nothing = False Then
            ' The selected supply's index is passed with a fixed second argument of 0.0, and the
            ' result is shown with one decimal.
            Me.lblMagnetRes.Text = (curHDW.MagnetResistance(CShort(Me.cmbQPS.SelectedIndex), 0.0F)).ToString("F1")
        End If
    End Sub
    Private Sub cmdQPSStatus_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQPSStatus.Click
        Dim iQPS As Short
        If curHDW Is Nothing = False Then
            ' The fixed range 0 to 2 matches the three status labels. Each status is shown as two
            ' hex digits, so 5 appears as "0x05".
            For iQPS = 0 To 2
                lblQPSStatus(iQPS).Text = "0x" & curHDW.PSCol(iQPS).GetPSStatus().ToString("X2")
            Next
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs)

    End Sub
    '-----------------------------
#End Region

End Class
