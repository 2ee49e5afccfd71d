Option Explicit On

''' <summary>
''' A test whose working parameters can be set from outside for one run (e.g. by a sweep): the
''' values in ParameterList replace the test's own.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Interface iQSTControlledParameters
    Enum Parameters
        Bias
        iBias
        WorkingRange
    End Enum
    Property ParameterList As Dictionary(Of Parameters, Single)
End Interface
