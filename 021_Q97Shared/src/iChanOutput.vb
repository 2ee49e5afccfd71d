''' <summary>
''' A channel that drives an output: its bias source and the auto-calibration of its sense path.
''' </summary>
Public Interface iChanOutput

    ReadOnly Property SRC As iSource
    Sub DoAutoCal(ch As Short)

End Interface
