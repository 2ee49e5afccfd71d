' Hides from COM one read-write ground-state setting, typed by GNDState from
' x12core.x12BiasSource.
Imports x12core.x12BiasSource
Namespace x12tconfig
<System.Runtime.InteropServices.ComVisible(False)> Public Interface iISOSource
    Property GNDState() As GNDState

End Interface
End Namespace
