' Keeps the status shown to the user: a current message with a stack of messages saved per nesting
' layer, plus a local and an overall progress value. Raising LayerNum pushes the current message
' and starts a blank one, while lowering it restores the newest saved message and drops deeper
' entries. Every message change raises MessageChanged, and every ProgressDual set raises
' ProgressChanged2.
Option Strict On
Option Explicit On
<Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.AutoDual), Runtime.InteropServices.ComVisible(True), Reflection.DefaultMember("ProgressDual")> _
Public Class clsStatus

    Public Event ProgressChanged(ByVal val As Single)
    Public Event MessageChanged(ByVal val As String)

    Public Event ProgressChanged2(ByVal val As Single, ByVal overall As Single)

    Public Delegate Sub dPrgChanged(ByVal local As Single, ByVal overall As Single)
    Public Delegate Sub dStatusChanged(ByVal newStat As String)

    Private SaveMessage As String
    Private SaveProgress As Single

    Private _LayerNum As Short


    Private _Progress As Single
    Private _ProgressOverall As Single
    Private _Message As String

    ''' <summary>
    ''' 1-based stack of messages saved by outer layers; LayerNum keeps its count at LayerNum - 1.
    ''' </summary>
    Private _Messages As Collection

    Private Const ErrModID As String = "colStatus: "

    ''' <summary>
    ''' Dispatches a named request: AbortTest informs the user and sets Quasi.AbortTest, ShowForm
    ''' passes on the first extra argument, so it needs at least one, and any other name is ignored.
    ''' </summary>
    Sub DoEvent(ByRef eventsource As Object, ByRef EventName As String, ByVal ParamArray p() As Object)
        Select Case EventName
            Case "AbortTest"
                Call gUserMsgBox("external component calling", MsgBoxStyle.Information, "Quasi 97", 0)
                Quasi.AbortTest = True
            Case "ShowForm"
                Call ShowForm(p(0))
            Case Else
                Exit Sub
        End Select

    End Sub

    Sub ShowForm(ByRef frObj As Object)
        Try
            Show(frObj)

        Catch ex As Exception
            ExceptionHandler("ShowForm ", ex, ErrModID)
        End Try
    End Sub

    WriteOnly Property LayerNum() As Short
        Set(ByVal Value As Short)
            ' Example: at layer 1 with message "A", setting 3 pushes "A" twice and blanks the
            ' message; setting 2 afterwards restores "A" from item 2 and removes it, leaving one
            ' entry.
            If _LayerNum <> Value Then
                _LayerNum = Value
                If _LayerNum - 1 < _Messages.Count Then
                    If _Messages.Count > 0 Then
                        Me.Message = CStr(_Messages.Item(_Messages.Count))
                    Else : Me.Message = ""
                    End If
                    If _Messages.Count <> 0 Then
                        Do Until _LayerNum - 1 >= _Messages.Count
                            _Messages.Remove(_Messages.Count)
                        Loop
                    End If
                Else
                    Do Until _LayerNum - 1 <= _Messages.Count
                        _Messages.Add(_Message)
                    Loop
                    _Message = ""
                End If

            End If
        End Set
    End Property


    Property Message() As String
        Get
            Message = _Message
        End Get
        Set(ByVal Value As String)
            ' An empty message while saved layers exist falls back to the newest saved one, so
            ' clearing text at an inner layer shows the outer layer's message again.
            If Value = "" And _Messages.Count > 0 Then
                _Message = CStr(_Messages.Item(_Messages.Count))
            Else
                _Message = Value
            End If
            RaiseEvent MessageChanged(_Message)
        End Set
    End Property

    Property Progress() As Single
        Get
            Return Me.ProgressDual(Nothing) * 100
        End Get
        Set(ByVal Value As Single)
            Me.ProgressDual(Nothing) = Value / 100
        End Set
    End Property
    ''' <summary>
    ''' Stored as 0–100 but read and written here as a 0–1 fraction; passing gModMain.CurTestNet
    ''' selects the overall value, and anything else, Nothing included, selects the local one.
    ''' Example: setting 1.5 clamps to 1 and stores 100.
    ''' </summary>
    Default Property ProgressDual(ByVal TestObj As Object) As Single
        Get
            If TestObj Is Nothing Then
                ProgressDual = _Progress / 100
            ElseIf gModMain.CurTestNet Is TestObj Then
                ProgressDual = _ProgressOverall / 100
            Else
                ProgressDual = _Progress / 100
            End If
        End Get
        Set(ByVal Value As Single)
            If Value < 0 Then Value = 0
            If Value > 1 Then Value = 1
            If TestObj Is Nothing Then
                _Progress = 100 * Value
            ElseIf gModMain.CurTestNet Is TestObj Then
                _ProgressOverall = 100 * Value
            Else
                _Progress = 100 * Value
            End If
            ' The event carries both values in percent, not the fraction that was just set.
            RaiseEvent ProgressChanged2(_Progress, _ProgressOverall)
        End Set
    End Property


    ''' <summary>
    ''' Empties the message stack and zeroes both values; the last assignment is the step that
    ''' raises ProgressChanged2. _LayerNum keeps its value.
    ''' </summary>
    Sub ClearStatus()
        _Messages = New Collection
        Message = ""
        _Progress = 0
        _ProgressOverall = 0
        ProgressDual(Nothing) = 0
    End Sub
    ''' <summary>
    ''' Leaves the stack alone, so with saved layers the message reverts to the newest saved one
    ''' instead of becoming empty.
    ''' </summary>
    Sub Clear()
        Message = ""
        Progress = 0
    End Sub

    Sub New()
        MyBase.New()
        _Messages = New Collection
        ' Starting from layer 0, this enters layer 1 with an empty stack and a blank message.
        LayerNum = 1
    End Sub



End Class
