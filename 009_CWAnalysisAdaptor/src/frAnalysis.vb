''' <summary>
''' The designer half of this form holds the ActiveX analysis controls that CWAnalysis calls.
''' </summary>
Class frAnalysis

End Class
