Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Public MustInherit Class clsPreampControl
    Implements IDisposable

    Private _InterfaceObj As Object
    ''' <summary>
    ''' Filled in Initialize from the driver, and read by ReadRegImgNET; GetRegisterList returns an
    ''' empty list while it is Nothing.
    ''' </summary>
    Public Property InterfaceObj() As Object
        Get
            Return _InterfaceObj
        End Get
        Set(ByVal value As Object)
            _InterfaceObj = value
        End Set
    End Property

    ''' <summary>
    ''' Late-bound driver instance set by SetPreampDLL; while Nothing, Initialize stops early and
    ''' RaisePreampEvent builds its payload but sends it nowhere.
    ''' </summary>
    Friend PreampDll As Object

    Public Event Initialized()
    ''' <summary>
    ''' Driver name without its last dotted part, used both for the .NET DLL file name and for
    ''' restoring parameters.
    ''' </summary>
    Protected _PreampdllName As String = ""
    ''' <summary>
    ''' Assigned a Boolean in Initialize; VB stores True as -1 and False as 0 in a Short.
    ''' </summary>
    Friend _CurrentSense As Short = False   '1=High current sense, 0=low current sense
    Public PreampInitialized As Boolean = False
    ''' <summary>
    ''' Cached by ServoMode and read only when the Servo event builds its one-row payload.
    ''' </summary>
    Private ServoArrEn As Boolean = False
    Private ServoArrHd As Short = 0
    Private Const ErrModID = "clsPreampControl"
    ''' <summary>
    ''' Event names are passed to the driver unchanged; the two ABHV names are the only ones whose
    ''' result is read back.
    ''' </summary>
    Public Const DEFAULTABHVOFFSETSTR As String = "Default ABHV Offset"
    Public Const ABHVOffsetStr As String = "Preamp ABHV Offset"
    Public Const PowerUpStr As String = "Preamp PowerUp"
    Public Const PowerDownStr As String = "Preamp PowerDown"
    Public Const HeadSelectStr As String = "Preamp Head Select"
    Public Const WriteCurrentStr As String = "Change Write Current"
    Public Const BiasCurrentStr As String = "Change Bias Current"
    Public Const ServoStr As String = "Preamp Servo"
    Public Const HeadListStr As String = "Head List"
    Public Const AmpMeasureStr As String = "Amplitude Measurement"
    Public Const PreampGainListStr As String = "Preamp Gain List"
    Private disposedValue As Boolean
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub

    ''' <summary>
    ''' Values chosen by SetSoftwareBECtrl from the system BE method and hardware settings.
    ''' </summary>
    Public Enum SoftBECtrl As Byte
        off = 0 'Bias is always off even during read (LWR devices)
        BiasOff = 1 'Bias is off only during write so that no residual noise is written on the disk
        biason = 2  'Bias is always on, so there is no settling time after a channel switch
    End Enum
    Protected _Initializing As Boolean

    ''' <summary>
    '''  After selecting a useless preamp via autodetect, any dead parameters will be watched after preamp specific events, but changes will not be reflected in these parameters.  The parameters are just watched for detection purposes
    ''' </summary>
    Public Property AutoDetectWatch As String = ""

    Public GainFormulaList As New List(Of String)
    ''' <summary>
    ''' Sent to the driver as the Preamp Gain List event, one row per entry in list order.
    ''' </summary>
    Public GainList As New List(Of Single)
    Protected WithEvents CustomEvts As clsCustomStress
    Public NETPreamp As Boolean = False
    Public Property HSAPreampGainFormula As String = ""

    ''' <summary>
    ''' Subclasses supply the chip-specific power and register access.
    ''' </summary>
    Public MustOverride Sub PowerUp()
    Public MustOverride Sub PowerDown()
    Public MustOverride Sub SetRegister(ByVal addr As Short, ByVal v As Short)
    Public MustOverride Function GetRegister(ByVal addr As Short) As Short

#Region "Parameters from chip dictionary"
#Region "Fixed Features"

    ''' <summary>
    ''' Single-bit flags tested against FeatureVectorL with CheckFeatureBit.
    ''' </summary>
    Public Enum PreampFBits As Long
        CRNTSNS = &H1
        ESDENAB = &H2
        FLTSEPARATE = &H4
        HASBEBIT = &H8
        HASBEPIN = &H10
        ACBIASCAPABLE = &H20
        HSAGAINMODIFIER = &H40
        HSABOARDSOFTCONTROL = &H80

    End Enum

    ''' <summary>
    ''' Parsed from the chip record's hexadecimal FeatureVector column.
    ''' </summary>
    Public Overridable Property FeatureVectorL As Long
    Public Overridable Property DataBitMask As Integer

    Public Overridable Property ReadBiasRes As Double
    Public Overridable Property WriteCurrentRes As Double
    Public Overridable Property NumberOfHeads As Short

#End Region
    Public Overridable Property ReadBiasMin As Double
    Public Overridable Property ReadBiasMax As Double
    Public Overridable Property WriteCurrentMin As Double
    Public Overridable Property WriteCurrentMax As Double

#End Region

    Public Overridable Property HeadSelect As Short
    Public Overridable Property iD As String
    Public Overridable Property ReadBias As Double
    Public Overridable Property WriteCurrent As Double

    Protected _PreampABHVRetainingVar As Boolean = True
    ''' <summary>
    ''' Subclasses may override to act on the chip; the base only records the requested state.
    ''' </summary>
    Public Overridable Sub onPreampABHV(ByVal mode As Boolean)
        'True means turning ON, false means turning OFF
        _PreampABHVRetainingVar = mode
    End Sub


    <ComVisible(False)>
    Public Function CheckFeatureBit(fbit As Long) As Boolean
        ' True only when every bit of fbit is set: with FeatureVectorL = &H29, fbit &H21 gives
        ' &H21 (True) and fbit &H3 gives &H1 (False); fbit 0 always gives True.
        Return ((FeatureVectorL And fbit) = fbit)
    End Function

    ''' <summary>
    ''' Reads columns by name from the current reader row; a missing column or DBNull in a numeric
    ''' field throws to the caller.
    ''' </summary>
    Public Overridable Sub RestoreParameters(ByVal preampid As String, ByVal rsPreampChips As OleDb.OleDbDataReader)
        NumberOfHeads = rsPreampChips("NumberOfHeads")

        WriteCurrentMin = rsPreampChips("WriteCurrentMin")
        WriteCurrentMax = rsPreampChips("WriteCurrentMax")
        WriteCurrentRes = rsPreampChips("WriteCurrentRes")

        ReadBiasMin = rsPreampChips("ReadBiasMin")
        ReadBiasMax = rsPreampChips("ReadBiasMax")
        ReadBiasRes = rsPreampChips("ReadBiasRes")

        iD = preampid
        ' Hex parsing without prefix, so "FF" gives 255 and GetBitList then lists D0 to D7; a "0x"
        ' or "&H" prefix makes Parse throw.
        DataBitMask = Integer.Parse(rsPreampChips("SerialDataBitMask").ToString,
                                    System.Globalization.NumberStyles.HexNumber)
        FeatureVectorL = Long.Parse(rsPreampChips("FeatureVector"), System.Globalization.NumberStyles.HexNumber)
    End Sub

    ''' <summary>
    ''' Head and enable are stored before raising so the Servo payload sees the new values.
    ''' </summary>
    Public Sub ServoMode(ByRef Enab As Boolean, ByRef Head As Short)
        'Servo the follower up
        If AutoDetectWatch = "" Then
            ServoArrEn = Enab
            ServoArrHd = Head
            RaisePreampEvent(ServoStr)
        End If
    End Sub

    Friend Sub raisepreampinitevent()
        RaiseEvent Initialized()
    End Sub
    Public Sub RaisePreampEvent(ByRef EventStr As String)
        ' While autodetect is watching, no event of any kind reaches the driver.
        If AutoDetectWatch <> "" Then Exit Sub

        Dim PreampCtrlArray As New clsXarrayShell
        Select Case EventStr
            Case PowerUpStr, PowerDownStr, HeadSelectStr, BiasCurrentStr, WriteCurrentStr
                'If no preampactions, the we are a legacy preamp and wontneed to return

                If HSAUtils.PreampActions.Count = 0 Then Exit Select
                PreampCtrlArray.Table = HSAUtils.PreampActions(EventStr)
            Case ServoStr
                ' One row with two cells: enable state in column 0 and head in column 1.
                PreampCtrlArray.xReDim(0, 0, 0, 1)
                PreampCtrlArray.Value(0, 0) = ServoArrEn
                PreampCtrlArray.Value(0, 1) = ServoArrHd
            Case HeadListStr
                ' One row per hdSelect row, holding that head's enable flag; an empty flag is sent
                ' as False.
                PreampCtrlArray.xReDim(0, OptParams.hdSelect.Upperbound(1), 0, 0)
                For n As Short = 0 To PreampCtrlArray.Upperbound(1)
                    PreampCtrlArray.Value(n, 0) = OptParams.hdSelect(n, Options.HDSelEnum.hdenablenew)
                    If IsNothing(PreampCtrlArray.Value(n, 0)) Then PreampCtrlArray.Value(n, 0) = False
                Next
            Case PreampGainListStr
                PreampCtrlArray.xReDim(0, (GainList.Count - 1), 0, 0)
                For n As Short = 0 To PreampCtrlArray.Upperbound(1)
                    PreampCtrlArray.Value(n, 0) = GainList(n)
                Next
            ' Single cell seeded with the current offset so the driver can read and replace it.
            Case ABHVOffsetStr, DEFAULTABHVOFFSETSTR
                PreampCtrlArray.xReDim(0, 0, 0, 0)
                PreampCtrlArray.Value(0, 0) = HSAUtils.ABHVOffset
        End Select
        If PreampDll IsNot Nothing Then
            If NETPreamp Then
                ' .NET drivers receive the DataTable itself, so any change they make to cell (0,0)
                ' is visible here.
                PreampDll.PreampControlEventNET(EventStr, PreampCtrlArray.Table)

                If EventStr = ABHVOffsetStr Or EventStr = DEFAULTABHVOFFSETSTR Then
                    HSAUtils.ABHVOffset = PreampCtrlArray.Table.Rows(0)(0)
                End If
                Exit Sub
            End If
            ' COM drivers get an xarray copy of the payload, and the ABHV result is read from that
            ' copy.
            Dim TempArray = GStrFunc.NewXarrayDB()
            PreampCtrlArray.GetXar(TempArray)
            PreampDll.PreampControlEvent(EventStr, TempArray, Nothing)
            If EventStr = ABHVOffsetStr Or EventStr = DEFAULTABHVOFFSETSTR Then
                HSAUtils.ABHVOffset = TempArray.Value(0, 0)
            End If
            TempArray = Nothing
        Else

        End If
    End Sub

    Public Overridable Sub SetSoftwareBECtrl(Optional ByRef data As Short = -1)
        '      'aka WRG
        If Not PreampInitialized Or AutoDetectWatch <> "" Then Exit Sub

        ' Only the default -1 triggers the lookup, and any explicit value is left untouched. The
        ' Bit method (the normal one) with BiasOnDuringWrite yields biason, which is 2.
        If data <> -1 Then Exit Sub
        ' Any BE method other than Bit forces off, whatever the hardware setting.
        If modMain.SysParams.BEMethod = clsSystem.BECtrl.Bit Then
            If (CurHdw.BiasOnDuringWrite) Then
                data = SoftBECtrl.biason
            Else
                data = SoftBECtrl.BiasOff
            End If
        Else
            data = SoftBECtrl.off
        End If
    End Sub

    Friend Sub GetBitList(ByRef dtt As DataTable)

        ' Columns and rows are rebuilt on every call, so the caller's table is overwritten.
        dtt.Columns.Clear()
        dtt.Columns.Add("DispVal", GetType(String))
        dtt.Columns.Add("ActVal", GetType(Byte))
        With dtt.Rows
            .Clear()
            ' A zero mask yields an empty list.
            If Me.DataBitMask Then
                Dim BitTest, Bitrc As Integer
                BitTest = 1
                Bitrc = 0
                ' Only the unbroken run of set bits starting at bit 0 is listed: mask &H0F gives
                ' D0 to D3, while &H0E gives nothing because bit 0 is clear.
                Do While (Me.DataBitMask And BitTest) = BitTest
                    .Add("D" & CStr(Bitrc), Bitrc)
                    BitTest <<= 1
                    Bitrc += 1
                Loop
            End If

        End With
    End Sub
    Friend Sub GetRegisterList(ByRef dtt As DataTable)
        dtt.Columns.Clear()
        dtt.Columns.Add("DispVal", GetType(String))
        dtt.Columns.Add("ActVal", GetType(Integer))

        dtt.Rows.Clear()
        Dim tmpDT As DataTable = Nothing
        If InterfaceObj Is Nothing Then
            Exit Sub
        End If
        Try
            tmpDT = New DataTable
            ' Fills a fresh table of Address and Data strings from the chip's register image.
            ReadRegImgNET(tmpDT)
            CurHdw.SkipSerialComm = False
            If tmpDT.Rows.Count = 0 Then
                Exit Sub
            End If


            With dtt.Rows
                For n As Short = 0 To tmpDT.Rows.Count - 1
                    Dim rgstrnbr As String = tmpDT.Rows(n).Item(0)
                    ' The address text is shown as is and parsed as hex for the value, so "1F" is
                    ' stored as 31.
                    .Add(rgstrnbr, Integer.Parse(rgstrnbr, Globalization.NumberStyles.HexNumber))
                Next
            End With
        Catch ex As Exception
        End Try

    End Sub

    Public Overridable Sub ReadRegImgNET(ByRef dt As DataTable)
        Try


            ' The caller's reference is replaced with a new table holding two string columns.
            dt = New DataTable
            dt.Columns.Add("Address", GetType(String))
            dt.Columns.Add("Data", GetType(String))

            ' A .NET interface fills the table itself; a COM interface fills an xarray that is
            ' copied row by row, with column 0 as address and column 1 as data.
            If NETPreamp Then
                'get the data from preamp control interface
                InterfaceObj.ReadRegImgNET(dt)
            Else
                'get the data from preamp control interface
                Dim TempArray = GStrFunc.NewXarrayDB()
                InterfaceObj.readregimg(TempArray)

                For n As Integer = 0 To TempArray.upperbound(1)  'row
                    With dt.Rows
                        .Add(New Object() {TempArray.value(n, 0), TempArray.value(n, 1)})
                    End With
                Next
            End If
        Catch ex As Exception
            ' Errors are reported and the table keeps whatever rows were added before the failure.
            ExceptionHandler("ReadRegImgNET", ex, ErrModID)
        End Try
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        ' Marks the instance disposed; subclasses override this to release their own resources.
        Me.disposedValue = True
    End Sub

    Public Sub Initialize(ByVal Hdw As Object, ByVal test As Object)

        ' Event hooks are set even when no driver is loaded.
        HSAUtils.HdwEvents = CurHdw
        HSAUtils.DesigEvents = DesigParams
        ' Without a driver, PreampInitialized stays False and Initialized is not raised.
        If PreampDll Is Nothing Then Exit Sub
        'premptest defn is init("Hdw")
        Try
            ' The newer entry point is tried first; any failure, including a driver without
            ' Initialize2, falls back to the two-argument Initialize.
            PreampDll.Initialize2(New Application)
        Catch ex As Exception
            PreampDll.Initialize(Hdw, test)
        End Try

        ' .NET test collections are taken by reference, while COM collections are copied into
        ' HSAUtils.
        If NETPreamp Then
            InterfaceObj = PreampDll.InterfaceObj
            HSAUtils.ColSystemTests = PreampDll.ColSystemTestsNET
            HSAUtils.colHdTests = PreampDll.colHdTestsNET
        Else
            InterfaceObj = PreampDll.Interface
            HSAPreampUtils.CopyColTests(HSAUtils.ColSystemTests, PreampDll.colsystemtests)
            HSAPreampUtils.CopyColTests(HSAUtils.colHdTests, PreampDll.colhdtests)
        End If

        HSAUtils.RestoreParameters(Me._PreampdllName)
        HSAUtils.PopulatePreampAutoDetectXarr()
        SysParams.DefaultWriteCurrent = SysParams.DefaultWriteCurrent
        ' Derived from FeatureVectorL, which this class's RestoreParameters fills from the chip
        ' record, so it must follow parameter loading.
        _CurrentSense = CheckFeatureBit(PreampFBits.CRNTSNS)

        If TConfig.Feat.PreampSelectable Then
            CurHdw.CurrentSenseMode = _CurrentSense
        End If

        ' Gain list goes to the driver before the flag is set, because RaisePreampEvent does not
        ' check PreampInitialized.
        RaisePreampEvent(PreampGainListStr)

        ' SetSoftwareBECtrl does nothing until this is set.
        PreampInitialized = True

        RaiseEvent Initialized()
    End Sub

    ''' <summary>
    ''' Loads the preamp driver named by the chip's PreampDLL column: progID is "&lt;name&gt;.Preamp".
    ''' A .NET driver is &lt;name&gt;.dll in the Preamps.NET folder beside the program (NetPreampPath);
    ''' otherwise the driver is a COM class created by its ProgID.
    ''' </summary>
    Protected Sub SetPreampDLL(ByVal progID As String)
        Try
            ' "Chip1.Preamp" gives "Chip1"; a progID with no dot makes Substring throw, which
            ' leaves PreampDll Nothing.
            _PreampdllName = progID.Substring(0, progID.LastIndexOf("."c))
            If IO.File.Exists(NetPreampPath & _PreampdllName & ".dll") Then
                ' Case-insensitive type lookup; if the type is not found CreateInstance returns
                ' Nothing, though NETPreamp is still set.
                PreampDll = Reflection.Assembly.LoadFile(NetPreampPath & _PreampdllName & ".dll").CreateInstance(progID, True)
                NETPreamp = True
            Else
                PreampDll = UTILS.CreateObjectWithWarning(progID)
                NETPreamp = False
            End If
        Catch ex As Exception
            ' Clearing the driver makes Initialize and InitExtraModules exit early.
            PreampDll = Nothing
            ExceptionHandler("SetPreampDLL " & progID, ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' True creates and initializes the driver's extra test module; False disposes or releases it.
    ''' </summary>
    Public Sub InitExtraModules(ByRef InitnotDestroy As Boolean)

        If PreampDll Is Nothing Or AutoDetectWatch <> "" Then Exit Sub
        If InitnotDestroy Then

            ' With no legacy tests loaded, no extra module is created.
            If Quasi.TestListLegacy.Count = 0 Then Exit Sub
            'init extratests from the preamp if modulename !=""

            Try
                ' Drivers without this member throw under late binding, and that is treated like
                ' an empty name.
                If PreampDll.ModuleInterfaceClass = "" Then Exit Sub
            Catch
                Exit Sub
            End Try
            Mods.CurModuleID = "Extra"
            Try
                ' For .NET drivers the type name is the first two dotted parts, so
                ' "Chip1.Extra.Tests" loads "Chip1.Extra" from the same DLL; fewer than two parts
                ' throws and is reported.
                Dim CmpSplit = PreampDll.ModuleInterfaceClass.ToString.Split(".")
                If NETPreamp Then
                    Dim NetExModule = System.Reflection.Assembly.LoadFile(NetPreampPath & _PreampdllName & ".dll")
                    HSAUtils.Extratests = NetExModule.CreateInstance(CmpSplit(0) & "." & CmpSplit(1), True)
                Else
                    ' COM drivers use the full class string as a ProgID.
                    HSAUtils.Extratests = UTILS.CreateObjectWithWarning(PreampDll.ModuleInterfaceClass)
                End If

            Catch ex As Exception
                ExceptionHandler("InitExtraModules", ex, ErrModID)
            End Try
            If HSAUtils.Extratests IsNot Nothing Then
                Try
                    ' Same fallback order as the driver itself: Initialize2 first, then the
                    ' parameterless Initialize.
                    HSAUtils.Extratests.Initialize2(New Application)
                Catch
                    Try
                        HSAUtils.Extratests.Initialize()
                    Catch ex As Exception
                        ExceptionHandler("InitExtraModules", ex, ErrModID)
                    End Try
                End Try
            End If
        Else
            If HSAUtils.Extratests Is Nothing Then Exit Sub
            If NETPreamp Then
                Try
                    ' Dispose errors are ignored, and the reference is always cleared in Finally.
                    HSAUtils.Extratests.Dispose()
                Catch
                Finally
                    HSAUtils.Extratests = Nothing
                End Try
            Else
                ' This drops every runtime wrapper reference at once, so the reference is cleared
                ' afterwards.
                Marshal.FinalReleaseComObject(HSAUtils.Extratests)
                HSAUtils.Extratests = Nothing
            End If
        End If

    End Sub

    ''' <summary>
    ''' Exposes the value stored by Initialize, which is 0 or -1.
    ''' </summary>
    Public ReadOnly Property CurrentSense As Short
        Get
            Return _CurrentSense
        End Get
    End Property

End Class
