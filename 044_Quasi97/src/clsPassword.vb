' Shows a shared password dialog for COM callers. GetPassword resets Password and Cancelled,
' reuses the form held in ofrmPassword or builds a new one, and shows it as a modal dialog. It
' then returns whatever Cancelled holds once the dialog closes.
Option Compare Binary
Option Explicit On
Imports System.Runtime.InteropServices

<ComVisible(True), ClassInterface(ClassInterfaceType.AutoDual)>
Public Class clsPassword
    Public Property Cancelled() As Boolean
        Get
            Return _Cancelled
        End Get
        Set(ByVal Value As Boolean)
            _Cancelled = Value
        End Set
    End Property
    Private _Cancelled As Boolean
    Public Property Password() As String
        Get
            Return _Password
        End Get
        Set(ByVal Value As String)
            _Password = Value
        End Set
    End Property
    Private _Password As String
    Public Property Caption() As String
        Get
            Return _Caption
        End Get
        Set(ByVal Value As String)
            _Caption = Value
        End Set
    End Property
    Private _Caption As String
    ''' <summary>
    ''' GetPassword only tests Options against 0, so any nonzero value allows cancelling.
    ''' </summary>
    Enum PassOption As Short
        opt_OKONLY
        opt_CANCEL
    End Enum

    Public Function GetPassword(ByRef lCaption As String, Optional ByRef Options As Short = 0) As Short
        Password = ""
        Cancelled = False
        Caption = lCaption
        ' A new form is also needed when cancelling is requested but the cached form was set up by
        ' an earlier OK-only call. That call narrowed the form and disabled the cancel button, and
        ' nothing here undoes either.
        If ofrmPassword Is Nothing OrElse ofrmPassword.IsDisposed OrElse (Options <> 0 AndAlso Not ofrmPassword.btnCancel.Enabled) Then
            If ofrmPassword IsNot Nothing Then ofrmPassword.Dispose()
            ofrmPassword = New frmPassword
        End If
        ' Options 0 is OK-only: narrowing the form to the cancel button's left edge hides that
        ' button. Caption and the cleared text box are applied on every call.
        If Options = 0 Then
            ofrmPassword.Width = ofrmPassword.btnCancel.Left
            ofrmPassword.btnCancel.Enabled = False
        End If
        ofrmPassword.Text = Caption
        ofrmPassword.txtPassword.Text = ""
        myshowDialog(ofrmPassword)
        ' The Boolean becomes a Short: True gives -1, False gives 0.
        GetPassword = Cancelled
    End Function

    ''' <summary>
    ''' GetPassword overwrites this default with the caption it is given.
    ''' </summary>
    Public Sub New()
        Caption = "Enter Password"
    End Sub

End Class
