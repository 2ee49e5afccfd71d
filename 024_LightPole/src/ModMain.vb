' Drives a four-light pole through a USB HID device from two Windows Forms timers. Main resolves
' the shared settings folder, creates the timers and loads per-light timing and trigger settings
' from XML. The settings are held in module-level arrays indexed 0 to 3. tmrMain polls the device
' and writes a light bitmask. tmrLockoutMon turns light 1 on once test reports stop arriving. The
' arrays are shared between the timers, the settings routines and outside callers.
Imports Quasi97

Module ModMain
    Structure ADU_DEVICE_ID
        Dim iVendorId As Short
        Dim iProductId As Short
        <VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=7)> Public sSerialNumber As String
    End Structure

    Public Declare Function OpenAduDevice Lib "AduHid.DLL" (ByVal iTimeout As Integer) As Integer
    Public Declare Function WriteAduDevice Lib "AduHid.DLL" (ByVal aduHandle As Integer, ByVal lpBuffer As String, ByVal lNumberOfBytesToWrite As Integer, ByRef lBytesWritten As Integer, ByVal iTimeout As Integer) As Integer
    Public Declare Function ReadAduDevice Lib "AduHid.DLL" (ByVal aduHandle As Integer, ByVal lpBuffer As String, ByVal lNumberOfBytesToRead As Integer, ByRef lBytesRead As Integer, ByVal iTimeout As Integer) As Integer
    Public Declare Function CloseAduDevice Lib "AduHid.DLL" (ByVal iOverlapped As Integer) As Integer
    Public Declare Function ShowAduDeviceList Lib "AduHid.DLL" (ByRef pAduDeviceId As ModMain.ADU_DEVICE_ID, ByVal sPrompt As String) As Integer

    Public aduHandle As Integer
    Public Const Manufacturer As String = "Contoso Instruments Ltd"
    Public qst 'As Object
    Public TestStarted As Boolean
    Public LastTestReport 'As SqlTypes.SqlDateTime
    Public LastLEDMAP As Integer
    Private Counts As Short
    ''' <summary>
    ''' Per-light request flags; any nonzero entry asks tmrMain to light that light, steadily or
    ''' flashing.
    ''' </summary>
    Public LEDONMAP(3) As Short
    Public HDWTrigger(3) As Short
    Public LED0_1Int(3) As Short
    Public LED1_0Int(3) As Short
    Public gNImotionpresent As Boolean
    Private oldSettingsFile As String = "lightpole.ini"
    Private newSettingsFile As String = "lightpole.xml"
    Public appDataPath As String = ""
    ''' <summary>
    ''' Current flash phase per light (0 off, 1 on), kept between ticks so a flash cycle carries on
    ''' across ticks.
    ''' </summary>
    Private ONOFF(3) As Short

    Public WithEvents tmrLockoutMon As Windows.Forms.Timer
    Public WithEvents tmrMain As Windows.Forms.Timer

    ''' <summary>
    ''' Builds the folder under the all-users application data folder, using a fixed vendor and
    ''' product subfolder; it must run before either settings routine, since both build their file
    ''' path from appDataPath.
    ''' </summary>
    Public Sub GetAppDataPath()
        Dim foundPath As String
        foundPath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\"
        appDataPath = foundPath & "Northwind Test Systems" & "\Quasi97"
    End Sub

    Public Sub Main()
        GetAppDataPath()
        tmrLockoutMon = New Windows.Forms.Timer
        tmrLockoutMon.Enabled = False
        tmrLockoutMon.Interval = 1000
        tmrMain = New Windows.Forms.Timer
        tmrMain.Enabled = True
        tmrMain.Interval = 50
        ' RestoreParameters runs after GetAppDataPath so the settings path is complete; a Forms
        ' timer tick is handled on the message loop, so tmrMain cannot run before Main returns.
        RestoreParameters()
    End Sub


    ''' <summary>
    ''' Reloads the existing XML first, so entries other than the three per-light sections survive
    ''' the rewrite.
    ''' </summary>
    Public Sub StoreParameters()
        Dim SettingsFile As String, rslt As DataSet
        Dim Cntr As Short

        SettingsFile = appDataPath & "\" & newSettingsFile
        rslt = ADOUtils.initXMLDataSet
        rslt.ReadXml(SettingsFile, XmlReadMode.Auto)
        For Cntr = 0 To 3
            ADOUtils.SetXMLitem(Of Short)(rslt, "0>1", CStr(Cntr), LED0_1Int(Cntr), Nothing)
            ADOUtils.SetXMLitem(Of Short)(rslt, "1>0", CStr(Cntr), LED1_0Int(Cntr), Nothing)
            ADOUtils.SetXMLitem(Of Short)(rslt, "HDWTRIGGER", CStr(Cntr), HDWTrigger(Cntr), Nothing)
        Next
        rslt.WriteXml(SettingsFile)
    End Sub

    Public Sub RestoreParameters()
        Dim SettingsFile As String, rslt As DataSet
        Dim cntr As Short
        SettingsFile = appDataPath & "\" & newSettingsFile
        ' On first run with no XML file, the legacy INI in the application folder is converted and
        ' then deleted.
        If Not System.IO.File.Exists(SettingsFile) Then
            ISIServdotNet.INI2XML.Convert(My.Application.Info.DirectoryPath & "\" & oldSettingsFile, appDataPath & "\" & newSettingsFile)
            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\" & oldSettingsFile)
        End If
        rslt = ADOUtils.initXMLDataSet
        rslt.ReadXml(SettingsFile, XmlReadMode.Auto)
        For cntr = 0 To 3
            ' The current array value is passed as the fallback, so entries the file lacks keep
            ' their in-memory value.
            LED0_1Int(cntr) = ADOUtils.GetXMLItem(Of Short)(rslt, "0>1", CStr(cntr), LED0_1Int(cntr), True)
            LED1_0Int(cntr) = ADOUtils.GetXMLItem(Of Short)(rslt, "1>0", CStr(cntr), LED1_0Int(cntr), True)
            HDWTrigger(cntr) = ADOUtils.GetXMLItem(Of Short)(rslt, "HDWTRIGGER", CStr(cntr), HDWTrigger(cntr), True)
        Next
    End Sub


    Public Sub ExceptionHandler(ByVal ex As System.Exception, ByVal ErrSource As String, ByVal FuncName As String)
        gUserMsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, , ex.Source)
    End Sub

    Public Function gUserMsgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByRef title As String = "EvteRen") As MsgBoxResult

        ' Without a qst object, a plain message box is used; otherwise the late-bound UserMsgBox
        ' on qst shows it.
        If qst Is Nothing Then
            gUserMsgBox = MsgBox(Prompt, style, title)
        Else
            'its ok to use late binding or reflection here
            gUserMsgBox = qst.UserMsgBox(Prompt, style, title, 0)
        End If
    End Function

    Private Sub tmrLockOutMon_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrLockoutMon.Tick
        If TestStarted Then
            ' Fires every 1000 ms; while a test is running, light 1 is turned on once more than 30
            ' seconds have passed since LastTestReport, and off again when a newer report arrives.
            If DateDiff(DateInterval.Second, CDate(LastTestReport), Now) > 30 Then
                LEDONMAP(1) = 1
            Else
                LEDONMAP(1) = 0
            End If
        End If
    End Sub

    Private Sub tmrMain_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrMain.Tick
        Dim triggers As Boolean, ButtonIn As Integer, Cntr As Short
        Dim sROBuffer As String = "+++No Data+++", sCommand As String
        Dim led_rd As Integer
        'go see if we have anything flashing going on
        For Cntr = 0 To 3
            ' Nonzero entries count as true; the device is queried only when at least one light
            ' uses a hardware trigger.
            If HDWTrigger(Cntr) Then
                triggers = True
                Exit For
            End If
        Next
        If triggers Then
            sCommand = "PA"
            WriteAduDevice(aduHandle, sCommand, 2, 0, 100)
            ReadAduDevice(aduHandle, sROBuffer, 7, 0, 100)
            ' The first two characters of the reply become a number whose bit n gates light n when
            ' HDWTrigger(n) is set.
            ButtonIn = Val(Left(sROBuffer.ToString, 2))
        End If
        ' Tick counter runs 0 to 999, one step per 50 ms tick.
        Counts = (Counts + 1) Mod 1000
        For Cntr = 0 To 3
            If LEDONMAP(Cntr) <> 0 Or (HDWTrigger(Cntr) <> 0 And (ButtonIn And (2 ^ Cntr)) <> 0) Then
                ' If either interval is zero, the light stays steadily on instead of flashing.
                If LED0_1Int(Cntr) <> 0 And LED1_0Int(Cntr) <> 0 Then
                    If ONOFF(Cntr) = 0 Then
                        ' Flash period is LED0_1Int + LED1_0Int ticks. Example: 4 and 6 give
                        ' period 10, so the light turns on at Counts 0, 10, 20 and off at 6, 16,
                        ' 26, on for 6 ticks and off for 4.
                        If (Counts Mod (LED0_1Int(Cntr) + LED1_0Int(Cntr))) = 0 Then
                            ONOFF(Cntr) = (ONOFF(Cntr) + 1) Mod 2
                        End If
                    Else
                        ' are we flashing it
                        If (Counts Mod (LED0_1Int(Cntr) + LED1_0Int(Cntr))) = LED1_0Int(Cntr) Then
                            ONOFF(Cntr) = (ONOFF(Cntr) + 1) Mod 2
                        End If
                    End If
                    If ONOFF(Cntr) Then
                        led_rd = led_rd + (2 ^ Cntr)
                    End If
                Else
                    'constantly on
                    led_rd = led_rd + (2 ^ Cntr)
                End If
            End If
        Next
        If Not LastLEDMAP = led_rd Then
            ' Bit n of led_rd is light n. Example: lights 0 and 2 on give 1 + 4 = 5, sent as MK05.
            ' The command goes out only when the mask differs from the last one sent.
            sCommand = "MK" + led_rd.ToString("00")
            WriteAduDevice(aduHandle, sCommand, 4, 0, 100)
            LastLEDMAP = led_rd
        End If
    End Sub
End Module
