''' <summary>
''' Declares preamp register access: plain and masked reads and writes, and copying a register image
''' into a DataTable or late-bound object.
''' </summary>
Public Interface iPreampIO
    Function GetRegister(ByVal LastOpAddr As Short) As Short
    Sub ReadRegImgNET(ByRef prr As DataTable)
    Sub ReadRegImg(ByRef prr As Object)
    Sub SetRegister(ByVal addr As Short, ByVal mask As Short)
    Sub SetRegBits(ByVal Addr As Short, ByVal mask As Short, ByVal value As Short)
    Function GetRegBits(ByVal addr As Short, ByVal mask As Short) As Short
End Interface
