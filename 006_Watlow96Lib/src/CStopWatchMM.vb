Imports System, System.Diagnostics, System.Threading
Imports System.Runtime.InteropServices
<ClassInterface(ClassInterfaceType.AutoDual)> <ComVisible(True)> _
Public Class CStopWatchMM : Inherits Stopwatch
    Public Sub New()
        MyBase.New()
        ' This calls the Reset below, which restarts, so a new instance is already timing.
        Reset()
    End Sub
    Public Function ElapsedTimems() As Single
        Return ElapsedTime
    End Function

    Public Sub WaitDoEvents(ByVal ms As Single)
        If ms = 0 Then Exit Sub
        If ms > 15 Then
            If Not (MyBase.IsRunning) Then MyBase.Restart()
            Dim startTime As Double = ElapsedTime
            ' About 5 ms is left to the spin in Wait. For example, with ms = 40 the thread sleeps
            ' 35; if 36 pass, 4 are spun.
            ControlledSleep(CInt(ms - 5),)
            Dim endTime As Double = ElapsedTime
            Dim Timeadjust As Double
            ' A lower end reading means the watch was restarted during the sleep, so only a fixed
            ' 5 ms is spun.
            If endTime < startTime Then Timeadjust = 5 Else Timeadjust = ms - (endTime - startTime)
            If Timeadjust > 0 Then
                Wait(Timeadjust)
            End If
        Else : Wait(ms)
        End If
    End Sub

    Public Sub Wait(ByVal ms As Single)
        ' At a Frequency of 10,000,000, 2.5 ms gives 25,000 ticks.
        Dim waitms As Long = ms * Stopwatch.Frequency / 1000
        Dim startTicks As Long = MyBase.ElapsedTicks
        ' Restarts the watch when start plus wait would overflow Long.
        If Not (MyBase.IsRunning) OrElse Long.MaxValue - startTicks <= waitms Then
            MyBase.Restart()
            startTicks = MyBase.ElapsedTicks
        End If
        Dim endTicks As Long = startTicks + waitms
        Dim nowTicks As Long
        ' Stops at the end tick, or as soon as the count falls below the start, which happens if
        ' the watch is restarted during the wait.
        Do
            nowTicks = MyBase.ElapsedTicks
        Loop While nowTicks < endTicks And nowTicks >= startTicks
    End Sub

    Public ReadOnly Property ElapsedTime As Double
        Get
            Return (1000 * (MyBase.ElapsedTicks / Stopwatch.Frequency))
        End Get
    End Property

    Public Overloads Sub Reset()
        MyBase.Restart()
    End Sub
    Public Sub StartTiming()
        MyBase.Start()
    End Sub
    Public Sub StopTiming()
        MyBase.Stop()
    End Sub

    <ComVisible(False)> _
    Public Shared Sub ControlledSleep(ByVal ms As Single, Optional ByVal COMMessagePump As Boolean = False)
        Dim waitms As Long = ms / 1000.0 * Stopwatch.Frequency
        If ms <= 0 Then Exit Sub
        Dim WaitSwatchMM As Stopwatch
        WaitSwatchMM = Stopwatch.StartNew
        If ms > 15 Then ' only take yield path processing if waiting more then 15 msec
            ' for COM sta client the message pump Join the thread is needed because 
            ' the calling cient threads COM message may get postponed. Dont know about DotNET 4 task
            If COMMessagePump Then ' if we need to us the COM message pump (STA Clients)
                Thread.CurrentThread.Join(TimeSpan.FromMilliseconds(ms)) 'pump COM messages for up to ms time
            Else
                Thread.Sleep(TimeSpan.FromMilliseconds(ms))
            End If
        End If
        While WaitSwatchMM.ElapsedTicks < waitms
        End While
    End Sub
End Class
