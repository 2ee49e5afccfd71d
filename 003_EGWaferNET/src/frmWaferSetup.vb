' Lets the user pick a reference block and a reference column and row on the shared wafer
' description `objWaferDesc`, and shows every block in a grid. On load, the block combos and the
' X/Y label combos are filled, and `BlocksMapXDB` is built as the grid's data source. Changing the
' reference block writes `BlockRef` and rebuilds the reference label lists. Picking an X/Y
' reference writes `XRef`/`YRef` straight back. Entering a grid row draws that block's first die
' on the wafer shape, and leaving the grid refills the block combos from `objWaferDesc.Blocks`.
Option Explicit On
Friend Class frmWaferSetup
	Inherits System.Windows.Forms.Form

	Const ErrModId As String = "frmWaferSetup: "


    ''' <summary>
    ''' Grid rows, one per block, in the same order as `objWaferDesc.Blocks`, so a row index can be
    ''' used directly as a block index (see `cmdCreateMap_Click` and `tdbWaferSetup_RowEnter`).
    ''' </summary>
    Public BlocksMapXDB As New List(Of clsWaferDesc.clsBlockItem)

    Private Sub BuildBlocksArray()
        Dim BlockCnt As Short
        Dim Pos As System.Drawing.PointF
        With objWaferDesc
            ' Cleared first so that calling this again rebuilds the list instead of appending
            ' duplicate rows.
            BlocksMapXDB.Clear()
            For BlockCnt = 0 To CShort(objWaferDesc.Blocks.Length - 1)
                Dim objblk As New clsWaferDesc.clsBlockItem
                With objblk
                    .Label = objWaferDesc.Blocks(BlockCnt).BlockName()
                    .Enable = objWaferDesc.Blocks(BlockCnt).Enabled()
                    .SLperx = objWaferDesc.Blocks(BlockCnt).About.Columns
                    .SLpery = objWaferDesc.Blocks(BlockCnt).About.Rows
                    ' `Pos` receives the position of die (0,0) of the block, which becomes the
                    ' row's X/Y columns.
                    objWaferDesc.Blocks(BlockCnt).DieXYPosition(New Drawing.Point(0, 0), Pos)
                    .XPos = Pos.X
                    .YPos = Pos.Y
                End With
                BlocksMapXDB.Add(objblk)
            Next
        End With
    End Sub
    Private Sub btnClose_Click()
        Close()
    End Sub

    Private Sub cmbBlock_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBlock.SelectedIndexChanged
        Dim RowCnt As Short
        Dim YLabel As String = ""
        Dim XLabel As String = ""
        Dim Block As Short
        Try
            ' Both lists are emptied even when no block is selected, so a cleared selection leaves
            ' no labels from the previous block.
            cmbXPos.Items.Clear()
            cmbYPos.Items.Clear()

            Block = CShort(cmbBlock.SelectedIndex)
            If Block <> -1 Then
                With objWaferDesc
                    ' `cmbXPos` gets one label per column and `cmbYPos` one per row of the
                    ' selected block, each produced by `GetUserFromRealSTR` for that die
                    ' coordinate.
                    For RowCnt = 0 To CShort(.Blocks(Block).About.Columns - 1)
                        objWaferDesc.GetUserFromRealSTR(0, YLabel, New Drawing.Point(0, RowCnt), .Blocks(Block).BlockName)
                        cmbXPos.Items.Add(YLabel)
                    Next
                    For RowCnt = 0 To CShort(.Blocks(Block).About.Rows - 1)
                        objWaferDesc.GetUserFromRealSTR(XLabel, 0, New Drawing.Point(RowCnt, 0), .Blocks(Block).BlockName)
                        cmbYPos.Items.Add(XLabel)
                    Next
                    ' With an empty list, setting index 0 raises an exception, which ends up in
                    ' `ExceptionHandler` below.
                    cmbXPos.SelectedIndex = 0
                    cmbYPos.SelectedIndex = 0
                End With
                ToolTip1.SetToolTip(cmbBlock, CStr(cmbBlock.Items(Block)))
            End If
        Catch ex As Exception
            ExceptionHandler("cmbBlock_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmbRefBlock_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbRefBlock.SelectedIndexChanged
        Dim RowCnt As Short
        Dim YLabel As String = ""
        Dim XLabel As String = ""
        Dim Block As Short
        Dim ot, oy As Short
        Try
            ' With no reference block selected the current X/Y lists and picks are kept as they
            ' are.
            If cmbRefBlock.SelectedIndex = -1 Then Exit Sub
            ' The old X/Y picks are saved before the lists are cleared so that the same column and
            ' row can be restored on the new block when they still fit.
            ot = CShort(cmbXRef.SelectedIndex)
            oy = CShort(cmbYRef.SelectedIndex)
            cmbXRef.Items.Clear()
            cmbYRef.Items.Clear()

            Block = CShort(cmbRefBlock.SelectedIndex)
            If Block <> -1 Then
                With objWaferDesc
                    ' Selecting a reference block writes it into the wafer description at once;
                    ' there is no separate confirm step.
                    .BlockRef = Block
                    For RowCnt = 0 To CShort(.Blocks(Block).About.Columns - 1)
                        objWaferDesc.GetUserFromRealSTR(0, YLabel, New Drawing.Point(0, RowCnt), .Blocks(Block).BlockName)
                        cmbXRef.Items.Add(YLabel)
                    Next
                    For RowCnt = 0 To CShort(.Blocks(Block).About.Rows - 1)
                        objWaferDesc.GetUserFromRealSTR(XLabel, 0, New Drawing.Point(RowCnt, 0), .Blocks(Block).BlockName)
                        cmbYRef.Items.Add(XLabel)
                    Next
                End With
                'display block name
                ToolTip1.SetToolTip(cmbRefBlock, CStr(cmbRefBlock.Items(Block)))
            End If
            ' Example: old X index 5 with a new block of 4 columns falls back to 0, while index 2
            ' is kept. An old index of -1 (nothing picked) is also kept. Setting `SelectedIndex`
            ' here raises the `cmbXRef`/`cmbYRef` handlers, which write `XRef`/`YRef`.
            If ot < cmbXRef.Items.Count Then
                cmbXRef.SelectedIndex = ot
            Else
                cmbXRef.SelectedIndex = 0
            End If
            If oy < cmbYRef.Items.Count Then
                cmbYRef.SelectedIndex = oy
            Else
                cmbYRef.SelectedIndex = 0
            End If
        Catch ex As Exception
            ExceptionHandler("cmbRefBlock_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmbXRef_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbXRef.SelectedIndexChanged
        Try
            ' `SelectedIndex` is stored directly as the reference column index, so it must match
            ' the label order built from the reference block's columns.
            objWaferDesc.XRef = CShort(cmbXRef.SelectedIndex)
        Catch ex As Exception
            ExceptionHandler("cmbXRef_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmbyRef_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbYRef.SelectedIndexChanged
        Try
            objWaferDesc.YRef = CShort(cmbYRef.SelectedIndex)
        Catch ex As Exception
            ExceptionHandler("cmbyRef_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdCreateMap_Click()
        Try
            ' Opens the slider map form and preselects the block of the grid's current row,
            ' relying on the grid rows being in `Blocks` order.
            GShowForm(gFrmWaferSM, GetType(frmWaferSliderMap))
            If tdbWaferSetup.CurrentCell IsNot Nothing Then
                gFrmWaferSM.cmbBlockList.SelectedIndex = tdbWaferSetup.CurrentCell.RowIndex
            End If
        Catch ex As Exception
            ExceptionHandler("cmdCreateMap_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdSave_Click()
        Try
            objWaferDesc.StoreParameters(-1)
        Catch ex As Exception
            ExceptionHandler("cmdSave_Click", ex, ErrModId)
        End Try
    End Sub

    Private Sub cmdSetXYPosOfBlock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetXYPosOfBlock.Click
        gUserMSGBox("Functionality not implemented: cmdSetXYPosOfBlock_Click", MsgBoxStyle.OkOnly, "EGWafer")

    End Sub
    Private Sub frmWaferSetup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Y, Block As Short
        Dim X_Y_Label, YLabel As String
        X_Y_Label = ""
        YLabel = ""

        Try
            With objWaferDesc
                Me.Text = "Wafer Setup - " & .SetupName
                For Block = 0 To CShort(.Blocks.Length - 1)
                    cmbRefBlock.Items.Add(.Blocks(Block).BlockName)
                    cmbBlock.Items.Add(.Blocks(Block).BlockName)
                Next
                ' Setting the reference block raises `cmbRefBlock_SelectedIndexChanged`; the
                ' reference lists are then cleared and rebuilt below, so the saved `XRef`/`YRef`
                ' are applied last.
                cmbRefBlock.SelectedIndex = .BlockRef
                cmbXRef.Items.Clear()
                cmbYRef.Items.Clear()
                ' This raises `cmbBlock_SelectedIndexChanged` for block 0; the next lines then
                ' replace `cmbXPos`/`cmbYPos` with labels of the reference block.
                cmbBlock.SelectedIndex = 0
                cmbXPos.Items.Clear()
                cmbYPos.Items.Clear()
                For Y = 0 To CShort(.Blocks(.BlockRef).About.Columns - 1)
                    objWaferDesc.GetUserFromRealSTR(0, X_Y_Label, New Drawing.Point(0, Y), .Blocks(.BlockRef).BlockName)
                    cmbXRef.Items.Add(X_Y_Label)
                    cmbXPos.Items.Add(X_Y_Label)
                Next
                cmbXRef.SelectedIndex = .XRef
                cmbXPos.SelectedIndex = 0


                For Y = 0 To CShort(.Blocks(.BlockRef).About.Rows - 1)
                    objWaferDesc.GetUserFromRealSTR(YLabel, 0, New Drawing.Point(Y, 0), .Blocks(.BlockRef).BlockName)
                    cmbYRef.Items.Add(YLabel)
                    cmbYPos.Items.Add(YLabel)
                Next
                cmbYRef.SelectedIndex = .YRef
                cmbYPos.SelectedIndex = 0
                ' The list is built before it is bound, so the grid shows every block on first
                ' display.
                BuildBlocksArray()
                tdbWaferSetup.DataSource = BlocksMapXDB
            End With

        Catch ex As Exception
            ExceptionHandler("Form_Load", ex, ErrModId)
        End Try

    End Sub


    Private Sub tdbWaferSetup_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tdbWaferSetup.Leave
        Dim RefBlock As Short
        Dim block As Short
        Try
            ' Commits any pending cell edit before the block names are read back.
            tdbWaferSetup.EndEdit()
            ' The reference block is read before the combo is cleared and refilled, so it can be
            ' reselected afterwards, or 0 if it no longer exists.
            RefBlock = objWaferDesc.BlockRef
            cmbRefBlock.Items.Clear()
            cmbBlock.Items.Clear()
            With objWaferDesc
                For block = 0 To CShort(.Blocks.Length - 1)
                    cmbRefBlock.Items.Add(.Blocks(block).BlockName)
                    cmbBlock.Items.Add(.Blocks(block).BlockName)
                Next
            End With
            If RefBlock < cmbRefBlock.Items.Count Then
                cmbRefBlock.SelectedIndex = RefBlock
            Else
                cmbRefBlock.SelectedIndex = 0
            End If
            cmbBlock.SelectedIndex = 0

        Catch ex As Exception
            ExceptionHandler("tdbWaferSetup_LostFocus", ex, ErrModId)
        End Try
    End Sub

    Private Sub ShowWafPos(ByVal blkNum As Short)
        Dim POS As Drawing.PointF
        ' Scale from wafer units to pixels. Example: a 300-pixel-wide shape and `WaferDiameter`
        ' 150 give 300 / 150000 = 0.002.
        Dim MapRatio As Single = CSng(shpWafer.Width / (objWaferDesc.WaferDiameter * 1000))
        With objWaferDesc.Blocks(blkNum)
            ' `Abs` keeps the size positive for negative pitches. Example: `ColPitch` 5000 × 0.002
            ' = 10 pixels, which is then raised to the 25-pixel minimum so the marker stays
            ' visible.
            shpRefBlock.Width = CInt(Math.Abs(.About.ColPitch * MapRatio))
            shpRefBlock.Height = CInt(Math.Abs(.About.RowPitch * MapRatio))
            If shpRefBlock.Width < 25 Then shpRefBlock.Width = 25
            If shpRefBlock.Height < 25 Then shpRefBlock.Height = 25

            .DieXYPosition(New Drawing.Point(0, 0), POS)
            ' Die (0,0) is placed relative to the wafer shape's centre. Example: `POS` (10000,
            ' -20000) at ratio 0.002 gives `Left` = wafer Left + 150 + 20 and `Top` = wafer Top +
            ' 150 - 40.
            shpRefBlock.Top = CInt(shpWafer.Top + shpWafer.Height / 2 + POS.Y * MapRatio)
            shpRefBlock.Left = CInt(shpWafer.Left + shpWafer.Width / 2 + POS.X * MapRatio)

        End With
    End Sub

    Private Sub tdbWaferSetup_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles tdbWaferSetup.RowEnter
        ' Skips drawing while the grid has no current cell; otherwise the row index is used
        ' directly as the block index.
        If tdbWaferSetup.CurrentCell IsNot Nothing Then
            ShowWafPos(CShort(e.RowIndex))
        End If
    End Sub
End Class
