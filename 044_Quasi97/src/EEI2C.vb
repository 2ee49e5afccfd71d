Option Explicit On
Imports System.Runtime.InteropServices
''' <summary>
''' Drives a serial memory on the two-wire bus by writing bit patterns to station registers. EESend
''' and EEReceive put back the interface, mux board, serial preset and sensor state they change,
''' even on error.
''' </summary>
<ClassInterface(ClassInterfaceType.AutoDual), ComVisibleAttribute(True)> _
Public Class EEI2C
    Inherits EEFrEnd

    Protected i2cPreamble() As Short = {0, 0, 0, 1, 1, 0, 0, 0}
    Private Enum eI2C As Byte
        estart = 0
        eAcknowledge = 1
        estop = 2
        ereset = 3
    End Enum

    ''' <summary>
    ''' eei2c goes through BarG3. eei2cHSA goes through HSABuffBrd and also sets bit &amp;H4000 of
    ''' its register 1 for the duration.
    ''' </summary>
    Public Enum eI2cType As Byte
        eei2c = 0
        eei2cHSA = 1
    End Enum

    Private _I2cType As eI2cType
    Private Const ErrModID As String = "EEI2C: "

    ''' <summary>
    ''' Each table row becomes one write transaction: start, control byte, word address byte, the
    ''' row's data bytes, stop, then a 5 ms pause.
    ''' </summary>
    Public Overrides Sub EESend(Optional ByVal skipCRC As Boolean = False)
        Dim i, iOff As Short
        Dim chk As UShort
        Dim bytePtr As Short
        Dim preB() As Short
        Dim bitPtr As Short
        Dim RowUsed As Short
        Dim oldInterface As Short
        Dim oldMUX As Short
        Dim oldCalTank As Boolean
        Dim EE_Preamble() As Short
        oldInterface = Dut.DutInterface() 'save the old version of the interface
        CheckforDBNull()
        ' File mode writes the image to file and never touches the hardware.
        If EEReadFromFile = True Then
            EEWrite_ToFile()
            Exit Sub
        End If
        ' Without hardware present nothing is written and no error is raised.
        If CurHdw.Present = True Then
            Try
                oldCalTank = CurHdw.SensorsEnabled 'since the sensors use the reset bit in HSA - disable then re-enable
                CurHdw.SensorsEnabled = False
                If skipCRC = False Then
                    EESetCRC() 'calculates crc16 -for loading into memory and compares against old crc16 if not changed - the skip flag is set where this is not required
                End If
                If oldInterface <> 3 Then ' ForceChange is not called when in I2C
                    Dut.DutInterface = 3
                    ' Gives the interface 100 ms to settle before the bus is used.
                    Call CStopWatchMM.ControlledSleep(100, True)
                End If
                ' MuxID is 1-based and 0 means no mux, so MuxID 3 selects board 2.
                If MuxID <> 0 Then
                    oldMUX = GMux6x.SelectBoard
                    GMux6x.SelectBoard = CShort(MuxID - 1)
                End If
                Raise_Event(0)
                gStatus.Message = ("Writing " & iD)

                'eeprom in all units use LSB format and 7 bit addressing
                bytePtr = MemStartAddr   'included for xx_static calibration with varying lengths
                ' Array for I2C preamble
                RowUsed = CShort(EEImg.Table.Rows.Count - 1)
                ' Nine entries, 0 to 8.
                EE_Preamble = New Short(8) {}
                If I2cType = eI2cType.eei2c Then
                    BarG3.SerialComPreset(24, True)
                Else
                    HSABuffBrd.SetRegBits(1, &H4000, 1)
                    HSABuffBrd.SerialComPreset(24, True)
                End If

                EE_Preamble(8) = &H1
                ' Set eei2c control word
                bytePtr = (Address << 8)
                For i = 0 To RowUsed
                    chk = 0

                    ' Index in Quasi-static
                    iOff = CType((bytePtr And 1024) Or (bytePtr And 512) Or (bytePtr And 256), Short)
                    iOff >>= 7
                    Call EEI2CSpecial(eI2C.estart)
                    Call EESetByte(CType((&HA0 Or iOff), Short), EE_Preamble, chk)
                    CurHdw.SerialWrite(EE_Preamble)
                    ' The byte address

                    ' word address eeprom
                    chk = 0
                    ' 81 entries is nine per byte, enough for the word address plus eight data
                    ' bytes. The extra chk increment after each byte leaves one slot between
                    ' bytes.
                    ReDim preB(80)
                    Call EESetByte(CType((bytePtr And &HFF), Short), preB, chk)
                    chk += 1
                    ' Column 4 holds the row's length in bytes, and GetCharMy is indexed from 1.
                    For bitPtr = 1 To CType(EEImg(i, 4), Short)
                        Call EESetByte(GetCharMy(i, bitPtr), preB, chk)
                        chk += 1
                    Next bitPtr
                    CurHdw.SerialWrite(preB)
                    Call EEI2CSpecial(eI2C.estop)
                    ' Lets the device finish the row before the next transaction addresses it.
                    CStopWatchMM.ControlledSleep(5, False)
                    ' The next row's address is its predecessor's address plus that row's length.
                    If i < RowUsed Then
                        bytePtr = bytePtr + CShort(EEImg(i, 4))
                    End If
                    ' A single-row table would divide by zero here. For 5 rows, i = 2 shows 50%.
                    If RowUsed > 0 Then
                        gStatus.Progress = CSng(CDbl(i) / CDbl(RowUsed) * 100.0)
                    End If
                Next
            Catch ex As Exception
                ' Errors are reported and not rethrown, so the caller cannot tell a partial write
                ' from a full one.
                ExceptionHandler("EEI2c ", ex, ErrModID)
            Finally
                Raise_Event(1)
                gStatus.Clear()
                If I2cType = eI2cType.eei2c Then
                    BarG3.SerialComPreset(24, False)
                Else
                    HSABuffBrd.SetRegBits(1, &H4000, 0)
                    HSABuffBrd.SerialComPreset(24, False)
                End If
                If MuxID <> 0 Then
                    GMux6x.SelectBoard = oldMUX
                End If
                If oldInterface <> 3 Then
                    Dut.DutInterface = oldInterface
                End If
                ' 50 ms settle before the sensors are re-enabled.
                CStopWatchMM.ControlledSleep(50, True)
                CurHdw.SensorsEnabled = oldCalTank 'since the sensors use the reset bit in HSA - disable then re-enable
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reads up to five blocks of 32 records each. Each block starts with a random-read header:
    ''' control byte, the block's word address, repeated start, then the control byte with the read bit.
    ''' </summary>
    Public Overrides Sub EEReceive()
        Dim rowUsed As Short
        Dim j, i, l, i1 As Short
        Dim iOff As Short
        Dim chk As UShort
        Dim TyB() As Short
        Dim bitPtr As Short
        Dim PreB() As Short
        Dim oldInterface As Short
        Dim oldMUX As Short
        Dim oldCalTank As Boolean
        Dim rowBnd As Boolean
        ' Unlike EESend, a station without hardware falls back to the file.
        If (EEReadFromFile = True) Or CurHdw.Present = False Then
            EERead_FromFile()
            EECRCValidate()
            Exit Sub
        End If
        Try
            oldCalTank = CurHdw.SensorsEnabled 'since the sensors use the reset bit in HSA - disable then re-enable
            CurHdw.SensorsEnabled = False
            oldInterface = Dut.DutInterface() 'save the old version of the interface
            If oldInterface <> 3 Then ' ForceChange is not called when in I2C
                Dut.DutInterface = 3
                Call CStopWatchMM.ControlledSleep(100, True)
            End If
            'select appropriate mux board
            If MuxID <> 0 Then
                oldMUX = GMux6x.SelectBoard
                GMux6x.SelectBoard = CShort(MuxID - 1)
            End If
            Raise_Event(0)
            ReDim TyB(7)
            j = 0
            If I2cType = eI2cType.eei2cHSA Then
                HSABuffBrd.SetRegBits(1, &H4000, 1)
                HSABuffBrd.SerialComPreset(24, True)
            Else
                BarG3.SerialComPreset(24, True)
            End If
            j = (Address << 8)
            rowUsed = CType(EEImg.Table.Rows.Count - 1, Short)
            '*  Determine which table rows contain parts v cavities and stop when we reach the first cavity
            '   That the number of cavities are the same in both PART and CAVITY sections
            For i = 0 To rowUsed
                ' The first row starting with "[" begins the cavity section.
                If EEImg.Table.Rows(i).Item(0).ToString.StartsWith("[") Then
                    Exit For
                End If
            Next
            ' If no row starts with "[", i ends on the last row. If row 0 does, i is -1.
            i -= 1 '*    This is the last row with parts
            l = 0
            '* Receive bytes - 2 bytes when reading parts, up to 40 bytes if reading cavities
            Do
                ReDim PreB(7)
                ' Same block select as EESend, using 1792 = &H700 for bits 8 to 10.
                iOff = CType((j And 1792) >> 7, Short)
                Dim ptmp As Integer = &HA0 Or iOff
                chk = 0
                Call EESetByte(ptmp, PreB, chk)
                Call EEI2CSpecial(eI2C.estart)
                CurHdw.SerialWrite(PreB)
                If Not EEI2CSpecial(eI2C.eAcknowledge) Then
                    Throw New System.Exception("No Acknowledge")
                End If
                ReDim PreB(8)
                chk = 0
                Call EESetByte(CType((j And &HFF), Short), PreB, chk)
                CurHdw.SerialWrite(PreB)
                Call EEI2CSpecial(eI2C.estart)
                chk = 0
                Call EESetByte(CType(&HA0 Or iOff Or &H1, Short), PreB, chk)
                CurHdw.SerialWrite(PreB)
                ReDim PreB(0)

                '*  Read all bytes in one cavity except for the first cavity.  The first byte for the first cavity
                '   contains an extra byte which is sent only when 41 bytes total are sent
                For i1 = 0 To 31
                    ' Block l holds records 32*l to 32*l+31, so l = 1 and i1 = 5 gives record 37.
                    Dim nextRecord As Short = CType((32 * l) + i1, Short)
                    Dim stringBuilder As String = ""
                    If nextRecord > MaxFields - 1 Then
                        rowBnd = True
                        Exit For
                    End If
                    Dim maxbitPtr As Short
                    ' Records past the table are read as 8 bytes, the same length given to rows
                    ' added below.
                    If nextRecord > EEImg.Upperbound(1) Then
                        maxbitPtr = 7
                    Else
                        maxbitPtr = CShort(CShort(EEImg(nextRecord, 4)) - 1)
                    End If
                    For bitPtr = 0 To maxbitPtr
                        CurHdw.SerialRead(TyB)
                        CurHdw.SerialWrite(PreB)
                        chk = 0
                        stringBuilder += ReceiveChar(nextRecord, EEGetByte(TyB, chk))
                    Next bitPtr
                    ' Past the part rows, a record that reads as all STRING255 or STRING0 marks
                    ' the end, and the table is trimmed to the records before it.
                    If nextRecord > i And (stringBuilder = EEPROM.STRING255 Or stringBuilder = EEPROM.STRING0) Then
                        rowBnd = True
                        EEImg.xReDim(0, CShort(nextRecord - 1), 0, EEImg.Upperbound(2))
                    ElseIf nextRecord > EEImg.Table.Rows.Count - 1 Then
                        Dim rowadd(4) As Object
                        ' The "[" prefix matches the cavity test used above.
                        rowadd(0) = "[" & CStr(nextRecord) & "]"
                        rowadd(1) = ""
                        rowadd(2) = stringBuilder
                        rowadd(3) = EEPROM.EEFieldTypes.nonNumericStr
                        rowadd(4) = CType(8, Short)
                        EEImg.Table.Rows.Add(rowadd)
                    Else
                        EEImg(nextRecord, 2) = stringBuilder
                    End If
                    If rowBnd = True Then
                        Exit For 'jump out
                    End If
                    '*  Index to next Cavity/Part
                    '-   We might not have 8 bytes to send for the next parts, however we need to clock in 1 byte at a time
                    '    before we stop the I2C
                    j += CType(EEImg(nextRecord, 4), Short)
                    ' Progress is measured against the last part row, so it passes 100 once cavity
                    ' records are read. For example, record 10 with i = 4 shows 250.
                    If i > 0 Then
                        gStatus.Progress = CSng((nextRecord / i) * 100.0)
                    End If
                Next i1
                ' Every block ends with a stop before the next block's header.
                Call EEI2CSpecial(eI2C.estop)
                If rowBnd Then
                    Exit Do 'done with whole loop
                End If
                'keep repeating until end of array
                l += 1 ' this pages
            Loop Until l > 4
        Catch ex As Exception
            ' Errors are reported, not rethrown, and the Finally still validates the CRC on
            ' whatever was read.
            ExceptionHandler("EEReceive ", ex, ErrModID)
        Finally
            EECRCValidate() 'see if the CRC16 is the same loaded CRC16 and calculated from data read - see if the field suggests recalc is required then copy into FTNFctn memory
            Raise_Event(1)
            gStatus.Progress = 0
            If I2cType = eI2cType.eei2c Then
                BarG3.SerialComPreset(24, False)
            Else
                HSABuffBrd.SetRegBits(1, &H4000, 0)
                HSABuffBrd.SerialComPreset(24, False)
            End If
            If MuxID <> 0 Then
                GMux6x.SelectBoard = oldMUX
            End If
            If oldInterface <> 3 Then
                Dut.DutInterface = oldInterface
            End If
            CurHdw.SensorsEnabled = oldCalTank 'since the sensors use the reset bit in HSA - disable then re-enable
        End Try
    End Sub

    ''' <summary>
    ''' Bus conditions are built from ordered mask/value writes to register 160, and register 176
    ''' bit 16 is read back. Reordering the writes changes the condition the device sees.
    ''' </summary>
    Private Function EEI2CSpecial(ByRef State As eI2C) As Boolean
        Dim ack As Boolean = True
        Select Case State
            Case eI2C.estart
                'Clocked start?
                Call CurHdw.SetRegBits(160, 134, 130)
                ' added for timing
                Call CurHdw.SetRegBits(160, 4, 4)
                Call CurHdw.SetRegBits(160, 4, 0)
                Call CurHdw.SetRegBits(160, 130, 130)
                Call CurHdw.SetRegBits(160, 130, 128)
                ' added for timing
                Call CurHdw.SetRegBits(160, 4, 4)
            Case eI2C.eAcknowledge
                Call CurHdw.SetRegBits(160, 132, 0)
                ack = CurHdw.GetRegBits(176, 16) = 0
                Call CurHdw.SetRegBits(160, 132, 4)
            Case eI2C.estop
                ' adjusted for timing
                Call CurHdw.SetRegBits(160, 134, 132)
                Call CurHdw.SetRegBits(160, 4, 0)
                Call CurHdw.SetRegBits(160, 130, 130)
                Call CurHdw.SetRegBits(160, 4, 4)
            ' Pulses at most nine times, stopping early once register 176 bit 16 reads set, and
            ' always ends with the final write.
            Case eI2C.ereset
                Dim k As Short
                For k = 0 To 8
                    Call CurHdw.SetRegBits(160, 132, 0)
                    If CurHdw.GetRegBits(176, 16) Then
                        Exit For
                    End If
                    Call CurHdw.SetRegBits(160, 132, 4)
                Next
                Call CurHdw.SetRegBits(160, 132, 4)
        End Select
        Return ack
    End Function

    Public Property I2cType() As EEI2C.eI2cType
        Get
            Return _I2cType
        End Get
        Set(ByVal value As EEI2C.eI2cType)
            _I2cType = value
        End Set
    End Property
End Class
