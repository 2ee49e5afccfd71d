Imports System.Diagnostics
Imports System.Threading
Imports System.Runtime.InteropServices
<ClassInterface(ClassInterfaceType.AutoDual),
 ComVisible(True)>
Public Class CStopWatchMM
    Inherits Stopwatch

    ''' <summary>
    ''' Stopwatch wrapper class with .Net 3.5 and 4.0 approximatec Sub Ms Methods for both COM and NET 2+ Clients
    ''' </summary>
    ''' <remarks>Make sure to define class as early as possible to avoid startup multithreaded ops pipeline stalls upon first use
    ''' </remarks>
    Public Sub New()
        MyBase.New()
        Reset()
    End Sub

    Public Function ElapsedTimems() As Single
        ElapsedTimems = ElapsedTime
    End Function
    Public Sub WaitDoEvents(ms As Single)
        ' should  enters ~1ms min High Precision loop 
        ' should Calls ControlledSleep(avoids timer jitter/failures) if not 1 ms 
        ' https://stackoverflow.com/questions/25738120/how-do-i-accurately-get-the-wait-time-in-milliseconds-as-a-float

        If ms = 0 Then : GoTo exitSub : End If
        If ms > 15 Then
            If Not IsRunning Then Restart()
            ' Initiate low cpu delay prior to best accuracy wait loop ...
            Dim sw As Double = ElapsedTime
            ' Sleeps all but about 5 ms, leaving the end to the polling loop. For 40 ms it sleeps
            ' about 35, then polls 40 minus the measured time.
            ControlledSleep(CInt(ms - 5))
            Dim ewsw As Double = ElapsedTime
            Dim remaining_ms As Double
            ' A smaller reading means the watch was restarted during the sleep, so a fixed 5 ms is
            ' polled instead.
            If ewsw < sw Then
                remaining_ms = 5
            Else
                remaining_ms = (ms - (ewsw - sw))
            End If
            If remaining_ms > 0 Then
                Wait(remaining_ms)
            End If
        Else
            Wait(ms)
        End If
exitSub:
        Return
    End Sub

    ''' <summary>
    ''' Waits in a high precision polling loop on the calling thread.
    ''' <para>When run in a dedicated thread waiting does not need to use DoEvents</para>
    ''' </summary>
    ''' <param name="ms">Float value representing milliseconds to wait</param>
    Public Sub Wait(ms As Single)
        'Should enter ~1ms or less min Do High Precision loop
        Dim ticksToWait As Long = CLng(((ms * stopwatch.Frequency) / 1000))
        Dim TicksStart As Long = ElapsedTicks
        ' Restarts if the watch is stopped or if adding the wait would overflow Long, so the
        ' threshold below always fits.
        If Not IsRunning OrElse Long.MaxValue - TicksStart <= ticksToWait Then
            Restart() : TicksStart = ElapsedTicks
        End If
        Dim TickThreshold As Long = TicksStart + ticksToWait
        Dim ticks As Long
        Do
            ticks = ElapsedTicks
        Loop While ((ticks < TickThreshold) And (ticks >= TicksStart))
    End Sub
    Public ReadOnly Property ElapsedTime As Double
        Get
            Return 1000.0 * (CDbl(ElapsedTicks) / CDbl(stopwatch.Frequency))
        End Get
    End Property
    Public Overloads Sub Reset()
        ' Unlike the base Reset, this restarts, so the watch keeps running.
        MyBase.Restart()
    End Sub
    Public Sub StartTiming()
        MyBase.Start()
    End Sub
    Public Sub StopTiming()
        MyBase.Stop()
    End Sub

    ''' <summary>
    ''' When called from a thread, Puts the the ,in a controlled sleep.</summary>
    ''' <param name="ms"></param> <param name="COMMessagePump"></param>
    ''' <remarks> Controlled Sleeps (avoids oversleeps and jitter) </remarks>
    <ComVisible(False)>
    Public Shared Sub ControlledSleep(ms As Single, Optional COMMessagePump As Boolean = False)
        'Should be used to Sleep (impart cooperative low power concurrency)
        'Should avoids OverSleeps

        Dim TargetTicks As Long = CLng(ms / 1000.0 * stopwatch.Frequency)
        If ms <= 0 Then : GoTo exitSub : End If
        Dim sw = Stopwatch.StartNew()
        If ms > 15 Then
            If COMMessagePump Then
                ' Join on the current thread times out about one timer tick before the target and
                ' keeps pumping COM messages meanwhile.
                Thread.CurrentThread.Join(TimeSpan.FromMilliseconds(ms - 15))
            Else
                Thread.Sleep(TimeSpan.FromMilliseconds(ms - 15))
            End If
        End If
        ' Polls out any part of the target that the sleep fell short of.
        Do While (sw.ElapsedTicks < TargetTicks)
        Loop
exitSub:
    End Sub

End Class
