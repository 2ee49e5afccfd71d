Module modGEM
    Public sp As Brabeto.SECS.SecsPort

    ''' <summary>
    ''' These numbers are the collection event IDs exchanged with the GEM host. Renumbering changes
    ''' what the host receives.
    ''' </summary>
    Public Enum EventTypeCEID
        MaterialReceived = 4005
        MaterialRemoved = 4006

        OperatorCommandIssued = 4015
        OperatorEcvChange = 4020

        ProgramChange = 4030  ' used for typeofchange 0 and 1
        ProgramSelected = 4040  ' one per program selection

        ProcessStarted = 4047
        ProcessCompleted = 4048
        ProcessStopped = 4049  ' abort or not completed
        ProcessStateUpdate = 4050

        EngineerLogin = 5000
        OperatorLogin = 5001
    End Enum

    ''' <summary>
    ''' Collection events posted from the operator lot panel: GEM_OFFLINE when a lot is submitted,
    ''' LOT_FINISHED when it is ended. ucGem registers them next to the login events.
    ''' </summary>
    Public Enum GEMCEID
        GEM_OFFLINE = 5002
        LOT_FINISHED = 5003
    End Enum

    ''' <summary>
    ''' Parameter identifiers exchanged with the host; the numbers must stay as they are.
    ''' </summary>
    Public Enum ParamID
        LotID = 1000
        TesterID = 1001
        SpecID = 1002
        OperatorID = 1003
        DataLogFile = 1004
        DataLogEnable = 1005
        HandlerDeviceMap = 1006
        PartID = 1007
    End Enum

    ''' <summary>
    ''' Variable identifiers reported to the host; the numbers must stay as they are.
    ''' </summary>
    Public Enum VarID
        LocationID = 520
        OperatorCommandLast = 650
        PPChangeName = 700
        PPChangeStatus = 710
        ProcessRecipeName = 720
        ProcessStatePrevious = 800
        ProcessStateCurrent = 810
        HDWAlarmSetDescr = 3001
        HDWAlarmResetDescr = 3002
        HandlerDeviceMaps = 3003
    End Enum
    ''' <summary>
    ''' Alarm identifiers sent to the host.
    ''' </summary>
    Public Enum AlarmID
        RecipeError = 1000
        HDWFault = 1001
    End Enum
End Module
