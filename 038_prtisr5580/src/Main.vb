Imports PreampBaseNET

''' <summary>
''' Shared state of the driver: the host (qst) and its hardware (Hdw), both late bound, the driver
''' itself (Pr), the point-to-point template and serial interface, and the supply voltages that
''' Initialize2 sets.
''' </summary>
Module Main
    Public Pr As Preamp
    Public PRExt As New clsPrTemplate
    Public IntrfExt As New clsGenericIO
    Public gTimer As New clsStopWatch
    Public qst As Object
    Public Hdw As Object
    Public V1_VOLT As Single
    Public V2_VOLT As Single
    Public V4_VOLT As Single

    Public Enum HardwareVersionEnum
        HVer2001 = 0
        HVer2001Plus = 1
        HVer2002 = 2
        HVer2002USB = 3
        HVer2002USB2 = 4
    End Enum

    ''' <summary>
    ''' Steps of the bit-banged I2C transfers of the sensor tests (their EEI2CSpecial).
    ''' </summary>
    Public Enum eI2C
        estart
        eAcknowledge
        estop
        ereset
        eAckSensor
        eNAckSensor
    End Enum

    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        MsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ex.Source)
    End Sub

    Public Sub WaitForMs(ByVal ms As Single)
        gTimer.WaitDoEvents(ms)
    End Sub

    ''' <summary>
    ''' The tester points wired to the preamp pins, with each pin's limit; the pairs in
    ''' PinExceptArray are meant to read low between them.
    ''' </summary>
    Public Sub InitPinArray(ByRef PinArray As List(Of PinArrayItem), ByRef PinExceptArray As List(Of PinArrayExceptItem))
        PinArray.Clear()
        PinExceptArray.Clear()
        PinArray.Add(New PinArrayItem(18, "RDy", 5000))
        PinArray.Add(New PinArrayItem(17, "RDx", 5000))
        PinArray.Add(New PinArrayItem(19, "VCC", 0))
        PinArray.Add(New PinArrayItem(23, "VEE", 0))
        PinArray.Add(New PinArrayItem(30, "FLT", 5000))
        PinArray.Add(New PinArrayItem(7, "SDAT", 0))
        PinArray.Add(New PinArrayItem(25, "SCLK", 5000))
        PinArray.Add(New PinArrayItem(26, "SDEN", 5000))
        PinArray.Add(New PinArrayItem(28, "RNW", 5000))
        PinArray.Add(New PinArrayItem(2, "WDX", 5000))
        PinArray.Add(New PinArrayItem(1, "WDY", 5000))
        PinArray.Add(New PinArrayItem(27, "MODE", 0))
        PinArray.Add(New PinArrayItem(13, "Therm", 500))
        PinExceptArray.Add(New PinArrayExceptItem("WDX", "WDY", 0))
        PinExceptArray.Add(New PinArrayExceptItem("RDy", "RDx", 0))
    End Sub
End Module
