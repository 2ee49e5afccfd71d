'''' Need to look up omitted device property value
Public Interface iOmmitedPropLookup
    ''' <summary>
    ''' The value is returned as a string, so callers convert it to the property's type.
    ''' </summary>
    Function LookupOmmitedValue(propname As String, propidx As Integer) As String

End Interface
