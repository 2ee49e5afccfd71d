' Holds the tester's runtime options and saves them to TELSetup.xml in AppDataPath. Broken-bar and
' prober-communication values on objProber and several shared globals are saved in the same file.
' StoreParameters and RestoreParameters both first move a TELSetup.ini left in the install
' directory into AppDataPath and call ConvertINItoXML, so either can safely be the first call
' after an upgrade. StoreParameters starts from the existing XML, updates each entry and rewrites
' the whole file. RestoreParameters reads the entries back through GetXMLItem, then derives the
' channel flags and simulation mode. Setting VideoDriver also binds objVideo to the AlignVideo
' hardware option.
Imports Microsoft.VisualBasic.PowerPacks
Imports Quasi97
Imports Quasi97.ADOUtils
Imports Quasi97.InitUtils
Public Class clsTester
    Const ErrModId As String = "clsTester: "
    Private lVideoDriver As String = ""
    ''' <summary>
    ''' The two mapping flags are the saved settings. PrbBothChannels and ChToProbe are derived from
    ''' them in RestoreParameters and are never written by StoreParameters.
    ''' </summary>
    Public MapHeadsToCH0 As Boolean
    Public MapHeadsToCH1 As Boolean
    Public PrbBothChannels As Boolean
    Public ChToProbe As Short
    Public StepNSliders As Short
    Public GPIBaddress As Short
    Public PreProbe As Boolean
    Public preprobeYOffset As Single
    Public preprobeXOffset As Single
    Public preprobedelay As Single
    ''' <summary>
    ''' Bit set of AutoLogE values, saved as hex text. For example, everywafer Or everyrow is 1 + 8
    ''' = 9 and is saved as "9"; everycol Or InitialLogChange is &amp;H30 and is saved as "30".
    ''' </summary>
    Public AutoLogChange As Integer 'auto logging
    Public frmMainLeft As Integer
    Public frmMainTop As Integer
    Public PreProbeNumberofTimes As Integer
    Public waferInfoFile As String = ""
    Public waferInfo As List(Of String) ' this holds the wafer information, one extracted from the info file
    Public waferTestGroup As List(Of String) ' this hold the test groups of a specific wafer. mainly used to extract test descriptions

    ''' <summary>
    ''' Each value is a distinct power of two, so any combination fits in AutoLogChange and can be
    ''' tested with And.
    ''' </summary>
    Public Enum AutoLogE
        everywafer = &H1
        everyblocktype = &H2
        everyblock = &H4
        everyrow = &H8
        everycol = &H10
        InitialLogChange = &H20
    End Enum
    ''' <summary>
    ''' WaferMapNumber starts at 1, and this value stays in effect when RestoreParameters returns
    ''' before reading the file.
    ''' </summary>
    Public Sub New()

        WaferMapNumber = 1
    End Sub

    Public Property WaferMapNumber As Short

    Public Property WaferSetupFile As String = ""
    ''' <summary>
    ''' Reading returns the stored name. Setting it rebinds objVideo to the hardware option
    ''' registered for the AlignVideo function; the value kept is that driver's ID when the bind
    ''' succeeds, otherwise the assigned text.
    ''' </summary>
    Public Property VideoDriver As String
        Get
            Return lVideoDriver
        End Get
        Set(ByVal Value As String)
            Dim lres As String
            Dim VidHandlr As clsHardwareOption = Nothing
            Dim VidInitializedNow As Boolean = False

            lres = Value
            ' Without QST there is no hardware option table to search, so the current video driver
            ' is released and the assigned name is kept unchanged.
            If Not QST Is Nothing Then
                VidHandlr = QST.HOptionManager.GetPointerByFunction("AlignVideo")
                If VidHandlr Is Nothing Then
                    ' Only a Yes answer adds the vdMatrox9NET.Driver module under the AlignVideo
                    ' function. Any other answer leaves VidHandlr as Nothing, so objVideo is
                    ' neither initialized nor terminated.
                    Dim retval As MsgBoxResult = gUserMSGBox(
                        "Video module was not found in the hardware configuration table " &
                        "- would you like to add it?",
                        vbQuestion + vbAbortRetryIgnore + vbOKCancel, "TELWafer")
                    If retval = MsgBoxResult.Yes Then
                        QST.HOptionManager.AddModule(
                            "vdMatrox9NET.Driver", "*", "AlignVideo", "")
                        VidHandlr = QST.HOptionManager.GetPointerByFunction("AlignVideo")
                        VidInitializedNow = True
                    End If
                End If
                If Not VidHandlr Is Nothing Then
                    ' A module added just now is initialized without its handle being checked
                    ' first. An existing option that has no handle releases the video driver
                    ' instead.
                    If Not VidHandlr.GetHandle Is Nothing Or VidInitializedNow = True Then
                        objVideo.InitializeNew(VidHandlr)
                        lres = VidHandlr.GetHandle.ID
                    Else
                        objVideo.Terminate()
                    End If
                End If
            Else
                objVideo.Terminate()
            End If
            ' lres holds the driver ID after a successful bind and the assigned value on every
            ' other path.
            lVideoDriver = lres
        End Set
    End Property
    Public Property SetupPath As String = ""
    Public Property UseProberLightPoleToAlert As Boolean
    Public Property CheckForMagnetOverheat As Boolean

    Public Property RecalcRefDieOffs As Boolean = False
    Public Property MoveXYSep As Boolean = False
    Public Property AutoUpdRootRefPos As Boolean = False

    ' ==== STORE SETTINGS (mainly just options that get changed at runtime and should be preserved) ====
    Public Sub StoreParameters()

        Dim ininame As String
        ininame = AppDataPath & "\TELSetup.xml"

        ' First, make note of the location of the old install dir's setup file
        Dim oldininame As String = My.Application.Info.DirectoryPath & "\TELSetup.ini"

        ' If there's an old setup file and no new one, move it over
        If Not System.IO.File.Exists(ininame) AndAlso System.IO.File.Exists(oldininame) Then
            ' File.Copy does not overwrite, so an existing TELSetup.ini in AppDataPath makes this
            ' throw before the old file is deleted. There is no handler in this method, so the
            ' exception reaches the caller.
            System.IO.File.Copy(oldininame, AppDataPath & "\TELSetup.ini")
            ' delete old file if copy was successful
            System.IO.File.Delete(oldininame)
        End If

        ' If there's an old TELSetup.ini file, convert it to the new xml format
        ConvertINItoXML(AppDataPath, "TELSetup")

        ' GetAttributes is only called when the file exists after the migration step.
        If System.IO.File.Exists(ininame) AndAlso (System.IO.File.GetAttributes(ininame) And System.IO.FileAttributes.ReadOnly) <> 0 Then
            gUserMSGBox("The TELSetup.xml is read-only. settings were not saved.", MsgBoxStyle.OkOnly, "TELWafer")
            Exit Sub
        End If

        Dim xmlinput As DataSet

        xmlinput = New DataSet()
        ' Reading the file first means entries this method does not touch are written back as they
        ' were read. When there is no file, initXMLDataSet supplies the starting dataset.
        If System.IO.File.Exists(ininame) Then xmlinput.ReadXml(ininame, System.Data.XmlReadMode.Auto) Else xmlinput = initXMLDataSet()

        SetXMLitem(Of Short)(xmlinput, "Broken Bar", "NumSliders", objProber.BrokenBarNumSliders)
        SetXMLitem(Of Integer)(xmlinput, "Broken Bar", "BarSetPt1X", objProber.BarSetPt1X)
        SetXMLitem(Of Integer)(xmlinput, "Broken Bar", "BarSetPt1Y", objProber.BarSetPt1Y)
        SetXMLitem(Of Single)(xmlinput, "Broken Bar", "XSliderPitch", objProber.BrokenBarXPitch)
        SetXMLitem(Of Single)(xmlinput, "Broken Bar", "YSliderPitch", objProber.BrokenBarYPitch)

        SetXMLitem(Of Integer)(xmlinput, "LastSettings", "frmMainTop", frmMainTop)
        SetXMLitem(Of Integer)(xmlinput, "LastSettings", "frmMainLeft", frmMainLeft)
        SetXMLitem(Of Short)(xmlinput, "LastSettings", "WaferMapNumber", WaferMapNumber)
        SetXMLitem(Of Short)(xmlinput, "LastSettings", "TestAllBlocks", objProber.TestAllBlocks)

        SetXMLitem(Of String)(xmlinput, "Options", "WaferSetupFile", WaferSetupFile)
        SetXMLitem(Of Short)(xmlinput, "Options", "GPIBAddress", GPIBaddress)

        SetXMLitem(Of String)(xmlinput, "Options", "VideoDriver", VideoDriver)

        SetXMLitem(Of Boolean)(xmlinput, "Options", "PreProbe", PreProbe)
        SetXMLitem(Of Single)(xmlinput, "Options", "PreProbeXOffset", preprobeXOffset)
        SetXMLitem(Of Single)(xmlinput, "Options", "PreProbeYOffset", preprobeYOffset)
        SetXMLitem(Of Single)(xmlinput, "Options", "PreProbeDelay", preprobedelay)
        SetXMLitem(Of Boolean)(xmlinput, "Options", "UseCH0", MapHeadsToCH0)
        SetXMLitem(Of Boolean)(xmlinput, "Options", "UseCH1", MapHeadsToCH1)
        SetXMLitem(Of Short)(xmlinput, "Options", "StepEveryN", StepNSliders)
        ' Saved as hex text and parsed back with HexNumber in RestoreParameters, so both methods
        ' must keep the same format.
        SetXMLitem(Of String)(xmlinput, "Options", "AutoLogChange", Hex(AutoLogChange))
        SetXMLitem(Of Boolean)(xmlinput, "Options", "AlertWithProberPole", UseProberLightPoleToAlert)
        SetXMLitem(Of Boolean)(xmlinput, "Options", "CheckForMagnetOverheat", CheckForMagnetOverheat)
        SetXMLitem(Of Boolean)(xmlinput, "Options", "RecalcRefDieOffs", RecalcRefDieOffs)
        SetXMLitem(Of Boolean)(xmlinput, "Options", "MoveXYSep", MoveXYSep)
        SetXMLitem(Of Boolean)(xmlinput, "Options", "AutoUpdRootRefPos", AutoUpdRootRefPos)

        SetXMLitem(Of Short)(xmlinput, "ProberCommunication", "ProberSoftwareVersion", objProber.ProberSoftwareVersion)
        SetXMLitem(Of Short)(xmlinput, "ProberCommunication", "ProberStepControl", objProber.ProberStepControl)

        SetXMLitem(Of Boolean)(xmlinput, "Options", "doDynamicSelect", DynamicEnabled)
        SetXMLitem(Of String)(xmlinput, "Options", "WaferList", WaferList)
        SetXMLitem(Of Boolean)(xmlinput, "Options", "SuppressPerm", SuppressPerm)
        SetXMLitem(Of Boolean)(xmlinput, "Options", "IgnoreAlignAtTempMsg", SuppressAlignAtTempMsg)
        SetXMLitem(Of String)(xmlinput, "Options", "waferInfoFile", waferInfoFile)

        ' The file is written only here, after every value has been set, so an exception in an
        ' earlier SetXMLitem call leaves the file unchanged.
        xmlinput.WriteXml(ininame)

    End Sub
    '==== RESTORE INI =============================================================
    Public Function RestoreParameters() As Boolean
        Dim xmlinput As DataSet
        Dim ininame As String
        Dim res As Boolean = False
        ininame = AppDataPath & "\TELSetup.xml"
        Try
            ' First, make note of the location of the old install dir's setup file
            Dim oldininame As String = My.Application.Info.DirectoryPath & "\TELSetup.ini"

            ' If there's an old setup file and no new one, move it over
            If Not System.IO.File.Exists(ininame) AndAlso System.IO.File.Exists(oldininame) Then
                System.IO.File.Copy(oldininame, AppDataPath & "\TELSetup.ini")
                ' delete old file if copy was successful
                System.IO.File.Delete(oldininame)
            End If

            ' If there's an old TELSetup.ini file, convert it to the new xml format
            ConvertINItoXML(AppDataPath, "TELSetup")

            ' A missing file returns False and leaves every property at its current value.
            If System.IO.File.Exists(ininame) = False Then
                gUserMSGBox("Warning!" & vbCrLf & "TELSetup.xml file was not found. All system parameters will be set to default.", MsgBoxStyle.OkOnly, "TELWafer")
                Return False
            End If
            xmlinput = New DataSet()
            xmlinput.ReadXml(ininame, System.Data.XmlReadMode.Auto)

            objProber.BrokenBarNumSliders = GetXMLItem(Of Short)(xmlinput, "Broken Bar", "NumSliders", 50, True)
            objProber.BarSetPt1X = GetXMLItem(Of Integer)(xmlinput, "Broken Bar", "BarSetPt1X", 0, True)
            objProber.BarSetPt1Y = GetXMLItem(Of Integer)(xmlinput, "Broken Bar", "BarSetPt1Y", 0, True)
            objProber.BrokenBarXPitch = GetXMLItem(Of Single)(xmlinput, "Broken Bar", "XSliderPitch", 1000, True)
            objProber.BrokenBarYPitch = GetXMLItem(Of Single)(xmlinput, "Broken Bar", "YSliderPitch", 0, True)

            WaferMapNumber = GetXMLItem(Of Short)(xmlinput, "LastSettings", "WaferMapNumber", 1, True)
            frmMainTop = GetXMLItem(Of Integer)(xmlinput, "LastSettings", "frmMainTop", 0, True)
            frmMainLeft = GetXMLItem(Of Integer)(xmlinput, "LastSettings", "frmMainLeft", 0, True)
            objProber.TestAllBlocks = GetXMLItem(Of Short)(xmlinput, "LastSettings", "TestAllBlocks", 0, True)

            GPIBaddress = GetXMLItem(Of Short)(xmlinput, "Options", "GPIBAddress", 2, True)
            ' An address of -1 turns on the shared simulation flag and every other address turns
            ' it off, so the flag always follows the saved address.
            If GPIBaddress = -1 Then
                simulation = True
            Else
                simulation = False
            End If

            WaferSetupFile = GetXMLItem(Of String)(xmlinput, "Options", "WaferSetupFile", "", True)
            PreProbe = GetXMLItem(Of Boolean)(xmlinput, "Options", "PreProbe", False, True)
            preprobeXOffset = GetXMLItem(Of Single)(xmlinput, "Options", "PreProbeXOffset", 100, True)
            preprobeYOffset = GetXMLItem(Of Single)(xmlinput, "Options", "PreProbeYOffset", 100, True)
            preprobedelay = GetXMLItem(Of Single)(xmlinput, "Options", "PreProbeDelay", 0, True)
            MapHeadsToCH0 = GetXMLItem(Of Boolean)(xmlinput, "Options", "UseCH0", True, True)
            MapHeadsToCH1 = GetXMLItem(Of Boolean)(xmlinput, "Options", "UseCH1", False, True)
            ' Worked cases: both flags True gives PrbBothChannels True and leaves ChToProbe
            ' unchanged; only CH1 True gives ChToProbe 1; both False leaves ChToProbe at whatever
            ' it held before.
            PrbBothChannels = MapHeadsToCH0 And MapHeadsToCH1
            If Not PrbBothChannels Then
                If MapHeadsToCH0 Then
                    ChToProbe = 0
                ElseIf MapHeadsToCH1 Then
                    ChToProbe = 1
                End If
            End If
            StepNSliders = GetXMLItem(Of Short)(xmlinput, "Options", "StepEveryN", 2, True)
            ' Parses the hex text written by StoreParameters; for example, "30" becomes 48, which
            ' is everycol Or InitialLogChange. Text that is not hex throws and lands in the Catch
            ' below, so the settings after this line are not read.
            AutoLogChange = Integer.Parse(GetXMLItem(Of String)(xmlinput, "Options", "AutoLogChange", "0", True), Globalization.NumberStyles.HexNumber)
            UseProberLightPoleToAlert = GetXMLItem(Of Boolean)(xmlinput, "Options", "AlertWithProberPole", False, True)
            CheckForMagnetOverheat = GetXMLItem(Of Boolean)(xmlinput, "Options", "CheckForMagnetOverheat", False, True)
            RecalcRefDieOffs = GetXMLItem(Of Boolean)(xmlinput, "Options", "RecalcRefDieOffs", False, True)
            MoveXYSep = GetXMLItem(Of Boolean)(xmlinput, "Options", "MoveXYSep", False, True)
            AutoUpdRootRefPos = GetXMLItem(Of Boolean)(xmlinput, "Options", "AutoUpdRootRefPos", False, True)

            objProber.ProberSoftwareVersion = GetXMLItem(Of Integer)(xmlinput, "ProberCommunication", "ProberSoftwareVersion", 0, True)
            objProber.ProberStepControl = GetXMLItem(Of Integer)(xmlinput, "ProberCommunication", "ProberStepControl", 0, True)

            DynamicEnabled = GetXMLItem(Of Boolean)(xmlinput, "Options", "doDynamicSelect", False, True)
            WaferList = GetXMLItem(Of String)(xmlinput, "Options", "WaferList", "", True)
            SuppressPerm = GetXMLItem(Of Boolean)(xmlinput, "Options", "SuppressPerm", False, True)
            ' The saved list path is kept only if that file still exists. An empty or stale path
            ' is cleared, and dynamic selection is turned off even when doDynamicSelect was True.
            If Not IO.File.Exists(WaferList) Then
                WaferList = ""
                DynamicEnabled = False
            End If
            SuppressAlignAtTempMsg = GetXMLItem(Of Boolean)(xmlinput, "Options", "IgnoreAlignAtTempMsg", False, True)
            waferInfoFile = GetXMLItem(Of String)(xmlinput, "Options", "waferInfoFile", "", True)

            Return True
        Catch ex As Exception
            ' After an exception the function returns False, because there is no Return in the
            ' Catch. Settings assigned before the failing line keep their new values.
            ExceptionHandler("RestoreParameters", ex, ErrModId)

        End Try
    End Function


End Class
