' Provides a COM-visible bridge that shows late-bound forms and re-raises status and progress
' values as .NET events. DoEvent routes a "ShowForm" request to ShowForm, which calls Show and
' reports any failure through AnnounceStatus.
Option Strict Off
Imports System.Windows.Forms.Integration
Imports System.Runtime.InteropServices

<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class clsCOMInterop

    Friend wfhost As WindowsFormsHost
    Event AnnounceStatus(ByVal sts As String)
    Event AnnounceProgress(ByVal prg As Single)

    Private Declare Function ShowWindow Lib "user32" (ByVal HWND As Int32, ByVal nCmdShow As Int32) As Int32

    Public Sub Show(ByRef frm As Object)

        ' HWND is resolved at run time, and 5 is the Win32 SW_SHOW command; an object without HWND
        ' raises MissingMemberException, so its own show method is called instead.
        Try
            ShowWindow(frm.HWND, 5)
        Catch ex As MissingMemberException
            frm.show
        End Try


        ' Errors while restoring or activating are swallowed, so the form still counts as shown.
        Try
            If frm.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                frm.WindowState = System.Windows.Forms.FormWindowState.Normal
            End If

            frm.activate

        Catch ex As Exception

        End Try


    End Sub

    Public Sub DoEvent(ByRef eventsource As Object, ByRef EventName As String, ByVal ParamArray p() As Object)
        ' Only "ShowForm" is handled, with the form taken from p(0); other names are ignored.
        If EventName = "ShowForm" Then
            ShowForm(p(0))
        End If
    End Sub

    Public Sub ShowForm(ByRef frObj As Object)
        Try
            Show(frObj)
        Catch ex As Exception
            RaiseEvent AnnounceStatus("ShowForm " & ex.Message)
        End Try

    End Sub

    Private _message As String = ""
    Public Property Message() As String
        Get
            Message = _message
        End Get
        Set(ByVal msg As String)
            ' The setter raises AnnounceStatus without storing the value.
            RaiseEvent AnnounceStatus(msg)
        End Set
    End Property

    Public Property Progress() As Single
        Get
            Progress = 0
        End Get
        Set(ByVal value As Single)
            RaiseEvent AnnounceProgress(value)
        End Set
    End Property
End Class
