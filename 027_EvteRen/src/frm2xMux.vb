' Shows a two-channel mux device in a form. Setting Dev stores the device and binds the two FE
' user controls to its two clsx6FE channels. On Load, the register-set control is pointed at the
' device and its interface, and the EEPROM control is given the device's EEPROM collection and
' refreshed.
Option Explicit On
Imports Q97
Friend Class frm2xMux
    Inherits System.Windows.Forms.Form
    Implements frmMain.subForm

    Private DeviceObj As x12_2xMux

    Public Property RootObj() As cls2010 Implements frmMain.subForm.RootObj

    Public Property ee() As New ctrlEEPROM Implements frmMain.subForm.ee

    Public Property reg() As New ctrlRegSet

    Public Event UpdateProgress(ByVal Prg As Single) Implements frmMain.subForm.UpdateProgress

    Public Event UpdateStatus(ByVal St As String) Implements frmMain.subForm.UpdateStatus

    Public Property Dev() As clsUnknownDevice Implements frmMain.subForm.Dev
        Set(ByVal value As clsUnknownDevice)
            ' Dev must be set before the form loads, because both this setter and Load dereference
            ' DeviceObj.
            DeviceObj = value
            Me.ucFE1.DataContext = DeviceObj.x6FE0
            Me.ucFE2.DataContext = DeviceObj.x6FE1
        End Set
        Get
            Return DeviceObj
        End Get
    End Property

    Private Sub frm2xMux_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        reg.RegSetDevice = DeviceObj
        reg.Intrf = DeviceObj.objIF
        reg.DoNotAddBaseAddr = True
        Me.reg.InitControl()
        Me.ee.ColEEPROMS = DeviceObj.EEPROMS
        Me.ee.RefreshEEPROM()
    End Sub
End Class
