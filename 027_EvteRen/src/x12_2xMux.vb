' Describes a two-channel mux board. The constructor registers the board ID, builds a description
' of the board's SPI EEPROM, and creates channel objects 0 and 1. Initialize reads that EEPROM
' through the given interface. The board counts as present only if the read succeeds and field 0
' holds the board ID, in which case the read image is copied into the write image. The EEPROM then
' joins EEPROMS, and both channels are initialized with that collection.
Option Explicit On
Imports Q97
Public Class x12_2xMux
    Inherits clsUnknownDevice

    Public mySPIee As EEPROM
    Private Const MyBoardID As String = "2xMUX"
    Public x6FE0 As clsx6FE
    Public x6FE1 As clsx6FE
    Const x2muxSPIEEAddr As UInt16 = &H8040US
    Dim _present As Boolean = False

    Public Sub New()
        ' Row 0 of BRDIDs pairs the string "11111" with this board's ID.
        BRDIDs(0, 0) = "11111"
        BRDIDs(0, 1) = MyBoardID


        InitEEPROM()
        x6FE0 = New clsx6FE(0)
        x6FE1 = New clsx6FE(1)
    End Sub

    Public Overrides ReadOnly Property Present() As Boolean
        Get
            Return _present
        End Get
    End Property

    Public Sub InitEEPROM()
        Dim argReadField As String
        Dim argWriteField As String
        Try
            mySPIee = New EEPROM
            With mySPIee
                .ID = MyBoardID
                .Address = x2muxSPIEEAddr
                .SubAddress = 0
                .MaxFields = 32         'OK - do not exceed EEPROM size
                .MemStartAddr = 0
                .AddressType = EEPROM.EETYPE.SPI
                ' Fields are indexed in AddItem order, so Board ID is field 0 (checked in
                ' Initialize) and CRC is field 1.
                .CRCField = 1

                argReadField = "Board ID"
                argWriteField = MyBoardID
                .AddItem(argReadField, argWriteField)

                ' The two variables swap roles here, but each call still passes the field name
                ' first and its default value second.
                argWriteField = "CRC"
                argReadField = "0"
                .AddItem(argWriteField, argReadField)
                ' Create entries for serial number and board rev - can be anything
                argReadField = "Board SN."
                argWriteField = "001"               'Like a serial number
                .AddItem(argReadField, argWriteField)

                argWriteField = "Board Rev."
                argReadField = "A-A"                'Like a board revision no.
                .AddItem(argWriteField, argReadField)
            End With
        Catch ex As Exception
            ExceptionHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The slot number is ignored, and setup goes through the single-argument overload.
    ''' </summary>
    Public Overloads Overrides Sub Initialize(ByRef pObj As clsRootCOM, ByRef slotnum As Short)
        Initialize(pObj)
    End Sub
    Public Overloads Sub Initialize(ByVal objif As clsRootCOM)

        mySPIee.objIF = objif
        mySPIee.EEReceive()                       'EEPROM Object Parameters
        If mySPIee.Initialized = EEPROM.EEINIT.SUCCESS And mySPIee.EEGetReadField(0) = MyBoardID Then
            mySPIee.EEImageCopyReadToWrite()
            _present = True
            objif.UpdateUserStatus(mySPIee.ID & " was detected")
        End If

        ' The EEPROM is added even when the board was not detected, so the channels and the EEPROM
        ' control still see it.
        EEPROMS.Add(mySPIee)
        x6FE0.initialize(objif, EEPROMS)
        x6FE1.initialize(objif, EEPROMS)
    End Sub
    Public Overrides ReadOnly Property DeviceName(Optional ByVal purpose As Byte = 0) As String
        Get
            Select Case purpose
                Case 0 'Display
                    ' For example, slot 3 gives "[3] 2xMUX". Purpose 1 gives the codebase name,
                    ' and any other purpose gives an empty string.
                    DeviceName = "[" & CStr(SlotNumber) & "] 2xMUX"
                Case 1 'Codebase
                    DeviceName = "EvteRen.x12_2xMux"
                Case Else
                    DeviceName = ""
            End Select
        End Get
    End Property
End Class
