Option Explicit On

''' <summary>
''' The tester hardware as the operator screen holds it (Application.QSTHardware): QST2001Plus
''' derives from it.
''' </summary>
Public Class clsSpiderHandler_II
End Class
