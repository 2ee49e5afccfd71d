Option Explicit On

''' <summary>
''' A test module (add-in) loaded by clsModules as "X.Application" from X.dll. Initialize2 hands
''' it the program; modules with CustomStressSupport receive the custom stress events.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Interface iAddin
    Inherits IDisposable
    Property ModuleDescr() As String
    Property ModuleID() As String
    ReadOnly Property QuasiAddIn() As Boolean
    ReadOnly Property CustomStressSupport() As Boolean
    Sub Initialize2(ByRef qs As Application)
    Sub RunCustomStress(ByVal stressMode As clsStress.StressMode, ByVal UniqueEventID As Short, ByRef EventParams As String)
    Sub ValidateStressParam(ByVal eID As Short, ByRef ParamValue As String, ByRef RetValue As Boolean)
End Interface
