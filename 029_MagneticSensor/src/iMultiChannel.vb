Imports QPSSPLITLib
''' <summary>
''' Implementers expose a readable and writable clsIterator through Iterator.
''' </summary>
Public Interface iMultiChannel
    Property Iterator As clsIterator
End Interface
