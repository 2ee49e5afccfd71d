''' <summary>
''' Models one side of a six-card mux front end. The constructor builds this side's SPI
''' identification EEPROM, three write and three read intermediate EEPROMs with factory default
''' images, and six DT cards. initialize must run after construction: it binds each EEPROM to the
''' shared interface, reads it, and if the stored board ID matches the default it copies the read
''' image into the write image and marks the board present. Every EEPROM goes into the caller's
''' list, which each card's Initialize then receives.
''' </summary>
Public Class clsx6FE
    Public mySPIEE As EEPROM
    Public wrEE(2) As EEPROM
    Public rdEE(2) As EEPROM
    ''' <summary>
    ''' Six cards, indices 0 to 5, created in New and initialized only after this board's EEPROMs in
    ''' initialize.
    ''' </summary>
    Public DTCards(5) As clsx6DTC
    Public mySide As Int16 = 0
    ''' <summary>
    ''' 0 for side 0 and &amp;H200 for side 1, the same offset as SideAddrAppender.
    ''' </summary>
    Public mySideAddr As UInt16 = 0
    ''' <summary>
    ''' Reset to False at the start of each initialize call; becomes True if any one of the seven
    ''' EEPROMs matches.
    ''' </summary>
    Private _present As Boolean = False
    Public ReadOnly Property Present() As Boolean
        Get
            Return _present
        End Get
    End Property

    Public Const MyBoardID As String = "6xMux"
#Region "Module Constants"
    Private Const SideAddrAppender As UInt16 = &H200
    Private Const spiEEAddr0 As UInt16 = &H8041
    Private Const spiEEAddr1 As UInt16 = &H8042
#End Region

    ''' <summary>
    ''' Field positions of a read EEPROM, in the order its items are added in initEEPROMS, so BRDCRC
    ''' = 3 agrees with its CRCField.
    ''' </summary>
    Private Enum EERDFLDS As Short
        BRDID
        brdRev
        BRDSN
        BRDCRC
        BRDACGAIN0
        BRDACGAIN1
        brdInputTerm
        brdRNom
        brdLFcutOff
    End Enum

    ''' <summary>
    ''' Field positions of a write EEPROM in AddItem order; BRDCRC = 3 again agrees with CRCField.
    ''' </summary>
    Private Enum EEBARWRITERFLDS As Short
        BRDID
        brdRev
        BRDSN
        BRDCRC
        BRDPREAMP
        BRDACGAIN0
        BRDACGAIN1
        BRDWRCURA0
        BRDWRCURB0
        BRDWRCURC0
        BRDWRCURA1
        BRDWRCURB1
        BRDWRCURC1
        BRDWRTOGND0
        BRDWRTOGND1
        BRDWRCURdnA0
        BRDWRCURDNB0
        BRDWRCURDNC0
        BRDWRCURdnA1
        BRDWRCURDNB1
        BRDWRCURDNC1
        brdeerev
        BRDWRiteCURRENT
    End Enum

    Public Sub initialize(ByVal objif As clsRootCOM, ByVal eeproms As List(Of EEPROM))
        _present = False
        ' The SPI EEPROM comes first, then the three write and three read EEPROMs, seven in all.
        Dim tmpeeproms As New List(Of EEPROM)({mySPIEE})
        For Each ee As EEPROM In wrEE
            tmpeeproms.Add(ee)
        Next
        For Each ee As EEPROM In rdEE
            tmpeeproms.Add(ee)
        Next
        For Each ee As EEPROM In tmpeeproms
            ee.objIF = objif
            ee.EEReceive()
            ' Field 0 is the "Board ID" item added first in initEEPROMS. A part whose stored ID
            ' differs from the default gets no read-to-write copy and does not count toward
            ' Present.
            If (ee.Initialized = EEPROM.EEINIT.SUCCESS And ee.EEGetReadField(0) = ee.EEGetField(0)) Then
                ee.EEImageCopyReadToWrite()
                _present = True
                objif.UpdateUserStatus(ee.ID & " was detected")
            End If
            ' Added whether or not detection succeeded, so callers also see EEPROMs that were not
            ' found.
            eeproms.Add(ee)
        Next
        ' Each card receives the list after this board's EEPROMs have been appended to it.
        For cards As Integer = 0 To UBound(DTCards)
            DTCards(cards).Initialize(objif, eeproms)
        Next
    End Sub


    Public Sub New(ByVal side As Int16)
        ' where side is the Primary side 0 or Complement Side 1
        mySide = side
        If side = 0 Then
            mySideAddr = 0
        Else
            mySideAddr = &H200
        End If
        ' EEPROMs are built before the cards; initialize later walks both arrays, so both must be
        ' filled first.
        initEEPROMS(side)
        For cards As Integer = 0 To UBound(DTCards)
            DTCards(cards) = New clsx6DTC(side, CShort(cards))
        Next
    End Sub

#Region "Factory Programmable EEPROMS Init"
    Private Sub initEEPROMS(ByVal side As Int16)
        Try
            'The SPI EEPROM has identification info for the mux board
            mySPIEE = New EEPROM
            With mySPIEE
                'The Board type is the item to be updated when changing boards
                .ID = "6xMux" & " SPI " & side.ToString
                If side = 0 Then
                    .Address = spiEEAddr0
                Else
                    .Address = spiEEAddr1
                End If
                .SubAddress = 0
                .MaxFields = 32
                .MemStartAddr = 0
                .AddressType = EEPROM.EETYPE.SPI
                ' CRC is the second item added below, so its field index is 1.
                .CRCField = 1
                'change listing here to correct for the board to be programmed
                .AddItem("Board ID", MyBoardID)
                .AddItem("CRC", "0")
                .AddItem("Board SN.", "001")
                .AddItem("Board Rev.", "A-A")
            End With
            'Each intermediate site has a write EEPROM and a read EEPROM
            For i As UInt16 = 0 To CType(UBound(wrEE), UInt16)
                wrEE(i) = New EEPROM()
                With wrEE(i)
                    .ID = MyBoardID
                    ' The write and read EEPROM of one site share this address and differ only by
                    ' SubAddress (4 versus 7). For example, side 1 and site 2 give 49573 + 2 + 512
                    ' = 50087.
                    .Address = CType(49573 + i + side * &H200, UInt16)
                    .ID = "2xBar G3 WR Intermediate " & side.ToString & "." & i.ToString
                    .SubAddress = 4
                    .MaxFields = 32
                    .AddItem("Board ID", "2xBar_WR")
                    .AddItem("Board Rev.", "A-A")
                    .AddItem("Board SN.", "00001")
                    .AddItem("CRC", "0")
                    .AddItem("Preamp", "TISR1984")
                    .AddItem("AC GAIN 1", "67")
                    .AddItem("AC GAIN 2", "67")
                    .AddItem("WR CURRENT UP A 1", "0")
                    .AddItem("WR CURRENT UP B 1", "1")
                    .AddItem("WR CURRENT UP C 1", "0")
                    .AddItem("WR CURRENT UP A 2", "0")
                    .AddItem("WR CURRENT UP B 2", "1")
                    .AddItem("WR CURRENT UP C 2", "0")
                    .AddItem("WR1_GND Resistance KOhm", "10")
                    .AddItem("WR2_GND Resistance KOhm", "10")
                    .AddItem("WR CURRENT DN A 1", "0")
                    .AddItem("WR CURRENT DN B 1", "1")
                    .AddItem("WR CURRENT DN C 1", "0")
                    .AddItem("WR CURRENT DN A 2", "0")
                    .AddItem("WR CURRENT DN B 2", "1")
                    .AddItem("WR CURRENT DN C 2", "0")
                    .AddItem("EERev 4030020", "0")
                    .AddItem("WR CURRENT", "40")
                    ' Index 3 is the fourth item, "CRC", matching EEBARWRITERFLDS.BRDCRC.
                    .CRCField = 3
                End With
                rdEE(i) = New EEPROM()
                With rdEE(i)
                    .ID = "2xBar G3 RD Intermediate " & side.ToString & "." & i.ToString
                    .Address = CType(49573 + i + side * &H200, UInt16)
                    .SubAddress = 7
                    .MaxFields = 32
                    .AddItem("Board ID", "2xBar_RD")
                    .AddItem("Board Rev.", "A-A")
                    .AddItem("Board SN.", "00001")
                    .AddItem("CRC", "0")
                    .AddItem("AC GAIN 1", "67")
                    .AddItem("AC GAIN 2", "67")
                    .AddItem("Input Term", "50")
                    .AddItem("Rnominal", "50")
                    .AddItem("Low Freq CutOff", "3")
                    ' Index 3 is "CRC" here as well, matching EERDFLDS.BRDCRC.
                    .CRCField = 3
                End With

            Next
        Catch ex As Exception
            ExceptionHandler(ex)
        End Try

    End Sub
#End Region
End Class
