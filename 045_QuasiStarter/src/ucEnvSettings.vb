''' <summary>
''' Edits the environment settings file (quasi.xml): each section (table) of the file is picked
''' in cmbSection and its items edited in the grid; Save writes the whole file back.
''' </summary>
Public Class ucEnvSettings
    Const ErrModID As String = "ucEnvSettings: "
    Private ReadOnly XmlFile As String
    Private ds As New DataSet

    Public Sub New(ByVal FileName As String)
        InitializeComponent()
        XmlFile = FileName
        Try
            ds.ReadXml(XmlFile, XmlReadMode.Auto)
            For Each t As DataTable In ds.Tables
                cmbSection.Items.Add(t.TableName)
            Next
            If cmbSection.Items.Count > 0 Then cmbSection.SelectedIndex = 0
        Catch ex As Exception
            ExceptionHandler("Load " & XmlFile, ex, ErrModID)
        End Try
    End Sub

    Private Sub cmbSection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSection.SelectedIndexChanged
        grdItems.DataSource = ds.Tables(CStr(cmbSection.SelectedItem))
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            grdItems.EndEdit()
            ds.WriteXml(XmlFile)
        Catch ex As Exception
            ExceptionHandler("Save " & XmlFile, ex, ErrModID)
        End Try
    End Sub
End Class
