' Keeps the tester and prober settings and saves them to, or loads them from, EGSetup.xml in
' AppDataPath. The constructor reads only the error-log flag. RestoreParameters fills this
' object's fields and objProber from the file. StoreParameters writes the same values back. Both
' first move a leftover EGSetup.ini from the application folder into AppDataPath and call
' ConvertINItoXML, so they work on the XML file either way. The nested BarSetupParam and
' BBTestSetting classes are plain data holders, kept in the two public lists at the end of the
' class.
Imports System.Windows.Forms
Imports EGWaferNET.modMain
Imports System.Data
Imports NationalInstruments.NI4882
Imports Quasi97
Public Class clsTester
    '==================================================
    '****************PUBLIC PROPERTIES*****************
    '==================================================
    '***************GPIB Related Variables*************
    Public MapHeadsToCH0 As Boolean
    Public MapHeadsToCH1 As Boolean
    Public PrbBothChannels As Boolean 'Set to true if both channels are enabled.
    ''' <summary>
    ''' Only RestoreParameters assigns this. When both channels are on, or neither is, it keeps
    ''' whatever value it already had, which starts at 0.
    ''' </summary>
    Public ChToProbe As Int16 'Set to 0 if Multiplex or if only CH 0 is enabled
    'Set to 1 if only CH 1 is enabled.
    '***************Broken Bar*************
    Public StepNSliders As Int16
    Public EnableStepByN As Boolean
    Public GPIBaddress As Int16
    ''' <summary>
    ''' Saved and restored under "GPIBTimeout"; the default of 12 is used both here and when the key
    ''' is missing.
    ''' </summary>
    Public GPIBTimeout As Int16 = 12 '1=10us, 2=30us, 3=100us, 4=300us, 5=1ms,
    '==============7=10ms, 8=30ms, 9=100ms, 10=300ms, 11=1sec, 12=3sec
    '************ program options**********
    Public CompForAngle As tCompAngle
    Public PreProbe As Boolean
    Public preprobeYOffset As Single
    Public preprobeXOffset As Single
    Public preprobedelay As Single
    Public PreZupDelay As Single
    ''' <summary>
    ''' Saved as a hexadecimal string and parsed back with HexNumber, so the stored text differs
    ''' from the decimal value. For example, 24 is written as "18" and read back as 24.
    ''' </summary>
    Public AutoLogChange As Integer
    Public frmMainLeft As Integer
    'left side of mainform in pixels
    Public frmMainTop As Integer
    Public PreProbeNumberofTimes As Integer
    '======================================================
    '---This property stores the last wafer map number---
    Public Property WaferMapNumber As Short = 1
    '---This property stores the wafer setup file---
    Public Property WaferSetupFile As String = ""
    '--Path to regitsery entries
    Public Property SetupPath As String = ""
    '---This value indicates whether to use the probe card layout---
    Public Property UseProbeCardLayout As Boolean = False
    '---This property stores the path to the proer card coordinate file---
    Public Property ProbeCardFilePath As String = ""
    '---This property stores whether to check for magnet overheating before and during probe---
    Public Property CheckForMagnetOverheat As Boolean = False
    Public Property CheckForMagnetResistance As Single
    Public Property CheckForMagnetRecheckDelay As Single = 0
    Public Property CheckForMagnetWait As Single = 0

    ''' <summary>
    ''' Each value is a distinct power of two, so several can be added together and still be told
    ''' apart. For example, everywafer + everyblock = 5, and everyrow + everycol = 24.
    ''' </summary>
    Public Enum AutoLogE As Integer

        everywafer = 1
        everyblocktype = 2
        everyblock = 4
        everyrow = 8
        everycol = 16
    End Enum
    Public Enum tCompAngle As Short
        ''' <summary>
        ''' Only a marker value. Neither the field's default nor the restore default ever produces
        ''' it.
        ''' </summary>
        Undefined = -1  'Value only set to indicate that CompForAngle has not been set.
        AngleComp = 0   'Perform linear compensation for wafer angle.
        NoComp = 1     'Do not compensate for wafer angle.
    End Enum

    '==================================================
    '******************PUBLIC METHODS******************
    '==================================================
    'Class constructor.
    Public Sub New()
        ' Called before AppDataPath is read below. StoreParameters and RestoreParameters also use
        ' AppDataPath without calling this again.
        GetAppDataPath()
        Dim filepath As String = AppDataPath + "\EGSetup.xml"
        If System.IO.File.Exists(filepath) Then
            Dim ds As New DataSet
            ds.ReadXml(filepath, XmlReadMode.Auto)
            ' Only the ErrorLog option is read at construction, with False as the default. Every
            ' other setting waits for RestoreParameters.
            BlnLogErrors = ADOUtils.GetXMLItem(ds, "Options", "ErrorLog", False)
        End If
    End Sub
    ''' <summary>
    ''' Writes the current settings of this object and objProber into EGSetup.xml, adding to
    ''' whatever the file already holds. It has no Try block, so any file or XML error is passed on
    ''' to the caller.
    ''' </summary>
    Public Sub StoreParameters()

        Dim ds As DataSet
        Dim filepath, filepath2 As String

        filepath = AppDataPath + "\EGSetup.xml"
        filepath2 = My.Application.Info.DirectoryPath & "\EGSetup.ini"
        If Not System.IO.File.Exists(filepath) Then
            If System.IO.File.Exists(filepath2) Then
                ' File.Copy without overwrite throws if an EGSetup.ini is already in AppDataPath.
                ' The original is deleted only after the copy succeeds.
                System.IO.File.Copy(filepath2, AppDataPath & "\EGSetup.ini")
                System.IO.File.Delete(filepath2)
            End If
        End If
        ' Called whether or not a file was moved, so an INI file already in AppDataPath is also
        ' handed to the converter before the XML path is checked.
        ConvertINItoXML(AppDataPath, "EGSetup")

        ' GetAttributes is only called when the file exists at this point. The check comes
        ' before any read or write, so a read-only file is left untouched and no setting is saved.
        If System.IO.File.Exists(filepath) AndAlso (System.IO.File.GetAttributes(filepath) And System.IO.FileAttributes.ReadOnly) <> 0 Then
            gUserMSGBox("The EGSetup.xml is read-only. settings were not saved.", MsgBoxStyle.OkOnly, "EGWafer")
            Exit Sub
        End If

        ds = New DataSet
        ' When no XML file exists, a fresh dataset comes from initXMLDataSet, and the WriteXml at
        ' the end creates the file.
        If System.IO.File.Exists(filepath) Then ds.ReadXml(filepath, XmlReadMode.Auto) Else ds = ADOUtils.initXMLDataSet()

        ADOUtils.SetXMLitem(ds, "Broken Bar", "NumSliders", objProber.BrokenBarNumSliders)
        ADOUtils.SetXMLitem(ds, "Broken Bar", "BarSetPt1X", objProber.BarSetPt1X)
        ADOUtils.SetXMLitem(ds, "Broken Bar", "BarSetPt1Y", objProber.BarSetPt1Y)
        ADOUtils.SetXMLitem(ds, "Broken Bar", "XSliderPitch", objProber.BrokenBarXPitch)
        ADOUtils.SetXMLitem(ds, "Broken Bar", "YSliderPitch", objProber.BrokenBarYPitch)
        ' Boolean settings are passed through CLogic before saving. RestoreParameters reads the
        ' same keys back with numeric defaults such as 0.
        ADOUtils.SetXMLitem(ds, "Broken Bar", "UseCustomZ", CLogic(objProber.UseCustomZ))
        ADOUtils.SetXMLitem(ds, "Broken Bar", "CustomZHeight", objProber.CustomZHeight)
        ADOUtils.SetXMLitem(ds, "Broken Bar", "CustomZTravelOffset", objProber.CustomZTravelOffset)
        ADOUtils.SetXMLitem(ds, "LastSettings", "frmMainTopPX", frmMainTop)
        ADOUtils.SetXMLitem(ds, "LastSettings", "frmMainLeftPX", frmMainLeft)
        ADOUtils.SetXMLitem(ds, "LastSettings", "WaferMapNumber", WaferMapNumber)
        ADOUtils.SetXMLitem(ds, "LastSettings", "TestAllBlocks", objProber.TestAllBlocks)
        ADOUtils.SetXMLitem(ds, "Options", "WaferSetupFile", WaferSetupFile)
        ADOUtils.SetXMLitem(ds, "Options", "GPIBAddress", GPIBaddress)
        ADOUtils.SetXMLitem(ds, "Options", "GPIBTimeout", GPIBTimeout)
        ADOUtils.SetXMLitem(ds, "Options", "PreProbe", CLogic(PreProbe))
        ADOUtils.SetXMLitem(ds, "Options", "PreProbeXOffset", preprobeXOffset)
        ADOUtils.SetXMLitem(ds, "Options", "PreProbeYOffset", preprobeYOffset)
        ADOUtils.SetXMLitem(ds, "Options", "PreProbeDelay", preprobedelay)
        ADOUtils.SetXMLitem(ds, "Options", "PreZupDelay", PreZupDelay)
        ADOUtils.SetXMLitem(ds, "Options", "PreProbeNumberofTimes", PreProbeNumberofTimes)
        ADOUtils.SetXMLitem(ds, "Options", "UseCH0", CLogic(MapHeadsToCH0))
        ADOUtils.SetXMLitem(ds, "Options", "UseCH1", CLogic(MapHeadsToCH1))
        ADOUtils.SetXMLitem(ds, "Options", "StepEveryN", StepNSliders)
        ADOUtils.SetXMLitem(ds, "Options", "EnableStepByN", CLogic(EnableStepByN))
        ' Written as hex text ("X" format) to match the HexNumber parse in RestoreParameters.
        ADOUtils.SetXMLitem(ds, "Options", "AutoLogChange", AutoLogChange.ToString("X"))
        ADOUtils.SetXMLitem(ds, "Options", "CheckForMagnetOverheat", CheckForMagnetOverheat)
        ADOUtils.SetXMLitem(ds, "Options", "CheckForMagnetResistance", CheckForMagnetResistance)
        ADOUtils.SetXMLitem(ds, "Options", "CheckForMagnetRecheckDelay", CheckForMagnetRecheckDelay)
        ADOUtils.SetXMLitem(ds, "Options", "CheckForMagnetWait", CheckForMagnetWait)
        ADOUtils.SetXMLitem(ds, "Options", "DynamicEnabled", DynamicEnabled)
        ADOUtils.SetXMLitem(ds, "Options", "WaferList", WaferList)
        ADOUtils.SetXMLitem(ds, "Options", "SuppressPerm", SuppressPerm)
        ' ErrorLog is written only when it is False. When it is True, the file keeps whatever
        ' ErrorLog value it already had, or none if the file is new.
        If BlnLogErrors = False Then ADOUtils.SetXMLitem(ds, "Options", "ErrorLog", BlnLogErrors)
        ' Stored as its Short value: -1, 0 or 1.
        ADOUtils.SetXMLitem(ds, "Options", "CompForAngle", CShort(CompForAngle))
        ADOUtils.SetXMLitem(ds, "Probe Tip Cleaning", "UnloadWafer", CLogic(objProber.ProbeTipCleanUnloadWafer))
        ADOUtils.SetXMLitem(ds, "Probe Tip Cleaning", "CleanEnabled", CLogic(objProber.ProbeTipCleanEnabled))
        ADOUtils.SetXMLitem(ds, "Probe Tip Cleaning", "CleanByTouchdowns", CLogic(objProber.ProbeTipCleanOnTouchdowns))
        ADOUtils.SetXMLitem(ds, "Probe Tip Cleaning", "CleanEveryNTouchdowns", objProber.ProbeTipCleanEveryNTouchdowns)
        ADOUtils.SetXMLitem(ds, "Probe Tip Cleaning", "CleanByWafer", CLogic(objProber.ProbeTipCleanEveryWafer))
        ADOUtils.SetXMLitem(ds, "Probe Tip Cleaning", "CleanEveryNWafers", objProber.ProbeTipCleanEveryNWafers)
        ADOUtils.SetXMLitem(ds, "Probe Tip Cleaning", "WaferCount", objProber.ProbeTipCleanWaferCount)
        ADOUtils.SetXMLitem(ds, "Probe Tip Cleaning", "TouchdownCount", objProber.ProbeTipCleanTouchdownCount)
        ' The whole dataset is written back, so keys this class never sets survive a save.
        ds.WriteXml(filepath)


    End Sub


    ''' <summary>
    ''' Loads every setting saved by StoreParameters. Returns True on success. Returns False when
    ''' the XML file is missing or any step throws; in that case fields not yet assigned keep their
    ''' current values rather than being reset.
    ''' </summary>
    Public Function RestoreParameters() As Boolean

        Dim ds As DataSet
        Dim filepath As String
        filepath = AppDataPath + "\EGSetup.xml"
        Try
            Dim filepath2 As String
            filepath2 = My.Application.Info.DirectoryPath & "\EGSetup.ini"
            If Not System.IO.File.Exists(filepath) Then
                If System.IO.File.Exists(filepath2) Then
                    System.IO.File.Copy(filepath2, AppDataPath & "\EGSetup.ini")
                    System.IO.File.Delete(filepath2)
                End If
            End If
            ConvertINItoXML(AppDataPath, "EGSetup")
            If Not System.IO.File.Exists(filepath) Then
                gUserMSGBox("Warning!" & vbCrLf & "EGSetup.xml file was not found. All system parameters will be set to default.", MsgBoxStyle.OkOnly, "EGWafer")
                ' Nothing has been loaded at this point, so every field keeps the value it held
                ' before the call.
                Return False
            End If
            ds = New DataSet
            ds.ReadXml(filepath, XmlReadMode.Auto)
            objProber.BrokenBarNumSliders = ADOUtils.GetXMLItem(ds, "Broken Bar", "NumSliders", 50)
            objProber.BarSetPt1X = ADOUtils.GetXMLItem(ds, "Broken Bar", "BarSetPt1X", 0)
            objProber.BarSetPt1Y = ADOUtils.GetXMLItem(ds, "Broken Bar", "BarSetPt1Y", 0)
            ' These two pitch values are read with an explicit Single type. The default X pitch is
            ' 1000 and the default Y pitch is 0.
            objProber.BrokenBarXPitch = ADOUtils.GetXMLItem(Of Single)(ds, "Broken Bar", "XSliderPitch", 1000)
            objProber.BrokenBarYPitch = ADOUtils.GetXMLItem(Of Single)(ds, "Broken Bar", "YSliderPitch", 0)
            objProber.UseCustomZ = ADOUtils.GetXMLItem(ds, "Broken Bar", "UseCustomZ", 0)
            objProber.CustomZHeight = ADOUtils.GetXMLItem(ds, "Broken Bar", "CustomZHeight", 0)
            objProber.CustomZTravelOffset = ADOUtils.GetXMLItem(ds, "Broken Bar", "CustomZTravelOffset", 0)
            WaferMapNumber = ADOUtils.GetXMLItem(ds, "LastSettings", "WaferMapNumber", 1)
            frmMainTop = ADOUtils.GetXMLItem(ds, "LastSettings", "frmMainTopPX", 0)
            frmMainLeft = ADOUtils.GetXMLItem(ds, "LastSettings", "frmMainLeftPX", 0)
            objProber.TestAllBlocks = ADOUtils.GetXMLItem(ds, "LastSettings", "TestAllBlocks", 0)
            GPIBaddress = ADOUtils.GetXMLItem(ds, "Options", "GPIBAddress", 2)
            GPIBTimeout = ADOUtils.GetXMLItem(ds, "Options", "GPIBTimeout", 12)
            WaferSetupFile = ADOUtils.GetXMLItem(ds, "Options", "WaferSetupFile", "")
            PreProbe = ADOUtils.GetXMLItem(ds, "Options", "PreProbe", 0)
            preprobeXOffset = ADOUtils.GetXMLItem(Of Single)(ds, "Options", "PreProbeXOffset", 100)
            preprobeYOffset = ADOUtils.GetXMLItem(Of Single)(ds, "Options", "PreProbeYOffset", 100)
            preprobedelay = ADOUtils.GetXMLItem(Of Single)(ds, "Options", "PreProbeDelay", 0)
            PreZupDelay = ADOUtils.GetXMLItem(ds, "Options", "PreZupDelay", 0)
            PreProbeNumberofTimes = ADOUtils.GetXMLItem(ds, "Options", "PreProbeNumberofTimes", 0)
            MapHeadsToCH0 = ADOUtils.GetXMLItem(ds, "Options", "UseCH0", 1)
            MapHeadsToCH1 = ADOUtils.GetXMLItem(ds, "Options", "UseCH1", 0)
            ' A logical And of the two Booleans. Both channels count as probed only when both keys
            ' are set.
            PrbBothChannels = MapHeadsToCH0 And MapHeadsToCH1
            'If prbBothChannels is true, then don't worry about chToProbe.
            If Not PrbBothChannels Then
                If MapHeadsToCH0 Then
                    ChToProbe = 0
                ElseIf MapHeadsToCH1 Then
                    ChToProbe = 1
                End If
            End If
            StepNSliders = ADOUtils.GetXMLItem(ds, "Options", "StepEveryN", 2)
            EnableStepByN = ADOUtils.GetXMLItem(ds, "Options", "EnableStepByN", 0)
            CheckForMagnetOverheat = ADOUtils.GetXMLItem(ds, "Options", "CheckForMagnetOverheat", 0)
            CheckForMagnetResistance = ADOUtils.GetXMLItem(ds, "Options", "CheckForMagnetResistance", 3.4)
            CheckForMagnetRecheckDelay = ADOUtils.GetXMLItem(ds, "Options", "CheckForMagnetRecheckDelay", 1000)
            CheckForMagnetWait = ADOUtils.GetXMLItem(ds, "Options", "CheckForMagnetWait", 5000)
            ' This only shows a message. The option is still loaded and kept as True, so it is
            ' saved again unless the user clears it.
            If CheckForMagnetOverheat Then gUserMSGBox("'Monitor Magnet Resistance' is obsolete in EG driver.  Please disable this option in Diagnostic menu." & "Similar feature can be found in 'Magnet Overheat' under Production test configuration menu.", MsgBoxStyle.OkOnly, "EGWafer")
            objProber.ProbeTipCleanUnloadWafer = ADOUtils.GetXMLItem(ds, "Probe Tip Cleaning", "UnloadWafer", 0)
            objProber.ProbeTipCleanEnabled = ADOUtils.GetXMLItem(ds, "Probe Tip Cleaning", "CleanEnabled", 0)
            objProber.ProbeTipCleanOnTouchdowns = ADOUtils.GetXMLItem(ds, "Probe Tip Cleaning", "CleanByTouchdowns", 0)
            objProber.ProbeTipCleanEveryNTouchdowns = ADOUtils.GetXMLItem(ds, "Probe Tip Cleaning", "CleanEveryNTouchdowns", 0)
            objProber.ProbeTipCleanEveryWafer = ADOUtils.GetXMLItem(ds, "Probe Tip Cleaning", "CleanByWafer", 0)
            ' The loaded CleanByWafer value is overwritten right away, so after a restore this is
            ' always False. StoreParameters still saves whatever the property holds at that time.
            objProber.ProbeTipCleanEveryWafer = False ' we should always set this to false by a specific instruction
            objProber.ProbeTipCleanEveryNWafers = ADOUtils.GetXMLItem(ds, "Probe Tip Cleaning", "CleanEveryNWafers", 0)
            objProber.ProbeTipCleanWaferCount = ADOUtils.GetXMLItem(ds, "Probe Tip Cleaning", "WaferCount", 0)
            objProber.ProbeTipCleanTouchdownCount = ADOUtils.GetXMLItem(ds, "Probe Tip Cleaning", "TouchdownCount", 0)
            ' The default "0" is text so that it can go through the same hex parse. A stored value
            ' that is not valid hex throws, which lands in the Catch and returns False, leaving
            ' the later fields below unread.
            AutoLogChange = Integer.Parse(ADOUtils.GetXMLItem(ds, "Options", "AutoLogChange", "0"), System.Globalization.NumberStyles.HexNumber)
            DynamicEnabled = ADOUtils.GetXMLItem(ds, "Options", "DynamicEnabled", False)
            SuppressPerm = ADOUtils.GetXMLItem(ds, "Options", "SuppressPerm", False)
            WaferList = ADOUtils.GetXMLItem(ds, "Options", "WaferList", "")
            ' File.Exists returns False for a missing or empty path. In either case the wafer list
            ' is cleared and DynamicEnabled is turned off, even if the file had it on.
            If Not System.IO.File.Exists(WaferList) Then
                WaferList = ""
                DynamicEnabled = False
            End If
            ' When the key is missing, the default is NoComp, not the AngleComp that an unset
            ' field would hold.
            CompForAngle = ADOUtils.GetXMLItem(ds, "Options", "CompForAngle", tCompAngle.NoComp)

            Return True

        Catch ex As Exception
            ' ErrModId is passed along to the handler with the method name and the exception.
            ExceptionHandler("RestoreParameters", ex, ErrModId)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Holds the setup values for one device: its identifiers, its first, center and end die
    ''' locations as text, the pitch and radius, and the arc-center and first-location coordinates.
    ''' Every field starts at zero or an empty string, and the properties only store and return
    ''' values with no checks.
    ''' </summary>
    Public Class BarSetupParam
        Private _DevNumber As Integer = 0
        Private _DevID As String = ""
        Private _Devices As Integer = 0
        Private _FirstDieLocation As String = ""
        Private _CenterDieLocation As String = ""
        Private _EndDieLocation As String = ""
        Private _Pitch As Single = 0
        Private _Radius As Single = 0
        Private _ArcCenterAngle As Single = 0
        Private _FirstLocX As Single = 0
        Private _FirstLocY As Single = 0
        Private _ArcCenterX As Single = 0
        Private _ArcCenterY As Single = 0
        Public Property DevNumber() As Integer
            Get
                Return _DevNumber
            End Get
            Set(ByVal Value As Integer)
                _DevNumber = Value
            End Set
        End Property
        Public Property DevID() As String
            Get
                Return _DevID
            End Get
            Set(ByVal Value As String)
                _DevID = Value
            End Set
        End Property
        Public Property Devices() As Integer
            Get
                Return _Devices
            End Get
            Set(ByVal Value As Integer)
                _Devices = Value
            End Set
        End Property
        Public Property FirstDieLocation() As String
            Get
                Return _FirstDieLocation
            End Get
            Set(ByVal Value As String)
                _FirstDieLocation = Value
            End Set
        End Property
        Public Property CenterDieLocation() As String
            Get
                Return _CenterDieLocation
            End Get
            Set(ByVal Value As String)
                _CenterDieLocation = Value
            End Set
        End Property
        Public Property EndDieLocation() As String
            Get
                Return _EndDieLocation
            End Get
            Set(ByVal Value As String)
                _EndDieLocation = Value
            End Set
        End Property
        Public Property Pitch() As Single
            Get
                Return _Pitch
            End Get
            Set(ByVal Value As Single)
                _Pitch = Value
            End Set
        End Property
        Public Property Radius() As Single
            Get
                Return _Radius
            End Get
            Set(ByVal Value As Single)
                _Radius = Value
            End Set
        End Property
        Public Property ArcCenterAngle() As Single
            Get
                Return _ArcCenterAngle
            End Get
            Set(ByVal Value As Single)
                _ArcCenterAngle = Value
            End Set
        End Property
        Public Property FirstLocX() As Single
            Get
                Return _FirstLocX
            End Get
            Set(ByVal Value As Single)
                _FirstLocX = Value
            End Set
        End Property
        Public Property FirstLocY() As Single
            Get
                Return _FirstLocY
            End Get
            Set(ByVal Value As Single)
                _FirstLocY = Value
            End Set
        End Property
        Public Property ArcCenterX() As Single
            Get
                Return _ArcCenterX
            End Get
            Set(ByVal Value As Single)
                _ArcCenterX = Value
            End Set
        End Property
        Public Property ArcCenterY() As Single
            Get
                Return _ArcCenterY
            End Get
            Set(ByVal Value As Single)
                _ArcCenterY = Value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Holds one device's test point coordinates and an integer outcome. Unlike the other fields,
    ''' _DevID has no initializer, so it is Nothing until it is set.
    ''' </summary>
    Public Class BBTestSetting
        Private _DevID As String
        Private _BBPointX As Single = 0
        Private _BBPointY As Single = 0
        Private _TestOutcome As Integer = 0
        Public Property DevID() As String
            Get
                Return _DevID
            End Get
            Set(ByVal Value As String)
                _DevID = Value
            End Set
        End Property
        Public Property BBPointX() As Single
            Get
                Return _BBPointX
            End Get
            Set(ByVal Value As Single)
                _BBPointX = Value
            End Set
        End Property
        Public Property BBPointY() As Single
            Get
                Return _BBPointY
            End Get
            Set(ByVal Value As Single)
                _BBPointY = Value
            End Set
        End Property
        Public Property TestOutcome() As Integer
            Get
                Return _TestOutcome
            End Get
            Set(ByVal Value As Integer)
                _TestOutcome = Value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Both lists are created empty with each instance. Nothing in this class adds to them, saves
    ''' them or restores them.
    ''' </summary>
    Public BarSetupParams As New List(Of BarSetupParam)
    Public BBTestSettings As New List(Of BBTestSetting)
    ''' <summary>
    ''' Passed to ExceptionHandler so that errors can be traced back to this class.
    ''' </summary>
    Private Const ErrModId As String = "clsTester: "
End Class
