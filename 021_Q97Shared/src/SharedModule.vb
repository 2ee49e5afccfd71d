''' <summary>
''' What the channel-based parts share; its types are reached as Q97Shared.X or through
''' Imports Q97Shared.SharedModule.
''' </summary>
Public Module SharedModule

    ''' <summary>
    ''' A measurement channel that registers with the channel manager under ChannelTag. Its UserAPI
    ''' members are the settings a custom channel stores; FullConfigure applies them and
    ''' UndoModifications puts back what the channel changed when another channel is chosen.
    ''' </summary>
    Public MustInherit Class MeasChannel
        Implements iChanDC

        Public Property ChannelTag As String = ""
        Public Property SubChannels As Short = 1

        ''' <summary>
        ''' Last bias per subchannel.
        ''' </summary>
        Protected _Bias() As Double = New Double(1) {}

        Public Overridable Property Bias(ByVal chan As Short) As Double Implements iChanDC.Bias
            Get
                Return _Bias(chan Mod _Bias.Length)
            End Get
            Set(ByVal value As Double)
                _Bias(chan Mod _Bias.Length) = value
            End Set
        End Property

        ''' <summary>
        ''' Drops the DC gain correction of the channel; a channel without one has nothing to reset.
        ''' </summary>
        Public Overridable Sub ResetDCGain() Implements iChanDC.ResetDCGain
        End Sub

        ''' <summary>
        ''' Makes this the channel in use and returns it.
        ''' </summary>
        Public Overridable Function SelectMe() As MeasChannel
            Return Me
        End Function

        ''' <summary>
        ''' Applies every stored setting, in the order the settings were discovered.
        ''' </summary>
        Public Overridable Sub FullConfigure(ByVal dAPIs As Dictionary(Of String, DiscoveredAPI))
            For Each api As DiscoveredAPI In dAPIs.Values
                If Not api.isAction Then api.ApplyValue()
            Next
        End Sub

        Public Overridable Sub UndoModifications(ByVal dAPIs As Dictionary(Of String, DiscoveredAPI))
        End Sub
    End Class

End Module
