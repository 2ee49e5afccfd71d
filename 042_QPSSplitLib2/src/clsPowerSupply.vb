' Handles one power-supply board with two sub-channels. It lays out each sub-channel's EEPROM
' fields, reads the status register and turns its bits into fault messages. HardwareInitialize
' must run first, because it sets the register interface, Channel and Axis and builds psEE. Every
' later EEPROM property and status read depends on those. MaxCurrent also asks the host whether
' closed-loop mode is active, so the same EEPROM can report different limits. PSStatus reads the
' status through GetPSStatus, decodes it with GetStatusMessages and shows a message box when the
' word differs from StatusAllGood.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Threading
Imports QPSSplitLib

Public Class clsPowerSupply


    Public Const SubChannelCount As Short = 2  'Two power supplies per board

    'need these index to match EEPROM filed indexes "QPS Power Supply", "QMS Power Supply", "Power Supply"
    Public Enum EEPSFLDS As Short
        BRDID = 0
        BRDCRC = 1
        brdRev = 2
        BRDSN = 3
        BRDMAGVGAIN = 4
        brdMaxCurrent = 5 'open-loop max current
        MAGRES = 6
        brdMaxCurrent_CL = 7 'closed-loop max current
    End Enum

    Public psEE() As EEPROM 'One per sub-channel
    Dim mvarReg As clsInterface
    Dim mvarHost As iSplitIntrf


    Private Const ErrModID = "clsPowerSupply: "

    Public Property Axis() As String
        Get
            Return _Axis
        End Get
        Set(ByVal value As String)
            _Axis = value
        End Set
    End Property 'PS label X,Y, Z

    Public Property Present() As Boolean
        Get
            Return _Present
        End Get
        Set(ByVal value As Boolean)
            _Present = value
        End Set
    End Property


    Public Property Channel() As Short
        Get
            Return _Channel
        End Get
        Set(ByVal value As Short)
            _Channel = value
        End Set
    End Property


    Public Property Required() As Boolean
        Get
            Return _Required
        End Get
        Set(ByVal value As Boolean)
            _Required = value
        End Set
    End Property

    Public Property SubChanInUse As Short
        Get
            Return _SubChanInUse
        End Get
        Set(ByVal value As Short)
            _SubChanInUse = value
        End Set
    End Property

    ''' <summary>
    ''' Master channel of the board's first sub-channel.
    ''' </summary>
    Public ReadOnly Property DeviceIndex() As Short
        Get
            Return CShort(Channel * SubChannelCount)
        End Get
    End Property

    Private _Axis As String
    Private _Present As Boolean
    Private _Channel As Short
    Private _Required As Boolean
    Private _SubChanInUse As Short = SubChannelCount


    ''' <summary>
    ''' Indexed by Channel, so channel 0 reads register 21, channel 1 reads 20 and channel 2 reads
    ''' 19. Any other channel throws inside GetPSStatus and produces &amp;HFFFF.
    ''' </summary>
    Dim mvarStatusAddr() As UShort = {21, 20, 19}

    ''' <summary>
    ''' In this word the power-off bits (&amp;H10, &amp;H1000) are clear and every fault bit is set.
    ''' Those bits are active low, so GetStatusMessages returns no messages for this value.
    ''' </summary>
    Public ReadOnly Property StatusAllGood() As UShort
        Get
            Return &HEFEF
        End Get
    End Property




    Public Function PSStatus() As UShort

        ' An absent board is never polled. It returns the same &HFFFF that a failed read gives.
        If Not Me.Present Then Return &HFFFF


        Dim errV As UInt16 = Me.GetPSStatus
        If errV = Me.StatusAllGood Then Return errV    'Power Supply is OK
        ' A failed read returns &HFFFF, which decodes to only "Ch1 power off,Ch2 power off",
        ' because every active-low fault bit reads as set.
        Dim strAr() As String = Me.GetStatusMessages(errV)

        Dim sMsg As String = ""

        For Each s As String In strAr
            If sMsg = "" Then
                sMsg = s
            Else
                sMsg = sMsg & "," & s
            End If
        Next
        gUserMsgBox(Axis & " fault: " & sMsg, MsgBoxStyle.OkOnly, "QPSSPlitLib2")

        Return errV

    End Function


    ''' <summary>
    ''' Bits &amp;H40 down to &amp;H4 describe sub-channel 1 and the same pattern shifted left by 8
    ''' describes sub-channel 2.
    ''' </summary>
    Public Function GetStatusMessages(ByVal status As UInt32) As String()
        Dim arL As New List(Of String)
        'Exceptions: CRDY active Low, *PWROFF active Low
        If (status And &H40) = 0 Then arL.Add("Ch1 overload")
        If (status And &H20) = 0 Then arL.Add("Ch1 overheat")
        If (status And &H10) <> 0 Then arL.Add("Ch1 power off")
        If (status And &H8) = 0 Then arL.Add("Ch1 48P fault")
        If (status And &H4) = 0 Then arL.Add("Ch1 48N fault")

        If (status And &H4000) = 0 Then arL.Add("Ch2 overload")
        If (status And &H2000) = 0 Then arL.Add("Ch2 overheat")
        If (status And &H1000) <> 0 Then arL.Add("Ch2 power off")
        If (status And &H800) = 0 Then arL.Add("Ch2 48P fault")
        If (status And &H400) = 0 Then arL.Add("Ch2 48N fault")


        Return arL.ToArray

    End Function

    Public ReadOnly Property MagnetVGain(Optional subChan As UInt16 = 0) As Single
        Get
            Return Single.Parse(psEE(subChan).EEGetField(EEPSFLDS.BRDMAGVGAIN))
        End Get
    End Property

    ''' <summary>
    ''' Unlike MagnetVGain and MaxCurrent, a missing or non-numeric value returns 0 here instead of
    ''' throwing.
    ''' </summary>
    Public ReadOnly Property MagnetResistance(Optional subChan As UInt16 = 0) As Single
        Get
            Try
                Return Single.Parse(psEE(subChan).EEGetField(EEPSFLDS.MAGRES))
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    Public ReadOnly Property MaxCurrent(Optional subChan As UInt16 = 0) As Single
        Get
            ' The field is chosen on every read, so switching the host's loop mode changes the
            ' result without rereading the EEPROM. Abs turns a stored negative limit into a
            ' positive one.
            Dim EEMaxCurrField As EEPSFLDS = IIf(mvarHost.GetClosedLoop(), EEPSFLDS.brdMaxCurrent_CL, EEPSFLDS.brdMaxCurrent)
            Return Math.Abs(Single.Parse(psEE(subChan).EEGetField(EEMaxCurrField)))
        End Get
    End Property


    Public Sub InitEEPROM()
        Dim i As Integer

        Try


            ' Upper bound 1 gives two EEPROMs, one per sub-channel.
            ReDim psEE(1)
            For i = 0 To UBound(psEE)
                psEE(i) = New EEPROM
                With psEE(i)
                    .objIF = mvarReg
                    .ID = "Power Supply Board" & "-" & Axis & " EEPROM " & i.ToString
                    'Power Supply board for ch1 has two EEPROMs one - first 4 fields on lower
                    '8 bits and the rest on higher 8 bits, ch2 - reversed. 

                    .Address = &H8003
                    ' The chip select follows DeviceIndex, so channel 1 uses masks 2 and 3.
                    .CSMask = Channel * 2 + i
                    .AddressType = EEPROM.EETYPE.SPI

                    ' The order of AddItem calls sets the field indexes, so it must stay in step
                    ' with EEPSFLDS, where Board ID is 0 and closed-loop max current is 7. The
                    ' second arguments are defaults used until a read replaces them.
                    .AddItem("Board ID", "QPS")
                    .AddItem("CRC", "0")
                    .AddItem("Board Rev.", "A-A")
                    .AddItem("Board SN.", "001")

                    .AddItem("Magnet V Gain", ".125")
                    .AddItem("Max Current, Open Lp (A)", "10")
                    .AddItem("Magnet Resistance", "0")
                    .AddItem("Max Current, Closed Lp (A)", "10")


                    .CRCField = EEPSFLDS.BRDCRC
                End With
            Next


        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "InitEEPROM")
        End Try

    End Sub

    Public Sub HardwareInitialize(ByVal lAxis As Short, ByRef lAxisLabel As String, ByRef intrf As clsInterface)
        Try


            mvarReg = intrf

            Channel = lAxis
            Axis = lAxisLabel

            InitEEPROM()

            ' Present is set before the EEPROM reads and cleared only when a check fails or an
            ' exception occurs.
            Present = True


            For i As Integer = 0 To UBound(Me.psEE)
                Dim lEE As EEPROM = Me.psEE(i)
                lEE.EEReceive()
                If lEE.EEGetReadField(EEPSFLDS.BRDID) = "QPS" Or _
                   lEE.EEGetReadField(EEPSFLDS.BRDID) = "QMS" Then
                    GetPSStatus()
                    ' The write image is seeded from what was read so that a later write keeps the
                    ' board's stored values.
                    lEE.EEImageCopyReadToWrite()
                Else
                    ' An unrecognised board ID marks the board absent unless HQST hardware exists
                    ' and reports itself not present.
                    If HQST Is Nothing OrElse HQST.QSTHardware Is Nothing OrElse HQST.QSTHardware.Present Then
                        Present = False
                    End If

                End If
                lEE = Nothing
            Next i

        Catch ex As Exception
            Present = False
            ExceptionHandler(ex, ErrModID, "Initialize")
        End Try
    End Sub

    Public Sub New(ByRef host As iSplitIntrf)
        mvarHost = host

    End Sub

    Public Function GetPSStatus() As UInt16


        Dim lStatus As UInt16 = &HFFFF

        Try

            ' Internal polling is switched on and given 100 ms before the status word is read. The
            ' Finally block switches it off again even when the read throws.
            mvarReg.SetRegBits(clsHardware.RegQPSConfig.Addr, clsHardware.RegQPSConfig.InternalPolling, &H1)

            Thread.Sleep(100)

            lStatus = mvarReg.GetRegBits(mvarStatusAddr(Channel), &HFFFF)

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "GetPSStatus")
        Finally
            mvarReg.SetRegBits(clsHardware.RegQPSConfig.Addr, clsHardware.RegQPSConfig.InternalPolling, &H0)
        End Try

        Return lStatus

    End Function


End Class
