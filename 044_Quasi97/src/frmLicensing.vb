' Lets the user view and change the tester's license and run the trial workflow. Load reads the
' license keys from MainEE fields 24 and 25, matches their expiry dates against glic's known
' generations, and shows the overall license state. Picking a maintenance period builds a lock
' code for requesting a permanent key, and Apply writes the new key back to MainEE. The trial
' buttons rewrite LicenseEEPROM field 0 in a fixed order: start, init request, then extend with an
' unlock code. Edits to either EEPROM take effect only after EESend, and the software must then be
' restarted.
Imports System.Data.OleDb
Imports System.IO
Imports System.Globalization
Imports System.Windows.Forms
Imports Q97Shared
Imports NLog
Public Class frmLicensing

#Region "Variable Declarations"
    ''' <summary>
    ''' Prefix passed to ExceptionHandler with each handler's own label, so logged errors name this
    ''' form.
    ''' </summary>
    Private Const ErrModID As String = "frmLicensing: "
    Const TrialPeriod As Byte = 30

#End Region

#Region "Private Functions"
    ''' <summary>
    ''' Checks the typed key, appends the current key state to the history file, then stores the key
    ''' as primary or backup in MainEE and sends it to the board.
    ''' </summary>
    Private Sub btnApplyLicense_Click(sender As Object, e As EventArgs) Handles btnApplyLicense.Click
        Dim newKey, msg As String
        newKey = txtNewPermLK.Text
        ' Dashes are stripped and letters upper-cased, so "ab12-cd34" and "AB12CD34" are treated
        ' as the same key in the checks below.
        newKey = newKey.Replace("-", "").ToUpper

        ' Only keys longer than 8 characters after normalising are rejected here.
        If Len(newKey) > 8 Then
            gUserMsgBox("License key must be 8 characters wide", MsgBoxStyle.Information, "Quasi 97", 0)
            Exit Sub
        End If
        ' Compares against the keys shown on the form, which Load read from MainEE fields 24 and
        ' 25.
        If newKey = txtPrimaryKey.Text Or newKey = txtBackupKey.Text Then
            msg = "This license key you are trying to apply is already saved on your tester."
            gUserMsgBox(msg, MsgBoxStyle.Information, "Quasi 97", 0)
            Exit Sub
        End If

        ' Index 1 stores the new key as backup. Because that replaces the backup outright, the
        ' user must confirm first.
        If cmbStoreAs.SelectedIndex = 1 Then
            If MessageBox.Show("This will overwrite backup key, do you wish to continue?", "Apply License", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        btnApplyLicense.Enabled = False
        txtNewPermLK.Enabled = False
        ' Appends to SoftwareLicHistory.txt in the folder above AppDataPath. It is written before
        ' any key changes, so the old primary and backup are kept with their status text.
        Using sw As New StreamWriter(AppDataPath + "\..\SoftwareLicHistory.txt", True)
            Dim stamp As Date
            stamp = Now
            ' Logs the key as typed, dashes included, not the normalised value stored below.
            sw.WriteLine(stamp.ToString() + ",New Key," + txtNewPermLK.Text + ", unknown")
            sw.WriteLine(stamp.ToString() + ",Primary Key," + txtPrimaryKey.Text + "," + txtPrimaryKStatus.Text)
            sw.WriteLine(stamp.ToString() + ",Backup Key," + txtBackupKey.Text + "," + txtBackupKStatus.Text)
        End Using

        ' As primary, the old primary can first be moved into backup (field 25), so the replaced
        ' key is kept on the tester.
        If cmbStoreAs.SelectedIndex = 0 Then
            If MessageBox.Show("Do you wish to move the previous license key to the backup key field?", "Apply License", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                txtBackupKey.Text = txtPrimaryKey.Text
                txtBackupKStatus.Text = txtPrimaryKStatus.Text
                MainBrd.MainEE.EESetField(25, txtBackupKey.Text)
            End If
            txtPrimaryKey.Text = newKey
            MainBrd.MainEE.EESetField(24, newKey)
        Else
            txtBackupKey.Text = newKey
            MainBrd.MainEE.EESetField(25, newKey)
        End If

        ' Nothing reaches the board until EESend. The status text then asks for a restart, because
        ' the license state shown was worked out at load.
        MainBrd.MainEE.EESend(False)
        txtLicensingStatus.Text = "RESTART Quasi97"
    End Sub

    ''' <summary>
    ''' Fills every field from the build timestamps, the hardware and glic. It exits early in edit
    ''' mode or when the tester does not answer, leaving the key and trial fields unset.
    ''' </summary>
    Private Sub frmLicensing_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim times(1) As Date
        Dim idx As Integer

        Try
            txtCurDate.Text = Now.ToString("D")
            txtQuasiVer.Text = RunningVersionQuasi97

            Dim timestamp As Date = Date.MinValue
            Try
                ' The timestamp of the assembly holding glic's type gives the build date shown as
                ' yyyy.MM.
                timestamp = ADOUtils.RetrieveLinkerTimestamp(New Uri(glic.GetType().Assembly.CodeBase).LocalPath)
            Catch ex As Exception
                gUserMsgBox("Licensing Error 4C. Please contact Contoso.", MsgBoxStyle.Information, "Quasi 97", 0)
                'prevent licensing time bomb
                timestamp = Date.MaxValue
            End Try
            Dim timestampExec As Date = ADOUtils.RetrieveLinkerTimestamp(New Uri(System.Reflection.Assembly.GetExecutingAssembly().CodeBase).LocalPath)
            txtSoftwareReleaseDate.Text = timestampExec.ToString("D")
            txtBuildDate2.Text = timestamp.ToString("yyyy.MM")

            ' Bit 0 of RunVector decides whether keys can be applied here. Otherwise the button
            ' only points to the external renew tool.
            If (gModMain.RunVector And 1L) <> 0 Then
                btnApplyLicense.Enabled = True
                grpGetNew.Visible = True
            Else
                btnApplyLicense.Enabled = False
                btnApplyLicense.Text = "Run QLicenseRenew.exe to update license"
            End If
            ' A second running instance may not touch licensing, so the whole tab control is
            ' disabled.
            If gMyInstance > 1 Then
                txtLockCode.Text = "Quasi97 is in EDIT MODE"
                TabControl1.Enabled = False
                txtTesterSN.Text = "EDIT"
                txtUpgradesTill.Text = "N/A"
                txtUpgradesTill.ForeColor = Color.Red
                Exit Sub
            End If
            If Not CurHdw.Present Then
                txtLockCode.Text = "Can not communicate to QST"
                txtTesterSN.Text = "unknown"
                txtUpgradesTill.Text = "unknown"
                txtUpgradesTill.ForeColor = Color.Red
                Exit Sub
            Else
                txtTesterSN.Text = CurHdw.QSTSerNumber
                txtUpgradesTill.Text = MainBrd(-1).ToString("Y")
                ' Green only if the upgrade date is more than 60 days away. For example, 61 days
                ' left is green and 60 is red.
                If (MainBrd(-1) - Now).Days > 60 Then
                    txtUpgradesTill.ForeColor = Color.Green
                Else
                    txtUpgradesTill.ForeColor = Color.Red
                End If

            End If

            ' Only the first three generations are listed. Setting SelectedIndex to 0 after Clear
            ' fires SelectedIndexChanged, which computes the lock code. The edit-mode and hardware
            ' checks above have already passed by then.
            cmbNewMaintPeriod.SuspendLayout()
            cmbNewMaintPeriod.Items.Clear()
            For idx = 0 To 2
                cmbNewMaintPeriod.Items.Add(glic.LCDescr(idx))
            Next
            cmbNewMaintPeriod.SelectedIndex = 0
            cmbNewMaintPeriod.ResumeLayout()
            txtPrimaryKey.Text = MainBrd.MainEE.EEGetField(24)
            txtBackupKey.Text = MainBrd.MainEE.EEGetField(25)
            txtConfirmationID.Text = CurHdw.LicenseConfirmationID()

            idx = 0
            ' Index 0 is the primary key and 1 the backup. MainBrd(0) and MainBrd(1) give the
            ' expiry dates that are matched against each known generation.
            For Each txtControl As TextBox In {txtPrimaryKStatus, txtBackupKStatus}
                times(idx) = MainBrd(CShort(idx))
                txtControl.Text = "unknown"
                txtControl.BackColor = Color.White
                txtControl.ForeColor = Color.Black

                ' The first generation whose expiry date equals the key's date supplies the
                ' description. If none matches, the text stays "unknown" in black.
                For i As Integer = 0 To Integer.Parse(CStr(glic.Enquire("KnownGenerations", New String() {}, New String() {}))) - 1
                    If glic.LCExpDate(i) = times(idx) Then
                        txtControl.Text = glic.LCDescr(i)
                        If (glic.LCExpDate(i) - Now).Days > 60 Then
                            txtControl.ForeColor = Color.Green
                        Else
                            txtControl.ForeColor = Color.Red
                        End If
                        Exit For
                    End If
                Next
                idx += 1
            Next

            cmbStoreAs.SelectedIndex = 0
            Dim TDays As Short
            Dim TStatus As Byte
            ' TDays gives the remaining trial days for the status text. TStatus gates the
            ' extension request button below.
            MainBrd.GetTrialInfo(TStatus, TDays, 0, 0)

            If CurHdw.LicenseValid = gclsMainBoard.ValidationEnum.factory Then
                txtLicensingStatus.Text = "FACTORY"
                txtLicensingStatus.ForeColor = Color.Chocolate
            ElseIf CurHdw.LicenseValid = gclsMainBoard.ValidationEnum.trial Then
                txtLicensingStatus.Text = "TRIAL (" + TDays.ToString + " days remaining)"
                txtLicensingStatus.ForeColor = Color.Blue
            ElseIf CurHdw.LicenseValid = gclsMainBoard.ValidationEnum.licensed Then
                txtLicensingStatus.Text = "LICENSED"
                txtLicensingStatus.ForeColor = Color.Green
            Else
                txtLicensingStatus.Text = "UNLICENSED"
                txtLicensingStatus.ForeColor = Color.Red
            End If

            ' A trial can only be started from the unlicensed state.
            btnStartTrial.Enabled = (CurHdw.LicenseValid = gclsMainBoard.ValidationEnum.unlicensed)
            btnInitRequest.Enabled = ((CurHdw.LicenseValid <> gclsMainBoard.ValidationEnum.licensed) And (TStatus <> 0))

            ' Shows the extension lock code already stored in LicenseEEPROM field 0, passed
            ' through glic's GetTransformedBlock.
            txtExtensionLock.Text = CStr(glic.Enquire("GetTransformedBlock", New String() {}, New String() {ExtensionLock()}))
        Catch ex As Exception
            ExceptionHandler("Load", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Asks the lookup service for a key matching the current lock code and places the reply in the
    ''' new-key box for the user to apply.
    ''' </summary>
    Private Sub btnGetOnline_Click(sender As Object, e As EventArgs) Handles btnGetOnline.Click
        Dim stream As Stream = Nothing
        Dim srteam As StreamReader = Nothing
        ' The default message is kept if any step throws. The empty Catch swallows the error, and
        ' Finally still writes str into the key box.
        Dim str As String = "Unable to Download"
        Try
            btnGetOnline.Enabled = False
            Dim cleanvalue As String = Uri.EscapeDataString(txtLockCode.Text)
            ' The lock code is URL-escaped. The lk parameter is always sent as "zz".
            Dim myReq As Net.WebRequest = Net.WebRequest.Create(My.Resources.WebLicenseLookup + "?lc=" + cleanvalue + "&lk=zz")
            stream = myReq.GetResponse().GetResponseStream()
            srteam = New StreamReader(stream)
            str = Uri.UnescapeDataString(srteam.ReadToEnd())
        Catch ex As Exception

        Finally
            txtNewPermLK.Text = str
            If srteam IsNot Nothing Then
                srteam.Close()
            End If
            If stream IsNot Nothing Then
                stream.Close()
            End If
        End Try
        btnGetOnline.Enabled = True
    End Sub

    ''' <summary>
    ''' Starts a trial by rewriting LicenseEEPROM field 0. The first 8 characters are kept, then
    ''' come 4 hex digits built from the day of the month, then "0000".
    ''' </summary>
    Private Sub btnStartTrial_Click(sender As Object, e As EventArgs) Handles btnStartTrial.Click
        Dim trialdays As Short = 0
        Try
            Dim token As Byte
            MainBrd.GetTrialInfo(trialdays, token, 0, 0)
            ' Only runs while the first value from GetTrialInfo is below 1. Otherwise a trial is
            ' taken to have started or expired.
            If trialdays < 1 Then
                Dim baseStr As String
                baseStr = MainBrd.LicenseEEPROM.EEGetField(0).Substring(0, 8)
                Dim st2 As UInt16 = CUShort(&H7C0 Or Now.Day)
                MainBrd.LicenseEEPROM.EESetField(0, baseStr + st2.ToString("X4") + "0000")
                MainBrd.LicenseEEPROM.EESend(False)
                gUserMsgBox("Restart Software Now to start using trial version", MsgBoxStyle.Information, "Quasi 97", 0)
            Else
                gUserMsgBox("Trial period has started or expired already, please use trial extension", MsgBoxStyle.OkOnly, "Quasi 97", 0)
            End If
        Catch ex As Exception
            ExceptionHandler("StartTrial ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the trial lock code: the last 4 hex digits of MainEE read field 2, then "trial01",
    ''' then the 4-digit hex time value. For example, field 2 = "74565" gives hex "12345", then
    ''' "2345", so with time value 0x0307 the result is "2345trial010307".
    ''' </summary>
    Friend Function GetTrialLockCode(ByVal time2byte As UInt16) As String
        Dim s1, s2, s3 As String

        's1 - last two bytes licK
        s1 = UInteger.Parse(MainBrd.MainEE.EEGetReadField(2)).ToString("X5")
        s2 = "trial" + CByte(1).ToString("X2")
        s3 = CType(time2byte, UInt16).ToString("X4")

        'remove extra bytes
        If Len(s1) > 4 Then s1 = s1.Substring(s1.Length - 4, 4)
        If Len(s3) > 4 Then s3 = s3.Substring(s3.Length - 4, 4)

        Return s1 + s2 + s3

    End Function

    ''' <summary>
    ''' Reads characters 12 to 15 of LicenseEEPROM field 0 as a hex time value and turns it into the
    ''' trial lock code. On any failure it logs the error and returns an empty string.
    ''' </summary>
    Private Function ExtensionLock() As String
        Try
            Dim xTime As UInt16
            xTime = UInt16.Parse(MainBrd.LicenseEEPROM.EEGetField(0).Substring(12, 4), NumberStyles.HexNumber)
            Return GetTrialLockCode(xTime)
        Catch ex As Exception
            ExceptionHandler("ExtensionLock ", ex, ErrModID)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Marks a new extension request by writing the current hour and minute into characters 12 to
    ''' 15 of field 0. It then shows the new lock code and enables the extend, email and save
    ''' buttons.
    ''' </summary>
    Private Sub btnInitRequest_Click(sender As Object, e As EventArgs) Handles btnInitRequest.Click
        Dim trialdays As Short = 0
        Try
            Dim token As Byte
            MainBrd.GetTrialInfo(trialdays, token, 0, 0)
            ' Allowed only while the remaining trial days are at most 1.
            If trialdays <= 1 Then
                Dim baseStr, timeStr As String
                Dim time3byte As UInt16

                baseStr = MainBrd.LicenseEEPROM.EEGetField(0).Substring(0, 12)
                timeStr = MainBrd.LicenseEEPROM.EEGetField(0).Substring(12, 4)

                ' Format "hh" is the 12-hour clock. At 15:07 this gives 3 << 8 Or 7 = 0x0307,
                ' stored as "0307". The same time in the morning and afternoon gives the same
                ' value.
                time3byte = UInt16.Parse(Now.ToString("hh")) << 8
                time3byte = time3byte Or UInt16.Parse(Now.ToString("mm"))

                MainBrd.LicenseEEPROM.EESetField(0, baseStr + time3byte.ToString("X4"))
                MainBrd.LicenseEEPROM.EESend(False)

                txtExtensionLock.Text = CStr(glic.Enquire("GetTransformedBlock", New String() {}, New String() {ExtensionLock()}))
                btnExtendTrial.Enabled = True
                btnSubmitRequest.Enabled = True
                btnSaveForLater.Enabled = True
            Else
                gUserMsgBox("Unable to init request.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
            End If
        Catch ex As Exception
            ExceptionHandler("Init Extension Request ", ex, ErrModID)
        End Try
    End Sub

    Private Sub btnSubmitRequest_Click(sender As Object, e As EventArgs) Handles btnSubmitRequest.Click
        Try
            ' The body holds a pre-encoded line break (%0D%0A) ahead of the lock code. The subject
            ' and the rest of the body are passed unescaped into the mailto link.
            SendMailWithMailTo(My.Resources.supportEmail, "Trial License Extension Request", "I was unable to fully evaluate software in the provided trial period. Please extend my trial period.The lockcode provided by Quasi97 is: %0D%0A" + txtExtensionLock.Text)
        Catch ex As Exception
            txtPrimaryKey.Text = "Unable to download content"
        End Try
    End Sub

    Private Sub SendMailWithMailTo(address As String, subject As String, body As String)
        Try
            ' Opens the user's default mail handler through the shell. Failures are logged here
            ' rather than passed back to the caller.
            Process.Start(String.Format("mailto:{0}?Subject={1}&Body={2}", address, subject, body))
        Catch ex As Exception
            ExceptionHandler("SendMail ", ex, ErrModID)
        End Try
    End Sub

    Private Sub btnSaveForLater_Click(sender As Object, e As EventArgs) Handles btnSaveForLater.Click
        Try
            Dim dlgSave As New SaveFileDialog()
            Dim result As System.Windows.Forms.DialogResult

            dlgSave.DefaultExt = "txt"
            dlgSave.FileName = "TrialExtendLockcode.txt"
            dlgSave.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"

            ' Saves only when the dialog returns OK, overwriting any existing file with the
            ' displayed lock code.
            result = myshowDialog(dlgSave)

            If result = Windows.Forms.DialogResult.OK Then
                Using sw As New StreamWriter(dlgSave.FileName, False)
                    sw.Write(txtExtensionLock.Text)
                    sw.Close()
                End Using
            End If
        Catch ex As Exception
            ExceptionHandler("btnSaveForLater ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts the unlock code only if it equals glic's HashStr of the current extension lock code,
    ''' with dashes removed from the typed text. On a match it rewrites field 0 just as Start Trial
    ''' does.
    ''' </summary>
    Private Sub btnExtendTrial_Click(sender As Object, e As EventArgs) Handles btnExtendTrial.Click
        Dim trialdays As Short = 0
        Try
            Dim token As Byte
            MainBrd.GetTrialInfo(trialdays, token, 0, 0)
            If trialdays <= 1 Then
                Dim baseStr, xLockCode As String
                baseStr = MainBrd.LicenseEEPROM.EEGetField(0).Substring(0, 12)
                xLockCode = ExtensionLock()
                ' The lock code is recomputed from field 0 here, so a new Init Request written
                ' after the unlock code was issued would make the match fail.
                If glic.Enquire("HashStr", New String() {}, New String() {xLockCode}).ToString() = txtExtensionUnlock.Text.Replace("-", "") Then
                    baseStr = MainBrd.LicenseEEPROM.EEGetField(0).Substring(0, 8)
                    Dim st2 As UInt16 = CUShort(&H7C0 Or Now.Day)
                    ' Resetting characters 12 to 15 to "0000" clears the pending request time
                    ' written by Init Request.
                    MainBrd.LicenseEEPROM.EESetField(0, baseStr + st2.ToString("X4") + "0000")
                    MainBrd.LicenseEEPROM.EESend(False)
                    gUserMsgBox("Restart software now to start trial", MsgBoxStyle.Information, "Quasi 97", 0)
                Else
                    gUserMsgBox("Unlock code is incorrect. Trial was not extended.", MsgBoxStyle.Information, "Quasi 97", 0)
                End If
            Else
                gUserMsgBox("Unable to extend trial.", MsgBoxStyle.OkOnly, "Quasi 97", 0)
            End If
        Catch ex As Exception
            ExceptionHandler("ExtendTrial ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the permanent-key lock code from MainEE read field 2, LicenseEEPROM read field 0
    ''' and the chosen period index.
    ''' </summary>
    Private Sub cmbNewMaintPeriod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbNewMaintPeriod.SelectedIndexChanged
        Try
            Dim idx As Integer = cmbNewMaintPeriod.SelectedIndex

            If gMyInstance > 1 Then
                'sorry you are already using this application
                txtLockCode.Text = "Quasi97 is in EDIT MODE"
                TabControl1.Enabled = False
                Exit Sub
            End If

            If Not CurHdw.Present Then
                txtLockCode.Text = "Can not communicate to QST"
                Exit Sub
            End If
            ' glic's GetLockCode fills slot 0 of this array. Date.Parse then throws if that slot
            ' is not a date, and the lock code box is left unchanged.
            Dim vLockLimit() As String = {""}
            Dim vLockCode As String

            vLockCode = CStr(glic.Enquire("GetLockCode", vLockLimit, New String() {MainBrd.MainEE.EEGetReadField(2).ToString(), _
                                                                      MainBrd.LicenseEEPROM.EEGetReadField(0).ToString(), _
                                                                      idx.ToString()}))
            Dim vDate As Date = Date.Parse(vLockLimit(0))

            txtLockCode.Text = CStr(glic.Enquire("GetTransformedBlock", New String() {}, New String() {vLockCode}))

        Catch ex As Exception
            ExceptionHandler("txtLockCodeDate", ex, ErrModID)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the same lookup address used by Get Online, but without a query string.
    ''' </summary>
    Private Sub cmdOpenInBrowser_Click(sender As Object, e As EventArgs) Handles cmdOpenInBrowser.Click
        Process.Start(My.Resources.WebLicenseLookup)
    End Sub

    ''' <summary>
    ''' Refills the period list with every known generation, not just the first three. Only an
    ''' explicit Yes proceeds.
    ''' </summary>
    Private Sub cmdLookupOlder_Click(sender As Object, e As EventArgs) Handles cmdLookupOlder.Click
        Try
            Dim result As DialogResult = MessageBox.Show("This will show the lockcodes that current software no longer supports. Use this function only if you are planning to downgrade to much older version of software. Do you wish to proceed?", "Add expired lock codes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)

            If result <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If

            cmbNewMaintPeriod.SuspendLayout()
            cmbNewMaintPeriod.Items.Clear()

            For idx As Integer = 0 To Integer.Parse(CStr(glic.Enquire("KnownGenerations", New String() {}, New String() {}))) - 1
                cmbNewMaintPeriod.Items.Add(glic.LCDescr(idx))
            Next
            ' Setting SelectedIndex to 0 after Clear fires SelectedIndexChanged again, so the lock
            ' code is rebuilt for the first listed generation.
            cmbNewMaintPeriod.SelectedIndex = 0
            cmbNewMaintPeriod.ResumeLayout()
        Catch ex As Exception
            ExceptionHandler("Lookup Expired", ex, ErrModID)
        End Try
    End Sub

    Private Sub mnuCopy_Click(sender As Object, e As EventArgs) Handles mnuCopy.Click
        Clipboard.Clear()
        ' Lock code and confirmation ID are copied together, since a key request needs both.
        Clipboard.SetText("Lockcode: " + txtLockCode.Text + vbCrLf + "Confirmation ID: " + txtConfirmationID.Text)
        SetStatusMessage("Lockcode has been copied to the clipboard")
    End Sub

    Private Sub btnGetNew_Click(sender As Object, e As EventArgs) Handles btnGetNew.Click
        grpGetNew.Visible = True
    End Sub

#End Region

End Class
