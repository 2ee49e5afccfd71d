Friend Class frmWrap6xQMS
    Inherits QPSSplitLib2.frmDiag
    Implements frmMain.subForm

    Public Property RootObj As cls2010 Implements frmMain.subForm.RootObj
    Public Property ee As ctrlEEPROM Implements frmMain.subForm.ee
    Public Property reg As ctrlRegSet

    ''' <summary>
    ''' Private because the base form already has UpdateStatus; the host receives this event only
    ''' through the subForm interface.
    ''' </summary>
    Private Event UpdateStatusLocal(ByVal St As String) Implements frmMain.subForm.UpdateStatus
    Public Event UpdateProgress(ByVal Prg As Single) Implements frmMain.subForm.UpdateProgress

    Sub New()


        ee = New ctrlEEPROM
        reg = New ctrlRegSet
        ' Relays the base form's status messages to the host.
        AddHandler MyBase.UpdateStatus, AddressOf UpdateStatusRelay

    End Sub

    Private Sub UpdateStatusRelay(ByVal St As String)
        RaiseEvent UpdateStatusLocal(St)
    End Sub
    Private mvarDev As clsWrap6xQMS
    Public Property Dev() As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Return mvarDev
        End Get
        Set(ByVal Value As clsUnknownDevice)
            ' Only a clsWrap6xQMS converts here.
            mvarDev = Value
        End Set
    End Property

End Class
