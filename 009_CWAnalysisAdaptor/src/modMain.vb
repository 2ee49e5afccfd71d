''' <summary>
''' Holds one shared analysis form whose statistics and DSP controls CWAnalysis calls.
''' </summary>
Module modMain

    Public gfr As New frAnalysis

End Module
