''' <summary>
''' Contract for a Windows Forms user control bound to an owner test through RunTimeInit: it
''' supplies short and long labels, a menu control, an activation callback, result picking and chart
''' images; dGetChart matches GetChart's shape.
''' </summary>
Public Interface iQSTUserControl
    Property OwnerTestKey() As String
    Sub RunTimeInit(ByRef lOwnerTest As clsQSTTestNET) 'to initialize the owner test
    Sub PickResult(ByVal rsidx As Short)
    Function GetChart(ByVal SizeXmm As Integer, ByVal SizeYmm As Integer) As System.Drawing.Image
    Delegate Function dGetChart(ByVal sizex As Integer, ByVal sizey As Integer) As System.Drawing.Image

    ReadOnly Property ShortLabel() As String
    ReadOnly Property LongLabel() As String

    ReadOnly Property MenuPTR() As System.Windows.Forms.UserControl
    Property Activate() As System.Windows.Forms.MethodInvoker

End Interface
