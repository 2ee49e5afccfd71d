' Edits the login options kept in OptParams: the auto-create-log checkbox, the folder for
' automatic log files, four combo boxes that pick the parts of the auto log file name, and a grid
' bound to the login field names. On load the combos are filled before the grid is bound. Whenever
' the grid loses focus, the combos are rebuilt so that renamed fields show up in them. A combo
' change writes its item key back into OptParams.AutoLogFileName at the slot stored in its Tag.
Imports System.ComponentModel
Public Class frmLoginParams
    Const ErrModID As String = "frmLoginParams: "

    Private Sub grdLoginFields_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles grdLoginFields.DataError
        ' Handling this event keeps the grid from showing its default error dialog for bad cell
        ' input.
        Dim errMsg As String = e.Exception.Message()
    End Sub


    Public Sub RefreshForm()

    End Sub
    Private Sub frmLoginParams_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        chkAutoCreateLogFile.Checked = OptParams.AutoCreateLogFile
        AddFieldNamesToGrid()
        pnlLogPath.Text = GetLogFileInitDir()
        LoginFieldBindingSource.DataSource = OptParams.LoginFieldNames
    End Sub

    Private Sub grdLoginFields_lostFocus(sender As Object, e As EventArgs) Handles grdLoginFields.LostFocus
        AddFieldNamesToGrid()
    End Sub

    Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click
        Try
            Dim dlg As New FolderBrowserDialog, fdlg As FolderBrowserDialog = dlg, cdlg As CommonDialog = dlg

            With fdlg
                .Description = "Select Path for auto log file creation (common for all scripts)"
                .RootFolder = Environment.SpecialFolder.MyDocuments
                .ShowNewFolderButton = True
            End With


            myshowDialog(cdlg)
            dlg = CType(cdlg, FolderBrowserDialog)
            ' An empty path leaves the stored folder and the label unchanged.
            If Not String.IsNullOrEmpty(fdlg.SelectedPath) Then
                WriteLogFileInitDir(fdlg.SelectedPath)
                pnlLogPath.Text = fdlg.SelectedPath
            End If
            fdlg = Nothing

        Catch ex As Exception
            ExceptionHandler("Login Parameters:Browse", ex, ErrModID)
        End Try
    End Sub

    Public Sub New()
        InitializeComponent()
        ' Grid columns come from the designer, not from the properties of the LoginFieldNames
        ' items.
        grdLoginFields.AutoGenerateColumns = False
        DoubleBufferedDGV(grdLoginFields, True)
    End Sub


    Private Sub AddFieldNamesToGrid()
        Dim acmbLogCombo() As ComboBox = {cmbAutoLogFileName0, cmbAutoLogFileName1, cmbAutoLogFileName2, cmbAutoLogFileName3}


        For ist As Int16 = 0 To UBound(acmbLogCombo)
            With acmbLogCombo(ist)
                ' A Tag of -1 makes cmbAutoLogFileName ignore the change events raised by Clear
                ' and by setting SelectedIndex below.
                .Tag = -1
                With .Items
                    .Clear()
                    ' Each key equals its item index, so SelectedIndex can be set straight from
                    ' the stored value; 3, for example, selects the second login field.
                    .Add(New KeyValuePair(Of Byte, String)(0, "None"))
                    .Add(New KeyValuePair(Of Byte, String)(1, "Date/Time"))
                    .Add(New KeyValuePair(Of Byte, String)(2, OptParams.LoginFieldNames(0).LogInField))
                    .Add(New KeyValuePair(Of Byte, String)(3, OptParams.LoginFieldNames(1).LogInField))
                    .Add(New KeyValuePair(Of Byte, String)(4, OptParams.LoginFieldNames(2).LogInField))
                    .Add(New KeyValuePair(Of Byte, String)(5, OptParams.LoginFieldNames(3).LogInField))
                End With

                .ValueMember = "Key"
                .DisplayMember = "Value"

                .SelectedIndex = OptParams.AutoLogFileName(ist)
                .Tag = ist
                ' Removing the handler first stops it from piling up, since this runs again on
                ' every grid LostFocus.
                RemoveHandler .SelectedValueChanged, AddressOf cmbAutoLogFileName
                AddHandler .SelectedValueChanged, AddressOf cmbAutoLogFileName
            End With
        Next

    End Sub
    Private Sub cmbAutoLogFileName(ByVal sender As Object, ByVal e As EventArgs)
        ' Tag and the selected item are read late-bound, so the Tag must still hold a number.
        If sender.tag >= 0 Then

            OptParams.AutoLogFileName(sender.tag) = sender.selecteditem.key
        End If
    End Sub

    Private Sub chkAutoCreateLogFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoCreateLogFile.CheckedChanged
        OptParams.AutoCreateLogFile = chkAutoCreateLogFile.Checked
    End Sub
End Class
