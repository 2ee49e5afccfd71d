' Shared helpers for a Windows Forms program. ParseNext consumes a delimited string one piece per
' call. Two DataGridView helpers force a rebind or set the control's non-public double buffering
' through reflection. ExceptionHandler formats an exception and passes it to MyMesgBox, which
' shows it only when qst exists and its security level is nonzero or ShowErrors is set, using
' MsgBox or qst.UserMsgBox depending on QSTEventLog.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.MsgBoxStyle
Module UTILS

    Public Const OPERATOR_Renamed As Short = 0
    Public Const ENGINEER As Short = 1

    ''' <summary>
    ''' Returns the text before the first match of sDelim's first character, or a space if sDelim is
    ''' empty, and shortens sLine to the text after it; for example "a,b,c" with "," returns "a" and
    ''' leaves "b,c".
    ''' </summary>
    Function ParseNext(ByRef sLine As String, ByRef sDelim As String) As String
        Dim delimLoc As Short ' Position of next delimiter
        Dim sDelimChar As String ' current delimiter
        Dim sParsePart As String ' The part to be extracted
        Dim sNextPart As String ' Begining of the next part

        If sDelim = "" Then
            sDelimChar = " "
        Else
            sDelimChar = Left(sDelim, 1) 'arbitrary delimiters can be a string of chars! Affects only the first char of the list.
        End If

        delimLoc = InStr(sLine, sDelimChar)

        ' InStr gives 0 when absent, so a missing delimiter returns all of sLine and empties it.
        If delimLoc Then
            sParsePart = Left(sLine, delimLoc - 1)
            sNextPart = Right(sLine, Len(sLine) - delimLoc)
        Else
            sParsePart = sLine
            sNextPart = ""
        End If

        sLine = sNextPart
        ParseNext = sParsePart
    End Function


    Public Sub DGVRebind(ByRef dgv As DataGridView)
        Dim objHold As Object
        objHold = dgv.DataSource
        ' Clearing DataSource before restoring the same object makes the grid bind to it again.
        dgv.DataSource = Nothing
        dgv.DataSource = objHold
        dgv.Refresh()
    End Sub

    Public Sub DoubleBufferedDGV(ByRef dgv As DataGridView, ByVal [setting] As Boolean)
        Dim dgvType As Type = dgv.[GetType]()
        ' DoubleBuffered is protected, so it is reached with the NonPublic instance flags.
        Dim pi As Reflection.PropertyInfo = dgvType.GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        pi.SetValue(dgv, [setting], Nothing)
    End Sub

    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        Dim s As String = "[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr
        Call MyMesgBox(s, MsgBoxStyle.OkOnly, ex.Source)
    End Sub

    Public Function MyMesgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByRef title As String = "HighFieldApp") As MsgBoxResult
        'message boxes are shown only when SecurityLevel is not 0 or ShowErrors is set
        If qst Is Nothing Then
            ' 0 is returned in place of a button result whenever no box is shown.
            Return 0
        End If

        If qst.QuasiParameters.SecurityLevel <> 0 Or ShowErrors = True Then
            If QSTEventLog = False Then
                Return MsgBox(Prompt, style, title)
            Else
                Return qst.UserMsgBox(Prompt, style, title, 0)
            End If
        Else
            Return 0
        End If
    End Function
End Module
