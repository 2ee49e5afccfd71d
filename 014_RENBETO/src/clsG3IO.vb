' Sends preamp register writes over a serial link and caches them in one image row per board and
' head, so unchanged values are not resent. SetRegister writes the selected head and mirrors the
' write to the other head of the board. GetRegister sends addresses and reads replies, and
' GetRegBits and SetRegBits unpack and pack masked bit fields. BoardSelect and HeadSelect pick
' both the image row and the serial preset channel.
Option Strict Off
Option Explicit On
Imports PreampBaseNET

Public Class clsG3IO
    Implements PreampBaseNET.iExtIO
    Const ErrModID As String = "clsG3IO: "

    ''' <summary>
    ''' Indexed by 2 * BoardSelect + HeadSelect and by register address; holds the last data written
    ''' there.
    ''' </summary>
    Public RegImage(11, 255) As Short
    Public IndependentRegister As Short

    Public Sub New()
        BoardSelect = 0
        HeadSelect = 0
    End Sub

    Private _BoardSelect As Short
    Property BoardSelect() As Short
        Get
            Return _BoardSelect
        End Get
        Set(ByVal Value As Short)
            _BoardSelect = Value
        End Set
    End Property
    Private _HeadSelect As Short
    Property HeadSelect() As Short
        Get
            Return _HeadSelect
        End Get
        Set(ByVal Value As Short)
            _HeadSelect = Value
        End Set
    End Property
    Public ReadOnly Property PreampFault() As Short
        Get
            If Pr Is Nothing Or qst Is Nothing Then
                PreampFault = 0
            Else
                If Pr.HeadSelect = 0 Then
                    ' CShort(True) is -1 and Math.Abs makes it 1, so a set status bit for the
                    ' selected head reads as 1 and a clear one as 0.
                    PreampFault = Math.Abs(CShort(qst.Barx2G3Parameters.GetRegBits(REGS.STATUSREG, &H2000) = &H2000))
                Else
                    PreampFault = Math.Abs(CShort(qst.Barx2G3Parameters.GetRegBits(REGS.STATUSREG, &H4000) = &H4000))
                End If
            End If
        End Get
    End Property


    Public Enum REGS
        STATUSREG = &H8S
        SOFTRESET = &HEs
        I2CEE = &H18s
        WRHD0 = &H19s
        WRHD1 = &H1As
        ADCREG = &H1Bs
        VCLAMPDAC = &H28s
        DACa = &H29s
        DACb = &H2As
        DACc = &H2Bs
        DACd = &H2Cs
        DACALL = &H2Ds
        DCMEAS = &H38s
        dfh = &H39s
        ELG1REG = &H3As
        iso = &H3Cs
        acch = &H3Ds
        adcctrl = &H3Es
        PAGEADDRESS = &HFs
        INT6xCONFIG = &H58s
        INT6xSTATUS = &H59s
        INT6xTESTENABLE = &H5As
        BiasPulseConfig = &H48s
        BiasPulseStatus = &H49s
        BiasPulseOnTime = &H4As
        BiasPulseOffTime = &H4Bs
        BiasPulseCycleCNT = &H4Cs
        BiasPulseSTART = &H4Ds
    End Enum

    Public Function GetRegBits(ByVal mask As Short, ByVal Regval As Short) As Short Implements PreampBaseNET.iExtIO.GetRegBits

        ' A zero mask has no low bit, so returning early avoids an endless shift loop.
        If (mask = 0) Then
            GetRegBits = 0
        Else
            GetRegBits = Regval And mask
            ' Shifts the field down until the mask's lowest set bit reaches bit 0: mask &H0C with
            ' value &H0B gives &H08, shifted twice to 2.
            Do While (mask And &H1S) = 0
                mask = mask >> 1
                GetRegBits = GetRegBits >> 1
            Loop
        End If

    End Function

    Public Sub SetRegister(ByVal addr As Short, ByVal data As Short, ByRef buf() As Short) Implements PreampBaseNET.iExtIO.SetRegister
        Dim I As Integer
        If (Hdw Is Nothing) OrElse (Not Hdw.RelaysSwitch) Then Exit Sub

        Try
            Dim SendBuff(UBound(buf) + 1) As Short
            For I = 0 To UBound(buf)
                SendBuff(I + 1) = buf(I)
            Next

            ' Sends only when the cache differs, and updates the cache only after the write
            ' succeeds. The channel preset is cleared in Finally even if the write throws. Only
            ' data is compared with the cache, never buf.
            If (RegImage(2 * BoardSelect + HeadSelect, addr) <> data) Then
                qst.Barx2G3Parameters.SerialComPreset(25 + HeadSelect, True)
                Try
                    Hdw.SerialWrite(buf)
                Finally
                    qst.Barx2G3Parameters.SerialComPreset(25 + HeadSelect, False)
                End Try
                RegImage(2 * BoardSelect + HeadSelect, addr) = data
            End If

            ' Mirrors the same buffer to the other head of the board (HeadSelect 0 pairs with 1),
            ' unless addr is the independent register.
            If Not (addr = IndependentRegister) And (RegImage(2 * BoardSelect + (HeadSelect + 1) Mod 2, addr) <> data) Then
                qst.Barx2G3Parameters.SerialComPreset(25 + (HeadSelect + 1) Mod 2, True)
                Try
                    Hdw.SerialWrite(buf)
                Finally
                    qst.Barx2G3Parameters.SerialComPreset(25 + (HeadSelect + 1) Mod 2, False)
                End Try
                RegImage(2 * BoardSelect + (HeadSelect + 1) Mod 2, addr) = data
            End If

        Catch ex As Exception
            Main.ExceptionHandler(ex, "SetRegister", ErrModID)
        End Try

    End Sub

    Public Sub GetRegister(ByRef addrbuf() As Short, ByRef rdbuf() As Short) Implements PreampBaseNET.iExtIO.GetRegister
        If Hdw Is Nothing Or qst Is Nothing Then
            Exit Sub
        End If

        Try
            ' Reads are not cached and skip the relay check; the channel preset is released in
            ' Finally.
            qst.Barx2G3Parameters.SerialComPreset(25 + HeadSelect, True)
            Try
                Hdw.SerialWrite(addrbuf)
                Hdw.SerialRead(rdbuf)
            Finally
                qst.Barx2G3Parameters.SerialComPreset(25 + HeadSelect, False)
            End Try
        Catch ex As Exception
            Main.ExceptionHandler(ex, "GetRegister", ErrModID)
        End Try
    End Sub

    Public Function SetRegBits(ByVal addr As Short, ByVal mask As Short, ByVal data As Short) As Short Implements PreampBaseNET.iExtIO.SetRegBits
        Dim tmp As UShort
        Dim lowbit As UShort
        Dim tmprdbuf1 As Short

        If (mask = 0) Then
            SetRegBits = 0
            Exit Function
        End If
        Try
            ' The sign bit is moved separately so that negative Short values convert to UShort
            ' without overflow.
            tmp = data And &H7FFFS
            lowbit = mask And &H7FFFS
            If ((data And &H8000S) <> 0) Then
                tmp = tmp Or &H8000US
            End If
            If ((mask And &H8000S) <> 0) Then
                lowbit = lowbit Or &H8000US
            End If
            ' Shifts data left past the mask's trailing zero bits; the UShort drops any bits
            ' pushed beyond bit 15.
            Do While (lowbit And &H1S) = 0
                lowbit = lowbit >> 1
                tmp = tmp << 1
            Loop
            data = tmp And &H7FFFS
            If ((tmp And &H8000S) <> 0) Then
                data = data Or &H8000S
            End If
            ' Merges only into the selected head's cached value; nothing is sent and RegImage is
            ' unchanged. Data is not masked again, so it must fit the field: mask 254 with data 64
            ' and cached &H01 gives &H81.
            tmprdbuf1 = RegImage(2 * BoardSelect + HeadSelect, addr) And (Not mask)
            tmprdbuf1 = tmprdbuf1 Or data
            SetRegBits = tmprdbuf1
        Catch ex As Exception
            Main.ExceptionHandler(ex, "SetRegBits", ErrModID)
            SetRegBits = 0
        End Try
    End Function

End Class
