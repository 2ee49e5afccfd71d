Friend Class frmWrapQPX2
    Inherits QPXLib2.frmQPX2Diag
    'Uses mvarDev as a generic device so puDev/pmDev can be accessed
    'All pointers (mvarDev, RootObj) must be set at the controller level 

    Implements frmMain.subForm

    Dim mvarDev As clsWrapQPX2
    Public property RootObj as cls2010 implements frmMain.subForm.RootObj
    Public property ee as ctrlEEPROM = new ctrlEEPROM implements frmMain.subForm.ee
    Public Property reg As ctrlRegSet = new ctrlRegSet

    ''' <summary>
    ''' Private, so hosts reach it only through frmMain.subForm.
    ''' </summary>
    Private Event UpdateStatusLocal(ByVal St As String) Implements frmMain.subForm.UpdateStatus
    Public Event UpdateProgress(ByVal Prg As Single) Implements frmMain.subForm.UpdateProgress
    Sub New()
        MyBase.New
        ' Hooked right after the base constructor so every status message from the vendor dialog
        ' is re-raised to the host.
        AddHandler MyBase.UpdateStatus ,AddressOf UpdateStatusRelay
    End Sub
    Private Sub UpdateStatusRelay(ByVal St As String)
        RaiseEvent UpdateStatusLocal(St)
    End Sub

    ''' <summary>
    ''' Setting a device of any type other than clsWrapQPX2 throws InvalidCastException; Nothing is
    ''' stored and clears the device.
    ''' </summary>
    Property Dev As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Dev = mvarDev
        End Get
        Set(ByVal value As clsUnknownDevice)
            'the ".clsUnknownDevice" (a type which we created ourself),
            'tells the better-type-checked language to skip type checking
            'due to our round about way of type checking which not including a 
            'reference to the "custom/extension" classes
            mvarDev = CType(value, clsWrapQPX2)
        End Set
    End Property

End Class
