' Hooks the splitter add-in into the host Quasi97 application. Initialize2 stores the host object,
' creates the message relay, attaches the splitter hardware option and registers the two test
' classes; Dispose removes the notifier and the registrations. InitSplitter finds the hardware
' option by its function name and offers to add it when it is absent. It then puts the option's
' hardware into the shared curHDW and subscribes MSGTransf to the option's notifications. Suspend
' events relayed through MSGTransf either detach the option or re-run InitSplitter, so curHDW is
' Nothing while the option is suspended or unavailable.
Imports System.Data.OleDb
Imports QPSSplitLib
Imports Quasi97
Imports Q97Shared.modDBase

Public Class Application
    Implements IDisposable
    
    Const ErrModID As String = "Application: "

    ''' <summary>
    ''' Starts with a backslash because it is appended directly to AppDataPath in Initialize2.
    ''' </summary>
    Const MYDBASETABLE As String = "\QPSSplitter.mda"


    Dim QSplitOpt As Quasi97.clsHardwareOption
    ''' <summary>
    ''' WithEvents lets MSGTransf_SuspendFlag receive SuspendFlag from the relay once the relay is
    ''' registered as a notifier on the option handle.
    ''' </summary>
    WithEvents MSGTransf As clsMessageTransf
    Dim AssyName As String = "QPSSplitter"

    Dim _ID As String = "QPS Splitter Tests"

    Const QPSSplitOptionFunc As String = "QPS Splitter"
    Const QPSSplitOptionInstance As String = "QPSSplitLib.clsHOption"

    Sub InitSplitter()
        Dim ex As Exception

        'find this module name in hardware database 
        Try
            ' A failed lookup is swallowed and leaves QSplitOpt Nothing, which the next step
            ' treats as not configured.
            QSplitOpt = CType(QST.HOptionManager.GetPointerByFunction(QPSSplitOptionFunc), Quasi97.clsHardwareOption)
        Catch
        End Try

        'IF nothing - either not in db, or disabled 
        'check db
        curHDW = Nothing
        ' Only a Yes answer adds the module; No or Cancel leaves QSplitOpt Nothing, so curHDW
        ' stays cleared.
        If QSplitOpt Is Nothing AndAlso _
          gUserMsgBox("QPS Splitter module was not found in hardware configuration - would you like to add it?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "NoiseApp") = MsgBoxResult.Yes Then
            'add to database
            QST.HOptionManager.AddModule(QPSSplitOptionInstance, "*", QPSSplitOptionFunc, "")
            Try
                QSplitOpt = CType(QST.HOptionManager.GetPointerByFunction(QPSSplitOptionFunc), Quasi97.clsHardwareOption)
            Catch ex
                ExceptionHandler("InitSplitter", ex, ErrModID)
            End Try
        End If

        ' Needs both the option and its handle; an option with no handle leaves curHDW as cleared
        ' above.
        If Not QSplitOpt Is Nothing AndAlso Not QSplitOpt.GetHandle Is Nothing Then
            Try
                curHDW = QSplitOpt.GetHandle.Hardware
                'set hdwoption notificaiton 
                QSplitOpt.GetHandle.Addnotifier(MSGTransf)
            Catch ex
                ExceptionHandler("InitSplitter2", ex, ErrModID)
            End Try
        End If
    End Sub

    Private Sub RemoveMSGTransf()
        If Not QSplitOpt Is Nothing AndAlso Not QSplitOpt.GetHandle Is Nothing Then
            QSplitOpt.GetHandle.RemoveNotifier(MSGTransf)
        End If

    End Sub
    ''' <summary>
    ''' Reacts only to suspend changes from the splitter's own handle. True unsubscribes and clears
    ''' the hardware; false re-runs InitSplitter, which re-attaches the hardware and the notifier.
    ''' </summary>
    Private Sub MSGTransf_SuspendFlag(ByRef srcobj As Object, ByVal v As Boolean) Handles MSGTransf.SuspendFlag
        If Not QSplitOpt Is Nothing AndAlso _
            srcobj Is QSplitOpt.GetHandle Then
            If v Then
                RemoveMSGTransf()
                curHDW = Nothing
                Exit Sub
            End If
            InitSplitter()
        End If
    End Sub


    'initializer
    Public Sub Initialize2(ByRef q As Object)
        Dim ex As Exception

        Try
            ' QST must be set before InitSplitter, which looks up the option through
            ' QST.HOptionManager. MSGTransf must also exist before InitSplitter registers it as a
            ' notifier.
            QST = CType(q, Quasi97.Application)
            QSTEventLog = Not QST Is Nothing
            MSGTransf = New clsMessageTransf
            InitSplitter()
            ' Sets AppDataPath, which the synchronize call below needs to build the database path.
            GetAppDataPath()

            'update mda table with the vers in the program files template folder
            ADOUtils.SynchronizeDatabases(AppDataPath & MYDBASETABLE, QST.QuasiParameters.SetupTmpFileName)

            'register test-----------------------------------
            QST.QuasiParameters.RegisterTestClassNET(clsTransfAngle.SharedTestID, AssyName, _
                                                  AssyName & ".clsTransfAngle", My.Resources.transfangle, AssyName & ".ucTransfAngle")
            QST.QuasiParameters.RegisterTestClassNET(clsTCAngleOffset.mySharedTestID, AssyName, _
                                                  AssyName & ".clsTCAngleOffset", My.Resources.tcAngleOffset, AssyName & ".ucTCAngleOffset")
 

        Catch ex
            ExceptionHandler("Application: Initialize", ex, ErrModID)
        End Try
    End Sub


#Region " IDisposable Support "
    ' IDisposable
    Private disposedValue As Boolean ' To detect redundant calls

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' The notifier is removed before MSGTransf is cleared, because RemoveNotifier
                ' needs the same instance that was added. The tests are then unregistered by the
                ' IDs used in Initialize2.
                RemoveMSGTransf()
                MSGTransf = Nothing
                'unregister test classes
                If Not QST Is Nothing Then
                    QST.QuasiParameters.UnregisterTestClass2(clsTransfAngle.SharedTestID)
                    QST.QuasiParameters.UnregisterTestClass2(clsTCAngleOffset.mySharedTestID)
                    QST = Nothing
                End If

            End If            
        End If
        ' Set outside the disposing branch, so any later call does nothing.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region


    Public ReadOnly Property CustomStressSupport() As Boolean
        Get
            CustomStressSupport = False
        End Get
    End Property


    Public ReadOnly Property QuasiAddIn() As Boolean
        Get
            QuasiAddIn = True
        End Get
    End Property

    Public Property ID() As String
        Get
            Return _ID
        End Get
        Set(ByVal value As String)
            _ID = value
        End Set
    End Property
End Class
