''' <summary>
''' Wraps each paramContainer in a collapsible group box headed by its group label and stacks the
''' boxes in a flow panel. Two check boxes then act on every box: one marks boxes holding
''' non-default values through an error provider, the other collapses or expands them all. Any add
''' or remove re-widens the boxes.
''' </summary>
Public Class ucCustomSystem
    Public Sub addcontrol(ByVal spc As paramContainer)
        Dim grp As New ucCollapsibleGroupBox
        grp.lblHeader.Text = "- " & Convert.ToString(spc.GrouptLabel)
        spc.Location = New Point(DefaultMargin.Left, DefaultMargin.Top + grp.lblHeader.Height)
        grp.grpMain.Controls.Add(spc)
        ' Sizes the box to reach the container's bottom-right corner plus one margin, so it gets a
        ' margin on all sides.
        grp.ClientSize = New Size(spc.Location.X + spc.Size.Width, spc.Location.Y + spc.Size.Height) + DefaultMargin.Size
        flpanel.Controls.Add(grp)
    End Sub
    Public Sub ClearControls()
        ' The children are copied to an array and the panel cleared before disposing, since
        ' disposing a child detaches it from the live collection.
        Dim old(flpanel.Controls.Count - 1) As Control
        flpanel.Controls.CopyTo(old, 0)
        flpanel.Controls.Clear()
        For Each c As Control In old
            c.Dispose()
        Next
    End Sub

    Private Sub chkCustom_CheckedChanged(sender As Object, e As EventArgs) Handles chkCustom.CheckedChanged
        For i = 0 To flpanel.Controls.Count - 1
            ' Every panel child is taken to be a ucCollapsibleGroupBox whose paramContainer sits
            ' at index 1 of grpMain's controls.
            Dim spc As paramContainer = DirectCast(flpanel.Controls.Item(i), ucCollapsibleGroupBox).grpMain.Controls.Item(1)
            If DirectCast(sender, CheckBox).Checked Then
                spc.markdefaults = True

                If Not spc.isDefault Then
                    ep1.SetError(flpanel.Controls.Item(i), "contains a few nondefault values")
                Else
                    ep1.SetError(flpanel.Controls.Item(i), "")
                End If
            Else
                spc.markdefaults = False
                ep1.SetError(flpanel.Controls.Item(i), "")
            End If
        Next
    End Sub

    Private Sub chkCollapse_CheckedChanged(sender As Object, e As EventArgs) Handles chkCollapse.CheckedChanged
        For i = 0 To flpanel.Controls.Count - 1
            DirectCast(flpanel.Controls.Item(i), ucCollapsibleGroupBox).Collapsed = chkCollapse.Checked
        Next

    End Sub

    ''' <summary>
    ''' Widths only grow: boxes of 200 and 260 both become 260, and removing the 260 box leaves the
    ''' other at 260.
    ''' </summary>
    Private Sub flpanel_ControlAdded(sender As Object, e As ControlEventArgs) Handles flpanel.ControlAdded, flpanel.ControlRemoved
        Dim w As Integer
        For Each g As ucCollapsibleGroupBox In DirectCast(sender, FlowLayoutPanel).Controls
            w = Math.Max(w, g.Width)
        Next
        For Each g As ucCollapsibleGroupBox In DirectCast(sender, FlowLayoutPanel).Controls
            If g.Width < w Then g.Width = w
        Next
    End Sub
End Class
