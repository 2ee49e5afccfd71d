''' <summary>
''' Declares register access through caller-supplied Short buffers, plus reading a masked bit value
''' and setting masked bits at an address.
''' </summary>
Public Interface iExtIO
    Function GetRegBits(ByVal mask As Short, ByVal Regval As Short) As Short

    Sub SetRegister(ByVal addr As Short, ByVal data As Short, ByRef buf() As Short)
    Sub GetRegister(ByRef addrbuf() As Short, ByRef rdbuf() As Short)
    Function SetRegBits(ByVal addr As Short, ByVal mask As Short, ByVal Value As Short) As Short
End Interface
