Partial Class frm2xBar
    Inherits System.Windows.Forms.Form

    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents chkToggleGain As System.Windows.Forms.CheckBox
    Public WithEvents txtGainsDelay As System.Windows.Forms.TextBox
    Public WithEvents txtGains As System.Windows.Forms.TextBox
    Public WithEvents chkCheckContact As System.Windows.Forms.CheckBox
    Public WithEvents cmbClampingSelector As System.Windows.Forms.ComboBox
    Public WithEvents txtClampV As System.Windows.Forms.TextBox
    Public WithEvents cmdSetClampV As System.Windows.Forms.Button
    Public WithEvents cmbSliderType As System.Windows.Forms.ComboBox
    Public WithEvents cmdMeasureRefVoltage As System.Windows.Forms.Button
    Public WithEvents fmeOptions As System.Windows.Forms.GroupBox
    Public WithEvents lstFeedBack As ListBox
    Public WithEvents cmbManual As System.Windows.Forms.ComboBox
    Public WithEvents chkUseFile As System.Windows.Forms.CheckBox
    Public WithEvents chkResetEEPROM As System.Windows.Forms.CheckBox
    Public WithEvents cmdResetEEPROM As System.Windows.Forms.Button

    Public WithEvents lblMeter As System.Windows.Forms.Label
    Public WithEvents fmeShieldCal As System.Windows.Forms.GroupBox
    Public WithEvents txtISOAmpOffs As System.Windows.Forms.TextBox
    Private WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents cmdCalISO As System.Windows.Forms.Button
    Public WithEvents cmbShield As System.Windows.Forms.ComboBox
    Public WithEvents txtISOMeasOffs As System.Windows.Forms.TextBox
    Public WithEvents txtISOMeasGain As System.Windows.Forms.TextBox
    Public WithEvents cmdCalibrationISOWrite As System.Windows.Forms.Button
    Public WithEvents txtISOWriteExistingShort As System.Windows.Forms.TextBox
    Private WithEvents lblISOOFfset As System.Windows.Forms.Label
    Public WithEvents lblISOGAin As System.Windows.Forms.Label
    Public WithEvents vaTabMain As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents fmeDACCalibration As System.Windows.Forms.GroupBox
    Friend WithEvents grdDacCalibration As System.Windows.Forms.DataGridView
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents cmdFineOffsCalAll As System.Windows.Forms.Button
    Public WithEvents cmdCalibrateDACall As System.Windows.Forms.Button
    Public WithEvents cmbDacChan As System.Windows.Forms.ComboBox
    Public WithEvents cmbVoltCur As System.Windows.Forms.ComboBox
    Public WithEvents cmdFineOffsCalOne As System.Windows.Forms.Button
    Public WithEvents txtCurCal As System.Windows.Forms.TextBox
    Public WithEvents cmdCalibrateDAC As System.Windows.Forms.Button
    Public WithEvents lblDACGainAtPercent As System.Windows.Forms.Label
    Public WithEvents fmeADCCalibration As System.Windows.Forms.GroupBox
    Friend WithEvents grdADCCalibration As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColGain As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colTarget As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
