''' <summary>
''' Form class with no members or behaviour of its own.
''' </summary>
Public Class FrmUserMenu

End Class
