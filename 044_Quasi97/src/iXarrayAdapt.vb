''' <summary>
''' Holds one read-write array of Object exposed as ArrayForm.
''' </summary>
Public Interface iXarrayAdapt
    Property ArrayForm() As Object()
End Interface
