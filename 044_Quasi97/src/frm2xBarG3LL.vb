' A register viewer and editor for a BarG3 board, built on the rMenu control. rMenu's read and
' write events go to modMain.BarG3, and each address passes through LocAddrSpace unchanged. On
' load, the form fills the client area and loads register and bit definitions, plus setups, from
' database files under the user data path. A user close hides the form rather than disposing it.
Option Explicit On
Option Strict On

Imports ISIHwDxDN = DorsaRen

Public Class frm2xBarG3LL
    Public UserName As String = ""
    Public Setup As Short = 1
    Public TestID As String = "2xBar G3 LowLev"
    Public RefreshLogHeader As Boolean     'used with AutoTracking v1.8
    Public FeatureVector As Long           'used with AutoTracking v3.0
    Private _TestNotAvailable As Boolean = False

    Public ReadOnly Property TestForm() As Object
        Get
            Return Me
        End Get
    End Property

    Public Overridable Function TestActionPending(ByRef TestUniqueKey As String) As Boolean
        Return False
    End Function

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
    ' True when the auto-restore box is unchecked.
    SkipPageReselect = Not chkAutoRestore.Checked
  End Function

  Private Sub rMenu_GetImage(ByVal Addr As Short, ByRef RetVal As Short) Handles rMenu.GetImage
    Dim l As Long

    l = modMain.BarG3.GetRegister(LocAddrSpace(Addr), True) 'bypass OnChip Cache
    ' Only the low 15 bits are converted, so CShort cannot overflow. Any higher set bit becomes
    ' the sign bit: l = &H18000 gives RetVal = &H8000 (-32768).
    RetVal = CShort(l And &H7FFF)
    If (l And &HFFFF8000) <> 0 Then RetVal = RetVal Or &H8000S
  End Sub

  Private Sub rMenu_GetRegBuf(ByVal Addr As Short, ByRef BufAr() As Short) Handles rMenu.GetRegBuf
  End Sub

  Private Sub rMenu_GetRegister(ByVal Addr As Short, ByRef RetVal As Short) Handles rMenu.GetRegister
    Dim l As Long

    l = modMain.BarG3.GetRegister(LocAddrSpace(Addr), False)
    RetVal = CShort(l And &H7FFF)
    If (l And &HFFFF8000) <> 0 Then RetVal = RetVal Or &H8000S
  End Sub

  Private Sub rMenu_SetRegister(ByVal Addr As Short, ByRef setVal As Short) Handles rMenu.SetRegister
    ' CShort of the Boolean yields -1 when bit 15 of setVal is set and 0 otherwise, so setVal =
    ' &H8000 passes -1.
    modMain.BarG3.SetRegister(LocAddrSpace(Addr), setVal, CShort((setVal And &H8000S) <> 0))
  End Sub

  Private Function LocAddrSpace(ByVal Addr As Short) As Short

    LocAddrSpace = Addr
  End Function

  Private Sub frm2xBarG3LL_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    ' Cleared on every close attempt, even when the form is only hidden.
    If gModMain.CurTestNet Is Me Then gModMain.CurTestNet = Nothing
    ' Other close reasons let the form actually close.
    If e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then Me.Hide() : e.Cancel = True
  End Sub

  Private Sub frm2xBarG3LL_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    Me.Left = 0 : Me.Top = 0
    Me.Width = gModMain.ClientWidth : Me.Height = gModMain.ClientHeight

    Me.rMenu.LoadAddrTable(modMain.AppDataUserPath & "\ISIHDWDiag.mdb", "Registers", "RegBits", "FabNum='115080' AND Rev='A'")
    Me.rMenu.EnableSetups(modMain.AppDataUserPath & "\PopcornBoard.mdb", "BarG3")
  End Sub

  Private Sub rMenu_SetRegBuf(ByVal addr As Short, ByRef BufAr() As Short) Handles rMenu.SetRegBuf

  End Sub
End Class
