Option Strict Off
Option Explicit On
Imports NationalInstruments.NI4882

''' <summary>
''' GPIB link to the prober (NI-488.2). clsProber.Connect opens GPIBIF and GpibDevice; a negative
''' address sets Simulate instead, and then no command is sent and every read answers "MC" (the
''' prober's command-complete reply).
''' </summary>
Module modGPIB
    Private Const ErrModID As String = "modGPIB: "

    Public Simulate As Boolean = False
    Public GPIBIF As Board
    Public GpibDevice As Device
    Public PrimaryAddress As Short
    Public LastGPIBError As GpibError

    ''' <summary>
    ''' Reads one reply; doTrim keeps only the text before the first line feed, without a trailing
    ''' carriage return. TimeOutms is the longest wait in ms (-1 keeps the device's timeout).
    ''' </summary>
    Public Function IBRead(Optional ByVal TimeOutms As Integer = -1, Optional ByVal doTrim As Boolean = False) As String
        Dim strIn As String = ""
        If Simulate Then Return "MC"
        If GpibDevice Is Nothing Then Return ""
        Dim prevTimeout As TimeoutValue = GpibDevice.IOTimeout
        Try
            If TimeOutms > 0 Then GpibDevice.IOTimeout = MsToTimeout(TimeOutms)
            strIn = GpibDevice.ReadString()
        Catch ex As GpibException
            LastGPIBError = ex.ErrorCode
            If BlnLogErrors Then LogErrors("IBRead: " & ex.Message, False, "")
            strIn = ""
        Finally
            GpibDevice.IOTimeout = prevTimeout
        End Try
        If doTrim And strIn <> "" Then
            strIn = Split(strIn, vbLf)(0)
            If Right(strIn, 1) = vbCr Then strIn = Left(strIn, Len(strIn) - 1)
        End If
        Return strIn
    End Function

    Public Sub IBWrite(ByVal str As String)
        If Simulate Or GpibDevice Is Nothing Then Exit Sub
        Try
            GpibDevice.Write(str)
        Catch ex As Exception
            ExceptionHandler("IBWrite: " & str, ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' The shortest NI-488.2 timeout that is at least ms long (T1000s for longer waits).
    ''' </summary>
    Private Function MsToTimeout(ByVal ms As Integer) As TimeoutValue
        Dim steps() As Double = {0.01, 0.03, 0.1, 0.3, 1, 3, 10, 30, 100, 300, 1000, 3000, 10000, 30000, 100000, 300000, 1000000}
        For i As Integer = 0 To steps.Length - 1
            If steps(i) >= ms Then Return CType(i + 1, TimeoutValue)
        Next
        Return TimeoutValue.T1000s
    End Function

    ''' <summary>
    ''' Service requests from the prober are noted as they arrive.
    ''' </summary>
    Public Sub ConnectSRQHandler()
        If Simulate Then Exit Sub
        Try
            GpibDevice.Notify(GpibStatusFlags.DeviceServiceRequest, AddressOf SRQNotify, "SRQ")
        Catch ex As Exception
            ExceptionHandler("ConnectSRQHandler", ex, ErrModID)
        End Try
    End Sub

    Public Sub SRQNotify(ByVal sender As Object, ByVal nData As NotifyData)
        LastGPIBError = nData.Error
    End Sub
End Module
