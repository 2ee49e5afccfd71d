''' <summary>
''' Shared state and helpers for the ESD app. The module holds the host application object, the ESD
''' hardware option and the flags that frmWaitDelay exchanges with its caller. Its message helpers
''' route dialogs through the host when qst is set and fall back to local message boxes otherwise.
''' ValidateItem range-checks and clamps values in place. OpenTestMenus briefly points the host's
''' current test at each requested test and then restores the original.
''' </summary>
Module modMain

    Const ErrModID As String = "modMain: "

    ''' <summary>
    ''' When Nothing, MyMesgBox and ExceptionHandler show local dialogs and SetStatusMessage does
    ''' nothing.
    ''' </summary>
    Public qst As Quasi97.Application   'General Purpose Application Shared Variables/Objects

    Public esdOpt As Quasi97.clsHardwareOption
    Public spESDCont As Q97Shared.iESDOption

    Public AssyName As String = "ESDApp"
    Public Const Manufacturer As String = "Northwind Test Systems"

    Public Const ESDENAB As Int32 = &H2
    Public gHardwarePresent As Boolean
    Public CurrentHardware As String

    'ESD Mode Read and Waveform Register masks
    Public Const MR1 As Short = 0
    Public Const MR2 As Short = 1
    Public Const MR1MR2 As Short = 2

    'Hardware Control Bit
    Public Const CONFIGHSA As Short = &H1
    Public Const CONFIG2XBAR As Short = &H4
    Public Const CONFIG2XBARG3 As Short = &H8

    Public gfrmWaitDelay As New frmWaitDelay
    ''' <summary>
    ''' frmWaitDelay sets this False on load and True on Continue, on Abort or on any close, so it
    ''' signals that the dialog has finished.
    ''' </summary>
    Public UserIsReady As Boolean
    ''' <summary>
    ''' Written only by Continue, and only after the text parses as a Short; left untouched, the
    ''' text gives the -1 written on load.
    ''' </summary>
    Public UserChangedDelay As Short
    Public AdaptParamInProgress As Boolean
    Public ZapperTypeStr As String

    Public AppDataPath As String = ""

    Public Enum StressMode As Short
        strStoreParams = 1
        strReStoreParams = 2
        strRunStress = 3
    End Enum


    Public Enum TestFeatures As UInteger
        SweepEnab = &H1S
        SweepBiasEnab = &H2S
        SweepRegistersEnab = &H4S
        StaticHeadCapable = &H8S
        AdaptiveParameters = &H10S
        parametersregistered = &H20S
        localAbort = &H40S
    End Enum

    Public Sub GetAppDataPath()
        Dim allusers As String
        allusers = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\"

        ' Builds the path from the common application data folder, then the Manufacturer constant,
        ' then a Quasi97 folder.
        AppDataPath = allusers & Manufacturer & "\" & "Quasi97"

    End Sub

    ''' <summary>
    ''' Example: item 15 with Min 0 and max 10 shows the message, returns False and leaves item at
    ''' 10. The parameters are ByRef, so the clamp changes the caller's variable.
    ''' </summary>
    Public Function ValidateItem(Of t As IComparable)(ByRef item As t, ByRef Min As t, ByRef max As t, Optional ByRef label As String = "") As Boolean
        Dim msg As String
        Try

            If label = "" Then
                msg = " Value out of range: " & Min.ToString & " <= " & _
                                                item.ToString & " >= " & max.ToString
            Else
                msg = label & ": value out of range: " & Min.ToString & " <= " & _
                                                         item.ToString & " >= " & max.ToString
            End If

            If (CInt(item.CompareTo(Min)) < 0) Or (CInt(item.CompareTo(max)) > 0) Then
                ' During adaptive parameter runs, out-of-range values are accepted without a
                ' message but are still clamped below.
                If AdaptParamInProgress Then
                    ValidateItem = True
                Else
                    MyMesgBox(msg, MsgBoxStyle.SystemModal, My.Application.Info.Title)
                    ValidateItem = False
                End If
            Else
                ValidateItem = True
            End If

            ' Clamping runs whatever the result above, so item always leaves within Min and max
            ' unless an exception occurs first.
            If CInt(item.CompareTo(Min)) < 0 Then item = Min
            If CInt(item.CompareTo(max)) > 0 Then item = max

        Catch ex As Exception
            ExceptionHandler(ex, "ValidateItem", ErrModID)
            ValidateItem = False
        End Try
    End Function

    Public Sub SetStatusMessage(ByVal msg As String)
        If qst Is Nothing Then Exit Sub
        qst.QstStatus.Message = msg
    End Sub

    Public Function MyMesgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByRef title As String = "ESDApp") As MsgBoxResult
        If (qst Is Nothing) Then
            MyMesgBox = MsgBox(Prompt, style, title)
        Else
            ' The host's result is cast to MsgBoxResult so both branches return the same type.
            MyMesgBox = CType(qst.UserMsgBox(Prompt, style, title, 0), MsgBoxResult)
        End If
    End Function

    Public Sub ExceptionHandler(ByVal ex As Exception, ByVal FuncName As String, ByVal ErrSource As String)
        If Not (qst Is Nothing) Then
            qst.UserMsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ErrSource, 0)
        Else
            MessageBox.Show("[" & FuncName & "] " & ex.Message & vbCr & _
                             ex.StackTrace & vbCr, ErrSource, MessageBoxButtons.OK)
        End If

    End Sub

    Public Sub DoubleBufferedDGV(ByRef dgv As DataGridView, ByVal setting As Boolean)
        Dim dgvType As Type = dgv.GetType()
        ' DoubleBuffered is a non-public instance property, so it is reached through reflection on
        ' the grid's runtime type.
        Dim pi As System.Reflection.PropertyInfo = dgvType.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        pi.SetValue(dgv, setting, Nothing)
    End Sub

    Public Delegate Sub dOpenTestMenus(ByVal keyList() As String)
    'make a generic function to open various menu popups programatically

    Sub OpenTestMenus(ByVal keyList() As String)

        Try

            ' Saved so that the host's current test can be put back after the loop.
            Dim origTestNet As Object = qst.GetMainModNew.CurTestNet
            Dim d As Quasi97.QuasiCls = qst.QuasiParameters

            For i As Integer = 0 To UBound(keyList)
                ' Only tests that are absent from TestControls and flagged NETOBJ are made
                ' current. Each such test replaces the previous one.
                If Not d.TestControls.ContainsKey(keyList(i)) Then   'we have to open this test that is not even checked
                    If d.TestListLegacy(keyList(i)).NETOBJ Then     'check that the message handlers are set up
                        qst.GetMainModNew.CurTestNet = d.TestListLegacy(keyList(i)).TestPtr
                    End If
                End If
            Next

            ' Lets queued window messages run while the last switched test is still current,
            ' before it is restored.
            System.Windows.Forms.Application.DoEvents()
            qst.GetMainModNew.CurTestNet = origTestNet   'reset the value to original value
            d = Nothing

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try
    End Sub

End Module
