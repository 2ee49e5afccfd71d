' Wraps one test object held in TestPtr, either a .NET test (NETOBJ True) or a late-bound legacy
' object, and gives both the same members for identity, setup, results and running. Setting
' TestID, Setup or UserName stores the value in the shell and, under conditions that differ per
' property, pushes it to the wrapped object. RunTest and the shared RunTestNET run the same three
' stages: check the license, then mark the run and attach the data reference, then run the test on
' its channel, then undo the earlier steps. Each stage has its own Try block, so an exception
' caught in one stage does not prevent the later stages. Option Strict Off is what allows the
' late-bound calls on TestPtr.
Option Strict Off
Option Explicit On

<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual), System.Runtime.InteropServices.ComVisible(True)> _
 Public Class TestShell
    Private Const ErrModID As String = "TestShell: "

    '************************************************************************
    Public ModuleID As String
    Public ClassID As String
    Private _Setup As Short
    ''' <summary>
    ''' Prefix backs TestID and Suffix backs UserName; the wrapped object keeps its own copies,
    ''' which are synced only by the property setters.
    ''' </summary>
    Private Prefix As String
    Private Suffix As String
    '************************************************************************
    Public Key As String
    ''' <summary>
    ''' Late-bound calls such as TestPtr.RunTest and TestPtr.colResults depend on Option Strict Off.
    ''' </summary>
    Public TestPtr As Object
    ''' <summary>
    ''' Selects the code path in Test, TestID, RunTest and AddResult.
    ''' </summary>
    Public NETOBJ As Boolean
    Public NumberOfSetups As Short
    ''' <summary>
    ''' When True, the Setup and UserName setters also write their values to TestPtr.
    ''' </summary>
    Public MultiSetup As Boolean
    Public Registered As Boolean
    '************************************************************************
    'used to invoke AppendDataRef and StripDataRef
    Public DataRefUID As Short

    '************************************************************************
    Private LocFeatureVector As Integer
    Private _MyChannel As String


    Public Sub New()
        ModuleID = "Quasi 97"
        ClassID = ""
        _Setup = 0
        Prefix = ""
        Suffix = ""
        Key = ""
        TestPtr = Nothing
        NETOBJ = False
        NumberOfSetups = 0
        MultiSetup = False
        Registered = False
        DataRefUID = 0
        ' A value of -1 means FeatureVector has not been read yet; the first read replaces it.
        LocFeatureVector = -1
        _MyChannel = "SingleRD"
    End Sub

    Public Property MyChannel As String
        Get
            Return _MyChannel
        End Get
        Set(ByVal value As String)
            _MyChannel = value
        End Set
    End Property

    ''' <summary>
    ''' Never returns a bare Nothing: an empty TestPtr gives an UnknownWrapper around Nothing for
    ''' COM callers, a .NET test is wrapped in a new clsLegacyInterface on each read, and a legacy
    ''' object is returned as is.
    ''' </summary>
    Public Property Test() As Object
        Get
            If TestPtr Is Nothing Then
                Test = New System.Runtime.InteropServices.UnknownWrapper(Nothing)
            ElseIf NETOBJ Then
                Dim calls As New clsLegacyInterface
                calls.TestObjNet = TestPtr
                Test = calls
            Else
                Test = TestPtr
            End If
        End Get
        Set(ByVal Value As Object)
            TestPtr = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            UserName = Suffix
        End Get
        Set(ByVal Value As String)
            Suffix = Value
            If TestPtr IsNot Nothing And MultiSetup Then
                TestPtr.UserName = Suffix
            End If
        End Set
    End Property

    Public Property Setup() As Short
        Get
            Setup = _Setup
        End Get
        Set(ByVal Value As Short)
            _Setup = Value
            If (TestPtr IsNot Nothing) AndAlso MultiSetup Then
                TestPtr.Setup = Value
            End If
        End Set
    End Property

    Public Property TestID() As String
        Get
            TestID = Prefix
        End Get
        Set(ByVal Value As String)
            Prefix = Value
            ' Applies to legacy objects only; any exception from the late-bound assignment is
            ' discarded, so Prefix still changes when the object rejects TestID.
            If Not NETOBJ Then
                Try
                    If TestPtr IsNot Nothing Then
                        TestPtr.TestID = Value
                    End If
                Catch ex As Exception

                End Try
            End If
        End Set
    End Property


    ''' <summary>
    ''' A missing member on the wrapped object is ignored; any other exception reaches the caller.
    ''' </summary>
    Public WriteOnly Property ValidateOption() As Short
        Set(ByVal Value As Short)
            Try
                TestPtr.ValidateOption = Value
            Catch ex As System.MissingMemberException

            End Try
        End Set
    End Property


    Public ReadOnly Property FeatureVector() As Integer
        Get
            ' Read once and cached. The first access sets 0, then tries the object's value, and
            ' later accesses return the cache even if TestPtr changes. For example, a Nothing
            ' TestPtr or an object without FeatureVector leaves 0 for good.
            If LocFeatureVector = -1 Then
                LocFeatureVector = 0
                If TestPtr IsNot Nothing Then
                    Try
                        LocFeatureVector = TestPtr.FeatureVector
                    Catch ex As System.MissingMemberException
                        LocFeatureVector = 0
                    End Try
                End If
            End If
            FeatureVector = LocFeatureVector

        End Get
    End Property

    ''' <summary>
    ''' Quiet suppresses the message box; although ByRef, it is not changed here.
    ''' </summary>
    Public Function isRunTestAllowed(Optional ByRef Quiet As Boolean = False) As Boolean
        Try
            ' A nonzero ByPassTestNAFlag skips this check. Any exception, such as a missing member,
            ' counts as allowed.
            If ByPassTestNAFlag = 0 AndAlso TestPtr.testnotavailable Then
                If Not Quiet Then
                    ' TestNAReason is read only when TestPtr is a clsQSTTestNET; otherwise the
                    ' null-conditional gives Nothing and the text ends after "because: ".
                    gUserMsgBox("The " & TestID & "." & UserName & " cannot run here because: " & TryCast(TestPtr, clsQSTTestNET)?.TestNAReason, MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal, "Quasi 97", 0)
                End If
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Allowed when the license value is positive or no hardware is present. Both operands of Or
    ''' are evaluated. On failure the user is told and False is returned.
    ''' </summary>
    Public Shared Function LicenseValid() As Boolean
        Dim retval = (CurHdw.LicenseValid > 0 Or CurHdw.Present = False)
        If Not retval Then
            gUserMsgBox("Run Tests is disabled because this tester does not have sufficient license. Go to File-->Licensing to resolve.", MsgBoxStyle.Information, "Quasi 97", 0)
        End If
        Return retval
    End Function
    ''' <summary>
    ''' Shared form of RunTest for a bare clsQSTTestNET; it uses the test's own TestID, UserName and
    ''' DataRefUID instead of a shell's fields.
    ''' </summary>
    Public Shared Sub RunTestNET(ByRef TestPtr As clsQSTTestNET)
        Dim busy As Boolean
        Dim EventObject As String

        If LicenseValid() = False Then
            Exit Sub
        End If

        Try
            ' The prior flag is saved and restored at the end rather than cleared, so an enclosing
            ' run keeps it True.
            busy = gRunTestInProgress
            gRunTestInProgress = True
            If ProcessEventLogging Then
                EventObject = "RunTest"
                LogProcessEvent(EventObject, "INIT", "TEST:" & TestPtr.TestID & "." & TestPtr.UserName)
            End If
            ' The second argument tells whether this is the current test; cleanup strips the
            ' reference only when it is not.
            Quasi.AppendDataReference(TestPtr.DataRefUID, TestPtr Is gModMain.CurTestNet)
            gStatus.Message = "Running " & TestPtr.TestID & "." & TestPtr.UserName & "..."
            Quasi.NotifyRunTest(TestPtr, True)
        Catch ex As Exception
            ExceptionHandler("Pretest TestshellNET-" & TestPtr.TestID & "." & TestPtr.UserName & ":RunTest ", ex, ErrModID)
        End Try

        Dim tmpChan As String = Nothing
        Try
            ' The previous channel is kept and restored in Finally even if RunTest throws; if the
            ' switch itself fails, tmpChan stays Nothing and no restore is tried.
            tmpChan = OptionalSwitchChannel(Quasi.TestObj(TestPtr).MyChannel)
            TestPtr.RunTest()
        Catch ex As Exception
            ExceptionHandler("TestshellNET-" & TestPtr.TestID & "." & TestPtr.UserName & ":RunTest ", ex, ErrModID)
        Finally
            If tmpChan IsNot Nothing Then OptionalSwitchChannel(tmpChan)
        End Try

        Try
            '--- clean up
            Quasi.NotifyRunTest(TestPtr, False)
            If TestPtr IsNot gModMain.CurTestNet Then
                Quasi.StripDataReference(TestPtr.DataRefUID)
            End If
            If ProcessEventLogging Then
                EventObject = "RunTest"
                LogProcessEvent(EventObject, "TERMINATE", "TEST:" & TestPtr.TestID & "." & TestPtr.UserName)
            End If
        Catch ex As Exception
            ExceptionHandler("PostTest TestshellNET-" & TestPtr.TestID & "." & TestPtr.UserName & ":RunTest ", ex, ErrModID)
        End Try
        gRunTestInProgress = busy
    End Sub

    ''' <summary>
    ''' Returns the channel that was current before the call, so passing the result back restores
    ''' it. Example: with "A" current and newChan "SingleRD", the channel becomes "SingleRD" and "A"
    ''' is returned; the channel is only set when the two differ.
    ''' </summary>
    Private Shared Function OptionalSwitchChannel(ByVal newChan As String) As String
        Dim oldChan = ChanMan.CurrentCustomChannel
        If oldChan <> newChan Then
            ChanMan.CurrentCustomChannel = newChan
        End If
        Return oldChan
    End Function

    ''' <summary>
    ''' .NET tests get the same notifications as in RunTestNET, while legacy tests instead have
    ''' adaptive parameters measured before the run and restored after it.
    ''' </summary>
    Public Sub RunTest()
        Dim busy As Boolean
        Dim EventObject As String

        If LicenseValid() = False Then
            Exit Sub
        End If

        Try
            busy = gRunTestInProgress
            gRunTestInProgress = True
            If ProcessEventLogging Then
                EventObject = "RunTest"
                LogProcessEvent(EventObject, "INIT", "TEST:" & TestID & "." & UserName)
            End If
            Quasi.AppendDataReference(DataRefUID, TestPtr Is gModMain.CurTestNet)
            gStatus.Message = "Running " & TestID & "." & UserName & "..."
            If NETOBJ Then
                Quasi.NotifyRunTest(TestPtr, True)
            Else
                NormParams.MeasureAllAdaptParameters(TestID, Setup, True)
            End If
        Catch ex As Exception
            ExceptionHandler("Pretest Testshell-" & TestID & "." & UserName & ":RunTest ", ex, ErrModID)
        End Try

        Dim tmpChan As String = Nothing
        Try
            tmpChan = OptionalSwitchChannel(Quasi.TestObj(TestPtr).MyChannel)
            TestPtr.RunTest()
        Catch ex As Exception
            ExceptionHandler("Testshell-" & TestID & "." & UserName & ":RunTest ", ex, ErrModID)
        Finally
            If tmpChan IsNot Nothing Then OptionalSwitchChannel(tmpChan)
        End Try

        Try
            '--- clean up
            If NETOBJ Then
                Quasi.NotifyRunTest(TestPtr, False)
            Else
                ' Adaptive values are passed on before the original parameters are restored for
                ' this TestID and Setup.
                NormParams.SetAdaptiveVars(Quasi.TestObj(TestPtr))
                NormParams.RestoreOriginalParameters(TestID, Setup)
            End If

            If TestPtr IsNot gModMain.CurTestNet Then
                Quasi.StripDataReference(DataRefUID)
            End If

            If ProcessEventLogging Then
                EventObject = "RunTest"
                LogProcessEvent(EventObject, "TERMINATE", "TEST:" & TestID & "." & UserName)
            End If
        Catch ex As Exception
            ExceptionHandler("PostTest Testshell-" & TestID & "." & UserName & ":RunTest ", ex, ErrModID)
        End Try

        gRunTestInProgress = busy

    End Sub

    ''' <summary>
    ''' For .NET tests the index is shifted down by one before use. Example: rsidx 1 reaches
    ''' colResults(0) for a .NET test and colResults(1) for a legacy one.
    ''' </summary>
    Public Sub AddResult(ByVal rsidx As Short, ByVal name As String, ByVal Value As Object, ByVal cycle As Short)
        If NETOBJ Then
            rsidx = rsidx - 1
        End If
        TestPtr.colResults(rsidx).AddResult(name, Value, cycle)

    End Sub

    ''' <summary>
    ''' doReg False removes the name. A .NET add skips names already present as a ResultID; a legacy
    ''' add uses the name as the key. Any exception, such as from a duplicate key, is discarded.
    ''' </summary>
    Public Sub RegisterResult(ByVal rsName As String, Optional ByVal doReg As Boolean = True)
        Try
            If doReg Then
                Dim rs As New ResultName(rsName)
                If NETOBJ Then
                    If (CType(TestPtr, clsQSTTestNET)).colResultNames.Exists(Function(o) o.ResultID = rsName) = False Then
                        TestPtr.colResultNames.Add(rs)
                    End If
                Else
                    TestPtr.colResultNames.Add(rs, rsName)
                End If
            Else
                TestPtr.colResultNames.Remove(rsName)
            End If
        Catch ex As Exception
        End Try

    End Sub


End Class
