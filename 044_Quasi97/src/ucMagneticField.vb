''' <summary>
''' On load, binds the maximum and default field boxes to system properties (defaults 1000 and 0),
''' points the binding source at _sys, and attaches validation.
''' </summary>
Public Class ucMagneticField

    Private Sub ucMagneticField_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        addCTRLassociation(txtMaxField, "MaximumField", 1000, Nothing)
        addCTRLassociation(txtField, "DefaultField", 0, Nothing)
        Me.ClsSystemBindingSource.DataSource = _sys

        AddHandler txtMaxField.Validating, AddressOf TextBoxDataValidator
        AddHandler txtField.Validating, AddressOf TextBoxDataValidator
    End Sub
End Class
