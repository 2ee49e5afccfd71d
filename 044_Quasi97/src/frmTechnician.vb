' Lets a technician pick one configured test and one head, run that test, and view its first
' result. The load handler fills the test combo with key/label pairs. Each label is prefixed with
' the test's enabled sequence position when it has one. The head combo is filled from the
' head-select table. The run handler selects the head and forces read bias on for the run. It then
' binds the first result's data, statistics, parameters and grades to grids, and draws a chart
' when the test has one.
Imports Quasi97.clsQSTTestNET
Imports Quasi97.Characterizer

Public Class frmTechnician
       Const ErrModID As String = "frmTechnician"
       Private Sub cmdRunTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRunTest.Click
           Dim TestShl As TestShell
           Dim sTest As clsQSTTestNET
           Dim tim As CStopWatchMM = New CStopWatchMM
           Dim OldBias As Boolean
           Dim f As ResultNet

           ' The caller's read bias is saved so every exit can put it back. The early exits before
           ' the Try restore it by hand, and the Finally covers the rest.
           OldBias = Quasi.ReadBias
           Quasi.ReadBias = True
           ' If the head cannot be selected, the test is not run and CurrentHead keeps its old
           ' value.
           If Not OptParams.hdSelect(cmbHeadNumber.SelectedIndex, Options.HDSelEnum.hdenablenew) Then
               gUserMsgBox("Can not select hd " _
                 & cmbHeadNumber.Text, vbOKOnly, "Quasi 97", 0)
               Quasi.ReadBias = OldBias
               Exit Sub
           End If

           Quasi.CurrentHead = CShort(cmbHeadNumber.SelectedIndex)

           tim.Reset()
           If cmbRunTest.SelectedItem Is Nothing Then
               Quasi.ReadBias = OldBias
               Exit Sub
           End If
           ' The item's Key is the test key stored by the load handler, so it indexes
           ' TestListLegacy directly.
           TestShl = Quasi.TestListLegacy(DirectCast(cmbRunTest.SelectedItem, KeyValuePair(Of String, String)).Key)
           Quasi.AbortTest = False
           Try
               cmdRunTest.Enabled = False
               gModMain.OpenTestMenus({TestShl.Key})
               gModMain.AdoptForm(CType(Me, Object))
               ' Leaving here still runs the Finally, so read bias and the Run button are
               ' restored.
               If Not TestShl.isRunTestAllowed(False) Then
                   Exit Sub
               End If
               TestShl.RunTest()
               tim.StopTiming()
               sTest = CType(TestShl.TestPtr, clsQSTTestNET)
               ' Only the first result is displayed; when there is none, the grids keep whatever
               ' they showed before.
               If sTest.colResults.Count = 0 Then Exit Sub
               f = sTest.colResults(0)
               Try   'Populate the result displays Results, Data, etc.
                       Me.ClsTestResultBindingSource.DataSource = f
                       Me.grdResult.DataSource = f.Data
                       Me.grdStat.DataSource = f.Results
                       Me.grdParameters.DataSource = f.Parameters
                       Me.grdGrades.DataSource = f.Grades
                       DGVRebind(grdStat)
                       DGVRebind(grdParameters)  'Convert text to hex, which causes repaint.
                       DGVRebind(grdGrades)  'Convert text to hex, which causes repaint.
                   If sTest.ContainsGraph Then
                       Dim pic As Image = Quasi.TestControls(sTest.Key).GetChart(60, 45)
                       grfdata.Image = pic
                   End If

               Catch ex As Exception
                   ExceptionHandler("show plot ", ex, ErrModID)
               End Try

           Catch ex As Exception
               ExceptionHandler("cmdRunTest", ex, ErrModID)
           Finally
               Quasi.ReadBias = OldBias
               cmdRunTest.Enabled = True
           End Try
       End Sub


       Private Sub frmTechnician_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
           Dim j As Short
           Dim indx As Short
           Dim test As TestShell
           Dim ckvp As KeyValuePair(Of String, String) = Nothing

           Try
                   cmbRunTest.Items.Clear()
               For Each test In Quasi.TestListLegacy.Values
                   ' Only tests other than Production that have a test object and a nonzero Setup
                   ' are offered.
                   If test.TestID <> "Production" And test.TestPtr IsNot Nothing And test.Setup <> 0 Then
                       ' Stops at the first enabled sequence entry for this test; with no match, j
                       ' ends at Count, one past the last index.
                       For j = 0 To CShort(TestSeq.TestSequence.Count - 1)  'Tag the sequence number in the combo.
                           If TestSeq.TestSequence(j).Enable _
                                   And TestSeq.TestSequence(j).TestKey = test.Key Then Exit For
                       Next
                       ' For example, a match at j = 2 gives a label like "{3} ID.Name", a 1-based
                       ' sequence position.
                       If j <= TestSeq.TestSequence.Count - 1 Then
                           ckvp = New KeyValuePair(Of String, String)(test.Key, "{" & CStr(j + 1) & "} " & test.TestID & "." & test.UserName)
                       Else
                           ckvp = New KeyValuePair(Of String, String)(test.Key, test.TestID & "." & test.UserName)
                       End If
                       indx += 1S
                       cmbRunTest.Items.Add(ckvp)
                   End If
               Next
               cmbRunTest.DropDownHeight = 2000

               gModMain.AdoptForm(CType(Me, Object))
               cmbHeadNumber.Items.Clear()
               ' The combo index equals the head index, which is what the run handler passes to
               ' hdSelect and CurrentHead.
               For indx = 0 To OptParams.hdSelect.Upperbound(1)
                   cmbHeadNumber.Items.Add(OptParams.hdSelect(indx, Options.HDSelEnum.HDLabelNew).ToString() + " (" + CStr(OptParams.hdSelect(indx, Options.HDSelEnum.HDChanNum)) + ")")
               Next
               ' If the table has no heads, this throws and is reported by the handler below.
               cmbHeadNumber.SelectedIndex = 0
           Catch ex As Exception
               ExceptionHandler("Load", ex, ErrModID)
           End Try
       End Sub
   End Class
