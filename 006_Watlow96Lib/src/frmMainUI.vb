' Runs the operator screen for a temperature controller held in DeviceObj: heater on and off, set
' point entry, calibration, and a parameter grid bound to the device's first DataSet table, where
' edits go back to same-named device properties through CallByName. Named parameter templates live
' in a local Jet database, Watlow.mds, which is created from or synchronized with Watlow.mda on
' load. Picking a template fills a Preview column in the grid, and applying it copies those values
' into the device and rewrites its XML. On close, the current settings are written to a temporary
' XML file and compared line by line with watlow.xml, and the user is asked whether to keep the
' changes.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.IO
Imports Q97Shared

Imports Gigasoft.ProEssentials.Enums.Palette


Friend Class frmMainUI
  ''' <summary>
  ''' Maps WatlowParameters column names to the Name keys of rows in the device parameter table.
  ''' CreateTableMapping fills it, and the preview and create-template code read it. Database
  ''' columns with no entry here are ignored.
  ''' </summary>
  Private dbDict As New Dictionary(Of String, String)

  Private Const ErrModID As String = "frmMainUI: "

  Private Updatingcmbrecordselector As Boolean

  ''' <summary>
  ''' Must be assigned before the form loads. WithEvents lets SettleChanged re-enable the controls.
  ''' </summary>
  Public WithEvents DeviceObj As clsWatlow

  Private Sub btnCalibrate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCalibrate.Click
    ' Controls stay disabled while calibration runs, and Finally re-enables them even when it
    ' fails.
    EnableButtons(False)
    Try
      ' Both boxes are converted even when txtTo is hidden, so non-numeric text in either one
      ' throws and is reported by the handler below.
      DeviceObj.CalibrateTemperature(CDbl(txtFrom.Text), CDbl(txtTo.Text))
      DeviceObj.StoreXML("")
      ' Clearing DataSource before rebinding makes the grid show the values that calibration
      ' changed.
      grdParams.DataSource = Nothing
      grdParams.DataSource = DeviceObj.MyDataSet.Tables(0)
    Catch ex As Exception
      ExceptionHandler(ex, ErrModID, "Calibrate")
    Finally
      EnableButtons(True)
    End Try
  End Sub

  Private Sub btnHeaterOff_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHeaterOff.Click
    ' The buttons are re-enabled at once here rather than waiting for SettleChanged, and settling
    ' tracking is switched off.
    DeviceObj.Abort = True
    DeviceObj.HeaterOff()
    EnableButtons(True)
    DeviceObj.NeedsSettling = False
  End Sub

  Private Sub btnHeaterOn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHeaterOn.Click
    Try
      ' A non-numeric set point throws here, before the heater is switched on, and is reported by the handler below.
      Dim setPoint As Single = CSng(txtSetPoint.Text)
      DeviceObj.Abort = False
      ' The peak tracking starts from the most recent polled temperature.
      DeviceObj.LastTemperaturePeak = DeviceObj.LastPoll.Temp
      EnableButtons(False)
      Refresh()
      ' If HeaterOn fails, the controls come back right away. If it succeeds, they stay disabled
      ' until DeviceObj_SettleChanged receives True.
      If DeviceObj.HeaterOn = True Then
        ' The set point was converted before the heater was switched on.
        DeviceObj.SetTemperature(setPoint)
        DeviceObj.LastUnsettledMeasuredAt = Now
        DeviceObj.NeedsSettling = True
      Else
        EnableButtons(True)
      End If
    Catch ex As Exception
      ExceptionHandler(ex, ErrModID, "GetTemperature")
    End Try
  End Sub

  Private Sub cmbCalibration_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbCalibration.SelectedIndexChanged
    ' Index 0 selects type 1 and uses only the From value, so txtTo is hidden. Index 1 selects
    ' type 4 and shows txtTo. Load maps type 1 to index 0 and every other type to index 1.
    Select Case cmbCalibration.SelectedIndex
      Case 0
        DeviceObj.CalibrationType = 1
        txtTo.Visible = False
      Case 1
        DeviceObj.CalibrationType = 4
        txtTo.Visible = True
    End Select
  End Sub

  Private Sub frmMainUI_Activated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
    UpdateHotColdOption()
  End Sub

  Private Sub UpdateHotColdOption()
    ' This runs on each activation, so a Cooler value changed through the grid or a template shows
    ' once the form regains focus.
    If Not DeviceObj Is Nothing AndAlso DeviceObj.Cooler Then
      CtrlSettleTemp1.lblHCImage.Image = My.Resources.Heat_Cool
    Else
      CtrlSettleTemp1.lblHCImage.Image = My.Resources.Heat_Heat
    End If
  End Sub

  Private Sub frmMainUI_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    Try
      ' Only the columns defined in the designer are shown, including the Preview column that
      ' preview and apply make visible or hide.
      grdParams.AutoGenerateColumns = False
      ' The order matters. ReadTemplates sets cmbTemplates.SelectedIndex, which triggers
      ' PreviewTemplate, and that needs dbDict filled and Watlow.mds present.
      CreateTableMapping()
      SyncDatabases()
      ReadTemplates()

      txtSetPoint.Text = DeviceObj.SetPoint.ToString("#0.0")
      ' Setting SelectedIndex raises cmbCalibration_SelectedIndexChanged, which writes the same
      ' calibration type back and sets whether txtTo is visible.
      cmbCalibration.SelectedIndex = IIf(DeviceObj.CalibrationType = 1, 0, 1)
      ' Pads the serial number to three digits, so serial 7 gives the title "Watlow96Lib QHC-007".
      Text = "Watlow96Lib QHC-" & Format$(DeviceObj.UnitSerialNumber, "000")


      grdParams.DataSource = DeviceObj.MyDataSet.Tables(0)
      CtrlSettleTemp1.DeviceObj = DeviceObj
      CtrlSettleTemp1.tmrPlotRefresh.Interval = 250
      CtrlSettleTemp1.tmrPlotRefresh.Enabled = True
    Catch ex As Exception
      ExceptionHandler(ex, ErrModID, "Load")
    End Try
  End Sub

  ''' <summary>
  ''' Attaches or detaches the handler trio that colors a text box light green while it is edited
  ''' and white again on Enter or loss of focus. Connecting the same box twice adds each handler
  ''' twice.
  ''' </summary>
  Private Sub ConnectHandlers(ByVal ctrl As TextBox, ByVal doconnect As Boolean)
    If doconnect Then
      AddHandler ctrl.TextChanged, AddressOf TextBox_TextChanged
      AddHandler ctrl.KeyUp, AddressOf TextBox_KeyUp
      AddHandler ctrl.LostFocus, AddressOf TextBox_LostFocus
    Else
      RemoveHandler ctrl.TextChanged, AddressOf TextBox_TextChanged
      RemoveHandler ctrl.KeyUp, AddressOf TextBox_KeyUp
      RemoveHandler ctrl.LostFocus, AddressOf TextBox_LostFocus
    End If
  End Sub

  Private Sub frmMainUI_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    SaveParameters(True)
  End Sub

  ''' <summary>
  ''' With compareFirst False (the default), watlow.xml is simply overwritten. With True and an
  ''' existing watlow.xml, a temporary copy is written and the user is asked only if it differs.
  ''' </summary>
  Public Sub SaveParameters(Optional ByVal compareFirst As Boolean = False)
    Dim filnum As Short
    Dim filnumtemp As Short
    Dim mystring1 As String
    Dim mystring2 As String
    Dim myresult As Microsoft.VisualBasic.MsgBoxResult

    mystring1 = ""
    mystring2 = ""
    'Save the calibration and constants in the watlow.xml file
    If Not File.Exists(AppPath & "\watlow.xml") Or Not compareFirst Then
      DeviceObj.StoreXML("")
    Else
      'Create a temporary file to store the current user settings 
      'If these are not identical to the watlow.xml file then ask if they want to save
      DeviceObj.StoreXML(AppPath & "\watlowtemp.xml")
      If Not File.Exists(AppPath & "\watlowtemp.xml") Then
        MsgBox("Could not create watlowtemp.xml", MsgBoxStyle.Critical)
      Else
        Try
          filnum = FreeFile()
          FileOpen(filnum, AppPath & "\Watlow.xml", OpenMode.Input)
          filnumtemp = FreeFile()
          FileOpen(filnumtemp, AppPath & "\watlowtemp.xml", OpenMode.Input)
          ' The loop stops at the first differing line pair or when either file ends. For example,
          ' if the first 10 lines of a 10-line file match a 12-line file, the loop ends with only
          ' one file at EOF, and the EOF check below treats that as a change.
          Do While Not EOF(filnumtemp) And Not EOF(filnum) And mystring1 = mystring2
            mystring1 = LineInput(filnum)
            mystring2 = LineInput(filnumtemp)
          Loop
          If ((mystring1 <> mystring2) Or (EOF(filnum) <> EOF(filnumtemp))) Then
            ' Both files are closed before Kill and Rename, which could not act on a file that is
            ' still open.
            FileClose(filnum)
            FileClose(filnumtemp)
            myresult = MsgBox("Would you like to save changes to the XML file?", CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle))
            If myresult = MsgBoxResult.Yes Then
              ' On Yes, the temporary file becomes watlow.xml. On No, watlowtemp.xml is left on
              ' disk and overwritten on the next comparison.
              Kill(AppPath & "\Watlow.xml")
              Rename(AppPath & "\watlowtemp.xml", AppPath & "\Watlow.xml")
            End If
          Else
            FileClose(filnum)
            FileClose(filnumtemp)
          End If
        Catch ex As Exception
          MsgBox(ex.Message)
        End Try
      End If
    End If
  End Sub

  Private Sub txtSetPoint_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSetPoint.Leave
    ' If validation fails, the box is reset to the stored set point when that lies strictly inside
    ' the limits, and to the midpoint otherwise. For example, with limits 20 and 150 and a stored
    ' set point of 200, the box becomes 85.
    If Not ValidateCtl(txtSetPoint, Val(txtSetPoint.Text), DeviceObj.LowTemperatureLimit, DeviceObj.HighTemperatureLimit) Then
      txtSetPoint.Text = CStr(IIf(DeviceObj.SetPoint > DeviceObj.LowTemperatureLimit And DeviceObj.SetPoint < DeviceObj.HighTemperatureLimit, DeviceObj.SetPoint, (DeviceObj.HighTemperatureLimit + DeviceObj.LowTemperatureLimit) / 2))
    End If
  End Sub

  ''' <summary>
  ''' btnHeaterOff is not in this list, so it stays usable while heating or calibration holds the
  ''' other controls disabled.
  ''' </summary>
  Private Sub EnableButtons(ByVal enable As Boolean)
    btnHeaterOn.Enabled = enable
    txtSetPoint.Enabled = enable
    btnCalibrate.Enabled = enable
    lblFrom.Enabled = enable
    txtTo.Enabled = enable
    txtFrom.Enabled = enable
  End Sub

  Public Sub SetStatus(ByVal value As String)
    ' Status text is shown as the subtitle of the settling chart.
    CtrlSettleTemp1.grfData.PeString.SubTitle = value
  End Sub

  Private Sub TextBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    If e.KeyCode = Keys.Enter Then
      UpdateValue(CType(sender, TextBox))
    End If
  End Sub

  ''' <summary>
  ''' Only the highlight is reset. No value is written to the device here.
  ''' </summary>
  Public Sub UpdateValue(ByVal sender As TextBox)
    sender.BackColor = Color.White
  End Sub

  Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    CType(sender, TextBox).BackColor = Color.LightGreen
  End Sub

  Private Sub TextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    UpdateValue(CType(sender, TextBox))
  End Sub

  Private Sub grdParams_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grdParams.CellEndEdit
    Dim g As DataGridView = CType(sender, DataGridView)
    Dim colIndex As Integer = e.ColumnIndex
    Dim rowIndex As Integer = e.RowIndex

    ' Column 1 is treated as the value column. The row's Name is used as a DeviceObj property name
    ' and assigned the row's Value by late binding.
    If colIndex = 1 Then
      'update cal table
      CallByName(DeviceObj, DeviceObj.MyDataSet.Tables(0).Rows(rowIndex).Item("Name"), CallType.Let, DeviceObj.MyDataSet.Tables(0).Rows(rowIndex).Item("Value"))
    End If
  End Sub

  Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
    ' Tab 1 holds the parameter grid. Rebinding shows values changed elsewhere, and the template
    ' list is reloaded.
    If TabControl1.SelectedIndex = 1 Then
      grdParams.DataSource = Nothing
      grdParams.DataSource = DeviceObj.MyDataSet.Tables(0)
      ReadTemplates()
    End If
  End Sub

  Private Sub DeviceObj_SettleChanged(ByVal settled As Boolean) Handles DeviceObj.SettleChanged
    EnableButtons(settled)
  End Sub

  Public Sub SyncDatabases()
    Try
      ' On first run, the master database is copied. File.Copy keeps the source attributes, so the
      ' read-only flag is cleared to let templates be added and removed in the copy.
      If Not File.Exists(AppPath & "\Watlow.mds") Then
        File.Copy(AppPath & "\Watlow.mda", AppPath & "\Watlow.mds")
        File.SetAttributes(AppPath & "\Watlow.mds", File.GetAttributes(AppPath & "\Watlow.mds") And Not FileAttributes.ReadOnly)
      Else
        Quasi97.ADOUtils.SynchronizeDatabases(AppPath & "\Watlow.mda", AppPath & "\Watlow.mds")
      End If

    Catch ex As Exception
      MsgBox(ex.Message)
    End Try
  End Sub

  Public Sub ReadTemplates()
    Dim cn As OleDbConnection = Nothing
    Try
      Dim builder As New OleDbConnectionStringBuilder
      builder.DataSource = AppPath & "\Watlow.mds"
      builder.Provider = "Microsoft.Jet.OLEDB.4.0"


      cn = New OleDbConnection(builder.ConnectionString)
      cn.Open()

      Dim dt As New DataTable
      Dim da As New OleDbDataAdapter("SELECT * FROM WatlowParameters", cn)
      ' Every stored template row is loaded. The one whose Configuration equals the device's
      ' current configuration becomes the selection.
      da.Fill(dt)
      cmbTemplates.Items.Clear()
      For i As Integer = 0 To dt.Rows.Count - 1
        cmbTemplates.Items.Add(dt.Rows(i).Item("Configuration"))
        If dt.Rows(i).Item("Configuration") = DeviceObj.Configuration Then
          ' Setting SelectedIndex raises cmbTemplates_SelectedIndexChanged, which previews that
          ' template.
          cmbTemplates.SelectedIndex = i
        End If
      Next
      ' When no template matches the device configuration, the first one is selected and
      ' previewed.
      If cmbTemplates.Items.Count > 0 And cmbTemplates.SelectedIndex < 0 Then cmbTemplates.SelectedIndex = 0
      cn.Close()

    Catch ex As Exception
      MsgBox(ex.Message)
    Finally
      If Not cn Is Nothing AndAlso cn.State = ConnectionState.Open Then
        cn.Close()
      End If
    End Try
  End Sub

  Private Const TemplColumn As String = "Preview" 'name of template column in params datagrid

  Public Sub ApplyTemplate(ByVal templName As String)
    ' A visible Preview column shows that PreviewTemplate has filled it. Without that, there is
    ' nothing to apply.
    If Not grdParams.Columns(TemplColumn).Visible Then
      MsgBox("Please click preview first")
      grdParams.Columns(TemplColumn).Visible = False
      Return
    End If

    Dim mydt As DataTable = DeviceObj.MyDataSet.Tables(0)

    For Each dr As DataRow In mydt.Rows
      ' Only non-empty preview cells overwrite values, so parameters the template lacks keep their
      ' current settings.
      If Not IsDBNull(dr(TemplColumn)) AndAlso dr(TemplColumn) <> "" Then
        dr("Value") = dr(TemplColumn)
        CallByName(DeviceObj, dr("Name"), CallType.Let, dr("Value"))
      End If
    Next
    mydt = Nothing

    grdParams.DataSource = Nothing
    grdParams.Columns(TemplColumn).Visible = False
    grdParams.DataSource = DeviceObj.MyDataSet.Tables(0)

    ' The new values are written to watlow.xml and then read back into the device.
    DeviceObj.StoreXML("")
    DeviceObj.RestoreXML(False)
  End Sub

  'creates a mapping of table fields names to the config data set table 
  '  used for template mgmt
  Private Sub CreateTableMapping()
    With dbDict
      .Clear()
      .Add("CalibrationA", "TempACoeff")
      .Add("CalibrationB", "TempBCoeff")
      .Add("CalibrationC", "TempCCoeff")
      .Add("ReadCalibrationA", "ReadTempACoeff")
      .Add("ReadCalibrationB", "ReadTempBCoeff")
      .Add("TempMin", "LowTemperatureLimit")
      .Add("TempMax", "HighTemperatureLimit")
      .Add("P1", "Propband1")
      .Add("I1", "Integral1")
      .Add("D1", "Derivative1")
      .Add("P2", "Propband2")
      .Add("I2", "Integral2")
      .Add("D2", "Derivative2")
      .Add("Hot_ColdBit", "Cooler")
      .Add("Configuration", "Configuration")
      .Add("PowerCap", "PowerCap")
    End With
  End Sub

  Public Sub PreviewTemplate(ByVal TemplName As String)
    Dim cn As OleDbConnection = Nothing
    Try
      Dim builder As New OleDbConnectionStringBuilder
      builder.DataSource = AppPath & "\Watlow.mds"
      builder.Provider = "Microsoft.Jet.OLEDB.4.0"

      Dim dt As New DataTable
      cn = New OleDbConnection(builder.ConnectionString)
      cn.Open()
      ' OleDb parameters bind by position to "?". Nothing is turned into an empty string, so
      ' having no selection just yields the no-records message.
      Dim da As New OleDbDataAdapter("SELECT * FROM WatlowParameters WHERE Configuration=?", cn)
      da.SelectCommand.Parameters.AddWithValue("@Configuration", If(TemplName, ""))
      da.Fill(dt)
      If dt.Rows.Count = 0 Then
        MsgBox("No records found with such template name")
        Exit Sub
      End If

      'need to map templated columns to datatable columns in params table
      Dim mydt As DataTable = DeviceObj.MyDataSet.Tables(0)

      ' The Preview column is added to the device table on the first preview and reused after
      ' that. Rows.Find looks up by the table's primary key, so that key must hold the parameter
      ' names used in dbDict.
      If Not mydt.Columns.Contains(TemplColumn) Then mydt.Columns.Add(TemplColumn)

      For Each dc As DataColumn In dt.Columns
        Dim fieldname As String = ""
        If dbDict.ContainsKey(dc.ColumnName) Then
          fieldname = dbDict.Item(dc.ColumnName)
        End If
        If fieldname <> "" Then
          Dim dr As DataRow = mydt.Rows.Find(fieldname)
          If Not dr Is Nothing Then
            ' Only the first matching database row supplies the preview values.
            dr(TemplColumn) = dt.Rows(0).Item(dc)
          End If
        End If
      Next
      mydt = Nothing

      grdParams.DataSource = Nothing
      ' Visibility is changed while the grid is unbound and takes effect when it is rebound.
      grdParams.Columns(TemplColumn).Visible = True
      grdParams.DataSource = DeviceObj.MyDataSet.Tables(0)
    Catch ex As Exception
      MsgBox(ex.Message)
    Finally
      If Not cn Is Nothing AndAlso cn.State = ConnectionState.Open Then
        cn.Close()
      End If
    End Try
  End Sub

  Public Sub CreateTemplate(ByVal TemplName As String)
    'not needed
  End Sub

  Private Sub cmdPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
  End Sub

  Private Sub btnApplyTempl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyTempl.Click
    ApplyTemplate(CStr(cmbTemplates.SelectedItem))
  End Sub

  Private Sub btnRemoveTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveTemplate.Click
    Dim cn As OleDbConnection = Nothing
    Dim templName As String = CStr(cmbTemplates.SelectedItem)
    Try
      Dim builder As New OleDbConnectionStringBuilder
      builder.DataSource = AppPath & "\Watlow.mds"
      builder.Provider = "Microsoft.Jet.OLEDB.4.0"

      Dim dt As New DataTable
      cn = New OleDbConnection(builder.ConnectionString)
      cn.Open()
      ' The template is confirmed to exist before deletion, so a missing name gives a message
      ' instead of a silent no-op.
      Dim da As New OleDbDataAdapter("SELECT * FROM WatlowParameters WHERE Configuration=?", cn)
      da.SelectCommand.Parameters.AddWithValue("@Configuration", If(templName, ""))
      da.Fill(dt)
      If dt.Rows.Count = 0 Then
        MsgBox("No records found with such template name")
        Exit Sub
      End If

      Dim cmd As New OleDbCommand
      cmd.Connection = cn
      ' Jet accepts the "DELETE *" form. Afterwards the template list is reloaded and a new
      ' selection is previewed.
      cmd.CommandText = "DELETE * FROM WatlowParameters WHERE Configuration=?"
      cmd.Parameters.AddWithValue("@Configuration", If(templName, ""))
      cmd.ExecuteNonQuery()
      ReadTemplates()
    Catch ex As Exception
      MsgBox(ex.Message)
    Finally
      If Not cn Is Nothing AndAlso cn.State = ConnectionState.Open Then
        cn.Close()
      End If
    End Try

  End Sub

  Private Sub btnCreateTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateTemplate.Click
    Dim cn As OleDbConnection = Nothing
    Dim builder As New OleDbConnectionStringBuilder
    builder.DataSource = AppPath & "\Watlow.mds"
    builder.Provider = "Microsoft.Jet.OLEDB.4.0"

    Try
      Dim templName As String
      ' InputBox returns an empty string on Cancel, so cancelling and entering a blank name both
      ' exit.
      templName = InputBox("Please name configuration", , DeviceObj.Configuration)

      If templName = "" Then Exit Sub
      Dim dt As New DataTable
      cn = New OleDbConnection(builder.ConnectionString)
      cn.Open()
      Dim da As New OleDbDataAdapter("SELECT * FROM WatlowParameters WHERE Configuration=?", cn)
      da.SelectCommand.Parameters.AddWithValue("@Configuration", templName)
      da.Fill(dt)
      ' Configuration names are kept unique by refusing a name that is already stored.
      If dt.Rows.Count <> 0 Then
        MsgBox("The name " & templName & " already exists. Please try again")
        Exit Sub
      End If

      Dim sbFields As New Text.StringBuilder
      Dim sbValues As New Text.StringBuilder
      Dim values As New List(Of Object)
      'need to map templated columns to datatable columns in params table
      Dim mydt As DataTable = DeviceObj.MyDataSet.Tables(0)
      ' The column list comes from the table schema returned by the empty query. Only columns that
      ' map to an existing parameter row are inserted.
      For Each dc As DataColumn In dt.Columns
        Dim fieldname As String = ""
        If dbDict.ContainsKey(dc.ColumnName) Then
          fieldname = dbDict.Item(dc.ColumnName)
        End If
        If fieldname <> "" Then
          Dim dr As DataRow = mydt.Rows.Find(fieldname)
          If Not dr Is Nothing Then
            sbFields.Append(dc.ColumnName & ",")
            sbValues.Append("?,")
            ' The Configuration column takes the newly typed name, not the device's current
            ' configuration.
            If dc.ColumnName = "Configuration" Then       'skip col name
              values.Add(templName)
            ElseIf dc.DataType.Name <> "String" Then
              ' Grid values are converted to the database column type, for example the text "2.5"
              ' into a Double column. A failed conversion throws and is shown by the handler.
              values.Add(Convert.ChangeType(dr("Value"), dc.DataType))
            Else
              values.Add(dr("Value"))
            End If
          End If
        End If
      Next
      mydt = Nothing
      If sbFields.Length > 0 Then
        Dim cmd As New OleDbCommand
        cmd.Connection = cn
        ' The trailing comma is cut with ToString(0, Length - 1), so "TempMin,TempMax," becomes
        ' "TempMin,TempMax".
        cmd.CommandText = "INSERT INTO WatlowParameters (" & sbFields.ToString(0, sbFields.Length - 1) & ") VALUES (" & sbValues.ToString(0, sbValues.Length - 1) & ")"
        For Each value As Object In values
          ' Values are added in the same order as the placeholders, which matters because OleDb
          ' binds them by position.
          cmd.Parameters.AddWithValue("?", value)
        Next

        cmd.ExecuteNonQuery()
        ReadTemplates()
      End If
    Catch ex As Exception
      MsgBox(ex.Message)
    Finally
      If Not cn Is Nothing AndAlso cn.State = ConnectionState.Open Then
        cn.Close()
      End If
    End Try

  End Sub

  Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
    ' With the default argument, watlow.xml is overwritten without a prompt, and then the preview
    ' is refreshed against the selected template.
    SaveParameters()
    'refresh config grid
    PreviewTemplate(CStr(cmbTemplates.SelectedItem))

  End Sub

  Private Sub cmbTemplates_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTemplates.SelectedIndexChanged
    ' Every selection change previews, including those made in code by ReadTemplates.
    PreviewTemplate(CStr(cmbTemplates.SelectedItem))
  End Sub

End Class
