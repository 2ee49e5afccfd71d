' COM-visible hardware option for the Quasi97 option manager, linking a wafer prober's part angle
' to a QPS splitter's field angle offset. Initialize3 stores the application object, finds the
' "MechDriver" and "QPS Splitter" modules (offering to add either one that is missing) and turns
' their handles into the shared WaferProberLink and QpsSplitLink. CurrentHeadInitiate uses both
' links, so it needs Initialize3 to have run first. Objects registered with AddNotifier receive
' progress text through UpdateUserFeedback. Most other interface members are empty or return fixed
' values.
Imports Quasi97
Imports EGWaferNET

<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class clsHOption
    Implements IDisposable
    Implements iHOption

    ''' <summary>
    ''' Late-bound receivers of progress updates; each must expose writable Message and Progress
    ''' members.
    ''' </summary>
    Private Notifier As New List(Of Object)
    Private Const ErrModId$ = "clsHOption: "

    ''' <summary>
    ''' Values are distinct powers of two, so they can be combined as bit flags.
    ''' </summary>
    Private Enum HDWOptStat
        Missing = 1
        DeadUnrec = 2
        Suspended = 4
        SkipCheckHealth = 8
        AppBusy = 16
    End Enum

    ''' <summary>
    ''' Set by the first Dispose call, so any later calls skip the cleanup.
    ''' </summary>
    Private disposedValue As Boolean       ' To detect redundant calls

    Public WriteOnly Property NetHostCallBack() As Object Implements iHOption.NetHostCallBack
        Set(ByVal Value As Object)
        End Set
    End Property

    Public ReadOnly Property EventInterests() As Integer Implements iHOption.EventInterests
        Get
            Dim mask As clsOptionManager.eEventInt

            mask = 60
            EventInterests = mask
        End Get
    End Property

    ''' <summary>
    ''' Reads the shared flag that Initialize3 sets once its module lookups complete without an
    ''' exception.
    ''' </summary>
    ReadOnly Property Initialized() As Boolean
        Get
            Initialized = clsHOptionInitialized
        End Get
    End Property

    ''' <summary>
    ''' Contains compares with Equals, so registering the same object twice keeps one entry.
    ''' </summary>
    Public Sub AddNotifier(ByRef n As Object) Implements iHOption.AddNotifier
        If Notifier.Contains(n) Then Exit Sub
        Notifier.Add(n)
    End Sub
    ''' <summary>
    ''' Removing an object that was never added does nothing.
    ''' </summary>
    Public Sub RemoveNotifier(ByRef n As Object) Implements iHOption.RemoveNotifier
        If Notifier.Contains(n) Then Notifier.Remove(n)
    End Sub

    ''' <summary>
    ''' No new properties are offered; an empty ArrayList is returned on both paths.
    ''' </summary>
    Function GetNewProperties2(ByRef propDetails(,) As String) As Object
        Try
            GetNewProperties2 = New ArrayList
        Catch ex As Exception
            ExceptionHandler("getNewProperties2", ex, ErrModId)
            GetNewProperties2 = New ArrayList
        End Try
    End Function
    ''' <summary>
    ''' An exception from any notifier ends the loop, so the notifiers after it miss this update.
    ''' </summary>
    Public Sub UpdateUserFeedback(ByRef lastUserFeeback$, ByRef prg!)
        Try
            Dim Note As Object
            For Each Note In Notifier
                Note.Message = lastUserFeeback
                Note.Progress = prg
            Next
        Catch ex As Exception
            ExceptionHandler(ErrModId & "UpdateUserFeedback", ex, ErrModId)
        End Try
    End Sub

    Public Sub Initialize3(ByVal strInstance As String, ByRef qs As Object)
        Dim WaferMechDriverIsInConfig As Boolean = False
        Dim FieldLinkIsInConfig As Boolean = False
        Dim ePropName$ = ""

        Dim i%
        Dim dummyString$ = ""
        Dim ePropVal$

        Try
            ' Connect to the Quasi application.
            UpdateUserFeedback("Connecting to QST", 0)
            ' Stored first because every lookup below goes through QST.HOptionManager.
            QST = qs

            ' Connect to other COM options that this one requires.
            GetAppDataPath()
            ' Cleared so that a repeated call cannot keep handles from an earlier configuration
            ' when a module is no longer found.
            WaferLinkOpt = Nothing
            FieldLinkOpt = Nothing
            WaferProberLink = Nothing
            QpsSplitLink = Nothing

            ' Check for evidence of the most common configuration mistake.
            If QST.HOptionManager.GetPointerByFunction("MechDriver") Is Nothing Then
                ' Only a vbYes reply adds the module and fetches its pointer; any other reply
                ' leaves WaferLinkOpt as Nothing.
                If gUserMSGBox("Wafer Mechdriver module was not found in the hardware configuration table - would you like to add it?", vbOKCancel + vbQuestion + vbAbortRetryIgnore, "EGWafer") = vbYes Then
                    QST.HOptionManager.AddModule("EGWaferNET.Driver", "*", "MechDriver", "")
                    WaferLinkOpt = CType(QST.HOptionManager.GetPointerByFunction("MechDriver"), Quasi97.clsHardwareOption)
                End If
            Else
                ' When the function name exists, it is used only if an enabled entry of the
                ' expected class is in the list; a disabled entry leaves WaferLinkOpt as Nothing.
                For i = 0 To QST.HOptionManager.ModuleList.Count - 1
                    If QST.HOptionManager.ModuleList(i).eClassName = "EGWaferNET.Driver" And QST.HOptionManager.ModuleList(i).eEnable = True Then
                        WaferMechDriverIsInConfig = True
                        WaferLinkOpt = CType(QST.HOptionManager.GetPointerByFunction("MechDriver"), Quasi97.clsHardwareOption)
                        Exit For
                    End If
                Next i
            End If

            ' WaferProberLink stays Nothing when there is no option or no handle.
            If WaferLinkOpt IsNot Nothing Then
                If WaferLinkOpt.GetHandle IsNot Nothing Then
                    WaferProberLink = CType(WaferLinkOpt.GetHandle().hardware, EGWaferNET.Driver.HardwareLinks)
                End If
            End If

            ' Check for evidence of the most common configuration mistake.
            If QST.HOptionManager.GetPointerByFunction("QPS Splitter") Is Nothing Then
                If gUserMSGBox("QPSSPlitLib.clsHOption module was not found in the hardware configuration table - would you like to add it?", vbOKCancel + vbQuestion + vbAbortRetryIgnore, "EGWafer") = vbYes Then
                    QST.HOptionManager.AddModule("QPSSplitLib.clsHOption", "*", "QPS Splitter", "")
                    FieldLinkOpt = CType(QST.HOptionManager.GetPointerByFunction("QPS Splitter"), Quasi97.clsHardwareOption)
                End If

            Else
                For i = 0 To QST.HOptionManager.ModuleList.Count - 1
                    If QST.HOptionManager.ModuleList(i).eClassName = "QPSSplitLib.clsHOption" And QST.HOptionManager.ModuleList(i).eEnable = True Then
                        FieldLinkIsInConfig = True

                        FieldLinkOpt = CType(QST.HOptionManager.GetPointerByFunction("QPS Splitter"), Quasi97.clsHardwareOption)
                        Exit For
                    End If
                Next i
            End If

            ' AndAlso stops GetHandle from being called when FieldLinkOpt is Nothing.
            If FieldLinkOpt IsNot Nothing AndAlso FieldLinkOpt.GetHandle IsNot Nothing Then
                QpsSplitLink = CType(FieldLinkOpt.GetHandle().hardware, QPSSplitLib.clsHardware)
            End If

            ' Set even when either link is still Nothing, and set before RestoreParameters, so an
            ' exception there still leaves Initialized true.
            clsHOptionInitialized = True
            RestoreParameters()

        Catch ex As Exception
            ' Any failure is reported and swallowed, and the links found up to that point are
            ' kept.
            ExceptionHandler("Driver: Initialize", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Always reports status 0.
    ''' </summary>
    ReadOnly Property Status() As Short Implements iHOption.Status
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' No devices are detected, and DevAr is left as passed in.
    ''' </summary>
    Public Sub DetectAllNew(ByRef DevAr() As String) Implements iHOption.DetectAllNew
        Dim DevList As New ArrayList

        Try


        Catch ex As Exception
            ExceptionHandler("DetectAllNew", ex, ErrModId)
        End Try
    End Sub

    Public Sub NotifyOptionsUpdated() Implements iHOption.NotifyOptionsUpdated

    End Sub

    ''' <summary>
    ''' Always returns 0, whatever the inputs; Recover below does the same.
    ''' </summary>
    Public Function CheckHealth(ByRef usrdescr As String, ByVal PartLoadedState As Byte) As Short Implements iHOption.CheckHealth
        CheckHealth = 0
    End Function

    Public Function Recover(ByRef usrdescr As String) As Short Implements iHOption.Recover
        Recover = 0
    End Function

    Public Sub ShowUserMenu() Implements iHOption.ShowUserMenu

        ' This function tries to show a previosuly created user menu.  If it is closed
        ' or disposed or it has not been created yet, this creates a new one then reshows
        ' and brings it to the front.

        If gfrmUSer Is Nothing OrElse gfrmUSer.IsDisposed Then gfrmUSer = New FrmUserMenu
        gfrmUSer.Show()
        gfrmUSer.BringToFront()

    End Sub

    Public Sub ShowDiagnostics() Implements iHOption.ShowDiagnostics

        ' This function tries to show a previosuly created diagnostics form.  If it is closed
        ' or disposed or it has not been created yet, this creates a new one then reshows
        ' and brings it to the front.

        If gFrmDiag Is Nothing OrElse gFrmDiag.IsDisposed Then gFrmDiag = New FrmDiagnostics
        gFrmDiag.Show()
        gFrmDiag.BringToFront()

    End Sub

    ''' <summary>
    ''' Precondition: Initialize3 has set WaferProberLink and QpsSplitLink; otherwise the first
    ''' access here throws and is not caught. When SetFieldAngle is on, the negated part angle
    ''' becomes the splitter offset, and the current field angle is re-applied so the offset takes
    ''' effect. For example, a part angle of 12.5 gives OffsetXYAngle -12.5. The user menu then
    ''' shows 12.5 if the splitter reports the offset back unchanged.
    ''' </summary>
    Public Sub CurrentHeadInitiate(ByRef hdnum As Short) Implements iHOption.CurrentHeadInitiate
        Dim WaferX, WaferY As Single
        Dim AngleOffsetX, AngleOffsetY As Single
        Dim AngleX, AngleY As Single

        If SetFieldAngle Then
            WaferX = WaferProberLink.ProberLink.PartAngle
            QpsSplitLink.GetFieldAngle(AngleX, AngleY)
            QpsSplitLink.OffsetXYAngle = -1 * WaferX
            ' Call SetFieldAngleEvent
            QpsSplitLink.SetFieldAngle(AngleX, AngleY)
            QpsSplitLink.GetFieldAngle(AngleX, AngleY)
            QpsSplitLink.GetOffsetAngle(AngleOffsetX, AngleOffsetY)
            If gfrmUSer IsNot Nothing Then
                If Not gfrmUSer.IsDisposed Then
                    ' The Single is converted implicitly to the text shown in the box.
                    gfrmUSer.TxtBxFieldAngleOffset.Text = -1 * AngleOffsetX
                End If
            End If
        End If

    End Sub

    Public Sub StartStopDeviceInitiate(ByRef State As Boolean)

    End Sub

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Cleanup runs only on the first call and only when disposing is True; it closes the user
        ' menu and releases the application reference.
        If Not Me.disposedValue Then
            If disposing Then
                If gfrmUSer IsNot Nothing Then
                    gfrmUSer.Close()
                End If
                QST = Nothing
            End If


        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Finalization is not needed once managed cleanup has run.
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub CurrentHeadTerminate(ByVal hdNum As Short)
    End Sub
    Public Sub GetChannels(ByRef Channels() As Short)

    End Sub

    Public Sub SetChannels(ByRef Channels() As Short)

    End Sub
    Public Sub SetupOpenClose(ByVal DoOpen As Boolean)

    End Sub

    Public Sub StartStop(ByRef doStart As Boolean) Implements iHOption.StartStop

    End Sub

    Public Sub Terminate() Implements iHOption.Terminate
    End Sub
    ReadOnly Property UserControl() As String
        Get
            ' Return the application used to control this hardware.
            Return Nothing
        End Get
    End Property

    Public Sub ConnectHead(ByRef doConnect As Byte) Implements iHOption.ConnectHead

    End Sub

    Sub CurrentHeadTerminate1(ByVal hdNum As Short) Implements Quasi97.iHOption.CurrentHeadTerminate

    End Sub

    Sub iHOption_GetChannels(ByRef Channels() As Short) Implements iHOption.GetChannels

    End Sub

    ''' <summary>
    ''' Maps the interface's GetNewProperties2 slot to an empty function, which returns Nothing
    ''' rather than the empty list given by the public GetNewProperties2.
    ''' </summary>
    Function iHOption_GetNewProperties2(ByRef propDetails(,) As String) As Object Implements iHOption.GetNewProperties2

    End Function

    ''' <summary>
    ''' The interface's Initialize3 slot maps to this empty method; the linking setup is in the
    ''' public Initialize3, which has to be called directly.
    ''' </summary>
    Sub iHOption_Initialize3(ByVal InstanceName As String, ByRef AppPtr As Object) Implements iHOption.Initialize3

    End Sub

    Sub iHOption_SetChannels(ByRef Channels() As Short) Implements iHOption.SetChannels

    End Sub

    Public Sub SetupOpenClose1(ByVal DoOpen As Boolean) Implements Quasi97.iHOption.SetupOpenClose

    End Sub

    ''' <summary>
    ''' Returns an empty string, while the class's own UserControl property returns Nothing.
    ''' </summary>
    ReadOnly Property iHOption_UserControl() As String Implements Quasi97.iHOption.UserControl
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Fixed identifier string for this option.
    ''' </summary>
    ReadOnly Property iD() As String Implements iHOption.iD
        Get
            Return "WaferAutoSet.clsHOption"
        End Get
    End Property

   
End Class
