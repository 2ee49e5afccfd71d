''' <summary>
''' Splash form that shows the build version, product title and license state, and lists status
''' messages and progress from the shared gStatus object. It listens to gStatus through the
''' WithEvents field sts only while visible, setting sts to Nothing when hidden or closed. The
''' status handlers may be raised off the UI thread, so they re-post themselves with BeginInvoke
''' using delegates created once. ShowLicensing replaces the "Checking License..." text set at load.
''' </summary>
Friend Class frmSplash

	Private WithEvents sts As clsStatus
	Private stsMessageChanged As clsStatus.dStatusChanged = New clsStatus.dStatusChanged(AddressOf sts_MessageChanged)
	Private prgChanged As clsStatus.dPrgChanged = New clsStatus.dPrgChanged(AddressOf sts_ProgressChanged2)

	Private Sub cmdHide_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHide.Click
		Me.Hide()
	End Sub

	Private Sub frmSplash_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		Try

			Dim versinfo As FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
			lblVersion.Text = "Version " & CStr(versinfo.FileMajorPart) & "." & CStr(versinfo.FileMinorPart) & "." & CStr(versinfo.FileBuildPart)
			lblProductName.Text = My.Application.Info.Title
			sts = gStatus

			lblLicensing.Text = ("Checking License...")

		Catch ex As Exception
			ExceptionHandler("Load", ex, "frmSplash")
		End Try


	End Sub


	Friend Sub ShowLicensing()

		' Factory and Trial are tested before the greater-than test, so neither is shown as
		' Licensed.
		If CurHdw.LicenseValid = clsHardware.LicenseValidEnum.Factory Then
			lblLicensing.Text = ("FACTORY")
			lblLicensing.ForeColor = Color.Chocolate

		ElseIf CurHdw.LicenseValid = clsHardware.LicenseValidEnum.Trial Then
			Dim trialDaysLeft As Byte
			MainBrd.GetTrialInfo(0, trialDaysLeft, 0, 0)
			lblLicensing.Text = ("TRIAL (" & trialDaysLeft.ToString & " days left)")
			lblLicensing.ForeColor = Color.Blue

		ElseIf CurHdw.LicenseValid > clsHardware.LicenseValidEnum.NotActivated Then
			lblLicensing.Text = ("Licensed")
			lblLicensing.ForeColor = Color.Green
			lblMaintenanceby.Text = (MainBrd(-1).ToString("Y"))

		Else
			lblLicensing.Text = ("Unlicensed")
			lblLicensing.ForeColor = Color.Red
		End If


	End Sub

	Private Sub frmSplash_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		sts = Nothing

	End Sub

	Private Sub sts_MessageChanged(ByVal msg As String) Handles sts.MessageChanged
		' Messages that arrive while hidden are dropped, not queued.
		If Me.Visible = False Then Exit Sub
		If Me.InvokeRequired Then
			BeginInvoke(stsMessageChanged, New Object() {msg})
			Exit Sub
		End If

		If msg = "" Then Exit Sub
		' cIndex picks both the text color and the ImageIndex: 0 is the list's own color, 1 is red
		' for failure words, 2 is black whenever no hardware is present. For example, "Sensor not
		' found" with hardware present gives 1, red.
		Dim cArr() As Color = {lstStatus.ForeColor, Drawing.Color.Red, Drawing.Color.Black}
		Dim cIndex As Int32 = 0
		Dim msgU As String = msg.ToUpper
		If Not HardwarePresent Then
			cIndex = 2
		ElseIf msgU.Contains("MISSING") Or msgU.Contains("FAILED") Or msgU.Contains("NOT DETECTED") Or msgU.Contains("NOT FOUND") Then
			cIndex = 1
		End If

		' Inserting at position 0 keeps the newest message on top.
		lstStatus.Items.Insert(0, New ListViewItem(msg) With {.ForeColor = cArr(cIndex), .ImageIndex = cIndex})
		lstStatus.Refresh()

	End Sub
	Private Sub sts_ProgressChanged2(ByVal val_Renamed As Single, ByVal overall As Single) Handles sts.ProgressChanged2
		If Me.Visible = False Then Exit Sub
		If Me.InvokeRequired Then
			BeginInvoke(prgChanged, New Object() {val_Renamed, overall})
			Exit Sub
		End If

		' CInt rounds the value, and a value outside the bar's Minimum to Maximum range throws.
		prBar.Value = CInt(val_Renamed)

	End Sub

	Private Sub frmSplash_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
		If Me.Visible Then
			sts = gStatus
		Else
			sts = Nothing
		End If
	End Sub
End Class
