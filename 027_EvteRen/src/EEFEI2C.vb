' Reads and writes an EEPROM image over an I2C bus driven bit by bit through one control register
' of the qstIF hardware interface. EESend and EEReceive each fall back to file I/O when the image
' is file-backed. Otherwise they switch the DUT interface to NORMALUNGND and call the open-port
' delegate. They then move bytes with SerialWrite and SerialRead, framed by the start, acknowledge
' and stop sequences of EEI2CSpecial, and their Finally blocks close the port and restore the
' saved interface. EEImg holds one row per field, with column 4 the byte width and column 2 the
' text.
Imports Q97Shared.modMain

Public Class EEFEI2C
    Inherits EEFrEnd


  Public Enum eI2cType As Byte
        eei2c = 0
        eei2cHSA
    End Enum

    Private Enum eI2C As Byte
        estart = 0
        eAcknowledge
        estop
        ereset
    End Enum
    Public Delegate Sub delI2CPortOp()
    Protected i2cPreamble() As Short = New Short() {0, 0, 0, 1, 1, 0, 0, 0}
    ''' <summary>
    ''' Width given to rows that EEReceive appends when the device holds more fields than the table.
    ''' </summary>
    Const EEFIELDWIDTH As Short = 8
    Private _I2cType As eI2cType
    Const ErrModID As String = "EEI2C: "
    ''' <summary>
    ''' EEReceive stops at an all-0 or all-255 field whose index is past this value or past the
    ''' table's last row.
    ''' </summary>
    Public MaxFields As Short = 32

    Private OpenI2CPort As delI2CPortOp
    Private CloseI2cPort As delI2CPortOp
    ''' <summary>
    ''' Register address and bit masks from the constructor; every bus level EEI2CSpecial sets or
    ''' reads goes through these bits, so they must match the hardware's clock, data-out,
    ''' data-out-enable and data-in lines.
    ''' </summary>
    Private SerCTRLReg As UShort = 0
    Private CLKBit As UShort = 0
    Private WREnableBit As UShort = 0
    Private WrDataBit As UShort = 0
    Private RDDataBit As UShort = 0

    Public Property I2cType() As eI2cType
        Get
            Return Me._I2cType
        End Get
        Set(ByVal value As eI2cType)
            Me._I2cType = value
        End Set
    End Property

    Public Sub New(ByVal op As delI2CPortOp, ByVal cl As delI2CPortOp, ByVal q As clsQSTG5, _
                   ByVal SerialCtrlAddr As UShort, ByVal lCLKBit As UShort, ByVal lWRDataBit As UShort, _
                   ByVal lRdDataBit As UShort, ByVal lWRDataEnabBit As UShort)
        Me.OpenI2CPort = op
        Me.CloseI2cPort = cl

        Me.qstIF = q
        Me.SerCTRLReg = SerialCtrlAddr
        Me.CLKBit = lCLKBit
        Me.WREnableBit = lWRDataEnabBit
        Me.WrDataBit = lWRDataBit
        Me.RDDataBit = lRdDataBit

    End Sub

    ''' <summary>
    ''' Writes each EEImg row as one I2C transfer: start, control byte, low address byte plus the
    ''' field's bytes, then stop. It returns 0 in every case, including when an exception is passed
    ''' to ExceptionHandler.
    ''' </summary>
    Public Overrides Function EESend() As Short
        Dim rtnVal As Short = 0
        Dim saveDutInterface As clsQSTG5.DUTINTERFMODE
        Me.CheckforDBNull()
        If Me.EEReadFromFile Then
            Me.EEWrite_ToFile()
            rtnVal = 0
            Exit Function
        ElseIf Not Me.qstIF.Present Then
            rtnVal = 0
            Exit Function
        End If

        Try

            Me.EESetCRC()

            Dim i, j, k, fieldLen, lastField, blockSel As Short
            Dim displayStr As String
            Dim ctrlData(), sdata() As UShort
            Dim address As Short

            saveDutInterface = Me.qstIF.DutInterface
            ' The interface is switched only if needed, with a 100 ms pause before the bus is
            ' used.
            If saveDutInterface <> clsQSTG5.DUTINTERFMODE.NORMALUNGND Then
                Me.qstIF.DutInterface = clsQSTG5.DUTINTERFMODE.NORMALUNGND
                Threading.Thread.Sleep(100)
            End If

            displayStr = "Writing " & Me.ID

            Me.Raise_Event(BEGEND.beg)

            Me.qstIF.objIF.UpdateUserStatus(displayStr)
            address = Me.MemStartAddr
            lastField = Me.EEImg.Rows.Count - 1
            ReDim ctrlData(8)

            Me.OpenI2CPort()

            ' Entry 8 of the nine-entry control buffer is set once and reused for every field's
            ' control byte.
            ctrlData(8) = 1 'Data Output Enable
            ' The device address fills bits 8 and up, so the low byte starts at 0; for example,
            ' Address 2 gives &H200.
            address = (Me.Address << 8)
            For i = 0 To lastField

                j = 0 ' byte cnt

                ' block select bits
                blockSel = CShort(address And &H700US) >> 7
                EEI2CSpecial(eI2C.estart)

                ' 1010 Control Code for EEPROM.
                EESetByte(CShort(&HA0S Or blockSel Or 0), ctrlData, j)
                Me.qstIF.SerialWrite(ctrlData)

                j = 0

                ' The buffer is rebuilt for each field, so bytes from a longer earlier field are
                ' not resent.
                ReDim sdata(&H50S)

                EESetByte(address And &HFFS, sdata, j)
                j = j + 1 ' offset


                fieldLen = Me.EEImg.Rows(i)(4)
                For k = 1 To fieldLen
                    EESetByte(Me.GetCharMy(i, k), sdata, j)
                    j = j + 1
                Next
                Me.qstIF.SerialWrite(sdata)
                EEI2CSpecial(eI2C.estop)
                ' Leaves a 10 ms gap after each stop before the next transfer starts.
                System.Threading.Thread.Sleep(10)
                ' The address grows by each field's width, so the next row lands right after this
                ' one and may move into the next block.
                If i < lastField Then
                    address = address + CShort(Me.EEImg.Rows(i)(4))
                End If
                ' Guards the division when the table has a single row; with lastField 4 and i 2,
                ' the progress is 50.
                If lastField > 0 Then
                    Me.qstIF.objIF.UpdateUserProgress(CSng(i / lastField * 100))
                End If
            Next


        Catch ex As Exception
            modMain.ExceptionHandler(ex, ErrModID, "EEI2c")

        Finally

            Me.Raise_Event(BEGEND.fin)
            Me.qstIF.objIF.UpdateUserProgress(0)
            Me.CloseI2cPort()
            ' The original interface mode is put back after the port is closed.
            If saveDutInterface <> clsQSTG5.DUTINTERFMODE.NORMALUNGND Then
                Me.qstIF.DutInterface = saveDutInterface
            End If
            System.Threading.Thread.Sleep(50)
        End Try
        Return rtnVal
    End Function


    ''' <summary>
    ''' Rebuilds EEImg from the device in up to five passes of 32 fields. Each pass sets word
    ''' address 0, then reads sequentially, appending or trimming rows to match what it finds.
    ''' </summary>
    Public Overrides Function EEReceive() As Short
        Dim rtnVal As Short = 0
        Dim eof As Boolean
        Dim saveDutInterface As clsQSTG5.DUTINTERFMODE


        ' Without hardware, or in file mode, the image comes from the file and its CRC is still
        ' checked.
        If Me.EEReadFromFile Or Not Me.qstIF.Present Then
            Me.EERead_FromFile()
            Me.EECRCValidate()
            rtnVal = 0
            Exit Function
        End If
        Try
            Dim i, fieldStart, k, nullCnt, lastBin As Short

            Dim displayStr As String
            Dim outsdata(), sdata() As UShort
            Dim address As Short
            saveDutInterface = Me.qstIF.DutInterface
            If saveDutInterface <> clsQSTG5.DUTINTERFMODE.NORMALUNGND Then
                Me.qstIF.DutInterface = clsQSTG5.DUTINTERFMODE.NORMALUNGND
                Threading.Thread.Sleep(100)
            End If
            Me.Raise_Event(BEGEND.beg)
            displayStr = "Reading " & Me.ID
            ReDim outsdata(7)
            address = 0
            Me.OpenI2CPort()
            address = Me.Address << 8
            lastBin = Me.EEImg.Rows.Count - 1
            k = 0
            Do
                ReDim sdata(7)

                ' Block select taken from bits 8-10 of the running address, as in EESend.
                i = CShort(address And &H700US) >> 7

                EESetByte(CShort(160 Or i Or 0), sdata, 0)
                EEI2CSpecial(eI2C.estart)
                Me.qstIF.SerialWrite(sdata)

                ' First ack out 1st byte
                If Not EEI2CSpecial(eI2C.eAcknowledge) Then
                    Throw New Exception("No Acknowledge")
                End If

                ReDim sdata(8)

                ' The word address is always 0, so each pass reads from the start of the block
                ' chosen by i.
                EESetByte(0, sdata, 0)
                Me.qstIF.SerialWrite(sdata)

                ' Repeated start, then the same control byte with the read bit set.
                EEI2CSpecial(eI2C.estart)

                ' Control Code
                EESetByte(CShort(160 Or i Or 1), sdata, 0)

                Me.qstIF.SerialWrite(sdata)
                ' A one-entry buffer is written after each byte read.
                ReDim sdata(0)
                For fieldStart = 0 To 31
                    Dim dr As System.Data.DataRow
                    ' Fields past the table's end get new rows named by their index, e.g. "[40]",
                    ' with width 8 and a non-numeric type.
                    If (32 * k + fieldStart) > (Me.EEImg.Rows.Count - 1) Then

                        dr = Me.EEImg.Rows.Add(New Object() {})
                        dr(0) = "[" & CStr(32 * k + fieldStart) & "]"

                        dr(4) = EEFIELDWIDTH
                        dr(3) = EEPROM.EEFieldTypes.nonNumericStr

                    Else
                        dr = Me.EEImg.Rows(32 * k + fieldStart)
                    End If

                    dr(2) = ""
                    For nullCnt = 0 To CShort(Me.EEImg.Rows(32 * k + fieldStart)(4)) - 1S

                        Me.qstIF.SerialRead(outsdata)

                        Me.qstIF.SerialWrite(sdata)

                        dr(2) = dr(2).ToString & Chr(EEGetByte(outsdata, 0))

                    Next
                    ' A blank field (all 255 or all 0) ends the read only past the last original
                    ' row, past MaxFields, or at the last original row itself.
                    If dr(2).ToString = Me.STRING255 Or dr(2).ToString = Me.STRING0 Then
                        If (32 * k + fieldStart > lastBin) Or (32 * k + fieldStart > Me.MaxFields) Then
                            eof = True
                            If 32 * k + fieldStart > lastBin Then
                                ' Drops the blank row just appended, so the table keeps only
                                ' fields that hold data.
                                Me.EEImg.Rows.RemoveAt(Me.EEImg.Rows.Count - 1)
                            End If

                        ElseIf (32 * k + fieldStart) = lastBin Then
                            eof = True
                        End If

                    End If
                    If eof Then
                        Exit For
                    End If
                    ' With 8-byte fields, one pass of 32 advances the address by &H100, so the
                    ' next pass selects block 2 (control &HA2).
                    address = address + CShort(dr(4))
                    If lastBin > 0 Then
                        Me.qstIF.objIF.UpdateUserProgress(CSng((32 * k + fieldStart) / lastBin * 100))
                    End If

                Next

                Me.EEI2CSpecial(eI2C.estop)
                If eof Then
                    Exit Do
                End If
                k = k + 1
            Loop Until k > 4
        Catch ex As Exception
            modMain.ExceptionHandler(ex, ErrModID, "EEReceive")

        Finally
            ' The CRC is checked in Finally, so a partial read is still validated.
            Me.EECRCValidate()
            Me.Raise_Event(BEGEND.fin)

            Me.qstIF.objIF.UpdateUserProgress(0)
            Me.CloseI2cPort()
            If saveDutInterface <> clsQSTG5.DUTINTERFMODE.NORMALUNGND Then
                Me.qstIF.DutInterface = saveDutInterface
            End If

        End Try
        Return rtnVal
    End Function

    ''' <summary>
    ''' Drives one bus condition by setting groups of bits in the control register in sequence. It
    ''' returns False only when the acknowledge case finds the data line high, and True otherwise.
    ''' </summary>
    Private Function EEI2CSpecial(ByRef State As eI2C) As Boolean
        Dim ack As Boolean = True

        With Me.qstIF.objIF
            Select Case State
                Case eI2C.estart
                    .SetRegB(Me.SerCTRLReg, CLKBit Or WrDataBit Or WREnableBit, WrDataBit Or WREnableBit)
                    .SetRegB(Me.SerCTRLReg, Me.CLKBit, Me.CLKBit)
                    .SetRegB(Me.SerCTRLReg, Me.CLKBit, 0)
                    .SetRegB(Me.SerCTRLReg, WrDataBit Or WREnableBit, WrDataBit Or WREnableBit)
                    .SetRegB(Me.SerCTRLReg, WrDataBit Or WREnableBit, CUShort(0 Or WREnableBit))
                    .SetRegB(Me.SerCTRLReg, Me.CLKBit, Me.CLKBit)
                Case eI2C.eAcknowledge
                    .SetRegB(Me.SerCTRLReg, CLKBit Or WREnableBit, 0)
                    ' The device acknowledges by pulling data low, so a clear read bit means True.
                    ack = Not CBool(.GetRegB(Me.SerCTRLReg, Me.RDDataBit))
                    .SetRegB(Me.SerCTRLReg, CLKBit Or WREnableBit, Me.CLKBit)
                Case eI2C.estop
                    .SetRegB(Me.SerCTRLReg, Me.CLKBit Or WrDataBit Or WREnableBit, Me.CLKBit Or WREnableBit)
                    .SetRegB(Me.SerCTRLReg, Me.CLKBit, 0)
                    .SetRegB(Me.SerCTRLReg, WrDataBit Or WREnableBit, WrDataBit Or WREnableBit)
                    .SetRegB(Me.SerCTRLReg, CLKBit, CLKBit)

                Case eI2C.ereset
                    Dim cnt As Short = 0

                    ' Pulses the clock up to nine times with the data driver off, stopping early
                    ' once the data-in bit reads high.
                    Do
                        .SetRegB(Me.SerCTRLReg, CLKBit Or WREnableBit, 0)
                        If .GetRegB(Me.SerCTRLReg, Me.RDDataBit) Then
                            Exit Do
                        End If
                        .SetRegB(Me.SerCTRLReg, CLKBit Or WREnableBit, Me.CLKBit)

                        cnt = cnt + 1
                    Loop Until cnt > 8

                    .SetRegB(Me.SerCTRLReg, CLKBit Or WREnableBit, Me.CLKBit)

            End Select
        End With
        Return ack
    End Function


End Class
