' Holds settings for static tests (frequency, cycles, average, small-drive voice coil) and a keyed
' collection of result names, exposed to COM. Results are registered or unregistered by ID, and
' each one takes its head and system flags from the two public flags at the moment it is
' registered. FixOhmsInColResNames renames registered IDs containing "(OHMS)" and reports through
' modMain whether any were found.
Imports System.Runtime.InteropServices

<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)> _
Public Class StaticTestsCOM
    Private Const ErrModId As String = "StaticTestsCOM: "

    ''' <summary>
    ''' These are read by RegisterResult on each call, so set them before registering the results
    ''' they should apply to.
    ''' </summary>
    Public ImplicitRegHdResultsNow, ImplicitRegSysResultsNow As Boolean
    Public colResults As Object

    Private lColResultNames As clsCollection
    Private _Frequency As Single
    Private _Cycles As Integer
    Private _Average As Int16
    Private _SmallDriveVoiceCoil As Boolean

    Property Frequency() As Single
        Get
            Return _Frequency
        End Get
        Set(ByVal Value As Single)
            _Frequency = Value
        End Set
    End Property
    Property Cycles() As Integer
        Get
            Return _Cycles
        End Get
        Set(ByVal Value As Integer)
            _Cycles = Value
        End Set
    End Property
    Property Average() As Int16
        Get
            Return _Average
        End Get
        Set(ByVal Value As Int16)
            _Average = Value
        End Set
    End Property
    Property SmallDriveVoiceCoil() As Boolean
        Get
            Return _SmallDriveVoiceCoil
        End Get
        Set(ByVal Value As Boolean)
            _SmallDriveVoiceCoil = Value
        End Set
    End Property
    Property colResultNames() As clsCollection
        Get
            Return lColResultNames
        End Get
        Set(ByVal Value As clsCollection)
        End Set
    End Property


    ReadOnly Property ColnonPreampTests() As clsCollection
        Get
            Return StaticsColnonPreampTests
        End Get
    End Property
    Public Sub AddSysTest(ByRef TestName As String)
    End Sub
    Public Sub AddHdTest(ByRef TestName As String)
    End Sub


    Public Sub RegisterResult(ByVal ResultID As String, Optional ByVal Format As String = "", Optional ByVal Width As Short = 0)
        Dim RR As New ResultName(ResultID)
        RR.HeadResult = ImplicitRegHdResultsNow
        RR.SystemResult = ImplicitRegSysResultsNow
        Try
            ' Registering an existing ID replaces its entry, so the latest flags win.
            If lColResultNames.Contains(ResultID) Then lColResultNames.Remove(ResultID)
            lColResultNames.AddKeyed(RR, RR.ResultID)
        Catch ex As Exception
            'Problems!!
        End Try

    End Sub
    Public Sub UnregisterResult(ByVal ResultID As String)
        Try
            lColResultNames.Remove(ResultID)
        Catch ex As Exception
            'Problems!!
        End Try

    End Sub

    Public Sub New()
        MyBase.New()

        lColResultNames = New clsCollection

        colResults = New clsCollection
    End Sub

    Friend Sub FixOhmsInColResNames()
        Dim li As Integer

        ' Matches are gathered first because removing entries while looping by index would shift
        ' the positions still to be visited.
        Dim rl As New List(Of ResultName)
        With lColResultNames
            ' Indexing runs from 1 to Count.
            For li = 1 To .Count
                If DirectCast(.Item(li), ResultName).ResultID.ToUpper.Contains("(OHMS)") Then rl.Add(DirectCast(.Item(li), ResultName))
            Next
            ' Set from the match count before renaming, e.g. one match gives True.
            modMain.StaticTestOhmsDetected = rl.Count > 0
            For li = 0 To rl.Count - 1
                ' The ID is also the key, so the entry is removed and added again under its new
                ' ID, e.g. "R (Ohms)" is stored again as "R (Ohm)".
                .Remove(rl(li).ResultID)
                Dim rn As ResultName = rl(li)
                rn.ResultID = modParser.Replace(rn.ResultID, "(Ohms)", "(Ohm)", StringComparison.InvariantCultureIgnoreCase)
                .AddKeyed(rn, rn.ResultID)
            Next
        End With
    End Sub

End Class
