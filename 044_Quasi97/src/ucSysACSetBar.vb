' Binds the AC gain settings panel to SysParams: Load copies the stored values into the controls,
' and the change and focus-loss handlers write edits back. Each load or change then calls
' RefreshACGainControls, which works out from TConfig and the current selections which controls
' are enabled. The localUpdate flag stops Load's own check box assignment from being written back.
Option Strict Off
Option Explicit On
Public Class ucSysACSetBar
    Inherits SysContainer
    Private localUpdate As Boolean = False
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub RefreshACGainControls()
        ' The combo box can be used only when the ProgrammableACGain feature is off and the check
        ' box is ticked.
        cmbAdjustACGain.Enabled = (Not TConfig.Feat.ProgrammableACGain And chkAdjustGainForMRRes.Checked)
        ' The correction factor box is enabled only for the third option (index 2).
        txtGainCorrectionFCTR.Enabled = (cmbAdjustACGain.SelectedIndex = 2)
        ' A numeric preamp gain formula such as "12" disables the check box.
        chkAdjustGainForMRRes.Enabled = Not IsNumeric(TConfig.PreampIC.HSAPreampGainFormula)
    End Sub
    Private Sub cmbAdjustACGain_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAdjustACGain.SelectedIndexChanged
        SysParams.AdjustGainforMRResOption = cmbAdjustACGain.SelectedIndex
        RefreshACGainControls()
    End Sub
    Private Sub ucSysACSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting the index raises SelectedIndexChanged, which writes the same value back and
        ' refreshes the controls.
        cmbAdjustACGain.SelectedIndex = SysParams.AdjustGainforMRResOption
        txtHGAPreampGainFormula.Text = SysParams.HGAPreampGainFormula
        txtGainCorrectionFCTR.Text = SysParams.AdjustGainCorrfactor
        ' Keeps the CheckedChanged handler from storing the value that is being loaded.
        localUpdate = True
        chkAdjustGainForMRRes.Enabled = True
        chkAdjustGainForMRRes.Checked = SysParams.AdjustGainForMRRes
        localUpdate = False
        RefreshACGainControls()

    End Sub
    Private Sub chkAdjustGainForMRRes_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAdjustGainForMRRes.CheckedChanged
        If Not localUpdate Then SysParams.AdjustGainForMRRes = chkAdjustGainForMRRes.Checked
        RefreshACGainControls()
    End Sub

    Private Sub txtGainCorrectionFCTR_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGainCorrectionFCTR.LostFocus
        ' The value is stored only when focus leaves the box, not on each keystroke.
        SysParams.AdjustGainCorrfactor = txtGainCorrectionFCTR.Text
    End Sub

    Private Sub lblHGAPrGainForm_Click(sender As Object, e As EventArgs) Handles lblHGAPrGainForm.Click

    End Sub

    Private Sub txtHGAPreampGainFormula_TextChanged(sender As Object, e As EventArgs) Handles txtHGAPreampGainformula.TextChanged

    End Sub

    Private Sub txtGainCorrectionFCTR_TextChanged(sender As Object, e As EventArgs) Handles txtGainCorrectionFCTR.TextChanged

    End Sub
End Class
