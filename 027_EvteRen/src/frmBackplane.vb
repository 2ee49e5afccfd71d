''' <summary>
''' Implements the shared sub-form contract for a backplane device, showing its power-rail ADC
''' readings, its registers and its EEPROMs. Dev must hold a clsBackPlane before the form loads,
''' because Load and RefreshADC read DeviceObj without checking it. Load wires the register and
''' EEPROM controls to that device, binds the ADC collection to the grid and takes a first reading.
''' After that, readings come from the Refresh button or from a timer that the auto-refresh checkbox
''' switches on and off.
''' </summary>
Public Class frmBackplane : Implements frmMain.subForm
    Private Const ErrModID As String = "frmBackPlane: "
    Public Property ee As New ctrlEEPROM Implements frmMain.subForm.ee 'holds all the controls specific to the eeprom
    Public Property reg As New ctrlRegSet 'holds all the registers common to all of the devices
    Friend Event UpdateProgress As frmMain.subForm.UpdateProgressEventHandler Implements frmMain.subForm.UpdateProgress
    Friend Event UpdateStatus As frmMain.subForm.UpdateStatusEventHandler Implements frmMain.subForm.UpdateStatus

    Private _RootObj As cls2010
    Public Property RootObj As cls2010 Implements frmMain.subForm.RootObj
        Get
            Return _RootObj
        End Get
        Set(value As cls2010)
            _RootObj = value
        End Set
    End Property

    ''' <summary>
    ''' Typed view of the device behind Dev; every ADC, register and EEPROM call on this form goes
    ''' through it.
    ''' </summary>
    Public DeviceObj As clsBackPlane

    Public Property Dev As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Return Me.DeviceObj
        End Get
        Set(value As clsUnknownDevice)
            ' CType throws if the value is not a clsBackPlane, so the wrong device type fails here
            ' rather than later.
            Me.DeviceObj = CType(value, clsBackPlane)
        End Set
    End Property

    Private Sub chkAutoRefresh_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoRefresh.CheckedChanged
        ' Manual refresh is only possible while the timer is off.
        btnRefresh.Enabled = Not chkAutoRefresh.Checked
        tmrADCRefresh.Enabled = chkAutoRefresh.Checked
    End Sub

    Private Sub tmrADCRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrADCRefresh.Tick
        Try
            ' The timer is stopped while the device is read so ticks cannot stack up, then
            ' restarted only if auto refresh is still checked.
            tmrADCRefresh.Enabled = False
            RefreshADC()
            tmrADCRefresh.Enabled = chkAutoRefresh.Checked
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "TmrADCRefresh")
        End Try
        ' If a failure left the timer off, clearing the checkbox keeps the two in step and
        ' re-enables the Refresh button.
        chkAutoRefresh.Checked = tmrADCRefresh.Enabled
    End Sub

    ''' <summary>
    ''' Channel positions in ADCData are fixed per text box, and each power value is the absolute
    ''' product of a rail's voltage and current, so negative rails still show positive watts. For
    ''' example, -5.000 V times 0.200 A gives "1.000W".
    ''' </summary>
    Public Sub RefreshADC() Handles btnRefresh.Click
        Try
            Me.DeviceObj.RefreshADCData()

            DGVRebind(ADCRowBindingSource)

            txt48V.Text = "48V"

            ' The 48 V rail's voltage is not read. Its power uses a nominal 48, so channel 15 at
            ' 0.250 A shows "12.000W".
            txt48I.Text = Me.DeviceObj.ADCData(15).CalcVal.ToString("F3") & "A"
            txt48p.Text = Math.Abs(48 * Me.DeviceObj.ADCData(15).CalcVal).ToString("F3") & "W"

            txtplus5vd.Text = Me.DeviceObj.ADCData(8).CalcVal.ToString("F3") & "V"
            txtplus5vf.Text = Me.DeviceObj.ADCData(9).CalcVal.ToString("F3") & "V"
            txtminus5vf.Text = Me.DeviceObj.ADCData(10).CalcVal.ToString("F3") & "V"
            txtplus15vf.Text = Me.DeviceObj.ADCData(12).CalcVal.ToString("F3") & "V"
            txtminus15vf.Text = Me.DeviceObj.ADCData(11).CalcVal.ToString("F3") & "V"

            txt35vd.Text = Me.DeviceObj.ADCData(14).CalcVal.ToString("F3") & "V"
            txt35i.Text = Me.DeviceObj.ADCData(7).CalcVal.ToString("F3") & "A"
            txt35p.Text = Math.Abs(Me.DeviceObj.ADCData(14).CalcVal * Me.DeviceObj.ADCData(7).CalcVal).ToString("F3") & "W"

            txtplus5va.Text = Me.DeviceObj.ADCData(13).CalcVal.ToString("F3") & "V"
            txtplus5i.Text = Me.DeviceObj.ADCData(1).CalcVal.ToString("F3") & "A"
            txtplus5p.Text = Math.Abs(Me.DeviceObj.ADCData(13).CalcVal * Me.DeviceObj.ADCData(1).CalcVal).ToString("F3") & "W"

            txtminus5va.Text = Me.DeviceObj.ADCData(4).CalcVal.ToString("F3") & "V"
            txtminus5i.Text = Me.DeviceObj.ADCData(0).CalcVal.ToString("F3") & "A"
            txtminus5p.Text = Math.Abs(Me.DeviceObj.ADCData(4).CalcVal * Me.DeviceObj.ADCData(0).CalcVal).ToString("F3") & "W"

            txtplus15va.Text = Me.DeviceObj.ADCData(3).CalcVal.ToString("F3") & "V"
            txtplus15i.Text = Me.DeviceObj.ADCData(5).CalcVal.ToString("F3") & "A"
            txtplus15p.Text = Math.Abs(Me.DeviceObj.ADCData(3).CalcVal * Me.DeviceObj.ADCData(5).CalcVal).ToString("F3") & "W"

            txtminus15va.Text = Me.DeviceObj.ADCData(2).CalcVal.ToString("F3") & "V"
            txtminus15i.Text = Me.DeviceObj.ADCData(6).CalcVal.ToString("F3") & "A"
            txtminus15p.Text = Math.Abs(Me.DeviceObj.ADCData(2).CalcVal * Me.DeviceObj.ADCData(6).CalcVal).ToString("F3") & "W"

        Catch ex As Exception
            ' Clearing the checkbox stops the timer through CheckedChanged, so a failing read is
            ' not retried on every tick.
            chkAutoRefresh.Checked = False
            ExceptionHandler(ex, ErrModID, "TmrADCRefresh")
        End Try
    End Sub

    Private Sub frmBackplane_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            reg.RegSetDevice = Me.DeviceObj
            reg.Intrf = Me.DeviceObj.objIF
            ' These settings are applied before InitControl, which reads them.
            reg.DoNotAddBaseAddr = True
            reg.InitControl()

            ' The EEPROM collection must be assigned before RefreshEEPROM reads it.
            Me.ee.ColEEPROMS = Me.DeviceObj.EEPROMS
            Me.ee.RefreshEEPROM()
            ' The grid's source is set before the first RefreshADC so that its rebind has data to
            ' show.
            Me.ADCRowBindingSource.DataSource = Me.DeviceObj.ADCData

            RefreshADC()
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Load")
        End Try
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        DoubleBufferedDGV(grdVAdc, True)
        ' Only the columns defined in the designer appear in the ADC grid.
        grdVAdc.AutoGenerateColumns = False

    End Sub
 

    Private Sub ADCRowBindingSource_CurrentChanged(sender As Object, e As EventArgs) Handles ADCRowBindingSource.CurrentChanged

    End Sub

    Private Sub grdVAdc_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdVAdc.CellContentClick

    End Sub

    Private Sub RefreshADC(sender As Object, e As EventArgs) Handles btnRefresh.Click

    End Sub
End Class
