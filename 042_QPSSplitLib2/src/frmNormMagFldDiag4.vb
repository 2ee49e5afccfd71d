' Shows and edits the per-axis normalization settings of a clsNormMagCtrl4 object, which must be
' assigned through NormMagCtrl before the form loads. Load gathers the designer controls of the
' Axial, Horizontal and Vertical groups into dictionaries keyed by iNormMagCtrl.eDataType, so
' DoDispInfo and DoClearInfo can fill or blank one axis by key. DispInfo copies the object's state
' into the controls, and the checkbox and Leave handlers write user edits back into it. The
' calculate buttons pass a typed value to AdjX and show the result. Closing the form invokes the
' fcnFormClose callback if one is set.
Imports Quasi97
Public Class frmNormMagFldDiag4
    Public Delegate Sub deleFormClosed()

    ''' <summary>
    ''' Callback run from FormClosed; when it is left as Nothing, closing notifies no one.
    ''' </summary>
    Public fcnFormClose As deleFormClosed = Nothing

    ''' <summary>
    ''' The checkbox and Leave handlers test this for Nothing, but the button handlers do not. When
    ''' it is Nothing, Load disables those buttons instead.
    ''' </summary>
    Private _NormMagCtrl As clsNormMagCtrl4

    ''' <summary>
    ''' Every dictionary here is filled only in Load. A lookup by axis before Load throws
    ''' KeyNotFoundException.
    ''' </summary>
    Private m_txtLinFrom As New Dictionary(Of iNormMagCtrl.eDataType, TextBox)
    Private m_txtLinTo As New Dictionary(Of iNormMagCtrl.eDataType, TextBox)
    Private m_txtExcFrom As New Dictionary(Of iNormMagCtrl.eDataType, TextBox)
    Private m_txtExcTo As New Dictionary(Of iNormMagCtrl.eDataType, TextBox)
    Private m_txtFldGain As New Dictionary(Of iNormMagCtrl.eDataType, TextBox)
    Private m_txtEqMid As New Dictionary(Of iNormMagCtrl.eDataType, TextBox)
    Private m_txtR2Mid As New Dictionary(Of iNormMagCtrl.eDataType, TextBox)
    ''' <summary>
    ''' Each group box's Tag holds its designer caption, saved in Load, so the caption can be
    ''' rebuilt without repeated suffixes.
    ''' </summary>
    Private m_grp As New Dictionary(Of iNormMagCtrl.eDataType, GroupBox)
    Private m_lblFGRatio As New Dictionary(Of iNormMagCtrl.eDataType, Label)
    ''' <summary>
    ''' The typed X value and the adjusted-X result boxes are never touched by DoDispInfo or
    ''' DoClearInfo, so they keep their text across refreshes.
    ''' </summary>
    Private m_txtXValue As New Dictionary(Of iNormMagCtrl.eDataType, TextBox)
    Private m_txtAdjX As New Dictionary(Of iNormMagCtrl.eDataType, TextBox)

    ''' <summary>
    ''' Setting this after Load does not refresh the controls. DispInfo runs only from Load and
    ''' after a successful OpenAndCalc.
    ''' </summary>
    Public Property NormMagCtrl() As clsNormMagCtrl4
        Get
            Return _NormMagCtrl
        End Get
        Set(ByVal value As clsNormMagCtrl4)
            _NormMagCtrl = value
        End Set
    End Property
    ''' <summary>
    ''' Builds a polynomial string with coefficients from the highest power down; coeff needs deg+1
    ''' entries. For example, deg 1 with coeff {2.5, -0.3} gives "Y = 2.50E+000 * X^1 - 3.00E-001".
    ''' The sign comes from the IIf and the magnitude from Math.Abs.
    ''' </summary>
    Private Sub MakeEq(ByVal deg As Integer, ByRef coeff() As Double, ByRef txt As String, Optional ByVal fmt As String = "E02")
        txt = "Y = " & coeff(0).ToString(fmt) & " * X^" & deg.ToString
        Dim f As Integer = 0
        ' Emits the middle terms from power deg-1 down to 1; when deg is 1 the loop body does not
        ' run.
        While deg > 1
            deg -= 1
            f += 1
            txt &= CStr(IIf(coeff(f) >= 0, " + ", " - ")) & Math.Abs(coeff(f)).ToString(fmt) & " * X^" & deg.ToString
        End While
        ' After the loop f equals the original deg, which indexes the constant term.
        f += 1
        txt &= CStr(IIf(coeff(f) >= 0, " + ", " - ")) & Math.Abs(coeff(f)).ToString(fmt)
    End Sub
    Private Sub DoDispInfo(ByVal t As iNormMagCtrl.eDataType)
        Dim norm As clsNormMagCtrl4 = NormMagCtrl
        m_grp(t).Enabled = True
        m_grp(t).Text = m_grp(t).Tag.ToString & " (src: " & norm.SrcDataType(t).ToString & ")"
        m_txtLinFrom(t).Text = norm.LinearFrom(t).ToString
        m_txtLinTo(t).Text = norm.LinearTo(t).ToString
        m_txtExcFrom(t).Text = norm.ExcludedFrom(t).ToString
        m_txtExcTo(t).Text = norm.ExcludedTo(t).ToString
        m_txtFldGain(t).Text = norm.FieldGainUsed(t).ToString("F2")
        ' Reference gain divided by used gain; for example, 1.2 / 1.0 shows "1.20". A used gain of
        ' 0 yields Infinity or NaN as a Double rather than an exception.
        m_lblFGRatio(t).Text = (norm.FieldGainReference(t) / norm.FieldGainUsed(t)).ToString("F2")
        ' With no linear fit, the equation and R2 boxes keep whatever text they already hold.
        If Not (norm.LinearNormMagFld(t) Is Nothing) Then
            Dim txt As String = ""
            ' Slope first, then intercept, matching MakeEq's highest-power-first order for degree
            ' 1.
            Dim coeff() As Double = {norm.LinearNormMagFld(t).Slope, norm.LinearNormMagFld(t).Intercept}
            MakeEq(1, coeff, txt)
            m_txtEqMid(t).Text = txt
            m_txtR2Mid(t).Text = norm.LinearNormMagFld(t).R2.ToString("F6")
        End If
        norm = Nothing
    End Sub

    ''' <summary>
    ''' Disables the axis group and restores its saved caption. The X value and adjusted-X boxes are
    ''' left as they are.
    ''' </summary>
    Private Sub DoClearInfo(ByVal t As iNormMagCtrl.eDataType)
        m_grp(t).Enabled = False
        m_grp(t).Text = m_grp(t).Tag.ToString
        m_txtLinFrom(t).Text = ""
        m_txtLinTo(t).Text = ""
        m_txtExcFrom(t).Text = ""
        m_txtExcTo(t).Text = ""
        m_txtFldGain(t).Text = ""
        m_lblFGRatio(t).Text = ""
        m_txtEqMid(t).Text = ""
        m_txtR2Mid(t).Text = ""
    End Sub
    ''' <summary>
    ''' Requires NormMagCtrl to be non-Nothing, because every line below dereferences it.
    ''' </summary>
    Private Sub DispInfo()
        Dim norm As clsNormMagCtrl4 = NormMagCtrl
        txtMagSN.Text = norm.MagnetSN
        txtCalibFile.Text = norm.CalibFilename
        ttpObj.SetToolTip(txtCalibFile, txtCalibFile.Text)
        ' Setting Checked raises CheckedChanged when the value changes, which writes the same
        ' value straight back to NormMagCtrl.
        chkAppNorm.Checked = norm.ApplyNormalization
        chkLog.Checked = norm.ErrLog
        lblVer.Text = "Ver: " & norm.FileVersion.ToString
        For Each t As iNormMagCtrl.eDataType In {iNormMagCtrl.eDataType.Vertical, _
                                                 iNormMagCtrl.eDataType.Horizontal, _
                                                 iNormMagCtrl.eDataType.Axial}
            ' The object's default indexed property decides, for each axis, whether the group is
            ' filled or cleared.
            If norm(t) Then
                DoDispInfo(t)
            Else
                DoClearInfo(t)
            End If
        Next
        norm = Nothing
    End Sub
    ''' <summary>
    ''' The dictionaries must be filled before DispInfo runs, because DoDispInfo and DoClearInfo
    ''' index them by axis.
    ''' </summary>
    Private Sub ucNormMagFldDiag2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        m_txtLinFrom.Add(iNormMagCtrl.eDataType.Axial, txtZLinFrom)
        m_txtLinFrom.Add(iNormMagCtrl.eDataType.Horizontal, txtYLinFrom)
        m_txtLinFrom.Add(iNormMagCtrl.eDataType.Vertical, txtXLinFrom)

        m_txtLinTo.Add(iNormMagCtrl.eDataType.Axial, txtZLinTo)
        m_txtLinTo.Add(iNormMagCtrl.eDataType.Horizontal, txtYLinTo)
        m_txtLinTo.Add(iNormMagCtrl.eDataType.Vertical, txtXLinTo)

        m_txtExcFrom.Add(iNormMagCtrl.eDataType.Axial, txtZExcFrom)
        m_txtExcFrom.Add(iNormMagCtrl.eDataType.Horizontal, txtYExcFrom)
        m_txtExcFrom.Add(iNormMagCtrl.eDataType.Vertical, txtXExcFrom)

        m_txtExcTo.Add(iNormMagCtrl.eDataType.Axial, txtZExcTo)
        m_txtExcTo.Add(iNormMagCtrl.eDataType.Horizontal, txtYExcTo)
        m_txtExcTo.Add(iNormMagCtrl.eDataType.Vertical, txtXExcTo)

        m_txtFldGain.Add(iNormMagCtrl.eDataType.Axial, txtZFldGain)
        m_txtFldGain.Add(iNormMagCtrl.eDataType.Horizontal, txtYFldGain)
        m_txtFldGain.Add(iNormMagCtrl.eDataType.Vertical, txtXFldGain)

        m_txtEqMid.Add(iNormMagCtrl.eDataType.Axial, txtZEqMid)
        m_txtEqMid.Add(iNormMagCtrl.eDataType.Horizontal, txtYEqMid)
        m_txtEqMid.Add(iNormMagCtrl.eDataType.Vertical, txtXEqMid)

        m_txtR2Mid.Add(iNormMagCtrl.eDataType.Axial, txtZR2Mid)
        m_txtR2Mid.Add(iNormMagCtrl.eDataType.Horizontal, txtYR2Mid)
        m_txtR2Mid.Add(iNormMagCtrl.eDataType.Vertical, txtXR2Mid)

        m_txtXValue.Add(iNormMagCtrl.eDataType.Axial, txtZXValue)
        m_txtXValue.Add(iNormMagCtrl.eDataType.Horizontal, txtYXValue)
        m_txtXValue.Add(iNormMagCtrl.eDataType.Vertical, txtXXValue)

        m_txtAdjX.Add(iNormMagCtrl.eDataType.Axial, txtZAdjX)
        m_txtAdjX.Add(iNormMagCtrl.eDataType.Horizontal, txtYAdjX)
        m_txtAdjX.Add(iNormMagCtrl.eDataType.Vertical, txtXAdjX)

        m_grp.Add(iNormMagCtrl.eDataType.Axial, grpZAxis)
        ' Each Tag is copied before any DoDispInfo appends " (src: ...)", so later refreshes start
        ' from the plain caption.
        grpZAxis.Tag = grpZAxis.Text
        m_grp.Add(iNormMagCtrl.eDataType.Horizontal, grpYAxis)
        grpYAxis.Tag = grpYAxis.Text
        m_grp.Add(iNormMagCtrl.eDataType.Vertical, grpXAxis)
        grpXAxis.Tag = grpXAxis.Text

        m_lblFGRatio.Add(iNormMagCtrl.eDataType.Axial, lblZFGRatio)
        m_lblFGRatio.Add(iNormMagCtrl.eDataType.Horizontal, lblYFGRatio)
        m_lblFGRatio.Add(iNormMagCtrl.eDataType.Vertical, lblXFGRatio)

        ' The axis is stored in each button's Tag so that one Click handler can serve all three
        ' buttons.
        btnZCalc.Tag = iNormMagCtrl.eDataType.Axial
        btnYCalc.Tag = iNormMagCtrl.eDataType.Horizontal
        btnXCalc.Tag = iNormMagCtrl.eDataType.Vertical

        If Not (NormMagCtrl Is Nothing) Then
            DispInfo()
        Else
            ' Without a control object, every button whose handler dereferences NormMagCtrl
            ' directly is disabled.
            btnOpenAndCalc.Enabled = False
            btnZCalc.Enabled = False
            btnYCalc.Enabled = False
            btnXCalc.Enabled = False
            btnSpCalc.Enabled = False
        End If

    End Sub

    Private Sub frmNormMagFldDiag4_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The callback, if set, runs after the form has closed.
        If Not (Me.fcnFormClose Is Nothing) Then
            Me.fcnFormClose.Invoke()
        End If
    End Sub

    Private Sub chkAppNorm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAppNorm.CheckedChanged
        If Not (NormMagCtrl Is Nothing) Then
            NormMagCtrl.ApplyNormalization = chkAppNorm.Checked
        End If
    End Sub

    Private Sub chkLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLog.CheckedChanged
        If Not (NormMagCtrl Is Nothing) Then
            NormMagCtrl.ErrLog = chkLog.Checked
        End If
    End Sub

    Private Sub btnOpenAndCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenAndCalc.Click
        ' Passes the file path and serial number from the text boxes; the display is refreshed
        ' only when OpenAndCalc returns True.
        If NormMagCtrl.OpenAndCalc(txtCalibFile.Text, txtMagSN.Text) Then
            DispInfo()
        End If
    End Sub

    Private Sub btnOpenCalibFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenCalibFile.Click
        ' Starts the dialog at the current path; on Cancel the text box is left unchanged.
        ofdObj.FileName = txtCalibFile.Text
        If ofdObj.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            txtCalibFile.Text = ofdObj.FileName
            ttpObj.SetToolTip(txtCalibFile, txtCalibFile.Text)
        End If
    End Sub
    Private Sub btnCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZCalc.Click, _
                                                                                                    btnYCalc.Click, _
                                                                                                    btnXCalc.Click
        ' The value parses with the current culture. Empty or non-numeric text is ignored.
        Dim t As iNormMagCtrl.eDataType = CType(CType(sender, Button).Tag, iNormMagCtrl.eDataType)
        Dim v As Double
        If Not Double.TryParse(m_txtXValue(t).Text, v) Then Exit Sub
        ' Uses the per-axis AdjX overload; the result is shown with two decimals.
        Dim adjX As Double = NormMagCtrl.AdjX(t, v)
        m_txtAdjX(t).Text = adjX.ToString("F2")
    End Sub

    Private Sub txtCalibFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCalibFile.TextChanged
        ttpObj.SetToolTip(txtCalibFile, txtCalibFile.Text)
    End Sub

    ''' <summary>
    ''' Wired only to the Axial (Z) box. Unparsable text is not written, and the box keeps the typed
    ''' text.
    ''' </summary>
    Private Sub txtLinFrom_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZLinFrom.Leave
        If Not (NormMagCtrl Is Nothing) Then
            Dim t As iNormMagCtrl.eDataType = iNormMagCtrl.eDataType.Axial
            Dim v As Double
            If Double.TryParse(txtZLinFrom.Text, v) Then NormMagCtrl.LinearFrom(t) = v
        End If
    End Sub

    Private Sub txtLinTo_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZLinTo.Leave
        If Not (NormMagCtrl Is Nothing) Then
            Dim t As iNormMagCtrl.eDataType = iNormMagCtrl.eDataType.Axial
            Dim v As Double
            If Double.TryParse(txtZLinTo.Text, v) Then NormMagCtrl.LinearTo(t) = v
        End If
    End Sub

    Private Sub txtExcFrom_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZExcFrom.Leave
        If Not (NormMagCtrl Is Nothing) Then
            Dim t As iNormMagCtrl.eDataType = iNormMagCtrl.eDataType.Axial
            Dim v As Double
            If Double.TryParse(txtZExcFrom.Text, v) Then NormMagCtrl.ExcludedFrom(t) = v
        End If
    End Sub

    Private Sub txtExcTo_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZExcTo.Leave
        If Not (NormMagCtrl Is Nothing) Then
            Dim t As iNormMagCtrl.eDataType = iNormMagCtrl.eDataType.Axial
            Dim v As Double
            If Double.TryParse(txtZExcTo.Text, v) Then NormMagCtrl.ExcludedTo(t) = v
        End If
    End Sub
    ''' <summary>
    ''' DispInfo never sets this checkbox, so its starting state comes from the designer rather than
    ''' from NormMagCtrl.
    ''' </summary>
    Private Sub chkIgnoreSetup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIgnoreSetup.CheckedChanged
        If Not (NormMagCtrl Is Nothing) Then
            NormMagCtrl.IgnoreOptParam = chkIgnoreSetup.Checked
        End If
    End Sub

    Private Sub txtFldGain_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZFldGain.Leave
        If Not (NormMagCtrl Is Nothing) Then
            Dim t As iNormMagCtrl.eDataType = iNormMagCtrl.eDataType.Axial
            Dim v As Double
            ' The FG ratio label is not recomputed here; it updates on the next DispInfo.
            If Double.TryParse(txtZFldGain.Text, v) Then NormMagCtrl.FieldGainUsed(t) = v
        End If
    End Sub

    Private Sub btnSpCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpCalc.Click
        ' A three-element array (indexes 0 to 2) passed to the two-argument AdjX. Its entries are
        ' shown in the X, Y and Z percent boxes, in that order.
        Dim per(2) As Single
        Dim v As Double
        ' Empty or unparsable text leaves every output box unchanged.
        If Not Double.TryParse(txtSpXValue.Text, v) Then Exit Sub
        Dim x As Double = NormMagCtrl.AdjX(v, per)
        txtSpAdjX.Text = x.ToString("F2")
        txtSpXPerc.Text = per(0).ToString("F2")
        txtSpYPerc.Text = per(1).ToString("F2")
        txtSpZPerc.Text = per(2).ToString("F2")
    End Sub

End Class
