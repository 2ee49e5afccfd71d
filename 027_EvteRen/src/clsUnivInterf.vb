Imports System.Windows.Forms

Public Class clsUnivInterf
    Inherits clsQSTG5DTCard

    Public Enum UNIVREGCONFIG As Byte
        CHANENA = &H1
        FILTER1 = &H2
        PF_SDEN = &H4
        FILTER2 = &H8
    End Enum

    Public Enum EEUNIVFLDS As Short
        BRDID = 0
        brdRev = 1
        BRDSN = 2
        BRDACGAIN1 = 3
        BRDACGAIN2 = 4
        BRDCRC = 5
        Filt0LFC = 6
        Filt0UFC = 7
    End Enum

    Public Enum EEFILTERFLDS As Short
        BRDID = 0
        brdRev = 1
        BRDSN = 2
        BRDFILTTYPE = 3
        BRDLOWFREQ = 4
        BRDHIGHFREQ = 5
        BRDCRC = 6
    End Enum
    Public Enum FILTERSEL As Byte
        FNONE = 0
        FILTER1 = 1
        FILTER2 = 2
        FILTER3 = 3
    End Enum
    Public Enum RDXChan As Short
        ChNone = 0
        Ch1 = 1
        Ch2 = 2
    End Enum
    Public Enum SERREGADDR As UShort
        EEEXT = 1
        EEUNIV = 2
        F1SDEN = 5
        F2SDEN = 6
        CONFIG = 7
        BARINTRF = 8
    End Enum

    Private Const ErrModID As String = "clsUnivInterf"
    Private UNIVEE As EEFrEnd
    Private EEFILTER() As EEFrEnd
    Private mvarFilter As Short
    Private mvarHighFreqChan As Boolean
    Private mvarcapanalyzerce As Boolean

    ReadOnly Property ConfigLineSupport As Boolean
        Get
            ConfigLineSupport = QSTBrd.ConfigLineFeature
        End Get
    End Property

    Public Overrides Property ParentDev() As clsUnknownDevice
        Get
            ParentDev = QSTBrd
        End Get
        Set(ByVal Value As clsUnknownDevice)
            QSTBrd = Value
        End Set
    End Property

    Public Overrides ReadOnly Property MaxDTCards() As Short
        Get
            MaxDTCards = 2 'bar interfaces
        End Get
    End Property

    Public Overrides ReadOnly Property DeviceName(Optional purpose As Byte = 0) As String
        Get
            If purpose = 0 Then
                If (ParentDev Is Nothing) Then
                    DeviceName = "[?] " & BRDIDs(0, 1)
                Else
                    DeviceName = "[" & ParentDev.SlotNumber & "] " & BRDIDs(0, 1)
                End If
            Else
                DeviceName = "EvteRen.clsQSTG5"
            End If
        End Get
    End Property

    Public Overrides Sub DiscoverDevices(ByRef devs As List(Of clsUnknownDevice))
        'make a list of acceptable child devices
        'then ask each discovered device if it is an instanced device of a
        'valid type
        'each device must be able to handle these
        Dim chdevarr As New List(Of clsUnknownDevice)
        Dim chvalidtype As String
        Dim j As Integer, CurAddr As Integer
        Try
            InitSupportedDeviceList(chdevarr)
            'discover the device on the other end of the serial port
            chvalidtype = DiscoverTooling()
            For j = 0 To (chdevarr.Count - 1)
                ' Only the first supported type that accepts the tooling ID is created, and Exit
                ' For stops the search there.
                If chdevarr(j).isMyType(chvalidtype) Then
                    'have something valid otherwise just drop out
                    'this will be a position device
                    Dim tmpd As clsUIDTCard
                    ' A new instance of the template's type is made. Templates must derive from
                    ' clsUIDTCard for this assignment.
                    tmpd = Activator.CreateInstance(chdevarr(j).GetType)
                    tmpd.Initialize(Me, CurAddr)
                    devs.Add(tmpd)
                    ' The child's own children are added to devs after the child itself.
                    tmpd.DiscoverDevices(devs)
                    Exit For
                End If
            Next j

        Catch e As Exception
            modMain.ExceptionHandler(e, ErrModID, "DiscoverDevices")
        End Try

    End Sub

    Public Overrides Sub InitSupportedDeviceList(ByRef devcol As List(Of clsUnknownDevice))
        ' Cleared first, so repeated calls never duplicate entries.
        devcol.Clear()
        'list all devices that are potential child devices
        devcol.Add(New cls2xBarG3())
    End Sub

    ''' <summary>
    ''' Returns the Board ID as read from the tooling EEPROM. DiscoverDevices matches it against
    ''' each supported child type.
    ''' </summary>
    Public Function DiscoverTooling() As String
        Dim toolEE As New EEFrEnd With {.objIF = Me.objIF}
        'what device is connected, need to read the MB serial port
        'for the appropriate board
        With toolEE
            .qstIF = QSTBrd
            .ID = "Universal Board DT Card"
            .Address = 2
            .AddressType = EEPROM.EETYPE.EEEXTCTL
            ' Index 1 is the "CRC" item added below.
            .CRCField = 1
            .ID = "addr " & 0
            .Initialized = EEPROM.EEINIT.FAILED
            'setup the default configuration of how we'd like to see the bytes from these eeproms
            .AddItem("Board ID", .ID)
            .AddItem("CRC", "0")
        End With
        'now recieve this
        toolEE.EEReceive()
        'find out if the page is filled in
        DiscoverTooling = toolEE.EEGetReadField(0)

    End Function

    Public ReadOnly Property FilterPresent(chan As Short) As Boolean
        Get
            Select Case chan
                Case 0  'request the amount present
                    ' Chan 0 uses the universal EEPROM's fields 6 and 7 (Filt0LFC/Filt0UFC). It is
                    ' True unless both are "0". Chan 1-3 need their filter EEPROM received first;
                    ' any other chan fails on the EEFILTER index.
                    FilterPresent = Not (UNIVEE.EEGetField(EEUNIVFLDS.Filt0LFC) = "0" And UNIVEE.EEGetField(EEUNIVFLDS.Filt0UFC) = "0")
                Case Else  'otherwise we've checked the individual pages, so this is easy
                    If FilterEE(chan).EEGetReadField(0) = "FILTER" Then FilterPresent = True Else FilterPresent = False
            End Select
        End Get
    End Property

    Public ReadOnly Property FilterEE(chan As Short) As EEFrEnd
        Get
            FilterEE = EEFILTER(chan)
        End Get
    End Property

    Public Property Filter As Short
        'sets the third filter to be connected, we assume filter 2 & 3 can never be connected at the same time.
        Get
            Filter = mvarFilter
        End Get
        Set(ByVal value As Short)
            ' "And" does not short-circuit, so the revision field is read for every value, not
            ' only 3. UNIVEE must already exist before this setter runs.
            If Asc(GetSchRev(UNIVEE.EEGetField(EEUNIVFLDS.brdRev))) < Asc("M") And value = 3 Then
                gUserMsgBox("Filter #3 can be selected only on universal boards rev M and greater. " & _
                "Please contact VELVOVO to upgrade your board. Defaulting to filter 1.", MsgBoxStyle.OkOnly, "EvteRen")
                value = 1
            End If
            ' Bit map: 0 gives FILTER1 off, FILTER2 on; 1 gives both on; 2 gives both off; 3 gives
            ' FILTER1 on, FILTER2 off. Any other value changes no bits but is still stored.
            Select Case value
                Case 0
                    ' filter is disconnected
                    QSTBrd.SetSerialRegBits(SERREGADDR.CONFIG, UNIVREGCONFIG.FILTER1, 0) 'disconnected
                    QSTBrd.SetSerialRegBits(SERREGADDR.CONFIG, UNIVREGCONFIG.FILTER2, UNIVREGCONFIG.FILTER2) 'connected
                Case 1
                    ' filter is connected
                    QSTBrd.SetSerialRegBits(SERREGADDR.CONFIG, UNIVREGCONFIG.FILTER1, UNIVREGCONFIG.FILTER1) 'connected
                    QSTBrd.SetSerialRegBits(SERREGADDR.CONFIG, UNIVREGCONFIG.FILTER2, UNIVREGCONFIG.FILTER2) 'connected
                Case 2
                    ' filter is disconnected
                    QSTBrd.SetSerialRegBits(SERREGADDR.CONFIG, UNIVREGCONFIG.FILTER1, 0) 'disconnected
                    QSTBrd.SetSerialRegBits(SERREGADDR.CONFIG, UNIVREGCONFIG.FILTER2, 0) 'disconnected
                Case 3
                    ' filter is disconnected
                    QSTBrd.SetSerialRegBits(SERREGADDR.CONFIG, UNIVREGCONFIG.FILTER1, UNIVREGCONFIG.FILTER1) 'connected
                    QSTBrd.SetSerialRegBits(SERREGADDR.CONFIG, UNIVREGCONFIG.FILTER2, 0) 'disconnected
            End Select
            ' Stores the value that was applied, so a rejected 3 is kept as 1.
            mvarFilter = value
        End Set
    End Property
    Public Property CapAnalyzerCE As Boolean
        Get
            CapAnalyzerCE = mvarcapanalyzerce
        End Get
        Set(value As Boolean)
            '0=on, UniversalBoardRegConfig
            QSTBrd.SetSerialRegBits(SERREGADDR.CONFIG, UNIVREGCONFIG.PF_SDEN, IIf(value, 0, UNIVREGCONFIG.PF_SDEN))
            ' The getter returns this cached value; it never reads the register. PF_SDEN is active
            ' low: True clears the bit.
            mvarcapanalyzerce = value
        End Set
    End Property
    Public Property HighFreqChan() As Boolean
        Get
            Dim tmp As Boolean
            tmp = mvarHighFreqChan
            HighFreqChan = tmp
        End Get
        Set(ByVal value As Boolean)
            If value Then
                ' filter is out of the circuit
                QSTBrd.SetSerialRegBits(SERREGADDR.CONFIG, UNIVREGCONFIG.CHANENA, UNIVREGCONFIG.CHANENA) 'switch
            Else 'provides isolation to the adc input
                QSTBrd.SetSerialRegBits(SERREGADDR.CONFIG, UNIVREGCONFIG.CHANENA, 0) ' switch
            End If
            ' Cached only; the getter does not read the register back.
            mvarHighFreqChan = value
        End Set
    End Property

    Public Function GetFilterRange(chan As Short, UpperRng As Byte) As String
        If chan < 0 Then
            GetFilterRange = ""
        Else
            ' Only bit 0 counts, so any odd value selects the upper frequency. For example, chan 2
            ' with UpperRng 3 returns field 5, the high frequency of filter 2.
            UpperRng = UpperRng And &H1
            If chan = 0 Then 'universal eeprom
                GetFilterRange = UNIVEE.EEGetField(6 + UpperRng)
            ElseIf chan <= 3 Then
                GetFilterRange = FilterEE(chan).EEGetField(4 + UpperRng) 'filter eeprom address
            Else
                GetFilterRange = ""
            End If
        End If
    End Function

    Public Sub InitEEPROM()
        Try
            UNIVEE = New EEFrEnd
            With UNIVEE
                .qstIF = QSTBrd
                .ID = "Universal Board EEPROM"
                .Address = 3
                .AddressType = EEPROM.EETYPE.EEEXTCTL
                'setup the default configuration of how we'd like to see the bytes from these eeproms
                .AddItem("Board ID", "UNIV")
                .AddItem("Board Rev.", "A-A")
                .AddItem("Board SN.", "001")
                .AddItem("AC Chan Gain1", "1.0")
                .AddItem("AC Chan Gain2", "1.0")
                .AddItem("CRC", "0")
                .AddItem("Filter Low Freq (MHz)", "0")
                .AddItem("Filter High Freq (MHz)", "0")
                .CRCField = EEUNIVFLDS.BRDCRC
                ' Each call adds another entry to EEPROMS.
                Me.EEPROMS.Add(UNIVEE)
            End With
        Catch e As Exception
            modMain.ExceptionHandler(e, ErrModID, ErrModID)
        End Try
    End Sub

    Public Sub InitFilterEEPROM(ByRef chan As Short)
        'Each filter is connected via e2p1 where e2 represents one of the serial eeproms and p1 
        'is the address of the sdo and io line
        
        Try
            'each filter is connected via the filter byte and its FC byte
            EEFILTER(chan) = New EEFrEnd
            With EEFILTER(chan)
                .qstIF = QSTBrd
                .ID = "Filter " & chan & " EEPROM"

                ' Filter 3 sits at address 4, below filters 1 and 2. Any chan outside 1-3 leaves
                ' Address unset.
                Select Case chan
                    Case 1
                        .Address = 5
                    Case 2
                        .Address = 6
                    Case 3
                        .Address = 4
                End Select
                .AddressType = EEPROM.EETYPE.EEEXTCTL
                'setup the default configuration of how we'd like to see the bytes from these eeproms
                .AddItem("Board ID", "FILTER")
                .AddItem("Board Rev.", "A-A")
                .AddItem("Board SN.", "001")
                .AddItem("Type", "LOWPASS")
                .AddItem("Low Freq (MHz)", "0")
                .AddItem("High Freq (MHz)", "30")
                .AddItem("CRC", "0")
                .CRCField = EEFILTERFLDS.BRDCRC
            End With
            'NOTE: This needed to be done this way, or else corrupt value being set to chan variable
            Me.EEPROMS.Add(EEFILTER(chan))
        Catch e As Exception
            modMain.ExceptionHandler(e, ErrModID, "InitFilterEE")
        End Try
    End Sub

    Public Overrides Sub Initialize(ByRef pObj As clsRootCOM, ByRef slotnum As Short)
        If Not ParentDev Is Nothing Then
            ' When a parent board is set, pObj is ignored.
            Initialize(CType(ParentDev, clsQSTG5), slotnum)
        Else
            MyBase.Initialize(pObj, slotnum)
        End If
    End Sub

    Public Overrides Sub Initialize(ByRef mb As clsQSTG5, slotnum As Short)
        Dim Filtcnt As Integer, i As Short
        MyBase.Initialize(mb, slotnum)
        Try
            Dim msgres As MsgBoxResult = vbIgnore
            'nothing to initialize in the static variable class
            If QSTBrd Is Nothing Then Exit Sub
            mvarcapanalyzerce = True
            InitEEPROM()
            Do
                msgres = MsgBoxResult.Ignore
                UNIVEE.EEReceive()
                'find out if the page is filled in
                If (UNIVEE.EEGetReadField(EEUNIVFLDS.BRDID) = "UNIV") Then
                    mvarPresent = True
                    objIF.UpdateUserStatus("Universal Interface Board - Detected")
                    Me.UNIVEE.EEImageCopyReadToWrite()
                Else
                    mvarPresent = False
                    objIF.UpdateUserStatus("Universal Interface Board - Not Detected")
                End If
            Loop While msgres = MsgBoxResult.Retry
            ' Runs whether or not the board was detected, and before any filter EEPROM is read.
            Checkconfiglinesupport()

            'initialize all the eeproms representing each of the filters
            InitFilterEEPROM(1)
            InitFilterEEPROM(2)
            InitFilterEEPROM(3)
            ' EEFILTER runs 0 to 3, and index 0 stays Nothing, so only filters 1-3 are read.
            For i = 1 To UBound(EEFILTER, 1)
                Filtcnt = 0
                EEFILTER(i).EEReceive()
                ' For i of 1 or more this tests the Board ID read just above, so it must follow
                ' EEReceive.
                If FilterPresent(i) Then
                    objIF.UpdateUserStatus("Filter" & i.ToString & " - Detected")
                    Me.EEFILTER(i).EEImageCopyReadToWrite()
                    Filtcnt = 3
                Else
                    Filtcnt += 1
                    objIF.UpdateUserStatus("Filter" & i.ToString & " - Not Detected")
                End If
            Next i
        Catch e As Exception
            modMain.ExceptionHandler(e, ErrModID, "Initialize")
        Finally
            ' Clears the status line on every exit path, including the early exit and exceptions.
            objIF.UpdateUserStatus("")
        End Try
    End Sub

    Public Sub Checkconfiglinesupport()
        ' Compares character codes, so a first character of "S" gives True and "Q" gives False.
        QSTBrd.ConfigLineFeature = Asc(GetSchRev(UNIVEE.EEGetField(EEUNIVFLDS.brdRev))) >= Asc("R")
    End Sub

    Sub New()
        ReDim EEFILTER(3)
        Me.objIF = New clsRootCOM()
        ' Row 0 supplies the name DeviceName shows: BRDIDs(0, 1) is "Universal Interface".
        BRDIDs = New String(1, 1) {{"11575", "Universal Interface"}, {"UNIV", "Universal Interface"}}
    End Sub

End Class
