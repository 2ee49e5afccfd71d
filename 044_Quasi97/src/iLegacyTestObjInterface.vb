Option Explicit On

''' <summary>
''' What the program reads from a legacy (COM) test object through clsLegacyInterface.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Interface iLegacyTestObjInterface
    ReadOnly Property TestID As String
    ReadOnly Property colResultNames As clsCollection
    ReadOnly Property colResults As clsCollection
    ReadOnly Property Info As Object
    ReadOnly Property TestForm As Object
    Function CallByNameNET(ByVal procName As String, ByVal usecalltype As Integer, ByVal ParamArray args() As Object) As Object
    Sub RunTest()
End Interface
