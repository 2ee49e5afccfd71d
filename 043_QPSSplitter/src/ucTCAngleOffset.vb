' Edits the settings of a clsTCAngleOffset test. RunTimeInit must run first, since Load and every
' handler read the typed reference it stores; Load fills the controls, losing focus writes parsed
' text back, and the checkbox toggles the override.
Option Strict On

Imports Quasi97
Public Class ucTCAngleOffset
    Inherits ucTransverse
    Protected TCAngleOffsetObj As clsTCAngleOffset

    Public Overrides Sub RunTimeInit(ByRef OwnerTestptr As clsQSTTestNET)
        MyBase.RunTimeInit(OwnerTestptr)
        ' CType throws if the owner test is not a clsTCAngleOffset.
        TCAngleOffsetObj = CType(OwnerTestptr, clsTCAngleOffset)
    End Sub

    Private Sub txtStaticField_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStaticField.LostFocus
        ' Empty or non-numeric text is ignored and the stored value is kept. The box is
        ' rewritten from the stored value, so 12.345 displays as "12.3".
        Dim parsed As Single
        If Single.TryParse(Me.txtStaticField.Text, parsed) Then TCAngleOffsetObj.StaticField = parsed
        Me.txtStaticField.Text = Me.TCAngleOffsetObj.StaticField.ToString("F1")
    End Sub


    Private Sub txtAngleOffset_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAngleOffset.LostFocus
        Dim parsed As Single
        ' Same keep-on-bad-input rule as the static field, but shown with three decimals, so
        ' 0.12345 displays as "0.123".
        If Single.TryParse(Me.txtAngleOffset.Text, parsed) Then TCAngleOffsetObj.FieldAngleOffset = parsed
        Me.txtAngleOffset.Text = Me.TCAngleOffsetObj.FieldAngleOffset.ToString("F3")
    End Sub

    Private Sub ucTCAngleOffset_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' CheckedChanged fires here only if the stored value differs from the box's current
            ' state, and it then also sets whether the angle box is enabled.
            chkOverrideAngleOffset.Checked = TCAngleOffsetObj.OverrideAngleOffset
            Me.txtAngleOffset.Text = Me.TCAngleOffsetObj.FieldAngleOffset.ToString("F3")
            Me.txtStaticField.Text = Me.TCAngleOffsetObj.StaticField.ToString("F1")
        Catch ex As Exception
            ExceptionHandler("Load", ex, "ucTCAngleOffset")
        End Try
    End Sub

    Private Sub chkOverrideAngleOffset_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOverrideAngleOffset.CheckedChanged
        TCAngleOffsetObj.OverrideAngleOffset = chkOverrideAngleOffset.Checked
        Me.txtAngleOffset.Enabled = TCAngleOffsetObj.OverrideAngleOffset
    End Sub
End Class
