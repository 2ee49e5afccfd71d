Option Explicit On

''' <summary>
''' The pin multiplexer of the bar tooling: which head pins are routed to the measurement channels.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Interface iPinMuxControl
    Enum MuxState
        Off
        Disconnected
        Device
        MVX
        Mux_4Chan
        mrChannel1
        omsDual
    End Enum
    Property State As MuxState
    ''' <summary>
    ''' Suppresses the message shown when a state change moves the MR channel.
    ''' </summary>
    Property SuppressMRChnlMsg As Boolean
End Interface

''' <summary>
''' Marks a custom measurement channel routed through the pin multiplexer
''' (clsChannelManager.GetCustomChannels(GetType(iPinMuxChannel))).
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Interface iPinMuxChannel
End Interface
