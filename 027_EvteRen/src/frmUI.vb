Friend Class frmUI
  Implements frmMain.subForm

#Region " Managed By frmMain "
  Public Event UpdateStatus(ByVal St As String) Implements frmMain.subForm.UpdateStatus
  Public Event UpdateProgress(ByVal Prg As Single) Implements frmMain.subForm.UpdateProgress
#End Region

#Region " Class Level Declarations "
  Private Const ErrModID As String = "frmUI:"
  ' A reference back to our communication layer and root device object:
  Public DeviceObj As clsUnivInterf

  ' Forms and form event delegation
  Public Property reg As New ctrlRegSet
  Public Property ee As New ctrlEEPROM Implements frmMain.subForm.ee

  Public Property RootObj As cls2010 Implements frmMain.subForm.RootObj

#End Region

#Region " Properties Consumed by frmMain "
  Public Property Dev() As clsUnknownDevice Implements frmMain.subForm.Dev
    Get
      Return DeviceObj
    End Get
    Set(ByVal Value As clsUnknownDevice)
      ' Load reads DeviceObj, so Dev must be set before the form is shown.
      DeviceObj = Value
    End Set
  End Property
#End Region

  Private Sub frmQMSFiber_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Try
      ' load events leaping out at us ...
      Me.Text = DeviceObj(0) & "   <" & DeviceObj.objIF.TAG & ">"
      reg.RegSetDevice = DeviceObj
      reg.Intrf = DeviceObj.objIF
      reg.DoNotAddBaseAddr = True
      ' Device, interface and base-address flag must all be set before InitControl runs.
      reg.InitControl()

      ' *** WARNING FOR EEPROMS ONLY!!!
      ' Assign and RefreshEEPROM *after* the Register control. This is because the
      ' register control has better "problem detection" in the Interface object due
      ' to its embedded low level bus access.
      ee.ColEEPROMS = DeviceObj.EEPROMS
      ee.RefreshEEPROM()

    Catch ex As Exception
      ' Any failure skips the remaining steps, so a register setup error leaves the EEPROM list
      ' unassigned and unrefreshed.
      ExceptionHandler(ex, ErrModID, "Load")
    End Try
  End Sub

End Class
