' Two WinForms helpers each build one row of controls in a TableLayoutPanel, keep that row in a
' database table through an IDbCommand, and run a muParserNET formula over a number bound to the
' variable x. clsBatchParser responds only to events from its clsBatchOper: it cuts a bit range
' out of a BitArray, shows it as hex and as a formula result, and stores, restores or deletes its
' record by operation ID and SortIndex. clsSingleWriteCtrls is driven by its own button and
' context menu. It reads or writes a 16-bit register field through a RegisterCTRLMenu under a hex
' mask. Both classes derive SortIndex from the grid row, and disposal closes the gap in the grid
' so later rows move up by one.
Imports System.Windows.Forms.TableLayoutPanel

Public Class clsBatchParser : Implements IDisposable
	''' <summary>
	''' Shared by every instance, so all rows use the same extractor.
	''' </summary>
	Private Shared BE As New BitExtractor

	Public SCLabel As TextBox
	Public SCFrom As TextBox
	Public SCTo As TextBox
	Public SCHex As TextBox
	Public SCValue As TextBox
	Public SCFormula As TextBox
	Public WithEvents SCRemove As Button
	''' <summary>
	''' Declared WithEvents, so the Handles methods below fire only while this field refers to an
	''' operation; Dispose sets it to Nothing to stop a removed row from reacting.
	''' </summary>
	Private WithEvents BatchOp As clsBatchOper

	''' <summary>
	''' Bound to the name x in the constructor; CalcVal sets its Value before each Eval.
	''' </summary>
	Private muVar As New muParserNET.ParserVariable(0)
	Private muParser As New muParserNET.Parser

	''' <summary>
	''' The new row index is the current RowStyles count, so rows and row styles must stay in step.
	''' For example, with three styles (rows 0 to 2), the seven controls go into row 3.
	''' </summary>
	Public Sub New(ByRef OwnerTable As TableLayoutPanel, ByRef BatchOp As clsBatchOper)
		Dim lastrow As Integer

		SCLabel = New TextBox
		SCLabel.Text = "DiagBatch1"
		SCLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		SCFrom = New TextBox
		SCFrom.Text = "0"
		SCFrom.Width = 40
		SCTo = New TextBox
		SCTo.Text = "15"
		SCTo.Width = 40
		SCHex = New TextBox
		SCHex.Text = "0000"
		SCHex.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		SCValue = New TextBox
		SCValue.Text = "0"
		SCValue.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		SCFormula = New TextBox
		SCFormula.Text = "x"
		SCFormula.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		SCRemove = New Button
		SCRemove.Text = "x"
		SCRemove.AutoSize = True
		SCRemove.Margin = New Padding(0)

		' Fixes the separators so that formulas read "." as the decimal point whatever the UI
		' culture is.
		muParser.SetThousandsSep(","c)
		muParser.SetDecSep("."c)
		muParser.SetArgSep(","c)
		muParser.DefineVar("x", muVar)

		Me.BatchOp = BatchOp

		lastrow = OwnerTable.RowStyles.Count
		OwnerTable.SuspendLayout()
		OwnerTable.RowStyles.Add(New RowStyle(SizeType.Absolute, 20))
		OwnerTable.Controls.Add(SCLabel, 0, lastrow)
		OwnerTable.Controls.Add(SCFrom, 1, lastrow)
		OwnerTable.Controls.Add(SCTo, 2, lastrow)
		OwnerTable.Controls.Add(SCHex, 3, lastrow)
		OwnerTable.Controls.Add(SCValue, 4, lastrow)
		OwnerTable.Controls.Add(SCFormula, 5, lastrow)
		OwnerTable.Controls.Add(SCRemove, 6, lastrow)
		OwnerTable.ResumeLayout()
	End Sub

	''' <summary>
	''' Parameters are positional, so the order of the AddParam calls must match the order of the ?
	''' placeholders. Nothing is stored as an empty string.
	''' </summary>
	Private Shared Sub AddParam(cmd As System.Data.IDbCommand, value As Object)
		Dim p As System.Data.IDbDataParameter = cmd.CreateParameter()
		If value Is Nothing Then value = ""
		p.Value = value
		cmd.Parameters.Add(p)
	End Sub

	''' <summary>
	''' Removing the row means disposing this object, which takes its controls out of the table.
	''' </summary>
	Private Sub SCRemove_Click(sender As Object, e As EventArgs) Handles SCRemove.Click

		Me.Dispose()

	End Sub

	''' <summary>
	''' SortIndex is the grid row minus one, so a row in grid row 3 uses SortIndex 2.
	''' StoreParameters also calls this first so that each (opID, SortIndex) pair keeps a single
	''' record.
	''' </summary>
	Private Sub BatchOp_RemoveBOpEvent(dbcom As System.Data.IDbCommand, opID As Integer) Handles BatchOp.RemoveBOpEvent
		Dim sRow As Integer
		Dim PrntTable As TableLayoutPanel

		PrntTable = SCLabel.Parent
		sRow = PrntTable.GetRow(SCLabel)
		sRow = sRow - 1
		dbcom.CommandText = "DELETE * FROM BurstParser WHERE BurstOpID=" & opID & " AND SortIndex=" & sRow
		dbcom.ExecuteNonQuery()
	End Sub

	''' <summary>
	''' From and To are counted from the opposite end of the array, so the index is totBits-1-bit.
	''' For example, with totBits 32, From 0 and To 15 map to indices 31 and 16. Both boxes must
	''' hold decimal integers for Integer.Parse to succeed.
	''' </summary>
	Private Sub BatchOp_ReparseValues(ByRef BitAr As BitArray, totBits As Integer) Handles BatchOp.ReparseValues
		Dim nVal As ULong

		SCHex.Text = BE.ExtractBits(BitAr, totBits - 1 - Integer.Parse(SCFrom.Text), totBits - 1 - Integer.Parse(SCTo.Text))
		' The extracted hex text is parsed back into a number so that the formula can use it.
		nVal = ULong.Parse(SCHex.Text, Globalization.NumberStyles.HexNumber)
		CalcVal(nVal)
	End Sub

	''' <summary>
	''' An empty formula shows the raw decimal value. If evaluation fails, the message is shown and
	''' SCValue keeps its previous text.
	''' </summary>
	Private Sub CalcVal(nval As ULong)

		If SCFormula.Text = "" Then
			SCValue.Text = nval.ToString()
			Exit Sub
		End If

		Try
			' Values above 2^53 lose low-order bits when converted to Double.
			muVar.Value = CType(nval, Double)
			muParser.SetExpr(SCFormula.Text)
			SCValue.Text = muParser.Eval.ToString
		Catch ex As System.Exception
			MsgBox(ex.Message)
		End Try

	End Sub

	''' <summary>
	''' Only the first matching record is read. If there is no match, every box keeps its current
	''' text.
	''' </summary>
	Private Sub BatchOp_RestoreParametersEvent(dbCom As System.Data.IDbCommand, opID As Integer) Handles BatchOp.RestoreParametersEvent
		Dim sRow As Integer
		Dim PrntTable As TableLayoutPanel
		Dim rRdr As System.Data.IDataReader

		PrntTable = SCFrom.Parent
		sRow = PrntTable.GetRow(SCFrom)
		sRow = sRow - 1
		dbCom.CommandText = "SELECT * FROM BurstParser WHERE BurstOpID=" & opID & " AND SortIndex=" & sRow
		rRdr = dbCom.ExecuteReader
		If (rRdr IsNot Nothing AndAlso rRdr.Read) Then
			SCLabel.Text = rRdr.Item("Label")
			SCFrom.Text = rRdr.Item("FromBit")
			SCTo.Text = rRdr.Item("ToBit")
			SCHex.Text = rRdr.Item("Hex")
			SCValue.Text = rRdr.Item("DecVal")
			SCFormula.Text = rRdr.Item("Formula")
		End If
		rRdr.Close()

	End Sub

	''' <summary>
	''' Deleting before inserting keeps at most one record per row. opID and the row index are
	''' written into the SQL text, and the six box values travel as parameters in column order.
	''' </summary>
	Private Sub BatchOp_StoreParametersEvent(dbcom As System.Data.IDbCommand, opID As Integer) Handles BatchOp.StoreParametersEvent
		Dim sRow As Integer
		Dim PrntTable As TableLayoutPanel

		PrntTable = SCLabel.Parent
		sRow = PrntTable.GetRow(SCLabel)
		sRow = sRow - 1
		Me.BatchOp_RemoveBOpEvent(dbcom, opID)
		dbcom.CommandText = "INSERT INTO BurstParser (BurstOpID,SortIndex,Label,FromBit,ToBit,Hex,DecVal,Formula) " _
							& "VALUES (" & opID & "," & sRow _
							& ",?,?,?,?,?,?)"
		' The same command object is shared between calls, so leftover parameters are cleared
		' before and after use.
		dbcom.Parameters.Clear()
		AddParam(dbcom, SCLabel.Text)
		AddParam(dbcom, SCFrom.Text)
		AddParam(dbcom, SCTo.Text)
		AddParam(dbcom, SCHex.Text)
		AddParam(dbcom, SCValue.Text)
		AddParam(dbcom, SCFormula.Text)
		dbcom.ExecuteNonQuery()
		dbcom.Parameters.Clear()

	End Sub

#Region "IDisposable Support"
	Private disposedValue As Boolean ' Per rilevare chiamate ridondanti

	' IDisposable
	Protected Overridable Sub Dispose(disposing As Boolean)
		Dim sRow As Integer
		Dim PrntTable As TableLayoutPanel

		' The body runs only once. If the controls are already detached (Parent is Nothing), only
		' the flag is set.
		If Not Me.disposedValue Then
			If disposing Then

				BatchOp = Nothing
				PrntTable = SCLabel.Parent
				If Not PrntTable Is Nothing Then
					PrntTable.SuspendLayout()
					' The row is read before the controls are removed, because GetRow needs them
					' to still be in the table.
					sRow = PrntTable.GetRow(SCLabel)
					PrntTable.Controls.Remove(SCLabel)
					PrntTable.Controls.Remove(SCFrom)
					PrntTable.Controls.Remove(SCTo)
					PrntTable.Controls.Remove(SCHex)
					PrntTable.Controls.Remove(SCValue)
					PrntTable.Controls.Remove(SCFormula)
					PrntTable.Controls.Remove(SCRemove)
					SCLabel.Dispose()
					SCFrom.Dispose()
					SCTo.Dispose()
					SCHex.Dispose()
					SCValue.Dispose()
					SCFormula.Dispose()
					SCRemove.Dispose()
					' Removes this row's style and then moves every control below it up one row.
					' For example, removing row 2 from five rows moves rows 3 and 4 to rows 2 and
					' 3, and their next store writes SortIndex 1 and 2.
					PrntTable.RowStyles.RemoveAt(sRow)
					For Each wCtrl In PrntTable.Controls
						Dim wctrlRow As Integer
						wctrlRow = PrntTable.GetRow(wCtrl)
						If ((wctrlRow > sRow) And wctrlRow > 0) Then
							PrntTable.SetRow(wCtrl, wctrlRow - 1)
						End If
					Next
					PrntTable.ResumeLayout()
				End If

			End If
		End If
		Me.disposedValue = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		' Non modificare questo codice. Inserire il codice di pulitura in Dispose (disposing As Boolean).
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region

End Class

''' <summary>
''' Holds one register-operation row in the owner's tblSingleOp table; the button's caption selects
''' WRITE, READ or IMAGE.
''' </summary>
Public Class clsSingleWriteCtrls : Implements IDisposable
	Dim muVar As New muParserNET.ParserVariable(0)
	Dim muParser As New muParserNET.Parser

	''' <summary>
	''' Attached to the button, this menu changes the operation and adds or removes rows.
	''' </summary>
	Public WithEvents ContMenuDoIt As New ContextMenuStrip
	Public SCName As TextBox
	Public SCAddr As TextBox
	Public WithEvents SCMAsk As TextBox
	Public WithEvents SCDoIT As Button
	Public SCHex As TextBox
	Public SCValue As TextBox
	Public SCFormula As TextBox
	''' <summary>
	''' The owner menu that supplies the table, register access and the row add/delete calls.
	''' </summary>
	Private lRCtrl As RegisterCTRLMenu

	Public Sub New(ByRef RCtrl As RegisterCTRLMenu)
		Dim PrntTable As TableLayoutPanel
		Dim sRow As Integer

		SCName = New TextBox
		SCName.Text = "DiagReg1"
		SCAddr = New TextBox
		SCAddr.Text = "0000"
		SCAddr.Width = 40
		SCMAsk = New TextBox
		SCMAsk.Text = "FFFF"
		SCMAsk.Width = 40
		SCDoIT = New Button
		SCDoIT.Text = "WRITE"
		SCDoIT.AutoSize = True
		SCDoIT.Margin = New Padding(0)
		SCHex = New TextBox
		SCHex.Text = "0000"
		SCHex.Width = 40
		SCValue = New TextBox
		SCValue.Text = "0"
		SCValue.BorderStyle = BorderStyle.FixedSingle
		SCValue.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		SCFormula = New TextBox
		SCFormula.Text = "x"
		SCFormula.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

		PrntTable = RCtrl.tblSingleOp

		muParser.SetThousandsSep(","c)
		muParser.SetDecSep("."c)
		muParser.SetArgSep(","c)
		muParser.DefineVar("x", muVar)

		lRCtrl = RCtrl
		sRow = PrntTable.RowStyles.Count
		PrntTable.RowStyles.Add(New RowStyle(SizeType.Absolute, 25))
		PrntTable.SuspendLayout()
		PrntTable.Controls.Add(SCName, 0, sRow)
		PrntTable.Controls.Add(SCAddr, 1, sRow)
		PrntTable.Controls.Add(SCMAsk, 2, sRow)
		PrntTable.Controls.Add(SCDoIT, 3, sRow)
		PrntTable.Controls.Add(SCHex, 4, sRow)
		PrntTable.Controls.Add(SCValue, 5, sRow)
		PrntTable.Controls.Add(SCFormula, 6, sRow)
		PrntTable.ResumeLayout()

		ContMenuDoIt.Items.Add("WRITE", Nothing, AddressOf ChangeLabelWrite)
		ContMenuDoIt.Items.Add("READ", Nothing, AddressOf ChangeLabelRead)
		ContMenuDoIt.Items.Add("Image", Nothing, AddressOf ChangeLabelImage)
		ContMenuDoIt.Items.Add("-")
		ContMenuDoIt.Items.Add("Add New", Nothing, AddressOf CloneMe)
		' Rows 0 and 1 get no Remove entry, so they cannot delete themselves from the menu.
		If sRow > 1 Then
			ContMenuDoIt.Items.Add("Remove", Nothing, AddressOf DeleteMe)
		End If

		SCDoIT.ContextMenuStrip = ContMenuDoIt

	End Sub

	''' <summary>
	''' Appends a new row through the first constructor and copies the source row's settings.
	''' SCValue is not copied and stays "0".
	''' </summary>
	Public Sub New(objSWrite As clsSingleWriteCtrls)

		Me.New(objSWrite.lRCtrl)

		SCName.Text = objSWrite.SCName.Text
		SCAddr.Text = objSWrite.SCAddr.Text
		SCMAsk.Text = objSWrite.SCMAsk.Text
		SCDoIT.Text = objSWrite.SCDoIT.Text
		SCHex.Text = objSWrite.SCHex.Text
		SCFormula.Text = objSWrite.SCFormula.Text

	End Sub

	Private Shared Sub AddParam(cmd As System.Data.IDbCommand, value As Object)
		Dim p As System.Data.IDbDataParameter = cmd.CreateParameter()
		If value Is Nothing Then value = ""
		p.Value = value
		cmd.Parameters.Add(p)
	End Sub

	''' <summary>
	''' Only inserts a record; no existing record is deleted here. sord goes into the SQL text, and
	''' the other nine values are positional parameters in column order.
	''' </summary>
	Public Sub StoreParameters(dbCom As System.Data.IDbCommand, bid As String, sname As String, sord As Integer)
		dbCom.CommandText = "INSERT INTO SingleOp (SetupName,BoardIdentifier,SortIndex,Label,Addr,Mask,Operation,Hex,DecVal,Formula) " _
							& "VALUES (?,?," & sord _
							& ",?,?,?,?,?,?,?)"
		dbCom.Parameters.Clear()
		AddParam(dbCom, sname)
		AddParam(dbCom, bid)
		AddParam(dbCom, SCName.Text)
		AddParam(dbCom, SCAddr.Text)
		AddParam(dbCom, SCMAsk.Text)
		AddParam(dbCom, SCDoIT.Text)
		AddParam(dbCom, SCHex.Text)
		AddParam(dbCom, SCValue.Text)
		AddParam(dbCom, SCFormula.Text)
		dbCom.ExecuteNonQuery()
		dbCom.Parameters.Clear()

	End Sub

	''' <summary>
	''' Returns True only if a record was found; otherwise the boxes are left unchanged.
	''' </summary>
	Public Function RestoreParameters(dbCom As System.Data.IDbCommand, bid As String, sname As String, sord As Integer) As Boolean
		Dim rRdr As System.Data.IDataReader
		Dim rPar As Boolean = False

		dbCom.CommandText = "SELECT * FROM SingleOp WHERE SetupName=? AND BoardIdentifier=? AND SortIndex=" & sord
		dbCom.Parameters.Clear()
		AddParam(dbCom, sname)
		AddParam(dbCom, bid)
		rRdr = dbCom.ExecuteReader
		If (rRdr IsNot Nothing AndAlso rRdr.Read) Then
			SCName.Text = rRdr.Item("Label")
			SCAddr.Text = rRdr.Item("Addr")
			SCMAsk.Text = rRdr.Item("Mask")
			SCDoIT.Text = rRdr.Item("Operation")
			SCHex.Text = rRdr.Item("Hex")
			SCValue.Text = rRdr.Item("DecVal")
			SCFormula.Text = rRdr.Item("Formula")
			rPar = True
		End If
		rRdr.Close()
		dbCom.Parameters.Clear()
		Return rPar
	End Function

	Private Sub ChangeLabelWrite(sender As Object, e As EventArgs)

		'Cambio operazione
		SCDoIT.Text = "WRITE"

	End Sub

	Private Sub ChangeLabelRead(sender As Object, e As EventArgs)

		'Cambio operazione
		SCDoIT.Text = "READ"

	End Sub

	Private Sub ChangeLabelImage(sender As Object, e As EventArgs)

		'Cambio operazione
		SCDoIT.Text = "IMAGE"

	End Sub

	Private Sub DeleteMe(sender As Object, e As EventArgs)
		lRCtrl.DeleteSingleOp(Me)
	End Sub

	Private Sub CloneMe(sender As Object, e As EventArgs)
		lRCtrl.AddSingleOp(Me)
	End Sub

	''' <summary>
	''' The loop finds the lowest set bit i of the mask, which is the field's shift. If the mask is
	''' 0, the loop ends with i at 16, and i And 15 gives a shift of 0.
	''' </summary>
	Private Sub SCDoIT_Click(sender As Object, e As EventArgs) Handles SCDoIT.Click
		Dim msk As UShort
		Dim addr As UShort
		Dim res As UShort
		Dim img As UShort
		Dim i As Integer

		'Processo
		msk = UInt16.Parse(SCMAsk.Text, Globalization.NumberStyles.HexNumber)
		addr = UInt16.Parse(SCAddr.Text, Globalization.NumberStyles.HexNumber)
		For i = 0 To 15
			If msk And (1 << i) Then
				Exit For
			End If
		Next

		' Any other caption leaves img at 0, so 0 is displayed.
		Select Case SCDoIT.Text
			Case "WRITE"
				Dim val As UShort
				val = UInt16.Parse(SCHex.Text, Globalization.NumberStyles.HexNumber)
				' Read-modify-write: the current image for the address is fetched first so that
				' bits outside the mask are kept. For example, with mask 0F00 and Hex 3, i is 8,
				' the field becomes 0300, and the read-back image then displays 3.
				lRCtrl.GetImage_(addr, img)
				lRCtrl.SetRegister_(addr, ((img And (Not msk)) Or (((val << (i And 15)) And msk))))
				lRCtrl.GetImage_(addr, img)
			Case "READ"
				lRCtrl.GetRegister_(addr, img)
			Case "IMAGE"
				lRCtrl.GetImage_(addr, img)
		End Select
		' Shows only the masked field, shifted down to bit 0.
		SCHex.Text = Hex((img And msk) >> (i And 15))
		CalcVal((img And msk) >> (i And 15))
	End Sub

	''' <summary>
	''' Unlike the batch row, an empty formula is not special-cased; parser errors appear in a
	''' message box.
	''' </summary>
	Private Sub CalcVal(dVal As Double)

		Try
			muVar.Value = dVal
			muParser.SetExpr(SCFormula.Text)
			SCValue.Text = muParser.Eval.ToString
		Catch ex As System.Exception
			MsgBox(ex.Message)
		End Try

	End Sub

	''' <summary>
	''' Rejects text that is not a 16-bit hex value and resets the mask to FFFF.
	''' </summary>
	Private Sub SCMAsk_LostFocus(sender As Object, e As EventArgs) Handles SCMAsk.LostFocus
		Try
			Dim val As UShort = UInt16.Parse(SCMAsk.Text, Globalization.NumberStyles.HexNumber)
		Catch ex As System.Exception
			MsgBox("Value must be between 0000 and FFFF")
			SCMAsk.Text = "FFFF"
		End Try
	End Sub

#Region "IDisposable Support"
	Private disposedValue As Boolean ' Per rilevare chiamate ridondanti

	' IDisposable
	Protected Overridable Sub Dispose(disposing As Boolean)
		Dim PrntTable As TableLayoutPanel
		Dim sRow As Integer

		If Not Me.disposedValue Then
			If disposing Then

				PrntTable = SCName.Parent
				If Not PrntTable Is Nothing Then
					PrntTable.SuspendLayout()
					sRow = PrntTable.GetRow(SCName)
					PrntTable.Controls.Remove(SCName)
					PrntTable.Controls.Remove(SCAddr)
					PrntTable.Controls.Remove(SCMAsk)
					PrntTable.Controls.Remove(SCDoIT)
					PrntTable.Controls.Remove(SCHex)
					PrntTable.Controls.Remove(SCValue)
					PrntTable.Controls.Remove(SCFormula)
					SCName.Dispose()
					SCAddr.Dispose()
					SCMAsk.Dispose()
					SCDoIT.Dispose()
					SCHex.Dispose()
					SCValue.Dispose()
					SCFormula.Dispose()
					ContMenuDoIt.Dispose()
					PrntTable.RowStyles.RemoveAt(sRow)
					For Each wCtrl In PrntTable.Controls
						Dim wctrlRow As Integer
						wctrlRow = PrntTable.GetRow(wCtrl)
						If ((wctrlRow > sRow) And wctrlRow > 0) Then
							PrntTable.SetRow(wCtrl, wctrlRow - 1)
						End If
					Next
					PrntTable.ResumeLayout()
				End If

			End If
		End If
		Me.disposedValue = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		' Non modificare questo codice. Inserire il codice di pulitura in Dispose (disposing As Boolean).
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region

End Class
