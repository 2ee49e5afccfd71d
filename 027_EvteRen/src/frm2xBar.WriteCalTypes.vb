' Declares two nested data holders for this form: one pairs a channel byte and configuration
' string with three Single coefficients and a last value, the other a target value with four
' stored values.
Imports Gigasoft.ProEssentials
Imports System.Math
Partial Friend Class frm2xBar
    Inherits System.Windows.Forms.Form
    Implements frmMain.subForm

    Private Partial Class eWrCal
        Public Property CH As Byte
        Public Property CFG As String = ""
        Public Property CalA As Single
        Public Property CalB As Single
        Public Property CalC As Single
        Public Property LastValue As Single
        Public Sub New()

        End Sub
        ''' <summary>
        ''' lCH arrives as Short but is narrowed into the Byte property CH.
        ''' </summary>
        Public Sub New(ByVal lCH As Short, ByVal lCFG As String, ByVal A As Single, ByVal B As Single, ByVal C As Single)
            CH = lCH
            CFG = lCFG
            CalA = A
            CalB = B
            CalC = C
        End Sub
    End Class
    Private Class eWrCalVals
        Public Property TargetRes As Single
        ''' <summary>
        ''' AllVals(3) gives four elements, indexed 0 through 3.
        ''' </summary>
        Public AllVals(3) As Single
    End Class
End Class
