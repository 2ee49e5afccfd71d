' Settings form that edits the shared SysParams object, partly through a binding source and partly
' through combo-box handlers that write each selection straight back. Localupdate is raised while
' the form fills its own controls, so the gain handlers do not echo programmatic changes into
' SysParams. Choosing a tester configuration cascades: it stores the new extended config, resets
' hardware-related values, rebuilds the DC gain menus and regenerates the tester-specific control
' panel. Closing the form persists the parameters.
Option Strict Off
Option Explicit On
Imports System.ComponentModel

Partial Public Class frmSystem
	Inherits System.Windows.Forms.Form
	Private Const ErrModID As String = "frmSystem: "
	''' <summary>
	''' While True, the gain combo handlers ignore index changes; Form_Load and MyActivate set it
	''' around their own control updates.
	''' </summary>
	Public Localupdate As Boolean
	
	Private Sub cmbAmpGain_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAmpGain.SelectedIndexChanged

        ' Combo index is AmpGain + 1, so index 0 stands for AmpGain -1; selecting index 3 stores
        ' AmpGain 2. The combo is then re-selected from SysVolatileNull.AmpGain, so it shows that
        ' stored value rather than the raw click.
        If Not Localupdate Then
            SysParams.AmpGain = cmbAmpGain.SelectedIndex - 1
            'refresh
            cmbAmpGain.SelectedIndex = SysParams.SysVolatileNull.AmpGain + 1
        End If
    End Sub
	
    ''' <summary>
    ''' Each container gets the host's ep1 before it is added, so the generated controls report
    ''' validation through the host's provider; the host is cleared first so repeated calls do not
    ''' stack controls.
    ''' </summary>
    Public Sub setSysControls(ByVal host As ucCustomSystem, ByVal spc As List(Of paramContainer))
        Dim i As Int32

        host.ClearControls()

        For i = 0 To spc.Count - 1
            'wire
            spc.Item(i).ep = host.ep1
            host.addcontrol(spc.Item(i))
        Next
    End Sub

    ''' <summary>
    ''' Value 16 in tExt marks the "6x" entries (24 and 17 in FillCMBConfigType); for those, the
    ''' head count and preamp chip are locked, and the head count is also locked when TConfig is the
    ''' x12HGA instance.
    ''' </summary>
    Private Sub RefreshTesterConfigDependents(ByVal tExt As Integer)

        'chip options are intrinsic to the tester type. Render them initially disabled
        txtNumberOfHeads.Enabled = ((tExt And 16) = 0) And Not (TConfig Is x12HGA)
        cmbPreampChip.Enabled = TConfig.Feat.PreampSelectable And ((tExt And 16) = 0)
        cmbFieldPolarityOdd.Enabled = True
        cmbFieldPolarityEven.Enabled = True
        'disable all dc gain choice options based on tester
        cmbResGain.Enabled = TConfig.Feat.DCGainSelectable
        'don't disable amp gain because it is overloaded and used either for amp gain or DC gain
        cmbAmpGain.Enabled = True
        setSysControls(ucCS, TConfig.initSysControls())

    End Sub
	
    Private Sub cmbFieldPolarityEven_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFieldPolarityEven.SelectedIndexChanged
        ' No Localupdate check here, so programmatic selections in Form_Load also write the value
        ' back into SysParams.
        SysParams.FieldPolarityEven = cmbFieldPolarityEven.SelectedIndex
    End Sub

    Private Sub cmbFieldPolarityOdd_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFieldPolarityOdd.SelectedIndexChanged
        SysParams.FieldPolarityOdd = cmbFieldPolarityOdd.SelectedIndex
    End Sub
    Private Sub PreampChange()

        ' NumberOfHeads is read back after the chip is set, so the text box shows whatever count
        ' SysParams reports for the new chip.
        SysParams.PreampChip = cmbPreampChip.Text
        txtNumberOfHeads.Text = CStr(SysParams.NumberOfHeads)

        gModMain.NotifyCurHeadChanged(Quasi.CurrentHead)

    End Sub
    Private Sub cmbPreampChip_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbPreampChip.SelectedIndexChanged

        ' Skips programmatic assignments of the stored chip and any change made before the form is
        ' shown, such as during Form_Load.
        If (SysParams.PreampChip = cmbPreampChip.Text) Or Not Me.Visible Then

            Exit Sub

        End If

        PreampChange()

    End Sub

    Private Sub cmbResGain_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbResGain.SelectedIndexChanged
        Try
            If Localupdate Then Exit Sub
            SysParams.ResGain = cmbResGain.SelectedIndex
            ' Assigning AmpGain to itself runs its setter again now that ResGain has changed.
            SysParams.AmpGain = SysParams.AmpGain
            ' Only syncs the combo when AmpGain + 1 is a valid index; with 5 items, AmpGain 3
            ' selects index 4 but AmpGain 4 leaves the combo unchanged.
            If SysParams.AmpGain < cmbAmpGain.Items.Count - 1 Then cmbAmpGain.SelectedIndex = SysParams.AmpGain + 1
        Catch ex As Exception
            ExceptionHandler("cmbResGain_Click", ex, ErrModID)
        End Try
    End Sub
    Private Sub cmdReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReset.Click


        ' Stress parameters are restored while the outgoing set is still current, before
        ' SysVolatileCurrent is replaced.
        SysParams.SysVolatileCurrent.Stress.RunStress2(clsStress.StressMode.strrestoreparams)
        'default sysvolatile
        SysParams.SysVolatileCurrent = SysParams.SysVolatileNull
        ' Self-assignment reruns the ReadBias setter so the bias is reapplied under the reset
        ' parameter set.
        Quasi.ReadBias = Quasi.ReadBias
        lblCurrentParameterSet.Text = SysParams.SysVolatileCurrent.TestID & "." & SysParams.SysVolatileCurrent.UserName
        lblCurrentParameterSet.ForeColor = UTILS.QBColorNew(4)

    End Sub

    ''' <summary>
    ''' Delegate that outside code can invoke to refresh the form's labels; it points at MyActivate.
    ''' </summary>
    Public Property Activate As Global.System.Windows.Forms.MethodInvoker = New Global.System.Windows.Forms.MethodInvoker(AddressOf MyActivate)
    Public Sub MyActivate()

        Dim SensB As String
        Dim SensA As String
        Localupdate = True
        Try
            If TConfig.FieldPolByCartridge Then
                ' Example: with FieldPolByCartridge True, the labels read "Field Polarity Odd
                ' Heads" and "Field Polarity Even Heads".
                SensB = "Odd" : SensA = "Even"
            Else
                SensB = "Near" : SensA = "Far"
            End If
            lblFieldPolarityOdd.Text = String.Format("Field Polarity {0} Heads", SensB)
            lblFieldPolarityEven.Text = String.Format("Field Polarity {0} Heads", SensA)
            cmbPreampChip.Text = SysParams.PreampChip

            RefreshDesignators()
            lblCurrentParameterSet.Text = SysParams.SysVolatileCurrent.TestID & "." & SysParams.SysVolatileCurrent.UserName
            lblCurrentParameterSet.ForeColor = UTILS.QBColorNew(4)
        Catch ex As Exception
            ExceptionHandler("myActivate", ex, ErrModID)
        Finally
            ' Runs even after an exception, so the flag cannot stay stuck on; callers such as
            ' Form_Load find it already False when this returns.
            Localupdate = False
        End Try

    End Sub

	Public Sub Form_Load() Handles MyBase.Load
        Dim snames() As String, gnames() As String
        Try
            Me.SuspendLayout()
            Localupdate = True

            'available preamp chips. used to be bound but the tester list has a relatively constrained list of preamp choices
            cmbPreampChip.Items.Clear()
            cmbPreampChip.Items.AddRange(SysParams.AvailPreamps)

            ' From here on, bound controls read and write SysParams properties directly;
            ' RefreshDesignators pushes later changes back to them.
            ClsSystemBindingSource.DataSource = SysParams

            ' Every listed text box is validated by the shared handler, which reports through ep1.
            AddHandler txtStartupPreheatTime.Validating, AddressOf TextBoxDataValidator
            AddHandler txtPreheatTim.Validating, AddressOf TextBoxDataValidator
            AddHandler txtTesterID.Validating, AddressOf TextBoxDataValidator
            AddHandler txtSpecID.Validating, AddressOf TextBoxDataValidator
            AddHandler txtLotID.Validating, AddressOf TextBoxDataValidator
            AddHandler txtPartID.Validating, AddressOf TextBoxDataValidator
            AddHandler txtComments.Validating, AddressOf TextBoxDataValidator
            AddHandler txtOperID.Validating, AddressOf TextBoxDataValidator
            AddHandler txtNumberOfHeads.Validating, AddressOf TextBoxDataValidator

            FillCMBConfigType()

            cmbPreampChip.Text = SysParams.PreampChip
            cmbFieldPolarityEven.SelectedIndex = SysParams.FieldPolarityEven
            cmbFieldPolarityOdd.SelectedIndex = SysParams.FieldPolarityOdd


            ' snames and gnames are filled by this call, then become the contents of the two gain
            ' combos.
            Call SysParams.SysVolatileNull.RefreshDCGainMenu(snames, gnames)
            cmbResGain.Items.Clear()
            cmbResGain.Items.AddRange(snames)
            cmbAmpGain.Items.Clear()
            cmbAmpGain.Items.AddRange(gnames)

            ' A stored ResGain beyond the new menu falls back to the first entry.
            If SysParams.ResGain <= UBound(snames) Then
                cmbResGain.SelectedIndex = SysParams.ResGain
            Else
                cmbResGain.SelectedIndex = 0
            End If
            If SysParams.AmpGain < cmbAmpGain.Items.Count - 1 Then
                cmbAmpGain.SelectedIndex = SysParams.AmpGain + 1
            Else
                ' Fallback index 1 corresponds to AmpGain 0 under the index = AmpGain + 1 offset.
                cmbAmpGain.SelectedIndex = 1
            End If


            ucQSTCtrls.ClearControls()
            ucQSTCtrls.addcontrol(New ucHFControl With {.GrouptLabel = "HF Channel", .paramSource = SysParams})
            RefreshTesterConfigDependents(SysParams.TesterConfig)

            RefreshDesignators()
            MyActivate()
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
        Me.ResumeLayout()
        Localupdate = False

        ' Runs in its own Try after layout resumes, so the head count and designators refresh even
        ' if the main load failed.
        Try
            txtNumberOfHeads.Text = CStr(SysParams.NumberOfHeads)
            gModMain.NotifyCurHeadChanged(Quasi.CurrentHead)
            RefreshDesignators()
        Catch ex As Exception
            ExceptionHandler("Load ", ex, ErrModID)
        End Try

    End Sub
	
	Private Sub frmSystem_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Parameters are saved before the binding source is disposed.
        SysParams.SysVolatileNull.StoreParameters()

        HSAUtils.StoreParameters()
        ClsSystemBindingSource.Dispose()
    End Sub


    ''' <summary>
    ''' Fires only after the validator has accepted the head count, so the head-change notification
    ''' sees the committed value.
    ''' </summary>
    Private Sub txtNumberOfHeads_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNumberOfHeads.Validated

        gModMain.NotifyCurHeadChanged(Quasi.CurrentHead)


    End Sub

    Private Sub RefreshDesignators()


        ' False means only values are re-read, not the property schema, so every bound control
        ' picks up the current SysParams values.
        ClsSystemBindingSource.ResetBindings(False)
        txtPartRef.Text = Quasi(0)

    End Sub

    Private Sub FillCMBConfigType()
        cmbConfigType.Items.Clear()
        cmbConfigType.Items.Add(New KeyValuePair(Of Int16, String)(1, "HSA/HDA"))
        cmbConfigType.Items.Add(New KeyValuePair(Of Int16, String)(8, "2xBAR / 2xHGA Gen3"))
        cmbConfigType.Items.Add(New KeyValuePair(Of Int16, String)(24, "6x 2xHGA Gen3"))
        cmbConfigType.Items.Add(New KeyValuePair(Of Int16, String)(17, "6x HSA/HDA"))

        ' The display text for this entry comes from x12HGA rather than a fixed string.
        cmbConfigType.Items.Add(New KeyValuePair(Of Int16, String)(9, x12HGA.UserID()))
        cmbConfigType.ValueMember = "Key"
        cmbConfigType.DisplayMember = "Value"


        Try
            ' Selects the entry whose key equals the stored extended config; if none matches,
            ' nothing is selected.
            For Each foo As KeyValuePair(Of Int16, String) In cmbConfigType.Items
                If foo.Key = SysParams.TesterConfigExt Then
                    cmbConfigType.SelectedItem = foo
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub TextBoxDataValidator(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        gModMain.TextboxValidationHandler(sender, e, ep1)
    End Sub

    Private Sub cmbConfigType_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbConfigType.SelectedValueChanged
        Dim tExt As Integer
        Try
            If cmbConfigType.SelectedItem Is Nothing Then
                Exit Sub
            End If
            tExt = cmbConfigType.SelectedItem.key
            ' Re-selecting the stored config skips the reset block and only refreshes the
            ' dependent controls below.
            If tExt <> SysParams.TesterConfigExt Then

                ' The MR channel is zeroed before the new config is stored.
                CurHdw.MRChannel = 0
                SysParams.TesterConfigExt = tExt
                'test drive of initializer
                If TConfig.Feat.AuxELGSourceCapable Then
                    ' Self-assignment runs the AuxBiasMode setter under the new config, only on
                    ' testers able to source it.
                    SysParams.AuxBiasMode = SysParams.AuxBiasMode
                End If


                If (tExt And 16) <> 0 Then
                    ' For "6x" configs the head count is forced to six boards' worth of channels.
                    SysParams.NumberOfHeads = 6 * GMux6x.ChannelsPerBoard
                End If
                cmbPreampChip.Text = SysParams.PreampChip
                txtNumberOfHeads.Text = CStr(SysParams.NumberOfHeads)
                gModMain.NotifyCurHeadChanged(Quasi.CurrentHead)



                'dc gain... from a selection in a calling class in wich the clsMRtester determines what the dc gain mode is
                Dim snames() As String, gnames() As String
                ' The gain menus are rebuilt because the new tester config can change which DC
                ' gain choices exist.
                Call SysParams.SysVolatileNull.RefreshDCGainMenu(snames, gnames)
                cmbResGain.Items.Clear()
                cmbResGain.Items.AddRange(snames)
                cmbAmpGain.Items.Clear()
                cmbAmpGain.Items.AddRange(gnames)

                If SysParams.ResGain <= UBound(snames) Then
                    cmbResGain.SelectedIndex = SysParams.ResGain
                Else
                    cmbResGain.SelectedIndex = 0
                End If
                If SysParams.AmpGain < cmbAmpGain.Items.Count - 1 Then
                    cmbAmpGain.SelectedIndex = SysParams.AmpGain + 1
                Else
                    cmbAmpGain.SelectedIndex = 1
                End If
                MechDriver.ForceOpenSetupFileTerminateActions()
            End If
            ' Runs whether or not the config changed, so the panel always matches tExt.
            RefreshTesterConfigDependents(tExt)
        Catch ex As Exception
            ExceptionHandler("SelectedValueChanged", ex, ErrModID)
        End Try


    End Sub

    Private Sub DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs)
        ' Cancels the grid operation that raised the data error.
        e.Cancel = True
    End Sub


    Private Sub txtPartID_Validated(sender As Object, e As EventArgs) Handles txtPartID.Validated, txtComments.Validated
        Try

            ' Designators are rebuilt after either the part ID or the comments pass validation.
            DesigParams.RedimDesignators()
        Catch ex As Exception
            ExceptionHandler("txtPartID ", ex, ErrModID)
        End Try

    End Sub
End Class
