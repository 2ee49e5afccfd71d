' Collects a password and four login fields, sets Quasi.SecurityLevel and copies the fields into
' SysParams. ValidatePassword gives level 1 for the engineer password and level 0 for the operator
' password; on failure it shows an error and refocuses the box. OK validates the password first,
' then checks required fields before storing them and closing. Closing by any route re-runs the
' check and sets level 2 if it fails.
Option Strict Off
Option Explicit On
Friend Class frmLogin
	Inherits System.Windows.Forms.Form
	Private Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpbuffer As String, ByRef nSize As Integer) As Integer
	
	Public Function ValidatePassword() As Boolean
		If txtPassword.Text = OptParams.LoginPassword Then
			Quasi.SecurityLevel = 1
			ep1.SetError(txtPassword, "")
		ElseIf OptParams.OperatorLoginPassword = "" Or txtPassword.Text = OptParams.OperatorLoginPassword Then 
			Quasi.SecurityLevel = 0
			ep1.SetError(txtPassword, "")
		Else
			ep1.SetError(txtPassword, "Operator or Engineer password required to continue")
			txtPassword.Focus()
			Return False
		End If
		Return True
	End Function
	
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		If ValidatePassword() Then
		Dim i As Short
			' Fields are checked in index order, and the first empty required one stops the loop
			' with focus on it and the form left open.
			For i = 0 To UBound(txtLoginField)
				If OptParams.LoginFieldNames(i).Required And txtLoginField(i).Text = "" Then
					ep1.SetError(txtLoginField(i), "Item " & lblLoginField(i).Text & " is required.")
					txtLoginField(i).Focus()
					Exit Sub
				Else
					ep1.SetError(txtLoginField(i), "")
				End If
			Next i
			' Indexes 0 to 3 map to operator, tester, spec and lot, the same order Load reads them
			' back in.
			SysParams.OperatorID = txtLoginField(0).Text
			SysParams.TesterID = txtLoginField(1).Text
			SysParams.SpecID = txtLoginField(2).Text
			SysParams.LotID = txtLoginField(3).Text
			Me.Close()
		End If
	End Sub
	
	Private Sub frmLogin_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Activated
		txtPassword.Focus()
	End Sub
	
	Private Sub frmLogin_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
		' Also runs after OK closes the form; a password that passed there passes again, so its
		' level is kept.
		If Not ValidatePassword Then
			Quasi.SecurityLevel = 2
		End If
	End Sub
	
	Private Sub frmLogin_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		txtPassword.Text = ""
		txtLoginField(0).Text = SysParams.OperatorID
		txtLoginField(1).Text = SysParams.TesterID
		txtLoginField(2).Text = SysParams.SpecID
		txtLoginField(3).Text = SysParams.LotID
		Dim field As Options.LoginField
		Dim i As Short
		For i = 0 To UBound(lblLoginField)
			field = OptParams.LoginFieldNames.Item(i)
			lblLoginField(i).Text = field.LogInField
			' A required field stays enabled even when its Enabled flag is off.
			txtLoginField(i).Enabled = field.Enabled Or field.Required
		Next i
		txtPassword.Focus()
	End Sub
End Class

'Quasi.SecurityLevel values set by ValidatePassword: NONE is the operator level (no engineer rights)
Public Enum Security As Byte
	NONE = 0
End Enum
