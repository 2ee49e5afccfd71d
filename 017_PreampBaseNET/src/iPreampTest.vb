''' <summary>
''' Preamp test contract: Initialize and Execute receive the late-bound test object, and ID names
''' the test.
''' </summary>
Public Interface iPreampTest
    Sub Initialize(ByRef testObj As Object)
    Sub Execute(ByRef testobj As Object)
    ReadOnly Property ID() As String
End Interface
