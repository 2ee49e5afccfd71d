' Lets the user pick one entry from a list passed in through Quasi.TestsSub and passes its 1-based
' position back through that same collection. Load moves the entries into the list box and empties
' the collection. After Cancel the collection stays empty, while OK leaves it holding only the
' chosen position.
Option Strict Off
Option Explicit On
Friend Class frmImportTestParameters
	Inherits System.Windows.Forms.Form
	Public ShowImport As Boolean
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		' List indexes start at 0 and collection items at 1, so picking the third item gives 1 + 2
		' = 3; with nothing selected SelectedIndex is -1, giving 0.
		Dim Priority As Short = 1 + lstTestList.SelectedIndex
		ClearCollection(Quasi.TestsSub)
		Quasi.TestsSub.Add(Priority)
		Me.Close()
	End Sub
	
	Private Sub frmImportTestParameters_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		
		lstTestList.Items.Clear()
		For Priority As Short = 1 To Quasi.TestsSub.Count
			lstTestList.Items.Add((Quasi.TestsSub.Item(Priority)))
		Next 
		ClearCollection(Quasi.TestsSub)
	End Sub
	
	Private Sub lstTestList_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstTestList.DoubleClick
		cmdOK_Click(cmdOK, New System.EventArgs())
	End Sub
End Class
