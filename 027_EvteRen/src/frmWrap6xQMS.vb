''' <summary>
''' Lets the main window treat an embedded diagnostics form as a subForm. The constructor sizes and
''' titles this form after the embedded one. Its status messages are relayed to the host through
''' UpdateStatusRelay, and curHDW passes hardware straight through; Dev only stores the device.
''' </summary>
Friend Class frmWrap6xQMS
    ' QPSSplitLib2 references this library, so its diagnostics form (frmDiag) is made by name and
    ' fills this form.
    Inherits System.Windows.Forms.Form
    Implements frmMain.subForm

    Public Property RootObj As cls2010 Implements frmMain.subForm.RootObj
    Public Property ee As ctrlEEPROM Implements frmMain.subForm.ee
    Public Property reg As ctrlRegSet

    ''' <summary>
    ''' Kept private; the host subscribes to it through the subForm interface.
    ''' </summary>
    Private Event UpdateStatusLocal(ByVal St As String) Implements frmMain.subForm.UpdateStatus
    Public Event UpdateProgress(ByVal Prg As Single) Implements frmMain.subForm.UpdateProgress

    Sub New()


        ee = New ctrlEEPROM
        reg = New ctrlRegSet
        Diag = CType(NewByName("QPSSplitLib2.frmDiag"), System.Windows.Forms.Form)
        ' Copied before Dock is set to Fill, so this form opens at the embedded form's own size.
        ClientSize = Diag.ClientSize : Text = Diag.Text
        Diag.TopLevel = False : Diag.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None : Diag.Dock = System.Windows.Forms.DockStyle.Fill
        Controls.Add(Diag) : Diag.Show()
        ' Relays the diagnostics form's status messages to the host.
        Dim ev As System.Reflection.EventInfo = Diag.GetType().GetEvent("UpdateStatus")
        ' GetMethod with Instance and NonPublic finds the private relay, whose single String
        ' parameter must fit the event's handler type. If the embedded form has no UpdateStatus
        ' event, GetEvent returns Nothing and this line throws.
        ev.AddEventHandler(Diag, [Delegate].CreateDelegate(ev.EventHandlerType, Me, Me.GetType().GetMethod("UpdateStatusRelay", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)))

    End Sub
    Private Diag As System.Windows.Forms.Form
    ''' <summary>The QPSSplitLib2 hardware the diagnostics form works on.</summary>
    Public WriteOnly Property curHDW As Object
        Set(ByVal value As Object)
            ' Late-bound: curHDW is looked up on the embedded form at run time, since Diag is
            ' typed only as Form.
            CObj(Diag).curHDW = value
        End Set
    End Property

    Private Sub UpdateStatusRelay(ByVal St As String)
        RaiseEvent UpdateStatusLocal(St)
    End Sub
    Private mvarDev As clsWrap6xQMS
    Public Property Dev() As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Return mvarDev
        End Get
        Set(ByVal Value As clsUnknownDevice)
            mvarDev = Value
        End Set
    End Property

End Class
