Imports System.ComponentModel

''' <summary>
''' Data logging settings of the setup (OptParams): log file type and extension, what is logged,
''' and the column lists of the System, Info, Head, Static and Summary sections of the log.
''' </summary>
Public Class frmDataLogging
    Private Const ErrModID As String = "frmDataLogging"

    ''' <summary>
    ''' Boolean settings of Options shown as one check box each, labelled with the property name.
    ''' </summary>
    Private Shared ReadOnly LogSwitches() As String = {"AutoCreateLogFile", "LogStatistics", "LogRawResults", "LogRawData",
        "LogTransferRawData", "LogIndividualInProduction", "LogPlots", "SelectLoggedResults",
        "UseDefaultSystemLogging", "UseDefaultInfoParamLogging", "UseDefaultSummaryLogging"}

    ''' <summary>
    ''' Tab captions in the order of Options.logFileFormatAr (entry 0 is unused).
    ''' </summary>
    Private Shared ReadOnly FormatNames() As String = {"", "System", "Info", "Head", "Static", "Summary"}

    Private Sub frmDataLogging_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            cmbLogFileType.DataSource = [Enum].GetValues(GetType(LogTypes))
            cmbLogFileType.SelectedItem = [Enum].ToObject(GetType(LogTypes), OptParams.LogFileType)
            txtLogFileExtension.DataBindings.Add("Text", OptParams, "LogFileExtension", False, DataSourceUpdateMode.OnValidation)

            For Each p As String In LogSwitches
                Dim chk As New CheckBox With {.Text = p, .AutoSize = True, .Name = "chk" & p}
                chk.DataBindings.Add("Checked", OptParams, p, False, DataSourceUpdateMode.OnPropertyChanged)
                pnlSettings.Controls.Add(chk)
            Next

            OptParams.ValidateLogFileFormatGrids()
            For i As Integer = 1 To UBound(FormatNames)
                Dim pg As New TabPage(FormatNames(i))
                Dim grd As New DataGridView With {.Dock = DockStyle.Fill, .Name = "grd" & FormatNames(i)}
                AddHandler grd.DataError, AddressOf grd_DataError
                grd.DataSource = New BindingList(Of Options.LogGridItem)(OptParams.logFileFormatAr(i))
                pg.Controls.Add(grd)
                tabFormats.TabPages.Add(pg)
            Next
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub

    Private Sub cmbLogFileType_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cmbLogFileType.SelectionChangeCommitted
        OptParams.LogFileType = CShort(cmbLogFileType.SelectedItem)
    End Sub

    Private Sub grd_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs)
        e.Cancel = True
    End Sub

    Private Sub frmDataLogging_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        OptParams.LoggingGridChanged = True
        OptParams.StoreParameters()
    End Sub
End Class
