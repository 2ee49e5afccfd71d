' Shared state and helpers for the TempApp code, centred on the host Quasi97 application reference
' QST. The message helpers send text through the host's UserMsgBox when QST is set and fall back
' to standard Windows dialogs when it is not. CheckConfig, ValidateBias, RestoreDefaultBias and
' OpenTestMenus read QST without checking it, so QST must be assigned before any of them is
' called. ValidateItem's behaviour depends on the global GValidateOption, and CheckConfig fills in
' gTempContPresent from the tester configuration.
Option Strict On
Option Explicit On
Imports Gigasoft.ProEssentials.Enums
Imports Gigasoft.ProEssentials
Imports Quasi97
Imports Q97Shared

Module UTILS

    Private Const ErrModID As String = "UTILS"

    ''' <summary>
    ''' The values are distinct powers of two, so they can be combined as bit flags; for example,
    ''' SweepEnab Or StaticHeadCapable gives 9.
    ''' </summary>
    Enum TestFeatures As UInteger
        SweepEnab = 1
        SweepBiasEnab = 2
        SweepRegistersEnab = 4
        StaticHeadCapable = 8
        AdaptiveParameters = 16
        parametersregistered = 32
        localAbort = 64
    End Enum
    Enum StressMode As Short
        strStoreParams = 1
        strReStoreParams = 2
        strRunStress = 3
    End Enum

    Public AssyName As String = "TempApp"

    Public QST As Quasi97.Application
    Public spTempCont As iTempController
    Public TempHOption As clsHardwareOption

    ''' <summary>
    ''' Only CheckConfig assigns this flag, based on the tester configuration.
    ''' </summary>
    Public gTempContPresent As Boolean = False
    Public Const MYDBASETABLE As String = "\TempApp.mda"
    Public Const SIMULATETEMPCONT As Integer = 2
    Public Const MR1 As Short = 0
    Public Const MR2 As Short = 1
    Public Const MR1MR2 As Short = 2
    Public Const CONFIGHSA As Short = 1
    Public Const CONFIG2XHGA As Short = 3
    Public Const CONFIG2XBAR As Short = 4
    Public Const CONFIG2XBARG3 As Short = 8

    Public VividColors() As System.Drawing.Color
    Public AppDataPath As String

    Public Const Manufacturer As String = "Northwind Test Systems"
    ''' <summary>
    ''' The host returns an Integer, which is cast back to MsgBoxResult, so callers get the same
    ''' result type whichever path is taken.
    ''' </summary>
    Public Function MyMesgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByRef title As String = "TempApp") As MsgBoxResult
        If QST Is Nothing Then
            MyMesgBox = MsgBox(Prompt, style, title)
        Else
            MyMesgBox = CType(QST.UserMsgBox(Prompt, CInt(style), title, 0), MsgBoxResult)
        End If
    End Function

    ''' <summary>
    ''' Shows the function name, the exception message and the stack trace, using the host dialog
    ''' when one is available.
    ''' </summary>
    Public Sub ExceptionHandler(ByVal ex As Exception, ByVal FuncName As String, ByVal ErrSource As String)
        If Not QST Is Nothing Then
            QST.UserMsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ErrSource, 0)
        Else
            Dim msg As String = "[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr
            MessageBox.Show(msg, ErrSource)
        End If
    End Sub

    Enum validateOptions As Byte
        eNormal
        eQuiet
        eSkip
    End Enum
    ''' <summary>
    ''' This is read by ValidateItem, and its default is eNormal because that member has the value
    ''' 0.
    ''' </summary>
    Public GValidateOption As validateOptions
    Public ValidateInProgress As Boolean = False

    ''' <summary>
    ''' The flag is set only for tester configurations 3, 4 and 8; HSA (1) and any other value clear
    ''' it.
    ''' </summary>
    Public Sub CheckConfig()

        Select Case QST.SystemParameters.TesterConfig
            Case CONFIG2XHGA, CONFIG2XBAR, CONFIG2XBARG3
                gTempContPresent = True
            Case Else
                gTempContPresent = False
        End Select

    End Sub

    Public Sub GetAppDataPath()

        ' The path is the common application data folder, then Manufacturer, then Quasi97, with no
        ' trailing separator.
        AppDataPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\" & Manufacturer & "\" & "Quasi97"

    End Sub

    ''' <summary>
    ''' The function returns False when the value is out of range, when CurPreampParameters is
    ''' Nothing, or after an exception, because in those cases no Return runs and the default is
    ''' False.
    ''' </summary>
    Public Function ValidateBias(ByRef NewBias As Single) As Boolean

        Try
            Select Case QST.SystemParameters.TesterConfig
                Case CONFIG2XHGA, CONFIG2XBAR, CONFIG2XBARG3
                    ' This branch compares magnitudes, so the allowed range is symmetric: with a
                    ' maximum of 10, a bias of -12 fails and -8 passes.
                    If Math.Abs(NewBias) > Math.Abs(QST.SystemParameters.MaximumBiasCurrent) Then
                        Dim msg As String = "Bias out of range: " & (-QST.SystemParameters.MaximumBiasCurrent) & " <= " & NewBias & " >= " & QST.SystemParameters.MaximumBiasCurrent
                        MyMesgBox(msg)
                        Return False
                    Else
                        Return True
                    End If

                Case Else
                    If Not QST.CurPreampParameters Is Nothing Then
                        ' This branch has an asymmetric range, from the preamp's ReadBiasMin up to
                        ' the system maximum.
                        If NewBias < QST.CurPreampParameters.ReadBiasMin Or NewBias > QST.SystemParameters.MaximumBiasCurrent Then
                            Dim msg As String = "Read Bias out of range: " & QST.CurPreampParameters.ReadBiasMin & " <= " & NewBias & " >= " & QST.SystemParameters.MaximumBiasCurrent
                            MyMesgBox(msg, , My.Application.Info.Title)
                            Return False
                        Else
                            Return True
                        End If
                    End If
            End Select
        Catch ex As Exception
            ExceptionHandler(ex, "ValidateBias", ErrModID)
        End Try

    End Function

    Public Sub RestoreDefaultBias()

        Select Case QST.SystemParameters.TesterConfig
            ' In HSA configuration only channel 0 or 1 is touched, and any other MRChannel value
            ' changes nothing.
            Case 1 'HSAGMR/RGR
                Select Case QST.SystemParameters.MRChannel
                    Case 0
                        QST.SystemParameters.DefaultReadBiasCh1 = QST.SystemParameters.DefaultReadBiasCh1
                    Case 1
                        QST.SystemParameters.DefaultReadBiasCh2 = QST.SystemParameters.DefaultReadBiasCh2
                End Select
            Case Else
                QST.SystemParameters.DefaultReadBiasCh1 = QST.SystemParameters.DefaultReadBiasCh1
                QST.SystemParameters.DefaultReadBiasCh2 = QST.SystemParameters.DefaultReadBiasCh2
        End Select

    End Sub


    ''' <summary>
    ''' The message is built before any comparison, so the ToString of every argument runs even when
    ''' the value is in range.
    ''' </summary>
    Public Function ValidateItem(Of T As IComparable)(ByRef item As T, ByVal Min As T, ByVal max As T, Optional ByRef label As String = "") As Boolean

        Try

            ValidateInProgress = True
            Dim msg As String = label & " is out of range: " & Min.ToString & " <= " & item.ToString & " >= " & max.ToString
            ValidateItem = True

            If item.CompareTo(Min) < 0 Or item.CompareTo(max) > 0 Then
                Select Case GValidateOption
                    Case validateOptions.eNormal
                        ValidateItem = False
                        MyMesgBox(msg, MsgBoxStyle.SystemModal, My.Application.Info.Title)
                        Exit Select
                    Case validateOptions.eQuiet
                        ' Quiet mode clamps the value in place through ByRef: with Min 0, max 100
                        ' and item 120, item becomes 100 and the result is True.
                        If item.CompareTo(Min) < 0 Then item = Min
                        If item.CompareTo(max) > 0 Then item = max
                        ValidateItem = True
                        Exit Select
                    Case validateOptions.eSkip
                        ValidateItem = True
                        Exit Select
                End Select
            End If

        Catch ex As Exception
            ExceptionHandler(ex, "ValidateItem", ErrModID)
            ValidateItem = False
        End Try
        ' This line runs after the Try block whether or not an exception occurred, so the flag is
        ' always cleared.
        ValidateInProgress = False
    End Function

    Public Sub SetStatusMessage(ByRef msg As String)
        If Not QST Is Nothing Then
            QST.QstStatus.Message = msg
        End If
    End Sub

    Public Sub DoubleBufferedDGV(ByRef dgv As DataGridView, ByVal setting As Boolean)
        Dim dgvType As Type = dgv.GetType()
        ' DoubleBuffered is a protected member of Control, which is why it can only be reached by
        ' reflection with NonPublic binding flags.
        Dim pi As System.Reflection.PropertyInfo = dgvType.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        pi.SetValue(dgv, setting, Nothing)
    End Sub

    ''' <summary>
    ''' This delegate has the same signature as OpenTestMenus, so the routine can be invoked through
    ''' a delegate.
    ''' </summary>
    Delegate Sub dOpenTestMenus(ByVal keyList() As String)


    Public Sub OpenTestMenus(ByVal keyList() As String)

        Try

            ' The current test is saved here so it can be restored after it has been temporarily
            ' replaced inside the loop.
            Dim CurTestNet As Object = QST.GetMainModNew.CurTestNet

            With QST.QuasiParameters
                For i As Integer = 0 To UBound(keyList)
                    ' Keys that already have an entry in TestControls are skipped, and only legacy
                    ' tests marked NETOBJ cause CurTestNet to be reassigned.
                    If Not .TestControls.ContainsKey(keyList(i)) Then
                        If .TestListLegacy(keyList(i)).NETOBJ Then
                            QST.GetMainModNew.CurTestNet = .TestListLegacy(keyList(i)).TestPtr
                        End If
                    End If
                Next
            End With

            ' Pending window messages are processed before the original test is restored. If an
            ' exception is thrown earlier, the restore is skipped and the last assigned test
            ' remains current.
            System.Windows.Forms.Application.DoEvents()
            QST.GetMainModNew.CurTestNet = CurTestNet

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

End Module
