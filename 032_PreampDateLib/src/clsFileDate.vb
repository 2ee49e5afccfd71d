' A COM-visible component that reports the newest last-write time among preamp DLLs. The
' constructor finds the DLL folder once and stores it in PreampPath. It first tries the folder of
' the registered type library of PRTemplate.Preamp; if that fails it uses the Preamps folder one
' level above the assembly's directory. GetLatestDate scans that folder and a sibling Preamps.NET
' folder, and the diagnostics form can show the result and change the folder. Most other members
' return fixed values or do nothing; Terminate releases the notifiers, the form and the callback.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

''' <summary>
''' AutoDual exposes both dispatch and vtable interfaces to COM clients, so the order and signatures
''' of public members here make up that interface.
''' </summary>
<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)> _
    Public Class clsFileDate

    Public Property NetHostCallBack As Object

    ''' <summary>
    ''' Holds each notifier at most once, because AddNotifier and RemoveNotifier first test
    ''' membership with Contains, which compares by Equals.
    ''' </summary>
    Private Notifiers As New List(Of Object) 'Collection of all our current notifiers
    ''' <summary>
    ''' Created along with the component; ShowDiagnostics replaces it once it has been disposed.
    ''' </summary>
    Private gFrm As New frmLatestPreamp
    Private Const ErrModID As String = "clsFileDate: " 'Module name for error messages

    Public Sub New()
        ' Resolved once here; after this the folder changes only through the PreampPath setter.
        PreampPath = DeterminePreampPath()
    End Sub

    Sub AddNotifier(ByVal n As Object)
        'Add new notifier to our collection if not already in it
        If Not Notifiers.Contains(n) Then Notifiers.Add(n)
    End Sub

    Sub RemoveNotifier(ByVal n As Object)
        'Remove notifier from our collection
        If Notifiers.Contains(n) Then Notifiers.Remove(n)
    End Sub

    Private Function DeterminePreampPath() As String
        ' Fallback result, kept whenever a registry step below throws, for example when a key is
        ' absent and OpenSubKey returns Nothing.
        Dim FullPath As String = ""
        Try
            FullPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
            FullPath = FullPath & "\..\Preamps"
            Dim tmpClsid As String

            Dim tmpTLB As String
            Dim tmpCnt() As String
            ' Follows the registry chain from ProgID to CLSID, then to the TypeLib GUID, its first
            ' version subkey, locale 0 and the win32 path, and keeps the folder of that registered
            ' file.
            Using clsidKey As RegistryKey = My.Computer.Registry.ClassesRoot.OpenSubKey("PRTemplate.Preamp\CLSID")
                tmpClsid = CStr(clsidKey.GetValue(""))
            End Using
            Using tlbKey As RegistryKey = My.Computer.Registry.ClassesRoot.OpenSubKey("CLSID\" & tmpClsid & "\TypeLib")
                tmpTLB = CStr(tlbKey.GetValue(""))
            End Using
            Using cntKey As RegistryKey = My.Computer.Registry.ClassesRoot.OpenSubKey("TypeLib\" & tmpTLB)
                tmpCnt = cntKey.GetSubKeyNames
            End Using
            Dim tmpPath As String
            ' tmpCnt(0) is whichever version subkey GetSubKeyNames lists first; an empty list
            ' throws, which leaves the fallback in place.
            Using pathKey As RegistryKey = My.Computer.Registry.ClassesRoot.OpenSubKey("TypeLib\" & tmpTLB & "\" & tmpCnt(0) & "\0\win32")
                tmpPath = CStr(pathKey.GetValue(""))
            End Using


            FullPath = Path.GetDirectoryName(tmpPath)
        Catch ex As Exception
        End Try
        Return FullPath

    End Function

#Region "Latest Preamp"
    ''' <summary>
    ''' MaxDate starts at DateTime.MinValue, so if neither folder holds a DLL the result is
    ''' MinValue; files written at 10:00 and 12:30 on the same day give 12:30. Neither scan catches
    ''' exceptions, so a missing folder raises an exception in the caller.
    ''' </summary>
    Public Function LatestFile(ByVal path As String) As DateTime
        Dim MaxDate As DateTime
        For Each fname As String In System.IO.Directory.EnumerateFiles(path, "*.dll")
            Dim finfo As New System.IO.FileInfo(fname)
            Dim newDate = finfo.LastWriteTime
            If newDate > MaxDate Then MaxDate = newDate
        Next

        ' The .NET DLLs come from a Preamps.NET folder next to path, not inside it.
        For Each fname As String In System.IO.Directory.EnumerateFiles(path & "\..\Preamps.NET", "*.dll")
            Dim finfo As New System.IO.FileInfo(fname)
            Dim newDate = finfo.LastWriteTime
            If newDate > MaxDate Then MaxDate = newDate
        Next

        Return MaxDate
    End Function
    Function GetLatestDate() As Date
        Return LatestFile(PreampPath)


    End Function
#End Region

    Private _PreampPath As String
    Public Property PreampPath() As String
        Get
            Return _PreampPath
        End Get
        Set(ByVal value As String)
            _PreampPath = value
        End Set
    End Property

    Public ReadOnly Property Present() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns 0, so none of the EV_* bits listed below are requested.
    ''' </summary>
    Public ReadOnly Property EventInterests() As Integer
        Get
            'Note: return value should be a combination of the EV_* constants:
            'Windows API and actual EV_* value
            'WAITCOMMEVENT EV_BREAK 0x40
            'WAITCOMMEVENT EV_CTS 0x8
            'WAITCOMMEVENT EV_ERR 0x80
            'WAITCOMMEVENT EV_RING 0x100
            'WAITCOMMEVENT EV_RLSD 0x20
            'WAITCOMMEVENT EV_DSR 0x10
            'WAITCOMMEVENT EV_RXFLAG 0x2 
            'WAITCOMMEVENT EV_RXCHAR 0x1
            'WAITCOMMEVENT EV_TXEMPTY 0x4
            Return 0
        End Get
    End Property

    Public Function GetUserControlClass() As String
        Return ""
    End Function

    Public Sub ShowDiagnostics()


        ' A form shown with Show is disposed when it closes, so a new one is made before showing
        ' it again.
        If gFrm.IsDisposed Then gFrm = New frmLatestPreamp
        ' Must be set before Show, because the form's Load handler reads FileDate.PreampPath.
        gFrm.FileDate = Me
        gFrm.Show()

    End Sub

    Public Sub ShowUserMenu()
        ShowDiagnostics()
    End Sub

    Public Function Initialize(Optional ByRef currentapp As String = "") As Boolean

        Return True
    End Function
    Public Sub DetectAllNew(ByRef Devs1Based As String())

        ' Gives the caller a two-element array, indices 0 and 1, with both entries Nothing.
        ReDim Devs1Based(1)

    End Sub
    Public Function ID() As String
        Return "PreampDateLib.clsFileDate"
    End Function
    Public Function CheckHealth(ByRef usrDescr As String, ByRef PartLoadedState As Byte) As Short

        Return 0
    End Function
    Public Function Recover(ByRef usrDescr As String) As Short

        Return 0
    End Function
    Public Function Status() As Short
        Return 0
    End Function
    Public Sub NotifyOptionsUpdated()


    End Sub
    Public Sub StartStop(ByRef doStart As Boolean)
    End Sub
    Public Sub ConnectHead(ByRef doconnect As Byte)
    End Sub
    Public Sub SetupOpenClose(ByVal DoOpen As Boolean)
    End Sub
    Public Sub Terminate()
        Try
            Notifiers.Clear()
            ' Clears the form's back-reference before closing it; any exception here is only
            ' reported in a message box.
            gFrm.FileDate = Nothing
            If Not gFrm.IsDisposed Then gFrm.Close()
            NetHostCallBack = Nothing

        Catch ex As Exception
            MsgBox(ErrModID & ex.Message)
        End Try
    End Sub
    Public Sub Initialize3(ByVal inst As String, ByRef q As Object)
    End Sub

End Class
