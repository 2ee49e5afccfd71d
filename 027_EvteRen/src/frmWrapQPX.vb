''' <summary>
''' Hosts the QPX diagnostic form as a main-form subForm, relaying its status messages through the
''' interface event and holding the device as a clsWrapQPX.
''' </summary>
Friend Class frmWrapQPX
    Inherits QPXLib.frmQPXDiag
    'same as QPX, also with some additive methodes

    Implements frmMain.subForm

    Dim mvarDev As clsWrapQPX
    Public property RootObj as cls2010 implements frmMain.subForm.RootObj
    Public property ee as ctrlEEPROM = new ctrlEEPROM implements frmMain.subForm.ee
    Public Property reg As ctrlRegSet = new ctrlRegSet
    Private Event UpdateStatusLocal(ByVal St As String) Implements frmMain.subForm.UpdateStatus
    Public Event UpdateProgress(ByVal Prg As Single) Implements frmMain.subForm.UpdateProgress
    Sub New()
        MyBase.New
        ' Without this handler, base-form status messages never reach listeners of the interface's
        ' UpdateStatus.
        AddHandler MyBase.UpdateStatus ,AddressOf UpdateStatusRelay
    End Sub
    Private Sub UpdateStatusRelay(ByVal St As String)
        RaiseEvent UpdateStatusLocal(St)
    End Sub

    Property Dev As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Dev = mvarDev
        End Get
        Set(ByVal value As clsUnknownDevice)
            ' A device that is not a clsWrapQPX throws InvalidCastException here, while Nothing is
            ' stored unchanged.
            mvarDev = CType(value, clsWrapQPX)
        End Set
    End Property

End Class
