' Partial class for a tester hardware handler: pin short tests, serial word-stream building,
' register-image access and a flush of queued control-register writes over USB. The two short
' tests walk a caller-supplied pin table and compare each measured path against a threshold taken
' from the table's third column, then append failures to a semicolon-separated list. The serial
' helpers share one Image word and one OutBuf array passed ByRef, so each appended word builds on
' the previous one. A packet must be started with SerialAddWord and StartPacket True before the
' other helpers append to it, because they call UBound on OutBuf. LastPortSelect carries the
' selected port across calls so an unchanged port is not re-sent.
Option Explicit On
Imports System.Math
Imports System.Collections.Generic
Imports muParserNET2
Imports Q97Shared
Imports System.Runtime.InteropServices


<System.Runtime.InteropServices.ComVisible(True), System.Runtime.InteropServices.Guid("353261B3-CAC4-485C-93D0-6A78101CC597"), System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDispatch), System.Runtime.InteropServices.ComSourceInterfaces(GetType(iQST2001PlusEvents)), System.Runtime.InteropServices.ComDefaultInterface(GetType(iQST2001Plus))> _
Partial Public Class QST2001Plus
    Inherits clsSpiderHandler_II
    Implements iQST2001Plus
    Implements iHOption
    Implements iHOptionHdw
#Region " Constants & global variables "

    ''' <summary>
    ''' Prefix passed to modMain.ExceptionHandler so logged errors name this module.
    ''' </summary>
    Private Const ErrModID As String = "QST2001Plus: "
    Private LastSerialConfigRegister As Short
    ''' <summary>
    ''' Port sent by the last SerialAddPortSelBlock call, compared against the next request to skip
    ''' a redundant port-select sequence.
    ''' </summary>
    Private LastPortSelect As Short
    ''' <summary>
    ''' Queue flushed and then shrunk back to one element by HSACTLRegPush.
    ''' </summary>
    Private HSACTLRegBuffer() As Short
    Private _SkipSerialComm As Boolean
    Public Event evSensorsEnabled As OnevSensorsEnabled
    ''' <summary>Air cooling of the magnet around a measurement: phase 0 saves the cooling state, 1 switches it (OnOff), 2 restores it.</summary>
    Public Event AirCoolMagnet(ByVal Phase As Integer, ByVal OnOff As Boolean)

    Private _CheckTesterConfigRunOnce As Boolean   '5/27/11
    ''' <summary>
    ''' Value broadcast to every notifier by SuspendNotify.
    ''' </summary>
    Friend SuspendAll As Short
    Private LastInnerSensor As Short

    Friend Const MinImgResMRBias As Single = 0.05
    Friend Const CurTrialVersion As Byte = 1

    Friend mvarBiasSwitch As Boolean    '6-14-13 rev79

    Private _TConfExt As Integer  '#11_14_13 rev80 rev82

    Friend mrtMessageDisplayed As Boolean  '#4_18_2014 rev85
    Private ImgField As Single     '4-20-2014 rev85
    Private _FieldPolarity As Short  '#11_25_14 rev89
    Private _FieldChannel As Short  '#1_20_15 rev90
    Private _FieldGain As Single   ' #1_21_15 rev90
    Private _VoiceCoilDriver As Boolean   '5-13-15 rev93

#End Region


#Region " properties "

    Private _VoltSenseMux As Short   '(new) 3-17-15 rev89  
    Private _CurrentSenseMux As Short  '(new) 4-30-15 rev92
    Private _ADCSource As Short

    Private _AirActuator As Short  '(changed)
    Private _RelaysHSA As Boolean

    'MR RECEIVER HW

    Private _BiasEnable As Short  '(changed) rev34
    Private _RelaysSwitch As Boolean

    Private _SkipFieldinAdjustoffset As Boolean   '07/09/09
    Private _CurrentSenseMode As Boolean  '6/23/09 new
    Private _SkipAutoLoGainCal As Boolean

    'Common

    Private AWK As Parser

    Private _ReadBiasSettleTime_ms As Single

    Private _ADCSaturatedFlag As Boolean  '6/14/13 rev79
    Private _DiagnosticVector As Integer  '06/07/12
    Private _StressBothChannels As Boolean   '12/31/14
    Private _DualChanMode As Boolean     '1/9/15 rev 89

    <Obsolete> Friend BypassAddGainOffsetCorrection As Boolean ' 1/29/15  rev90

    Private _CalSwitch As Boolean    '1-29-15 rev90  
    Private _WarnUserAboutMaxMinBiasSetting As Boolean  '6/29/15 rev96 

#End Region
#Region " Friend methods "

    Friend Sub SuspendNotify()
        Dim obj As Object
        ' Each listener gets its own Try, so one listener that throws does not stop the rest from
        ' being notified.
        For Each obj In Notifier
            Try
                obj.DoEvent(Me, "SuspendFlag", SuspendAll)
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' The "..." and -1 defaults act as markers for "leave unchanged", so a caller can update only
    ''' the message or only the progress.
    ''' </summary>
    Private Sub UpdateStatus(Optional ByVal msg As String = "...", Optional ByVal prg As Single = -1)
        Dim obj As Object
        For Each obj In Notifier
            If msg <> "..." Then obj.Message = msg
            If prg >= 0 Then obj.Progress = prg
        Next
    End Sub

    Public Sub RunPointToPointTest(ByRef PinArray As Object, ByRef PinExceptArray As Object, ByRef PP As String, ByRef FAILLIST As String, Optional ByRef test As Object = Nothing, Optional ByVal cycle As Short = 1) Implements iQST2001Plus.RunPointToPointTest
        Dim pinA, idxExcept, idxA, idxB, excluded As Short
        Try
            Dim pinB As Short
            Dim nameA, nameB As String
            Dim shortRes As Single
            ' Every unordered pair is tested once: the inner loop starts at idxA + 1. DoEvents
            ' keeps the UI responsive, and the abort flag is checked once per outer pin.
            For idxA = 0 To PinArray.UpperBound(1)
                System.Windows.Forms.Application.DoEvents()
                If modMain.Quasi.AbortTest Then Exit Sub
                pinA = PinArray.Value(idxA, 0)
                nameA = PinArray.Value(idxA, 1)
                For idxB = idxA + 1 To PinArray.UpperBound(1)
                    pinB = PinArray.Value(idxB, 0)
                    nameB = PinArray.Value(idxB, 1)
                    ' An exclusion matches only when column 0 equals nameA and column 1 equals
                    ' nameB in that order, so a pair listed as B,A is still tested.
                    For idxExcept = 0 To PinExceptArray.UpperBound(1)
                        If nameA = PinExceptArray.Value(idxExcept, 0) And nameB = PinExceptArray.Value(idxExcept, 1) Then
                            excluded = -1
                            Exit For
                        End If
                        excluded = 0
                    Next
                    If Not excluded Then
                        ' The threshold is the sum of both pins' column-2 values. For example, 10
                        ' and 15 give 25.
                        shortRes = CDbl(PinArray.Value(idxA, 2)) + CDbl(PinArray.Value(idxB, 2))
                        ' A True result counts as a short. PP is only ever set to "FAIL" here, so
                        ' the caller must initialise it, and FAILLIST gains entries such as
                        ' "A+B;".
                        If modMain.Dut.HreadPinToPinShortNew(pinA, pinB, shortRes) Then
                            PP = "FAIL"
                            FAILLIST = FAILLIST & nameA & "+" & nameB & ";"
                            If Not test Is Nothing Then
                                test.colResults.item(1).AddResult2(nameA & "+" & nameB, HReadPinToPinRes(pinA, pinB), cycle)
                            End If
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
            modMain.ExceptionHandler("RunPointToPointTest ", ex, ErrModID)
        End Try
    End Sub

    Public Sub RunPointToGndTest(ByRef PinArray As Object, ByRef FAILSHORTRES As Single, ByRef PG As String, ByRef FAILLIST As String) Implements iQST2001Plus.RunPointToGndTest
        Dim idx, pin As Short
        Dim res As Single
        Try
            If modMain.Dut.Present Then
                Dim pinName As String
                For idx = 0 To PinArray.UpperBound(1)
                    pin = PinArray.Value(idx, 0)
                    pinName = PinArray.Value(idx, 1)
                    ' The ground threshold is the pin's column-2 value plus FAILSHORTRES. For
                    ' example, 10 plus 5 gives 15.
                    If modMain.Dut.HReadPinToGnd(pin, CDbl(PinArray.Value(idx, 2)) + FAILSHORTRES, res) Then
                        PG = "FAIL"
                        FAILLIST = FAILLIST & pinName & ";"
                    End If
                Next
            Else
                ' Without a DUT this throws, and the Catch below routes the error to
                ' ExceptionHandler rather than to the caller.
                Throw New Exception("Unsupported function 'HReadCapToGnd'")
            End If
        Catch ex As Exception
            modMain.ExceptionHandler("RunPointToGndTest", ex, ErrModID)
        End Try
    End Sub

    <Obsolete("use RedimPDBuffer2 instead")>
    Public Sub ReDimPDBuffer(ByRef aFieldBuf() As Double, ByVal Avg As Short, ByVal TotCycle As Short, ByRef pdBuffercol As Object, ByVal Symmetrical As Boolean, ByVal SetupNum As Short) Implements iQST2001Plus.ReDimPDBuffer
        If Not DualChanMode Then
            ' The averaging count is widened by the samples TCSplitWastedSamples reports. With
            ' FieldBufFull upper bound 99, Avg 4 and 1 wasted sample, the middle dimension's upper
            ' bound is 100 * 5 = 500.
            Avg = Avg + TCSplitWastedSamples()
            Dim buf(1, (UBound(modMain.FieldBufFull) + 1) * Avg, TotCycle - 1) As Single
            ' Collection indices are 1-based. If slot SetupNum exists, the new buffer replaces it:
            ' the old item is removed and the new one inserted before the item that moved into
            ' that index. If the removed item was last, or the collection was shorter, the new
            ' buffer is appended instead. In DualChanMode nothing is added.
            If pdBuffercol.Count > SetupNum - 1 Then
                pdBuffercol.Remove(SetupNum)
                If pdBuffercol.Count > SetupNum - 1 Then
                    pdBuffercol.Add(buf, , SetupNum)
                Else
                    pdBuffercol.Add(buf)
                End If
            Else
                pdBuffercol.Add(buf)
            End If
        End If
    End Sub

    Public Property SkipSerialComm() As Boolean Implements iQST2001Plus.SkipSerialComm
        Get
            Return _SkipSerialComm
        End Get
        Set(ByVal value As Boolean)
            _SkipSerialComm = value
        End Set
    End Property

    Public Sub SerialAddPortSelBlock(ByVal DestinationPort As Short, ByRef Image As Short, ByRef OutBuf() As Short, Optional ByVal SkipIfSelected As Boolean = True) Implements iQST2001Plus.SerialAddPortSelBlock
        Dim bits(15) As Short
        If modMain.UnivInterf.ConfigLineSupport Then
            ' The port goes into bits() most significant bit first: bits(15) receives the LSB and
            ' bits(0) the MSB. For example, port 5 sets bits(13) and bits(15).
            Dim bitIdx As Short = 15
            Dim port As Short = DestinationPort
            Do
                bits(bitIdx) = port And 1
                port >>= 1
                bitIdx -= 1
            Loop While bitIdx >= 0
            Dim selPort As Short = DestinationPort
            ' The framing words and the 16 data bits are emitted only when the port differs from
            ' the last one sent or SkipIfSelected is False. The bracketing sequence of set and
            ' clear steps on 8 and on 1024/4096/8192 restores those bits afterwards.
            If Not (selPort = LastPortSelect) Or Not SkipIfSelected Then
                SerialAddWord(Image, Image Or 8 Or 128, OutBuf, False)
                SerialAddWord(Image, Image Or 1024 Or 4096 Or 8192, OutBuf, False)
                SerialAddWord(Image, Image And Not 8, OutBuf, False)
                SerialAddBlock(Image, bits, OutBuf)
                SerialAddWord(Image, Image Or 8, OutBuf, False)
                SerialAddWord(Image, Image And Not (1024 Or 4096 Or 8192), OutBuf, False)
                SerialAddWord(Image, Image And Not 8, OutBuf, False)
            End If
            LastPortSelect = selPort
        End If
    End Sub

    ''' <summary>
    ''' StartPacket True discards any previous content and makes OutBuf a one-word packet. Otherwise
    ''' the word is appended, and Image follows newImg so later masks build on it.
    ''' </summary>
    Public Sub SerialAddWord(ByRef Image As Short, ByRef newImg As Short, ByRef OutBuf() As Short, Optional ByRef StartPacket As Boolean = False) Implements iQST2001Plus.SerialAddWord
        Dim n As Short
        If StartPacket Then
            n = 0
            ReDim OutBuf(n)
        Else
            n = UBound(OutBuf) + 1
            ReDim Preserve OutBuf(n)
        End If
        OutBuf(n) = newImg
        Image = newImg
    End Sub

    Public Sub SerialAddBlock(ByRef Image As Short, ByRef data() As Short, ByRef OutBuf() As Short) Implements iQST2001Plus.SerialAddBlock
        Dim count As Short
        Dim last As Short = UBound(OutBuf)
        count = UBound(data) + 1
        ' Each data element costs three words, so 16 bits append 48 words.
        ReDim Preserve OutBuf(last + count * 3)
        Dim pos, idx As Short
        ' The clock level is captured once. Each bit drives bit value 2 to the data level, flips
        ' clock bit 4 away from the captured level, then restores it, so every bit ends with the
        ' clock as it started.
        Dim clkState As Short = Image And 4
        pos = last + 1
        For idx = 0 To UBound(data)
            Image = IIf(data(idx) <> 0, Image Or 2, Image And Not 2)
            OutBuf(pos) = Image
            pos += 1
            Image = IIf(clkState <> 0, Image And Not 4, Image Or 4)
            OutBuf(pos) = Image
            pos += 1
            Image = IIf(clkState <> 0, Image Or 4, Image And Not 4)
            OutBuf(pos) = Image
            pos += 1
        Next
    End Sub

    Friend Function GetImg(ByVal Addr As Short) As Short
        ' The offset of 32768 maps the signed Short address range -32768..32767 onto 0..65535. The
        ' sum is computed as Integer, so it does not overflow.
        GetImg = RegImage(Addr + 32768)
    End Function

    Friend Sub SetImg(ByVal Addr As Short, ByVal img As Short)
        RegImage(Addr + 32768) = img
    End Sub

    Public Sub HSACTLRegPush()
        ' The flush runs only with hardware present and not while random test results are being
        ' produced during a run.
        If modMain.HardwarePresent AndAlso Not (modMain.gRandomTestResultsMode And modMain.gRunTestInProgress) Then
            ' Only a queue index above 0 triggers the burst write to FIFO address 160. In every
            ' case the index is reset to -1 and the buffer cut to one element, so queued words are
            ' dropped when the index is 0 or less.
            If HSACTLRegQueIndex > 0 Then
                HSACTLRegQueIndex = -1
                modMain.usb.BurstFifoWrite(160, HSACTLRegBuffer)
            Else
                HSACTLRegQueIndex = -1
            End If
            ReDim HSACTLRegBuffer(0)
        End If
    End Sub

#End Region

End Class
