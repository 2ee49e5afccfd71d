' Edits and displays bias-enable (BE) timing as two offsets held in TimingParams in tenths, shown
' in text boxes as one-decimal values. Text box edits are committed on LostFocus: the value is
' scaled by 10 and then redisplayed from the stored value. That redisplay also recomputes the
' minimum write time and repaints a two-trace timing sketch. ValidateBECapability uses the
' hardware and preamp settings to decide whether the default checkbox and the fields can be
' edited. Parameters are saved when the form closes.
#Region "Imports"
Imports Q97Shared

Imports System

Imports System.Windows.Forms

Imports System.IO
Imports System.Drawing.Drawing2D
#End Region

Public Class frmTiming
    Private Const ErrModId As String = "frmTiming: "
    
    ''' <summary>
    ''' Only the two offset boxes and their two labels are toggled. Callers handle the default
    ''' checkbox themselves.
    ''' </summary>
    Private Sub EnableAllTiming(Optional ByVal val As Boolean = True)
        txtBiasWriteOn.Enabled = val
        txtBiasOnwithWriteOff.Enabled = val
        Label29.Enabled = val
        Label30.Enabled = val
    End Sub
    
    ''' <summary>
    ''' Extends the path with a straight segment from its last point, by dist along X, or along Y
    ''' when doY is set. A negative dist goes left or up. The end point is built as an integer
    ''' Point, so fractional coordinates are rounded.
    ''' </summary>
    Private Sub AddPoint(ByVal gp As Drawing2D.GraphicsPath, ByVal dist As Single, Optional ByVal doY As Boolean = False)
        Dim ep As PointF = gp.GetLastPoint()
        If doY Then
            gp.AddLine(ep, New System.Drawing.Point(ep.X, ep.Y + dist))
            Exit Sub
        End If
        gp.AddLine(ep, New System.Drawing.Point(ep.X + dist, ep.Y))
        Exit Sub
    End Sub

    Private Sub chkDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDefault.CheckedChanged
        ' Any state other than Unchecked, including Indeterminate, counts as default timing. The
        ' fields are editable only when default timing is off.
        TimingParams.DefaultTiming = Not (chkDefault.CheckState = CheckState.Unchecked)
        EnableAllTiming(Not TimingParams.DefaultTiming)
        Me.ShowTimingVars()
    End Sub
    
    Private Sub txtBiasOnwithWriteOff_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBiasOnwithWriteOff.LostFocus
        Try
            ' Typing 2.5 stores 25. Non-numeric text leaves the stored value alone, and any
            ' conversion error is swallowed, so the next line always rewrites the box from what is
            ' stored.
            If IsNumeric(txtBiasOnwithWriteOff.Text) Then
                TimingParams.BEwithWriteOff = txtBiasOnwithWriteOff.Text * 10
            End If
        Catch
        End Try
        txtBiasOnwithWriteOff.Text = CStrOfSignedSingle(TimingParams.BEwithWriteOff / 10.0F, 1)
        RefreshDependentTimingVars()
    End Sub
    
    Private Sub txtBiasWriteOn_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBiasWriteOn.LostFocus
        Try
            If IsNumeric(txtBiasWriteOn.Text) Then
                ' Uses the same scaling as the other box: one displayed unit equals 10 stored
                ' counts.
                TimingParams.BEWithWriteOn = txtBiasWriteOn.Text * 10
            End If
        Catch
        End Try
        txtBiasWriteOn.Text = CStrOfSignedSingle(TimingParams.BEWithWriteOn / 10.0F, 1)
        RefreshDependentTimingVars()
    End Sub

    Private Sub ValidateBECapability()
        Dim BECapable As Boolean
        Dim bBitSoftwareControl = SysParams.BEMethod = clsSystem.BECtrl.Bit
                
        ' There are three outcomes: timing control with both Dut and Synth valid for a BE pin,
        ' timing control with the pin path blocked, or no timing control. The last two lock every
        ' control.
        If TConfig.Feat.BETimingControlAvailable Then
            If (Dut.ValidForBEPin() And Synth.ValidForBEPin()) Then
            'Do it the old way
            BECapable = TConfig.PreampIC.CheckFeatureBit(16)
            ' The checkbox is usable only when the preamp reports the feature bit and BE is driven
            ' by pin rather than bit.
            chkDefault.Enabled = (BECapable And
                                  (SysParams.BEMethod = clsSystem.BECtrl.Pin))
            
                ' The fields open only when custom timing is chosen and the checkbox itself is
                ' usable.
                EnableAllTiming(Not TimingParams.DefaultTiming And chkDefault.Enabled)

                If Not BECapable Then
                    lblBEWarning.Text = "Selected preamp does not support BE timing."
                ElseIf (bBitSoftwareControl) Then
                    lblBEWarning.Text = "BE Timing only available if BE is " &
                        "controlled by pin. Check settings on Preamp Control" &
                        " window if timing control is desired."
                Else
                    lblBEWarning.Text = ""
                End If
            Else
                BECapable = False
                lblBEWarning.Text = "BE Timing not available with HSA/HDA " &
                        "configuration on this hardware."
                EnableAllTiming(False)
                chkDefault.Enabled = False
            End If
         Else
            lblBEWarning.Text = "Only Software Bit Bias Enable is available."
            BECapable = False
            EnableAllTiming(False)
            chkDefault.Enabled = False
        End If
        ' Hides the warning whenever the chosen branch cleared its text.
        lblBEWarning.Visible = (lblBEWarning.Text <> "")
    End Sub
    
    Private Sub frmTiming_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        TimingParams.StoreParameters()
    End Sub
    
    ''' <summary>
    ''' Lets other code trigger the same refresh as activation. It defaults to myActivate.
    ''' </summary>
    Public Property Activate As System.Windows.Forms.MethodInvoker = AddressOf myActivate

    ''' <summary>
    ''' Values are shown first, then enable states are set from TimingParams.DefaultTiming and the
    ''' checkbox.
    ''' </summary>
    Public Sub myActivate()
        ShowTimingVars()
        ValidateBECapability()
    End Sub

    Private Sub frmTiming_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting Checked can raise CheckedChanged, which updates DefaultTiming and the fields.
        ' The raw stored values placed below are replaced by scaled text when myActivate calls
        ' ShowTimingVars.
        chkDefault.Checked = TimingParams.DefaultTiming
        txtBiasOnwithWriteOff.Text = TimingParams.BEwithWriteOff
        txtBiasWriteOn.Text = TimingParams.BEWithWriteOn
        myActivate()
    End Sub
    
    Private Sub RefreshDependentTimingVars()
        Dim MinWriteTime As Single
        ' Only a positive write-on offset and a negative write-off offset lengthen the minimum
        ' write. For example, 25 and -10 give 35, shown as 3.5, while -5 and 10 give 0.
        If TimingParams.BEWithWriteOn > 0 Then MinWriteTime = Math.Abs(TimingParams.BEWithWriteOn)
        If TimingParams.BEwithWriteOff < 0 Then MinWriteTime += Math.Abs(TimingParams.BEwithWriteOff)

        lblMinWriteTime.Text = Math.Round((MinWriteTime / 10), 1)
        grpTiming.Refresh()
    End Sub
    
    Public Sub ShowTimingVars()
        txtBiasWriteOn.Text = CStrOfSignedSingle(TimingParams.BEWithWriteOn / 10.0F, 1)
        txtBiasOnwithWriteOff.Text = CStrOfSignedSingle(TimingParams.BEwithWriteOff / 10.0F, 1)
        RefreshDependentTimingVars()
    End Sub
    
    Private Sub grpTiming_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles grpTiming.Paint
        Dim WON As Single
        Dim BIAS As Single
        Dim penYellowCyan As Pen
        Dim penCyanYellow As Pen
        Dim path As Drawing2D.GraphicsPath
        Dim path2 As Drawing2D.GraphicsPath
        Dim g As Graphics
        Dim oldEndPoint As PointF
        Dim curEndPoint As PointF
        ' Paint can run before TimingParams exists.
        If TimingParams Is Nothing Then Exit Sub

        Try
            WON = TimingParams.BEWithWriteOn
            BIAS = TimingParams.BEwithWriteOff

            penYellowCyan = New Pen(Color.Red)
            With penYellowCyan
                .Width = 2.0F
            End With
            penCyanYellow = New Pen(Color.Green)
            With penCyanYellow
                .Width = 2.0F
            End With

            path = New Drawing2D.GraphicsPath()
            path2 = New Drawing2D.GraphicsPath()

            ' A zero-length segment seeds the path so AddPoint has a last point to extend.
            path.AddLine(New System.Drawing.Point(5, 40), New System.Drawing.Point(5, 40))
            ' WRITE trace: starts on a baseline at y=40, rises to y=20 at x=105, falls at x=305
            ' (saved as oldEndPoint), and ends at x=405.
            AddPoint(path, 100.0F, False)
            AddPoint(path, -20, True)
            AddPoint(path, 200.0F, False)
            oldEndPoint = path.GetLastPoint()
            AddPoint(path, 20, True)
            AddPoint(path, 100.0F, False)

            path2.AddLine(New System.Drawing.Point(5, 50), New System.Drawing.Point(5, 50))
            ' Only the signs of the offsets move the BIAS edges, by 15 pixels each. The first edge
            ' lands at x=120, 105 or 90 for a positive, zero or negative BEwithWriteOff, and the
            ' pulse dips to y=70.
            AddPoint(path2, 100 + 15 * Math.Sign(BIAS), False)
            AddPoint(path2, 20, True)
            curEndPoint = path2.GetLastPoint()
            ' The second edge sits at the WRITE falling edge, x=305, shifted by 15 times the sign
            ' of BEWithWriteOn. The trace then returns to y=50 and runs to the WRITE end at x=405.
            path2.AddLine(curEndPoint, New System.Drawing.Point(oldEndPoint.X + 15 * Math.Sign(WON), curEndPoint.Y))
            AddPoint(path2, -20, True)
            path2.AddLine(path2.GetLastPoint(), New Point(path.GetLastPoint().X, path2.GetLastPoint().Y))

            g = e.Graphics
            g.DrawPath(penYellowCyan, path)
            Using lblFont As New Font("Microsoft Sans Serif", 7)
                g.DrawString("WRITE", lblFont, Brushes.Red, New System.Drawing.Point(10, 20))
            End Using


            g.DrawPath(penCyanYellow, path2)
            Using lblFont As New Font("Microsoft Sans Serif", 7)
                g.DrawString("BIAS", lblFont, Brushes.Green, New System.Drawing.Point(10, 55))
            End Using

            penYellowCyan.Dispose()
            penCyanYellow.Dispose()
            path.Dispose()
            path2.Dispose()

        Catch excp As Exception
            ' Errors go to the shared handler tagged with ErrModId instead of escaping the paint
            ' event.
            ExceptionHandler("grpTiming", excp, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing happens per keystroke, because the value is committed in the LostFocus handler.
    ''' </summary>
    Private Sub txtBiasOnwithWriteOff_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                Handles txtBiasOnwithWriteOff.TextChanged

    End Sub

    Private Sub Label30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                            Handles Label30.Click

    End Sub
End Class
