''' <summary>
''' A user control that shows one x12Bias source (ID, hex control address, output enable, range and
''' bias level) and writes the user's edits straight back to it. Assigning dataContext redraws the
''' controls through RefreshState. The _formLoaded flag keeps the change handlers from writing back
''' while the load-time refresh fills the controls. The EE and Reg buttons only raise
''' DisplayMyEEorReg, so the host decides what to show.
''' </summary>
Public Class ucx12Bias
    Private _dataContext As x12Bias
    ''' <summary>
    ''' While False, the check box and combo handlers ignore changes made by code.
    ''' </summary>
    Private _formLoaded As Boolean = False

    Public Sub New()
        InitializeComponent()
        AddHandler cmdSetBisa.Click, AddressOf cmdSetBisa_Click
    End Sub

    Public Property dataContext() As x12Bias
        Get
            Return _dataContext
        End Get
        Set(ByVal value As x12Bias)
            _dataContext = value
            RefreshState()
        End Set
    End Property

    Public Event DisplayMyEEorReg(ByVal dev As x12Bias, ByVal EEnotReg As Boolean)

    Private Sub chkEnable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnable.CheckedChanged
        If (Not _formLoaded) Or (dataContext Is Nothing) Then Exit Sub

        ' Output(0) is the first output enable of the source.
        dataContext.Output(0) = chkEnable.Checked
    End Sub

    Private Sub cmbRange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRange.SelectedIndexChanged
        If (Not _formLoaded) Or (dataContext Is Nothing) Then Exit Sub

        ' The combo index is the range itself: items "0" to "3", so index 2 writes range 2.
        dataContext.BiasRange = CType(cmbRange.SelectedIndex, Short)
    End Sub
    Private Sub frmBias_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Can NOT set other values here since this routine gets called even if I set
        '   the Visible value to True...because of a child form being shown (hence loaded).
        _formLoaded = False

        Try
            RefreshState()
        Catch ex As Exception
            ExceptionHandler(ex)
        End Try


        ' Set only after the refresh, so the values it put in the controls are not echoed back to
        ' the source.
        _formLoaded = True
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Self-explanatory, Update the state of the control.
        _formLoaded = False
        RefreshState()
        _formLoaded = True
    End Sub

    Private Sub btnEE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEE.Click
        ' True asks the host for the EE view; False below asks for the register view.
        RaiseEvent DisplayMyEEorReg(dataContext, True)
    End Sub

    Private Sub btnReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReg.Click
        RaiseEvent DisplayMyEEorReg(dataContext, False)
    End Sub

    ''' <summary>
    ''' Shows the source's address, output enable, range and DAC level.
    ''' </summary>
    Private Sub RefreshState()
        If dataContext Is Nothing Then Exit Sub
        grpName.Text = dataContext.EE.ID
        txtBaseAddr.Text = Hex(dataContext.CtrlAddr)
        ' ID and address still show for an absent source, but the other fields keep their old
        ' contents.
        If Not dataContext.Present Then Exit Sub
        chkEnable.Checked = dataContext.Output(0)
        ' The items are filled only once, so repeated refreshes do not duplicate them.
        If cmbRange.Items.Count = 0 Then cmbRange.Items.AddRange(New Object() {"0", "1", "2", "3"})
        cmbRange.SelectedIndex = dataContext.BiasRange
        txtBiasHex.Text = Hex(dataContext.Bias)
    End Sub

    Private Sub cmdSetBisa_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If dataContext Is Nothing Then Exit Sub
        ' The text is read as hex: "1F" becomes &H1F, which is 31. The refresh then shows the
        ' value read back from the source.
        dataContext.Bias = CUShort(Val("&H" & txtSetBias.Text))
        RefreshState()
    End Sub

    Private Sub grpName_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grpName.Enter

    End Sub
End Class
