Imports QPSSPLITLib
''' <summary>
''' Implementers expose a readable and writable clsIterator through Iterator.
''' </summary>
Public Interface iMultiChannel
    Property Iterator As clsIterator
    ReadOnly Property ChannelTypes As String()
    Function DeviceTypeStr(ByVal dt As Object) As String
End Interface

''' <summary>
''' clsIterator.MuxStateType: t214 iterates clsMuxState, dual iterates clsMuxState2.
''' </summary>
Public Enum eMuxStateLIST As Short
    t214 = 0
    dual = 1
End Enum
