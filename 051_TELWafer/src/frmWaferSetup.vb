' Shows and edits the wafer setup held in the shared objWaferDesc object: it lists the blocks,
' sets the reference block and its reference column and row, and draws one block's size and place
' over a wafer outline. On load the block lists are filled first and the reference and position
' lists second. Then each block is copied into BlocksMapXDB, which is bound to the grid. The
' reference combo handlers write BlockRef, XRef and YRef straight back into objWaferDesc, so the
' order in which selections are set decides which values end up stored. Leaving the grid rebuilds
' the block lists and restores the saved reference, and entering a grid row redraws the block
' marker.
Option Strict Off
Option Explicit On

Friend Class frmWaferSetup
	Inherits System.Windows.Forms.Form
	
	Const ErrModId As String = "frmWaferSetup: "
	''' <summary>
	''' Grid data source holding one item per block in Blocks order, so a grid row index is also a
	''' block index; RowEnter and cmdCreateMap depend on this.
	''' </summary>
	Public BlocksMapXDB As New List(Of clsWaferDesc.clsBlockItem)
	
	
	Private Sub BuildBlocksArray()
		Dim i As Short
		Dim BlockPosition As PointF
		With objWaferDesc
			'### Changed to use List -------------------------------------------------------------
			BlocksMapXDB.Clear()
			' Each item takes its position from die (0,0) of its block, read back through the
			' second argument of DieXYPosition.
			For i = 0 To objWaferDesc.Blocks.Length - 1
				Dim CurBlock As New clsWaferDesc.clsBlockItem
				CurBlock.Label = .Blocks(i).BlockName
				CurBlock.Enable = .Blocks(i).Enabled()
				CurBlock.SLperx = .Blocks(i).About.Columns
				CurBlock.SLpery = .Blocks(i).About.Rows
				.Blocks(i).DieXYPosition((New Point(0, 0)), BlockPosition)
				CurBlock.XPos = BlockPosition.X
				CurBlock.YPos = BlockPosition.Y
				BlocksMapXDB.Add(CurBlock)
			Next i
			'### ----------------------------------------------------------------------------------
		End With
	End Sub
	
	Private Sub btnClose_Click()
		Me.Close()
	End Sub
	
	''' <summary>
	''' Refills the position lists from the chosen block, with one X entry per column and one Y
	''' entry per row; when the index is -1 both lists stay empty.
	''' </summary>
	Private Sub cmbBlock_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBlock.SelectedIndexChanged
		Dim i, Blk As Short
        Dim strX As String = ""
        Dim strY As String = ""
		
		Try
			'Get block number
			
			cmbXPos.Items.Clear()
			cmbYPos.Items.Clear()
			Blk = cmbBlock.SelectedIndex
			If Blk <> -1 Then
				
				With objWaferDesc
					
					For i = 0 To .Blocks(Blk).About.Columns - 1
                        ' The column index goes in the Y of the point, and the text returned
                        ' through the second argument becomes an X entry.
                        Call objWaferDesc.GetUserFromRealSTR(0, strY, New Point(0, i), .Blocks(Blk).BlockName)
						cmbXPos.Items.Add(strY)
					Next 
					
					For i = 0 To .Blocks(Blk).About.Rows - 1
                        ' This mirrors the loop above: the row index goes in the point's X, and
                        ' the text comes back through the first argument.
                        Call objWaferDesc.GetUserFromRealSTR(strX, 0, New Point(i, 0), .Blocks(Blk).BlockName)
						cmbYPos.Items.Add(strX)
					Next 
					
					' On a block with no columns or rows this assignment throws, and the Catch
					' passes the error to ExceptionHandler.
					cmbXPos.SelectedIndex = 0
					cmbYPos.SelectedIndex = 0
					
				End With
				Call ToolTip1.SetToolTip(cmbBlock, cmbBlock.Items(Blk).ToString)
			End If
		Catch ex As Exception
			Call ExceptionHandler("cmbblock", ex, ErrModId)
		End Try
	End Sub
	
	Private Sub cmbRefBlock_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbRefBlock.SelectedIndexChanged
		
		Dim Blk As Short
        Dim RefX As Short
        Dim RefY As Short
        Dim StrX As String = ""
        Dim StrY As String = ""
        Dim i As Short
		
		Try
			
			' These indices are read before the lists are cleared, because clearing drops the
			' selection.
			RefX = cmbXRef.SelectedIndex
			RefY = cmbYRef.SelectedIndex
			
			cmbXRef.Items.Clear()
			cmbYRef.Items.Clear()
			'get Block number
			
			Blk = cmbRefBlock.SelectedIndex
			If Blk <> -1 Then
				
				With objWaferDesc
					
					' The reference block is stored at once, so picking it changes the shared
					' description without Save.
					.BlockRef = Blk
					For i = 0 To .Blocks(Blk).About.Columns - 1
                        Call objWaferDesc.GetUserFromRealSTR(0, StrY, New Point(0, i), .Blocks(Blk).BlockName)
						cmbXRef.Items.Add(StrY)
					Next 
					
					For i = 0 To .Blocks(Blk).About.Rows - 1
                        Call objWaferDesc.GetUserFromRealSTR(StrX, 0, New Point(i, 0), .Blocks(Blk).BlockName)
						cmbYRef.Items.Add(StrX)
					Next 
				End With
				Call ToolTip1.SetToolTip(cmbRefBlock, cmbRefBlock.Items(Blk).ToString)
			End If
			' The old index is kept while it still fits the new list. For example, old index 7
			' against 5 columns fails the test and falls back to 0. An old index of -1 passes and
			' leaves nothing selected.
			If RefX < cmbXRef.Items.Count Then
				cmbXRef.SelectedIndex = RefX
			Else
				cmbXRef.SelectedIndex = 0
			End If
			
			If RefY < cmbYRef.Items.Count Then
				cmbYRef.SelectedIndex = RefY
			Else
				cmbYRef.SelectedIndex = 0
			End If
			
		Catch ex As Exception
			Call ExceptionHandler("cmbrefblock", ex, ErrModId)
		End Try
		
	End Sub
	
	Private Sub cmbXRef_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbXRef.SelectedIndexChanged
		
		Try
			' XRef stores a list index, which is a column position in the reference block, and it
			' is -1 when nothing is selected.
			objWaferDesc.XRef = cmbXRef.SelectedIndex
		Catch ex As Exception
			Call ExceptionHandler("cmbXRef_Click", ex, ErrModId)
			
		End Try
	End Sub
	
	Private Sub cmbyRef_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbYRef.SelectedIndexChanged
		
		Try
			objWaferDesc.YRef = cmbYRef.SelectedIndex
		Catch ex As Exception
			Call ExceptionHandler("cmbyRef_Click", ex, ErrModId)
		End Try
	End Sub
	
	
	Private Sub cmdCreateMap_Click()
		
		Try
			' One global slider map form is reused, and it is only recreated once it is missing or
			' disposed.
			If gFrmWaferSM Is Nothing OrElse gFrmWaferSM.IsDisposed() Then
				gFrmWaferSM = New frmWaferSliderMap
			End If
			Call GShowForm(Of frmWaferSliderMap)(gFrmWaferSM)
			
			'# Set the desired block in frmWaferSliderMap. This will trigger proper initialization of the form
			If tdbWaferSetup.CurrentCell IsNot Nothing Then gFrmWaferSM.cmbBlockList.SelectedIndex = tdbWaferSetup.CurrentCell.RowIndex
			
		Catch ex As Exception
			Call ExceptionHandler("cmdCreateMap_Click", ex, ErrModId)
		End Try
		
	End Sub
	
	Private Sub cmdSave_Click()
		Try
			Dim i As Short
			i = -1
			Call objWaferDesc.StoreParameters(i)
			
		Catch ex As Exception
			Call ExceptionHandler("cmdSave_Click", ex, ErrModId)
		End Try
	End Sub
	
	Private Sub cmdSetXYPosOfBlock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetXYPosOfBlock.Click
		gUserMSGBox("Functionality not implemented: cmdSetXYPosOfBlock_Click", MsgBoxStyle.OkOnly, "TELWafer")
	End Sub
	
	''' <summary>
	''' Selecting the reference block and block 0 runs their handlers, which fill lists that are
	''' then cleared and refilled from the reference block. After that, both the reference lists and
	''' the position lists describe the reference block.
	''' </summary>
	Private Sub frmWaferSetup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim i As Short
        Dim StrX As String = ""
        Dim StrY As String = ""
		Try
			With objWaferDesc
				Me.Text = "Wafer Setup - " & .SetupName
                '# Updated -----------------------------------------------------------------------
                For i = 0 To .Blocks.Length - 1
                    cmbRefBlock.Items.Add(.Blocks(i).BlockName)
                    cmbBlock.Items.Add(.Blocks(i).BlockName)
                Next

                cmbRefBlock.SelectedIndex = .BlockRef

                'Added here so that it doesn't mess up the initialization sequence -------------------------
                cmbXRef.Items.Clear()
                cmbYRef.Items.Clear()

                cmbBlock.SelectedIndex = 0
                cmbXPos.Items.Clear()
                cmbYPos.Items.Clear()

                For i = 0 To .Blocks(.BlockRef).About.Columns - 1
                    Call objWaferDesc.GetUserFromRealSTR(0, StrY, New Point(0, i), .Blocks(.BlockRef).BlockName)
                    cmbXRef.Items.Add(StrY)
                    cmbXPos.Items.Add(StrY)
                Next
                ' The stored XRef and YRef must fall inside the reference block's column and row
                ' counts, otherwise the assignment throws into the Catch.
                cmbXRef.SelectedIndex = .XRef
                cmbXPos.SelectedIndex = 0

                For i = 0 To .Blocks(.BlockRef).About.Rows - 1
                    Call objWaferDesc.GetUserFromRealSTR(StrX, 0, New Point(i, 0), .Blocks(.BlockRef).BlockName)
                    cmbYRef.Items.Add(StrX)
                    cmbYPos.Items.Add(StrX)
                Next

                cmbYRef.SelectedIndex = .YRef
                cmbYPos.SelectedIndex = 0
                '--------------------------------------------------------------------------------------
				
				Call BuildBlocksArray()
				
				' The list is bound only after BuildBlocksArray has filled it.
				tdbWaferSetup.DataSource = BlocksMapXDB
			End With
		Catch ex As Exception
			Call ExceptionHandler("Form_Load", ex, ErrModId)
		End Try
	End Sub
	
	
	Private Sub tdbWaferSetup_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tdbWaferSetup.Leave
		Try
			Dim i As Short
			Dim refBlk As Short
			Dim refX As Short
			Dim refY As Short
			
			
			' These values are copied first because setting cmbRefBlock below runs its handler,
			' which can reset the X/Y reference selections and, through their handlers, overwrite
			' XRef and YRef.
			refBlk = objWaferDesc.BlockRef
			refX = objWaferDesc.XRef
			refY = objWaferDesc.YRef
            
            'When new blocks are added to the grid to not mess with initializations
            cmbRefBlock.Items.Clear()
            cmbBlock.Items.Clear()
			
			With objWaferDesc
				
				For i = 0 To .Blocks.Length - 1
                    cmbRefBlock.Items.Add(.Blocks(i).BlockName)
                    cmbBlock.Items.Add(.Blocks(i).BlockName)
                    
				Next 
				
				' The block must be restored before X and Y, since its handler rebuilds the X/Y
				' lists that the next two lines index into.
				If refBlk < cmbRefBlock.Items.Count Then
					cmbRefBlock.SelectedIndex = refBlk
					If refX < cmbXRef.Items.Count Then cmbXRef.SelectedIndex = refX
					If refY < cmbYRef.Items.Count Then cmbYRef.SelectedIndex = refY
				Else
					cmbRefBlock.SelectedIndex = 0
                End If

                cmbBlock.SelectedIndex = 0
            End With
			
		Catch ex As Exception
			Call ExceptionHandler("btnClose", ex, ErrModId)
			
		End Try
	End Sub

    Private Sub tdbWaferSetup_RowEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles tdbWaferSetup.RowEnter
        If Not tdbWaferSetup.CurrentCell Is Nothing Then
            ' The row comes from CurrentCell, not from the event arguments.
            Dim CurRowIx As Short = tdbWaferSetup.CurrentCell.RowIndex
            Call Me.ShowWafPos(CurRowIx)
        End If
    End Sub

	Private Sub ShowWafPos(ByRef blkNum As Short)
		Dim Block As clsBlock

		Dim uScaleFactor As Single

		' Pixels per wafer unit. For example, a 300-wide outline and a diameter of 150 give 300 /
		' 150000 = 0.002, so a pitch of 20000 gives a 40-wide marker.
		uScaleFactor = shpWafer.Width / (objWaferDesc.WaferDiameter * 1000.0F)
		
		Block = objWaferDesc.Blocks(blkNum)
		With shpRefBlock
			.Width = CInt(Math.Abs(Block.About.ColPitch * uScaleFactor))
			.Height = CInt(Math.Abs(Block.About.RowPitch * uScaleFactor))
		End With

		' The marker is kept at least 25 in each direction however small the pitch is.
		If shpRefBlock.Width < 25 Then
			shpRefBlock.Width = 25
		End If
		If shpRefBlock.Height < 25 Then
			shpRefBlock.Height = 25
		End If

		Dim DiePosition As PointF
		Call Block.DieXYPosition(New Point(0, 0), DiePosition)

		With shpRefBlock
			' The marker is placed from the outline's centre plus the scaled die offset. For
			' example, Top 10, Height 300 and DiePosition.Y 5000 at 0.002 give 10 + 150 + 10 =
			' 170. A larger Y moves the marker down.
			.Top = CInt(shpWafer.Top + shpWafer.Height / 2 + DiePosition.Y * uScaleFactor)
			.Left = CInt(shpWafer.Left + shpWafer.Width / 2 + DiePosition.X * uScaleFactor)
		End With
	End Sub

End Class
