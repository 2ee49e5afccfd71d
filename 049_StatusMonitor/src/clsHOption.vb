' Exposes a set of hardware-option entry points to a host, and most of them return fixed values or
' do nothing. Initialize3 stores the host object in QST, creates the three shared forms and calls
' InitUSB, reporting each step through UpdateUserFeedback. UpdateUserFeedback writes a message and
' progress value to every object registered through AddNotifier. ShowUserMenu and ShowDiagnostics
' reopen those forms, and Dispose or Terminate close them along with DevMain.
Option Explicit On

Imports Quasi97
Imports System.Drawing


Public Class clsHOption
    Implements System.IDisposable

    ''' <summary>
    ''' Values are distinct powers of two, so several states can be combined in one bitfield.
    ''' </summary>
    Private Enum HDWOptStat As Integer
        Missing = 1
        DeadUnrec = 2
        Suspended = 4
        SkipCheckHealth = 8
        AppBusy = 16
    End Enum


    ''' <summary>
    ''' Entries are late-bound, so each must expose writable Message and Progress members for
    ''' UpdateUserFeedback.
    ''' </summary>
    Private Notifier As New List(Of Object)

    Private Const ErrModId As String = "clsHOption: "

    Public WriteOnly Property NetHostCallBack() As Object 'Hook.clsNetHost
        Set(ByVal value As Object) 'Hook.clsNetHost)
    
        End Set
    End Property

    Public ReadOnly Property EventInterests() As Integer 'bitfield
        Get
            ' Fixed bitfield with only the lowest bit set.
            EventInterests = 1
        End Get
    End Property

    Public Sub AddNotifier(ByRef n As Object) '.Hook.iHdwNotify)
        ' Duplicates are ignored, so each notifier gets every update once.
        If Notifier.Contains(n) Then Exit Sub
        Notifier.Add(n)
    End Sub
    Public Sub RemoveNotifier(ByRef n As Object) 'Hook.iHdwNotify)
        ' Removing an object that was never added does nothing.
        If Notifier.Contains(n) Then
            Notifier.Remove(n)
        End If
    End Sub

    ''' <summary>
    ''' An empty ArrayList comes back on success and on failure alike, and propDetails is not
    ''' touched.
    ''' </summary>
    Public Function GetNewProperties2(ByRef propDetails(,) As String) As Object
        Try
            Dim arPropList As New ArrayList
            

            GetNewProperties2 = arPropList
        Catch ex As Exception
            Call ExceptionHandler("getNewProperties2", ex, ErrModId)

            GetNewProperties2 = New ArrayList
        End Try
    End Function

    
    Public Sub UpdateUserFeedback(ByRef lastUserFeeback As String, ByRef prg As Single)
        Try
            ' An exception from one notifier ends the loop, so notifiers later in the list miss
            ' that update.
            For Each obj In Notifier
                obj.Message = lastUserFeeback
                obj.Progress = prg
            Next
        Catch ex As Exception
            Call ExceptionHandler("clsHOption: UpdateUserFeedback", ex, ErrModId)
        End Try
    End Sub

    Public Sub Initialize3(ByVal strInstance As String, ByRef qs As Object) 

        Dim objVal As String = ""
        Dim sTrObjVal As String = ""
        Try


            Call UpdateUserFeedback("Connecting to QST", 0.0)


            ' If qs is not a Quasi97.Application, CType throws, and the form creation and InitUSB
            ' below are skipped.
            QST = CType(qs, Quasi97.Application)

            ' These globals are the forms that ShowUserMenu, ShowDiagnostics, Dispose and
            ' Terminate later act on.
            gFrmDiag = New FrmDiagnostics
            gfrmUSer = New FrmUserMenu
            gfrmNotify = New FormNotify


            Call UpdateUserFeedback("Connecting to Interlock Board", 0.0)
            Call InitUSB()

            
        Catch ex As Exception
            Call ExceptionHandler("Driver: Initialize", ex, ErrModId)
        End Try
    End Sub

    Public ReadOnly Property Status() As Short 'ostat
        Get
            Status = 0
        End Get
    End Property

    Public Sub DetectAllNew(ByRef DevAr() As String) 'ref ArrayList
        Dim MyAr As New ArrayList
        Dim ctr As Integer
        Dim sAr As Byte()
        Try

            sAr = Nothing

            ' With sAr left Nothing, DevAr keeps whatever the caller passed. If it held bytes,
            ' index 0 stays empty: three bytes give DevAr(0 To 3) with decimal strings at 1 to 3.
            If Not sAr Is Nothing Then
                ReDim DevAr(sAr.Length)
                For ctr = 0 To UBound(sAr)
                    DevAr(1 + ctr) = CStr(sAr(ctr))
                Next

            End If


        Catch ex As Exception
            ExceptionHandler("DetectAllNew", ex, ErrModId)
        End Try
    End Sub

    Public Sub NotifyOptionsUpdated()

    End Sub


    ''' <summary>
    ''' Both arguments are ignored, and after CheckStatus the result is always 0.
    ''' </summary>
    Public Function CheckHealth(ByRef usrdescr As String, ByVal PartLoadedState As Byte) As Short
        Call CheckStatus()
        Return 0
    End Function

    Public Function Recover(ByRef usrdescr As String) As Short

        Return 0
    End Function

    Public Sub ShowUserMenu()
        ' The form is recreated when it was never built or has been closed and disposed, so the
        ' menu can be reopened.
        If gfrmUSer Is Nothing OrElse gfrmUSer.IsDisposed Then gfrmUSer = New FrmUserMenu
        gfrmUSer.Show()
        gfrmUSer.BringToFront()
    End Sub

    Public Sub ShowDiagnostics()
        If gFrmDiag Is Nothing OrElse gFrmDiag.IsDisposed Then gFrmDiag = New FrmDiagnostics
        gFrmDiag.Show()
        gFrmDiag.BringToFront()
    End Sub

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If Not gFrmDiag Is Nothing Then gFrmDiag.Close()
                If Not gfrmUSer Is Nothing Then gfrmUSer.Close()
                If Not gfrmNotify Is Nothing Then gfrmNotify.Close()
                If Not DevMain Is Nothing Then DevMain.Close()

                QST = Nothing
            End If
        End If
        ' The flag is set even when disposing is False, so later calls skip the cleanup.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
       
    Public Sub ConnectHead(ByRef doConnect As Byte)
        
    End Sub

    Public Sub CurrentHeadInitiate(ByRef hdnum As Short) 'PostHeadInitiate

    End Sub

    Public Sub CurrentHeadTerminate(ByVal hdNum As Short)

    End Sub

    Public Sub GetChannels(ByRef Channels() As Short)

    End Sub

    Public Sub SetChannels(ByRef Channels() As Short)

    End Sub

   

    Public Sub SetupOpenClose(ByVal DoOpen As Boolean)

    End Sub

    Public Sub StartStop(ByRef doStart As Boolean)
        'does when laser starts to fire and when it stops

    End Sub

    ''' <summary>
    ''' Unlike Dispose, the forms are closed with no Nothing check, so Initialize3 must have run
    ''' first.
    ''' </summary>
    Public Sub Terminate()
        'after all heads have been terminated. when server is shutting down...
        If Not DevMain Is Nothing Then DevMain.Close()

        gFrmDiag.Close()
        gfrmUSer.Close()
        gfrmNotify.Close()
    End Sub
 
    Public ReadOnly Property UserControl() As String
        Get
            Return Nothing
        End Get
    End Property
End Class
