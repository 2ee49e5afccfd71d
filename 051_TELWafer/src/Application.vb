' Exposes the program's shared prober, wafer description and tester objects, and its open forms,
' to COM clients through one class. The read-only properties return the module-level objects
' rather than creating their own. GetForm maps a formtypes value to the matching global form
' reference.
Imports System.Runtime.InteropServices
Imports TELWafer.ModMain


''' <summary>
''' AutoDual makes COM generate a dual interface from the public members, so clients can bind early
''' or late.
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class Application

    Public Enum formtypes
        frmDiag
        frmMain
        frmMigrate
        frmProbeCard
        frmProberInterface
        frmTesterOpt
        frmWaferDescr
        frmWaferSetup
        frmWaferSM
    End Enum

    Public ReadOnly Property TelProber() As clsTELProber
        Get
            TelProber = objProber
        End Get
    End Property

    Public ReadOnly Property WaferDesc() As clsWaferDesc
        Get
            WaferDesc = objWaferDesc
        End Get
    End Property

    Public ReadOnly Property Tester() As clsTester
        Get
            Tester = objTester
        End Get
    End Property

    ''' <summary>
    ''' Creating an instance runs Initialize, which reads AppStarted.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Initialize()
    End Sub

    Public Sub Initialize()
        Dim bStarted As Boolean
        bStarted = AppStarted
    End Sub

    Public Function GetForm(ByVal FrmType As formtypes) As Object
        Select Case FrmType
            Case formtypes.frmDiag
                GetForm = gFrmDiag
            Case formtypes.frmMain
                GetForm = gfrmMain
            Case formtypes.frmProbeCard
                GetForm = gfrmProbeCard
            Case formtypes.frmProberInterface
                GetForm = gFrmProberInterface
            Case formtypes.frmTesterOpt
                GetForm = gfrmTesterOpt
            Case formtypes.frmWaferDescr
                GetForm = gFrmWaferDescr
            Case formtypes.frmWaferSetup
                GetForm = gFrmWaferSetup
            Case formtypes.frmWaferSM
                GetForm = gFrmWaferSM
            ' frmMigrate has no case of its own, so it and any out-of-range value return Nothing.
            Case Else
                GetForm = Nothing
        End Select
    End Function

End Class
