' Drives two Windows Forms timers on the UI thread: a one-second health check of the hardware
' sensors and a 100 ms preheat poll. The health tick runs recovery or health checks through
' HOptManager and calls NotifyTimerTerminate when no path taken returns nonzero. StopAllTimers
' disables both timers.
Imports System.Windows.Forms.Timer

Friend Module modTimers
    Dim ErrModID As String = "modTimers: "

    Public WithEvents tmr As New Windows.Forms.Timer With {.Interval = 1000}
    Public WithEvents tmrPreheat As New Windows.Forms.Timer With {.Interval = 100}

    Sub StopAllTimers()
        tmr.Enabled = False
        tmrPreheat.Enabled = False
    End Sub

    Private Sub tmr_Tick(eventSender As System.Object, eventArgs As System.EventArgs) Handles tmr.Tick
        ' Disabling first keeps ticks from piling up during a slow check, and Finally re-enables
        ' the timer. The early exit below runs before the Try, so the timer stays stopped while
        ' health checking is disabled.
        tmr.Enabled = False
        If HOptManager.CheckHealthEnable = False Then Exit Sub
        Try

            If CurHdw.SensorsEnabled Then
                'HealthCheckEvents tab will be checked periodically
                gModMain.UpdateStatusPanel(12, "." & Now.Second.ToString)
                If Not gModMain.IntheRunTest AndAlso HOptManager.RecoverAll <> 0 Then Exit Sub
                If Not HOptManager.PausePollingFlag AndAlso HOptManager.CheckHealthAll <> 0 Then Exit Sub
                'lost all instruments. Notify the user and quit their work
                gModMain.NotifyTimerTerminate()
            End If
        Catch ex As Exception
            ExceptionHandler("tmr_Timer", ex, ErrModID)
        Finally
            tmr.Enabled = True
        End Try

    End Sub
    Private Sub tmrPreHeat_Tick(eventSender As System.Object, eventArgs As System.EventArgs) Handles tmrPreheat.Tick
        ' The preheat timer keeps ticking only while PreHeatTimerWaitOne returns True.
        tmrPreheat.Enabled = gModMain.PreHeatTimerWaitOne
    End Sub
    
End Module
