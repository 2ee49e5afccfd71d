''' <summary>
''' Ties the float-by-default check box to the FloatUnselectedChannels setting, registering it on
''' load and writing each change to _sys.
''' </summary>
Public Class ucSysBarGlobal

    Private Const ErrModID = "ucSysELGCtrl"
    Public Localupdate As Boolean

    Private Sub chkFloatByDefault_CheckedChanged(sender As Object, e As EventArgs) Handles chkFloatByDefault.CheckedChanged
        _sys.FloatUnselectedChannels = chkFloatByDefault.Checked
    End Sub

    Private Sub ucSysBarGlobal_Load(sender As Object, e As EventArgs) Handles Me.Load
        addCTRLassociation(chkFloatByDefault, "FloatUnselectedChannels", False, Nothing)
        ' Setting Checked here raises CheckedChanged, which copies the SysParams value into _sys.
        chkFloatByDefault.Checked = SysParams.FloatUnselectedChannels
    End Sub
End Class
