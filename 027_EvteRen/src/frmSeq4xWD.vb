''' <summary>
''' Child form of the main window for one device. Once Dev is set, loading titles the form and binds
''' the register and EEPROM controls to the device. The frequency box commits on Enter or on losing
''' focus, both through txtFrequency_Leave.
''' </summary>
Friend Class frmSeq4xWD
    Inherits System.Windows.Forms.Form
    Implements frmMain.subForm

    Const ErrModID As String = "frmSeq4xWD:"
    Public DeviceObj As clsSynthDT

    Public Event UpdateStatus(ByVal St As String) Implements frmMain.subForm.UpdateStatus
    Public Event UpdateProgress(ByVal Prg As Single) Implements frmMain.subForm.UpdateProgress

    Public Property reg As New ctrlRegSet

    Public Property ee As New ctrlEEPROM Implements frmMain.subForm.ee

    Public Property RootObj As cls2010 Implements frmMain.subForm.RootObj

    Private Sub txtFrequency_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFrequency.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            ' Enter reuses the leave handler, so both commit paths parse and reformat the same
            ' way.
            txtFrequency_Leave(sender, New System.EventArgs)
        End If
    End Sub
    Private Sub txtFrequency_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFrequency.Leave
        ' Double.TryParse uses the current culture; empty or non-numeric text keeps the device value.
        Dim freq As Double
        If Double.TryParse(txtFrequency.Text, freq) Then DeviceObj.WDFrequency = freq
        ' The box is rewritten from the device on every commit; if the device keeps 12.5, the box
        ' reads 12.50.
        txtFrequency.Text = DeviceObj.WDFrequency.ToString("F2")
    End Sub

    Public Property Dev() As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Return DeviceObj
        End Get
        Set(ByVal Value As clsUnknownDevice)
            DeviceObj = Value
        End Set
    End Property

    Private Sub frmSeq4xWD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' DeviceObj must be set through Dev before the form loads; any exception here goes to
        ' ExceptionHandler tagged with ErrModID and "Load".
        Try

            Text = DeviceObj(0) & "   <" & DeviceObj.objIF.TAG & ">"

            reg.RegSetDevice = DeviceObj
            reg.Intrf = DeviceObj.objIF
            reg.DoNotAddBaseAddr = True
            ' Runs after the device, its interface and the flag are assigned, so it can use all
            ' three.
            reg.InitControl()

            ee.ColEEPROMS = DeviceObj.EEPROMS

            ' Reads only after ColEEPROMS has been assigned on the line above.
            ee.RefreshEEPROM()

            txtFrequency.Text = DeviceObj.WDFrequency.ToString("F2")


        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Load")
        End Try
    End Sub

End Class
