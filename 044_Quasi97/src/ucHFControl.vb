''' <summary>
''' Edits the high-frequency channel settings of a clsSystem: the default sampling rate, the default
''' WADC low-frequency cutoff index and the back-end AC gain. Changing the sampling rate rebuilds
''' the gain list, because rate 500 offers four gain choices and rate 160 offers two. Selecting a
''' gain writes it to the Popcrn hardware first and then stores the value read back into the system.
''' Load pushes the stored values into the combos, and the rate and cutoff combos are disabled when
''' hardware is present without Popcrn2.
''' </summary>
Public Class ucHFControl : Inherits SysContainer
    Private Const ErrModID As String = "ucHFControl"

    Private Sub cmbBackEndGain_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBackEndGain.SelectedIndexChanged
        Try
            If Not Popcrn.Present Or Not Synth.Present Then Exit Sub
            ' Gains are 1-based: list index 0 maps to gain 1, and index 3 maps to gain 4.
            Dim wantedGain As Short = cmbBackEndGain.SelectedIndex + 1
            If Popcrn.GainSelect <> wantedGain Then Popcrn.GainSelect = wantedGain
            ' Stores the value the board reports back rather than wantedGain.
            _sys.ACGain = Popcrn.GainSelect
        Catch ex As Exception
            ExceptionHandler("cmbPreampACGain_Click", ex, ErrModID)
        End Try
    End Sub

    Private Sub cmbDefWADCLFCutOFF_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDefWADCLFCutOFF.SelectedIndexChanged
        _sys.DefWADCLFCutoff = CShort(cmbDefWADCLFCutOFF.SelectedIndex)
    End Sub

    Private Sub cmbDefSamplingRate_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDefSamplingRate.SelectedIndexChanged
        ' Index 0 means 160, and any other index means 500.
        If cmbDefSamplingRate.SelectedIndex = 0 Then
            _sys.DefaultSamplingRate = 160
        Else
            _sys.DefaultSamplingRate = 500
        End If
        PopulateBackendGain()
    End Sub

    Sub PopulateBackendGain()
        Try
            cmbBackEndGain.SuspendLayout()
            With cmbBackEndGain.Items
                .Clear()
                .Add("High Gain (20dB)")
                .Add("Low Gain (5dB)")
                If SysParams.DefaultSamplingRate = 500 Then
                    .Add("Mid High (15dB)")
                    .Add("Mid Low (10dB)")
                End If
                ' Example: ACGain 3 at rate 160 gives index 2, which is not below the two entries,
                ' so the selection falls back to the first entry. Setting SelectedIndex fires the
                ' gain handler.
                If _sys.ACGain - 1 < .Count Then
                    cmbBackEndGain.SelectedIndex = SysParams.ACGain - 1
                Else
                    cmbBackEndGain.SelectedIndex = 0
                End If
            End With
            cmbBackEndGain.ResumeLayout()
        Catch ex As Exception
            ExceptionHandler("PopulateBackEndGain", ex, ErrModID)
        End Try
    End Sub

    Sub New()
        InitializeComponent()
    End Sub

    Private Sub ucHFControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmbDefSamplingRate.SelectedIndex = CInt(IIf(_sys.DefaultSamplingRate = 160, 0, 1))
        cmbDefWADCLFCutOFF.SelectedIndex = _sys.DefWADCLFCutoff
        PopulateBackendGain()
        If _sys.ACGain - 1 < cmbBackEndGain.Items.Count Then cmbBackEndGain.SelectedIndex = _sys.ACGain - 1
        cmbDefWADCLFCutOFF.Enabled = Popcrn2.Present Or Not HardwarePresent
        cmbDefSamplingRate.Enabled = cmbDefWADCLFCutOFF.Enabled
    End Sub
End Class
