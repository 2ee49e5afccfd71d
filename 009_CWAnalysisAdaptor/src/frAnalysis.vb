''' <summary>
''' The designer half of this form holds the ActiveX analysis controls that CWAnalysis calls.
''' </summary>
Class frAnalysis

    ''' <summary>
    ''' Where a control's ActiveX object is Nothing (Mono hosts no ActiveX), the statistics and DSP
    ''' controls are replaced by the stand-ins of stubs/CWAnalysis, which compute the same calls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        If CWStat1.GetOcx() Is Nothing Then CWStat1 = New CWAnalysisStandIn.CWStat
        If CWDSP1.GetOcx() Is Nothing Then CWDSP1 = New CWAnalysisStandIn.CWDSP
    End Sub

End Class
