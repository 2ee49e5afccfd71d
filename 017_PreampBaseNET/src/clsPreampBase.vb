' Abstract base for preamp drivers that are reached both from COM and from .NET. Derived classes
' supply the hardware members: gain, head select, bias, write current, power and stress. This
' class keeps range settings, two keyed test sets and the register I/O object. Control events
' arrive as a DataTable or a late-bound array and become SetRegBits calls on InterfaceObj or a new
' gain list, so InterfaceObj must be set before any register event. Stress events are registered
' by reflection on the derived type, and power-up revalidates a card when a stored code no longer
' matches.
Imports System.IO
Imports System.Runtime.InteropServices

<ComVisible(True) > <ClassInterface(ClassInterfaceType.AutoDual)> _
Public MustInherit Class clsPreampBase
    Implements iPreampDriver
    Const ErrModID As String = "clsPreampBase: "
    Protected Const DEFAULTABHVOFFSET As String = "Default ABHV Offset"
    Protected pIO As iPreampIO
    ''' <summary>
    ''' Holds the gains from the last "Preamp Gain List" event. Each such event clears it before
    ''' refilling, so two lists never mix.
    ''' </summary>
    Protected RDxRDyGainARR As New List(Of Single)

    Protected mvarWriteCurrent As Double
    Protected mvarReadBias As Double
    Protected mvarHeadSelect As Short

    Protected mvarPreampRdxRdyGain As Single
    Protected mvarBiasSenseGain As Double

    Protected mvarACTestBias As Double
    Protected mvarPreampABHV As Boolean

    Public MustOverride Property PreampRdxRdyGain() As Single Implements iPreampDriver.PreampRdxRdyGain
    Public MustOverride Property HeadSelect() As Short Implements iPreampDriver.HeadSelect
    Public MustOverride Property ReadBias() As Double Implements iPreampDriver.ReadBias
    Public MustOverride Property WriteCurrent() As Double Implements iPreampDriver.WriteCurrent

    Public MustOverride Sub PowerDown() Implements iPreampDriver.PowerDown
    Public MustOverride Sub PowerUp() Implements iPreampDriver.PowerUp

    Public MustOverride Sub Initialize2(ByRef qsPtr As Object) Implements iPreampDriver.Initialize2

    Private _ACVBiasMin As Double
    Private _ACVBiasMax As Double
    Private _ACVBiasRes As Double
    Private _ACIBiasMin As Double
    Private _ACIBiasMax As Double
    Private _ACIBiasRes As Double
    Private _BiasSenseGain As Double
    Private _NumberOfHeads As Short
    Private _ReadBiasMax As Double
    Private _ReadBiasMin As Double
    Private _ReadBiasRes As Double
    Private _WriteCurrentMax As Double
    Private _WriteCurrentMin As Double
    Private _WriteCurrentRes As Double
    Private _DataBitMask As Integer
    Private _PreampGain As Double
    Private _FeatureVector As Double
    Private _ID As String
    ''' <summary>
    ''' The test sets live only here; the Object-typed colHdTests and ColSystemTests are copies
    ''' built from these dictionaries.
    ''' </summary>
    Private _colHdTestsNET As New Dictionary(Of [String], iPreampTest)
    Private _ColSystemTestsNET As New Dictionary(Of [String], iPreampTest)

    Public MustOverride Sub RunStress(ByVal mode As Short, ByVal EventID As Short, ByRef StressParam As String) Implements iPreampDriver.RunStress
    Public MustOverride Sub ValidateStressParam(ByVal EventID As Short, ByRef StressParam As String, ByRef isValidParam As Boolean) Implements iPreampDriver.ValidateStressParam
    Public MustOverride Sub SetSoftwareBECtrl(ByVal data As Short) Implements iPreampDriver.SetSoftwareBECtrl

    Public MustOverride Sub PreampABHV(ByVal mode As Boolean) Implements iPreampDriver.PreampABHV

    Public Overridable Property ACVBiasMin() As Double Implements iPreampDriver.ACVBiasMin
        Get
            Return _ACVBiasMin
        End Get
        Set(value As Double)
            _ACVBiasMin = value
        End Set
    End Property
    Public Overridable Property ACVBiasMax() As Double Implements iPreampDriver.ACVBiasMax
        Get
            Return _ACVBiasMax
        End Get
        Set(value As Double)
            _ACVBiasMax = value
        End Set
    End Property
    Public Overridable Property ACVBiasRes() As Double Implements iPreampDriver.ACVBiasRes
        Get
            Return _ACVBiasRes
        End Get
        Set(value As Double)
            _ACVBiasRes = value
        End Set
    End Property
    Public Overridable Property ACIBiasMin() As Double Implements iPreampDriver.ACIBiasMin
        Get
            Return _ACIBiasMin
        End Get
        Set(value As Double)
            _ACIBiasMin = value
        End Set
    End Property
    Public Overridable Property ACIBiasMax() As Double Implements iPreampDriver.ACIBiasMax
        Get
            Return _ACIBiasMax
        End Get
        Set(value As Double)
            _ACIBiasMax = value
        End Set
    End Property
    Public Overridable Property ACIBiasRes() As Double Implements iPreampDriver.ACIBiasRes
        Get
            Return _ACIBiasRes
        End Get
        Set(value As Double)
            _ACIBiasRes = value
        End Set
    End Property

    ''' <summary>
    ''' Copies the keys to an array, then adds each test to a new clsCollection under its own key,
    ''' following the dictionary's key order. An empty dictionary gives an empty collection. A new
    ''' collection is built per call, so adding to or removing from it leaves the dictionary
    ''' unchanged.
    ''' </summary>
    Public Shared Function GetColTests(ByVal listDict As Dictionary(Of String, iPreampTest)) As Object
        Dim col1 As New clsCollection, keys() As String
        If listDict.Count = 0 Then
            Return col1
        End If
        ReDim keys(listDict.Keys.Count - 1)
        listDict.Keys.CopyTo(keys, 0)
        For i As Integer = 0 To UBound(keys)
            col1.AddKeyed(listDict.Item(keys(i)), keys(i))
        Next
        Return col1
    End Function

    ''' <summary>
    ''' Setting replaces the whole dictionary through SetColTests, so a caller changes the set by
    ''' assigning a full collection back.
    ''' </summary>
    Public Overridable Property ColSystemTests() As Object Implements iPreampDriver.ColSystemTests
        Get
            Return GetColTests(ColSystemTestsNET)
        End Get
        Set(ByVal value As Object)
            'clear and copy item by item
            SetColTests(ColSystemTestsNET, value)
        End Set
    End Property
    Public Overridable Property colHdTests As Object Implements iPreampDriver.colHdTests
        Get
            Return GetColTests(colHdTestsNET)
        End Get
        Set(value As Object)
            'clear and copy item by item
            SetColTests(colHdTestsNET, value)
        End Set
    End Property
    Public Overridable Property ACTestBias() As Double Implements iPreampDriver.ACTestBias
        Get
            Return mvarACTestBias
        End Get
        Set(value As Double)
        End Set
    End Property
    Public Overridable Property BiasSenseGain() As Double Implements iPreampDriver.BiasSenseGain
        Get
            Return _BiasSenseGain
        End Get
        Set(value As Double)
            _BiasSenseGain = value
        End Set
    End Property
    Public Overridable Property NumberOfHeads() As Short Implements iPreampDriver.NumberOfHeads
        Get
            Return _NumberOfHeads
        End Get
        Set(value As Short)
            _NumberOfHeads = value
        End Set
    End Property
    Public Overridable Property ReadBiasMax() As Double Implements iPreampDriver.ReadBiasMax
        Get
            Return _ReadBiasMax
        End Get
        Set(value As Double)
            _ReadBiasMax = value
        End Set
    End Property
    Public Overridable Property ReadBiasMin() As Double Implements iPreampDriver.ReadBiasMin
        Get
            Return _ReadBiasMin
        End Get
        Set(value As Double)
            _ReadBiasMin = value
        End Set
    End Property
    Public Overridable Property ReadBiasRes() As Double Implements iPreampDriver.ReadBiasRes
        Get
            Return _ReadBiasRes
        End Get
        Set(value As Double)
            _ReadBiasRes = value
        End Set
    End Property
    Public Overridable Property WriteCurrentMax() As Double Implements iPreampDriver.WriteCurrentMax
        Get
            Return _WriteCurrentMax
        End Get
        Set(value As Double)
            _WriteCurrentMax = value
        End Set
    End Property
    Public Overridable Property WriteCurrentMin() As Double Implements iPreampDriver.WriteCurrentMin
        Get
            Return _WriteCurrentMin
        End Get
        Set(value As Double)
            _WriteCurrentMin = value
        End Set
    End Property
    Public Overridable Property WriteCurrentRes() As Double Implements iPreampDriver.WriteCurrentRes
        Get
            Return _WriteCurrentRes
        End Get
        Set(value As Double)
            _WriteCurrentRes = value
        End Set
    End Property
    Public Overridable Property DataBitMask() As Integer Implements iPreampDriver.DataBitMask
        Get
            Return _DataBitMask
        End Get
        Set(value As Integer)
            _DataBitMask = value
        End Set
    End Property
    Public Overridable Property PreampGain() As Double Implements iPreampDriver.PreampGain
        Get
            Return _PreampGain
        End Get
        Set(value As Double)
            _PreampGain = value
        End Set
    End Property
    Public Overridable Property FeatureVector() As Double Implements iPreampDriver.FeatureVector
        Get
            Return _FeatureVector
        End Get
        Set(value As Double)
            _FeatureVector = value
        End Set
    End Property
    Public Overridable Property InterfaceObj() As iPreampIO Implements iPreampDriver.InterfaceObj
        Get
            Return pIO
        End Get
        Set(value As iPreampIO)
            pIO = value
        End Set
    End Property
    Public Overridable Property ID() As String Implements iPreampDriver.ID
        Get
            Return _ID
        End Get
        Set(value As String)
            _ID = value
        End Set
    End Property
    <ComVisible(False)> _
    Public Overridable Sub PreampControlEventNET(ByVal EventName As String, ByRef RegValArr As DataTable) Implements iPreampDriver.PreampControlEventNET
        Dim countdown As Integer
        ' Each row is one register write: column 0 is an ID, column 1 a port and column 2 a value.
        ' Unknown event names do nothing.
        With RegValArr.Rows
            Select Case EventName
                Case "Preamp PowerUp", "Preamp PowerDown", "Preamp Head Select", "Change Write Current", "Change Bias Current"
                    For countdown = 0 To .Count - 1
                        ' ID and port pass through Int32 bytes and keep the first two, the low 16
                        ' bits on little-endian machines, so large values wrap instead of failing:
                        ' 40000 becomes -25536 and 65535 becomes -1.
                        Dim ID As Short = BitConverter.ToInt16(BitConverter.GetBytes(CInt(.Item(countdown).Item(0))), 0)
                        Dim port As Short = BitConverter.ToInt16(BitConverter.GetBytes(CInt(.Item(countdown).Item(1))), 0)
                        ' The value is converted directly, so anything outside -32768 to 32767
                        ' throws OverflowException.
                        Dim value As Short = CType(.Item(countdown).Item(2), Short)
                        InterfaceObj.SetRegBits(ID, port, value)
                    Next
                Case "Preamp Gain List"
                    RDxRDyGainARR.Clear()
                    For countdown = 0 To .Count - 1
                        ' Parses column 0 as text in the current culture. A bad entry throws after
                        ' the list was already cleared and partly refilled.
                        RDxRDyGainARR.Add(Single.Parse(.Item(countdown).Item(0).ToString))
                    Next
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Ignores both arguments, creates the host application's COM object by ProgID and hands it to
    ''' the derived Initialize2.
    ''' </summary>
    Public Overridable Sub Initialize(ByRef CurHdw As Object, ByRef test As Object)
        Initialize2(CreateObject("Quasi97.Application"))
    End Sub
    <ComVisible(False)> _
    Public Overridable Property colHdTestsNET() As Dictionary(Of [String], iPreampTest) Implements iPreampDriver.colHdTestsNET
        Get
            Return _colHdTestsNET
        End Get
        Set(value As Dictionary(Of [String], iPreampTest))
            _colHdTestsNET = value
        End Set
    End Property
    <ComVisible(False)> _
    Public Overridable Property ColSystemTestsNET() As Dictionary(Of [String], iPreampTest) Implements iPreampDriver.ColSystemTestsNET
        Get
            Return _ColSystemTestsNET
        End Get
        Set(value As Dictionary(Of [String], iPreampTest))
            _ColSystemTestsNET = value
        End Set
    End Property
    ''' <summary>
    ''' Set while PowerUpValidateDTCard runs, so a nested call returns True at once.
    ''' </summary>
    Private AvoidReEntry As Boolean = False
    Public Overridable Sub Dispose() Implements iPreampDriver.Dispose
        DisposeQST()
    End Sub
    Public Overridable Function MeasureReadBias() As Double Implements iPreampDriver.MeasureReadBias
        Return ReadBias
    End Function
    Public Overridable ReadOnly Property ModuleInterfaceClass As String Implements iPreampDriver.ModuleInterfaceClass
        Get
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' Late-bound COM form of PreampControlEventNET. RegValArr must offer Upperbound(1) and
    ''' value(row, column), and rows run from 0 through the upper bound inclusive. ID, port and
    ''' value all convert straight to Short, so a number above 32767 throws rather than wrapping.
    ''' </summary>
    Public Overridable Sub PreampControlEvent(ByVal EventName As String, ByRef RegValArr As Object, ByRef nothingObj As Object) Implements iPreampDriver.PreampControlEvent
        Select Case EventName
            Case "Preamp PowerUp", "Preamp PowerDown", "Preamp Head Select", "Change Write Current", "Change Bias Current"
                Dim countdown As Short
                For countdown = 0 To RegValArr.Upperbound(1)
                    InterfaceObj.SetRegBits(CType(RegValArr.value(countdown, 0), Short), CType(RegValArr.value(countdown, 1), Short), CType(RegValArr.value(countdown, 2), Short))
                Next

            Case "Preamp Gain List"
                RDxRDyGainARR.Clear()
                Dim countdown As Short
                For countdown = 0 To RegValArr.Upperbound(1)
                    RDxRDyGainARR.Add(CType(RegValArr.value(countdown, 0), Single))
                Next
        End Select
    End Sub
    ''' <summary>
    ''' Clears the destination first, then walks the source from 1 to count, skipping Nothing items
    ''' and keying each test by its id. A duplicate id makes Add throw; for ids A, B, A the
    ''' destination keeps A and B.
    ''' </summary>
    Public Shared Sub SetColTests(ByVal DestDict As Dictionary(Of [String], iPreampTest), ByVal SourceTCol As Object)
        DestDict.Clear()
        For I As Integer = 1 To SourceTCol.count
            If Not SourceTCol.item(I) Is Nothing Then
                DestDict.Add(SourceTCol.item(I).id, SourceTCol.item(I))
            End If
        Next
    End Sub

    Public ReadOnly Property [Interface]() As iPreampIO
        Get
            Return InterfaceObj
        End Get
    End Property

    ''' <summary>
    ''' Registers each entry of the driver's own ExternalEventNames with the host's stress parameters
    ''' under the driver's ID and keeps the event ID the host returns; DoRegister False only zeroes the
    ''' IDs. The array and the host (qst of the driver's Main module) belong to the driver, so they are
    ''' found by name.
    ''' </summary>
    Public Sub RegisterMyStressEvents(Optional ByRef DoRegister As Boolean = True)
        ' GetField on the concrete type with NonPublic finds only a private field declared on that
        ' type itself, not one declared in a base class. If it is absent, GetValue throws
        ' NullReferenceException.
        Dim evts As Array = Me.GetType.GetField("ExternalEventNames", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Me)
        ' The host is the shared field qst of Main in the driver's own namespace and assembly. It
        ' is read with Nothing as target because the field is shared.
        Dim host As Object = Me.GetType.Assembly.GetType(Me.GetType.Namespace & ".Main").GetField("qst").GetValue(Nothing)
        For I As Integer = 0 To evts.Length - 1
            Dim ev As Object = evts.GetValue(I)
            ' IgnoreCase accepts any casing of eventID; the other members of the element are
            ' reached late-bound.
            Dim fID = ev.GetType.GetField("eventID", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
            If DoRegister Then
                ev.ModID = ID
                ' ModID is set first because it is passed as the owner. The returned ID is
                ' converted to the field's own type, so an Integer result fits a Short field.
                fID.SetValue(ev, Convert.ChangeType(host.CurPreampParameters.RegisterStressParameter(ev.ModID, ev.EventName, ev.AvailList, True, ev.RestrictedChoice), fID.FieldType))
            Else
                fID.SetValue(ev, Convert.ChangeType(0, fID.FieldType))
            End If
            ' If the elements are structures, GetValue hands out a boxed copy, so this write-back
            ' keeps the changes.
            evts.SetValue(ev, I)
        Next
    End Sub

    ''' <summary>
    ''' Returns True at once when re-entered or when the relays switch is off. Otherwise it builds a
    ''' code from the hardware serial number, the setup file name and a temp file's last write time,
    ''' and runs ValidateDTCard only if that code differs from the saved one.
    ''' </summary>
    <ComVisible(False)> _
    Public Function PowerUpValidateDTCard() As Boolean
        Dim NewCode, SavedCode, LastWrite, ConfigFile As String
        If AvoidReEntry Or Not qst.QSTHardware.RelaysSwitch Then
            Return True
        End If
        AvoidReEntry = True
        Try
        SavedCode = ""
        ' Machine-wide file whose first line is the last code. A missing or empty file leaves
        ' nothing to match, so that run validates.
        ConfigFile = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\RenmeMex\Quasi97\HSAConfig.txt"
        Dim TmpFile As String
        If File.Exists(ConfigFile) Then
            Using reader As New StreamReader(ConfigFile)
                SavedCode = reader.ReadLine()
            End Using
        End If
        ' Per-user file whose modification time feeds the code, so rewriting it forces validation
        ' on the next power-up.
        TmpFile = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\RenmeMex\Quasi97\Quasitmp.mdt"
        LastWrite = ""
        Try
            ' The time is formatted in the current culture. On failure LastWrite stays empty and
            ' the code is built from the other two parts.
            LastWrite = CStr(File.GetLastWriteTime(TmpFile))
        Catch ex As Exception
            LastWrite = ""
        End Try
        NewCode = Crypt(CStr(qst.QSTHardware.QSTSerNumber & qst.QuasiParameters.SetupFileName & LastWrite))
        If SavedCode <> NewCode Then
            ' The code is saved before ValidateDTCard runs, so a later call with unchanged inputs
            ' skips validation whatever this run's outcome.
            Using writer As New StreamWriter(ConfigFile, False)
                writer.WriteLine(NewCode)
            End Using
            ValidateDTCard()
        End If
        Finally
            ' Clears the guard even when file access or validation throws.
            AvoidReEntry = False
        End Try
        ' Checked even when validation was skipped, so it reports whatever value
        ' DTCardInvalidError holds.
        If DTCardInvalidError <> 0 Then
            ThrowError(DTCardInvalidError)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Maps each character code c to 32 + (126 - c), mirroring the range 32 to 126 onto itself: "A"
    ''' (65) becomes "]" (93), and a space becomes "~". Applying it twice returns the input. Codes
    ''' above 158 give a negative sum and CByte throws.
    ''' </summary>
    Private Function Crypt(ByVal Name As String) As String
        Dim CharCode As Byte
        Dim Result As String = ""
        For Index As Long = 1 To Len(Name)
            CharCode = CByte(Asc(Mid(Name, Index, 1)))
            CharCode = CByte(32 + (126 - CharCode))
            Result &= Chr(CharCode)
        Next
        Return Result
    End Function
End Class
