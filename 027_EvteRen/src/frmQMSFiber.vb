' A child form for a clsQMSFiber device. The main form assigns the device through Dev. On Load,
' the window title is built from DeviceObj(0) and the interface TAG, the register control is bound
' to the device and its interface, and the device's EEPROM collection goes to the EEPROM control.
' Dev must be set before Load, because Load reads DeviceObj.
Partial Friend Class frmQMSFiber
    Implements frmMain.subForm

    Private Const ErrModID As String = "frmSeq4xWD:"
    Public DeviceObj As clsQMSFiber

    Public Event UpdateStatus As frmMain.subForm.UpdateStatusEventHandler Implements frmMain.subForm.UpdateStatus
    Public Event UpdateProgress As frmMain.subForm.UpdateProgressEventHandler Implements frmMain.subForm.UpdateProgress
    Public Property reg As New ctrlRegSet
    Public Property ee As New ctrlEEPROM Implements frmMain.subForm.ee
    Public Property RootObj As cls2010 Implements frmMain.subForm.RootObj

    Public Property Dev() As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Return DeviceObj
        End Get
        Set(ByVal value As clsUnknownDevice)
            ' CType throws if the device is some other clsUnknownDevice type.
            DeviceObj = CType(value, clsQMSFiber)
        End Set
    End Property

    Private Sub frmQMSFiber_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Text = DeviceObj(0) & "   <" & DeviceObj.objIF.TAG & ">"

            reg.RegSetDevice = DeviceObj
            reg.Intrf = DeviceObj.objIF
            reg.DoNotAddBaseAddr = True
            reg.InitControl()

            ee.ColEEPROMS = DeviceObj.EEPROMS
            ee.RefreshEEPROM()
        Catch ex As Exception
            ' Any failure while binding the controls is reported under this form's module ID.
            ExceptionHandler(ex, ErrModID, "Load")
        End Try

    End Sub

End Class
