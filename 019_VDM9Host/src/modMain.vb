' Exposes one Driver object as a WCF service on a local named pipe and keeps the process alive
' with a message loop. Main exits early if a same-named process is running, then opens the host;
' afterwards it closes the host and terminates the driver.
Imports Microsoft.VisualBasic
Imports vdMatrox9NET
Imports System.ServiceModel

Module modMain
    Dim vd As Driver = Nothing
    Sub Main()
        Dim selfHost As ServiceHost = Nothing

        'Try to start vdMatrox9 service
        Try
            ' The count includes this process, so anything above one means another copy already
            ' runs.
            If InstancesRunning() > 1 Then Exit Sub
            vd = New Driver
            vd.SetThreadContext()
            SvcStart(selfHost)
            ' Blocks until the application exits, keeping the pipe host open meanwhile.
            Application.Run() 'Run vdMatrox9
        Catch ex As CommunicationException
            Console.WriteLine("An exception occurred: {0}", ex.Message)
            If (Not (selfHost Is Nothing)) Then
                selfHost.Abort()
            End If
        Finally
            If (Not (selfHost Is Nothing)) Then
                selfHost.Close()
            End If
            If Not vd Is Nothing Then vd.Terminate()
        End Try

    End Sub
    ''' <summary>
    ''' Start Service
    ''' </summary>
    Sub SvcStart(ByRef selfHost As ServiceHost)
        'Initialize service host
        Dim baseAddress As New Uri("net.pipe://localhost/ISIx64")
        selfHost = New ServiceHost(vd, baseAddress)
        Dim tNamedPipe As NetNamedPipeBinding
        ' A 24-day receive timeout keeps idle client sessions from timing out.
        tNamedPipe = New NetNamedPipeBinding() With {.ReceiveTimeout = New TimeSpan(24, 0, 0, 0)}
        selfHost.AddServiceEndpoint(GetType(iDriver), tNamedPipe, "VDM9Host")

        'Open service
        selfHost.Open()
    End Sub
    ''' <summary>
    ''' Count the number of instances and returns it
    ''' </summary>
    ''' <returns>Short</returns>
    Function InstancesRunning() As Short
        InstancesRunning = System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length
    End Function
End Module
