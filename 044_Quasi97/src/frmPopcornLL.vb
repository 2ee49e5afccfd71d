Public Class frmPopcornLL
    Public UserName As String = ""
    Public Setup As Short = 1
    Public TestID As String = "Popcorn LowLev"
    Public RefreshLogHeader As Boolean
    Public FeatureVector As Long
    Private Sub frm2xBarG3LL_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears the shared current-test reference only when it points at this form, so another
        ' form set as current is left in place.
        If gModMain.CurTestNet Is Me Then gModMain.CurTestNet = Nothing
        ' A user close is cancelled and the form only hidden, which keeps the instance and its
        ' state for reuse; closes for any other reason go ahead.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Public Overridable Function TestActionPending(ByRef TestUniqueKey As String) As Boolean
        ' Always reports no pending action, whatever key is passed.
        Return False
    End Function

    Public ReadOnly Property TestForm() As Object
        Get
            Return Me
        End Get
    End Property

    Private _TestNotAvailable As Boolean = False
    Public Property TestNotAvailable() As Boolean
        Get
            Return _TestNotAvailable
        End Get
        Set(ByVal value As Boolean)
            _TestNotAvailable = value
        End Set
    End Property

    Public Sub QuasiTestsUpdated(ByRef TestUniqueKey As String, ByRef Substitute As String)
    End Sub

    Private Function SkipPageReselect() As Boolean
        ' True when auto-restore is unchecked; this flag goes to every Popcrn2 register read and
        ' write except GetImage.
        Return Not chkAutoRestore.Checked
    End Function

    ''' <summary>
    ''' Each rMenu handler converts the menu address with LocAddrSpace before forwarding it to
    ''' Popcrn2.
    ''' </summary>
    Private Sub rMenu_GetImage(ByVal Addr As Short, ByRef RetVal As Short) Handles rMenu.GetImage
        Popcrn2.GetImage(LocAddrSpace(Addr), RetVal)
    End Sub

    Private Sub rMenu_GetRegBuf(ByVal Addr As Short, ByRef BufAr() As Short) Handles rMenu.GetRegBuf
        Popcrn2.GetRegBuf(LocAddrSpace(Addr), BufAr, SkipPageReselect)
    End Sub

    Private Sub rMenu_GetRegister(ByVal Addr As Short, ByRef RetVal As Short) Handles rMenu.GetRegister
        Popcrn2.GetRegister(LocAddrSpace(Addr), RetVal, SkipPageReselect)
    End Sub

    Private Sub rMenu_SetRegBuf(ByVal Addr As Short, ByRef BufAr() As Short) Handles rMenu.SetRegBuf
        Popcrn2.SetRegBuf(LocAddrSpace(Addr), BufAr, SkipPageReselect)
    End Sub

    Private Sub rMenu_SetRegister(ByVal Addr As Short, ByRef setVal As Short) Handles rMenu.SetRegister
        Popcrn2.SetRegister(LocAddrSpace(Addr), setVal, SkipPageReselect)
    End Sub

    Private Function LocAddrSpace(ByVal Addr As Short) As Short
        ' Moves bits 12–15 of Addr into bits 4–7 and bits 4–7 into bits 0–3, dropping the rest.
        ' For example, &H1234 gives &H10 Or &H3 = &H13. The masks keep the result in 0–255 even
        ' when Addr is negative.
        Return ((Addr >> 8) And &HF0S) Or ((Addr >> 4) And &HFS)
    End Function

    Private Sub frmPopcornLL_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.SuspendLayout()

        ' Loads the register table from the database in the user data folder, filtered to one fab
        ' number and revision.
        rMenu.LoadAddrTable(AppDataUserPath & "\ISIHDWDiag.mdb", "Registers", "RegBits", "FabNum='115180' AND Rev='A'")
        rMenu.EnableSetups(AppDataUserPath & "\PopcornBoard.mdb", "Popcorn")

        Me.ResumeLayout()
    End Sub

End Class
