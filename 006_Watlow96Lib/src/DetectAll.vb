''' <summary>
''' The serial ports on which a controller answers, for the option's auto-detect (clsHOption
''' DetectAllNew): entries from index 1, index 0 unused. The Series 96 is asked first, then the
''' EZ-Zone.
''' </summary>
Module modDetect
    Public Sub DetectAll(ByRef strAr() As String)
        Dim found As New List(Of String) From {""}
        For Each port As String In System.IO.Ports.SerialPort.GetPortNames()
            Dim w As clsWatlow = New clsWatlow
            w.EstablishConnection(port, 9600, True)
            If Not w.Present Then
                w.DestroyConnection()
                w = New clsEZZone
                w.EstablishConnection(port, 9600, True)
            End If
            If w.Present Then found.Add(port)
            w.DestroyConnection()
        Next
        strAr = found.ToArray()
    End Sub
End Module
