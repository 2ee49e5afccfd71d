' Wraps one NI-488.2 GPIB device for string writes, string reads and serial polls, and the
' Simulate switch skips real I/O. IBWrite records recent commands in LastWriteCommand. IBRead uses
' that record to recover from an aborted read: it handles pending service requests, resends the
' newest command and reads again. A read may swap the device timeout for one call, and it always
' restores it afterward. ConnectSRQHandler registers SRQNotify so that each service request stores
' its error and re-arms itself.
Option Strict Off
Option Explicit On

Imports Quasi97
Imports NationalInstruments.NI4882
Imports NationalInstruments.NI4882.GpibStatusFlags
Imports NationalInstruments.NI4882.TimeoutValue

Friend Module modGPIB
    Private Const ErrModID As String = "modGPIB"

    Friend Simulate As Boolean = False

    Public GPIBIF As Board
    Public GpibDevice As Device

    Public notifyUpdateStatusHandler As NotifyCallback
    Public LastGPIBError As GpibError

    Public Const GPIBTIMO As TimeoutValue = T3s

    Public GPIBStatusFlags As GpibStatusFlags


    ''' <summary>
    ''' Index 1 holds the newest command and index 2 the one before. Index 0 holds "newest:
    ''' previous", which is used in error text.
    ''' </summary>
    Public LastWriteCommand() As String = {"", "", ""} 'destination,command
    Public PrimaryAddress As Byte = 3

    Private Sub TrimmedStr(ByRef inpstr As String)
        If Len(inpstr) > 0 Then
            ' Keeps only the text before the first LF, then drops one trailing CR, so "OK" & vbCr
            ' & vbLf & "X" becomes "OK".
            inpstr = Split(inpstr, vbLf)(0)
            If Right(inpstr, 1) = vbLf Or Right(inpstr, 1) = vbCr Then
                inpstr = Mid(inpstr, 1, Len(inpstr) - 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A TimeOutms above zero overrides the timeout for this read only. The default of -1 keeps the
    ''' device's current value. In Simulate mode the read always answers "MC".
    ''' </summary>
    Public Function IBRead(Optional ByVal TimeOutms As Integer = -1, Optional doTrim As Boolean = False) As String

        Dim strIn As String = Space(100)

        If GpibDevice Is Nothing Then Return ""

        If Simulate Then

            Return ("MC")

        End If

        Dim oldTimeout As TimeoutValue = GpibDevice.IOTimeout
        If TimeOutms > 0 Then GpibDevice.IOTimeout = MsToTimeout(TimeOutms)

        Try

            strIn = GpibDevice.ReadString

        Catch gEx As GpibException

            ModMain.gfrmMain._sbar_Panel1.Text = "Error Occured - " & CStr(gEx.ErrorCode) & LastWriteCommand(0) & CType(CInt(GpibDevice.LastStatus), String)


            ' After an abort, the pending service requests are processed and the newest command is
            ' resent before one more read. Any failure there gives an empty string.
            If gEx.ErrorCode = GpibError.EABO Then
                Try

                    ModMain.objProber.HandleUnproccessedSRQs()
                    If LastWriteCommand(1) <> "" Then
                        IBWrite(LastWriteCommand(1))
                    End If


                    strIn = GpibDevice.ReadString

                Catch ErrX As Exception
                    ModMain.ExceptionHandler("IBRead2: LastWrote:= " & LastWriteCommand(0) & vbCrLf & "GPIBStatusFlags=" & GpibDevice.LastStatus, ErrX, "ModGPIB")
                    strIn = ""

                End Try

            Else

                strIn = ""

            End If
        Finally
            ' Restoring the timeout in Finally stops a per-call timeout from leaking into later
            ' I/O, even when the read throws.
            GpibDevice.IOTimeout = oldTimeout
            Dim b = GpibDevice.LastStatus

            GpibDevice.GetCurrentStatus()
        End Try

        If doTrim = True Then TrimmedStr(strIn)

        Return strIn

    End Function

    ''' <summary>
    ''' Picks the smallest timeout step at or above ms. For example, 250 gives T300ms, 3001 gives
    ''' T10s, and anything over 300000 gives T1000s.
    ''' </summary>
    Private Function MsToTimeout(ByVal ms As Integer) As TimeoutValue
        Dim vals() As TimeoutValue = {T1ms, T3ms, T10ms, T30ms, T100ms, T300ms, T1s, T3s, T10s, T30s, T100s, T300s}
        Dim lims() As Integer = {1, 3, 10, 30, 100, 300, 1000, 3000, 10000, 30000, 100000, 300000}
        For i As Integer = 0 To vals.Length - 1
            If ms <= lims(i) Then Return vals(i)
        Next
        Return T1000s
    End Function

    Public Sub IBWrite(ByVal str As String)

        Dim sw As New CStopWatchMM

        If GpibDevice Is Nothing Or Simulate = True Then
            Return
        End If

        Try
            ' The history shifts before the write, so a failed write is still recorded and
            ' IBRead's retry can use it.
            LastWriteCommand(2) = LastWriteCommand(1)
            LastWriteCommand(1) = str
            LastWriteCommand(0) = LastWriteCommand(1) & ": " & LastWriteCommand(2)


            GpibDevice.Write(str)

            Dim DelayAfterGpibWriteTime As Single = DelayAfterGpibWritems
            If DelayAfterGpibWrite = True Then
                sw.Reset()
                ' Busy-waits until the stopwatch reaches ten times DelayAfterGpibWritems, so a
                ' setting of 5 waits for a reading of 50.
                While sw.ElapsedTimems < DelayAfterGpibWriteTime * 10

                End While

            End If

        Catch ex As Exception
            ExceptionHandler("IBWrite: " & str & vbCrLf & " - " & "GPIBStatusFlags=" & GpibDevice.LastStatus, ex, ErrModID)
        Finally

            Dim brs = GpibDevice.LastStatus


            GpibDevice.GetCurrentStatus()

        End Try
    End Sub

    ''' <summary>
    ''' In Simulate mode returns 0. Otherwise it serial-polls the board at PrimaryAddress and
    ''' returns the polled value.
    ''' </summary>
    Public Function IBRSP() As Integer
        If Simulate = True Then
            Return 0
        End If

        ' Returns the polled status byte.
        Return GPIBIF.SerialPoll(New Address(PrimaryAddress))


    End Function

    Public Sub ConnectSRQHandler()
        ' Let us watch for a particular message and set a handler.
        If Simulate Then Exit Sub

        Try

            GpibDevice.Notify(GpibStatusFlags.DeviceServiceRequest, AddressOf SRQNotify, "SRQ")

        Catch xx As Exception
            ExceptionHandler("ConnectSRQHandler", xx, ErrModID)
        End Try
    End Sub

    Public Sub SRQNotify(ByVal sender As Object, ByVal nData As NotifyData)
        LastGPIBError = nData.Error        ' Set the error
        ' Re-arming the mask lets the notification fire again on the next service request.
        nData.SetReenableMask(GpibStatusFlags.DeviceServiceRequest)

    End Sub

    Public Sub CheckGPIBErr(ByRef cmd As String)
    End Sub

    Private Sub GPIBCleanup(ByRef Msg As String)
        ' The array is indexed by error code, and empty slots stand for codes that have no name
        ' here.
        Dim GPIBErrorText() As String = {"EDVR", "ECIC", "ENOL", "EADR", "EARG", "ESAC", "EABO", "ENEB", "EDMA", "", "EOIP", "ECAP", "EFSO", "", "EBUS", "ESTB", "ESRQ", "", "", "", "ETAB"}

        gUserMSGBox(Msg & vbCr & "ibsta = &H" & Hex(GpibDevice.LastStatus) & vbCr & "iberr = " & LastGPIBError & " <" & GPIBErrorText(LastGPIBError) & ">", MsgBoxStyle.Critical, "Error")
        ' The device is disposed after the report, so later I/O needs a new device.
        GpibDevice.Dispose()

    End Sub

End Module
