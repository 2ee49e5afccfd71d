' Builds the rows that go into test log files: grade-failure rows pasted into an Excel worksheet,
' and paired name/value arrays for the info and parameter sections of a result row. The info and
' parameter builders make the same mode decision. A selective layout driven by
' OptParams.LogFileFormatInfo is used only when selected-results logging is on and default logging
' is off. The LogSelectiveInProductionOnly flag switches back to the complete layout for any
' TestID other than "Production". Results are fetched by rsltidx, while rows of the info table are
' read at rsltidx - 1, and every output returns through ByRef arrays and counts.
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Win32
Imports System.IO
Imports System.Math

Partial Public Class QuasiCls

	'Purpose	:	Copies grade failure information into log file
	Private Sub LogExcelGradeFail(ByRef tShell As TestShell)
		' Pasting starts at the sheet's last used row, and _FailGradeEmptyRow advances after the
		' header and after each bin row so no paste overwrites another. For the "Production"
		' TestID only the header can be written.
		Try
			'-------------------------------------------
			'Set up log file and output format
			'-------------------------------------------
			Dim GradeFailData(0, 10) As Object
			Dim BinCnt As Short
			Dim FailSheet As Object = ExcelWorkBookEvents.Worksheets("Grade Failures")

			_FailGradeEmptyRow = WorkSheetLastRow(FailSheet)

			'-------------------------------------------------------------
			'Log headers for results.
			'-------------------------------------------------------------
			If tShell.TestPtr.RefreshLogHeader Then
				Paste2DinExcel(FailSheet, _FailGradeEmptyRow, 1, _FailGradeHeaderArray)
				ExcelWorkBookEvents.Worksheets(1).Move(Before:=ExcelWorkBookEvents.Sheets(1))
				_FailGradeEmptyRow += 1
			End If

			If tShell.TestID <> "Production" Then
				With tShell.Test
					Dim GradeResult As Result = .colResults(1)
					Dim vBins(,) As Object = GradeResult.GetVariantArray(GradeResult.Grades)
					' One 11-cell row is written per grade bin of the first result, reusing the
					' same one-row buffer for each paste.
					For BinCnt = 0 To UBound(vBins, 1)
						' The leading apostrophe makes Excel keep the part ID as text instead of
						' converting it to a number.
						GradeFailData(0, 0) = "'" & .info(0, TestInfoCol.colPartID)
						GradeFailData(0, 1) = .info(0, TestInfoCol.ColHead)
						' Bin columns are not copied in order: column 5 fills the third cell,
						' column 0 is joined to the test name, then columns 2, 1, 3 and 4 follow.
						GradeFailData(0, 2) = vBins(BinCnt, 5)
						GradeFailData(0, 3) = .info(0, TestInfoCol.colTestName) & "." & vBins(BinCnt, 0)
						GradeFailData(0, 4) = vBins(BinCnt, 2)
						GradeFailData(0, 5) = vBins(BinCnt, 1)
						GradeFailData(0, 6) = vBins(BinCnt, 3)
						GradeFailData(0, 7) = vBins(BinCnt, 4)
						GradeFailData(0, 8) = .info(0, TestInfoCol.colTestTime)
						GradeFailData(0, 9) = .info(0, TestInfoCol.colTimeCol)
						GradeFailData(0, 10) = .info(0, TestInfoCol.colDateCol)

						Paste2DinExcel(FailSheet, _FailGradeEmptyRow, 1, GradeFailData)

						_FailGradeEmptyRow += 1
					Next
				End With
			End If

		Catch ex As Exception

			' Any error, such as a missing "Grade Failures" sheet, is reported and swallowed; rows
			' already pasted stay in the sheet.
			ExceptionHandler("LogExcelGradeFail", ex, ErrModID)

		End Try

	End Sub

	Public Sub CreateInfoLogArrays(ByRef TShell As TestShell, ByRef InfoHdrArray() As String, ByRef InfoArray() As Object, ByRef InfoColumns As Short, ByRef rsltidx As Short)
		Dim col As Short
		Dim cnt As Short
		Dim InfoCol As String
		Dim InfoValue As String
		Dim HeadNumber As Short
		Dim SelectedonlyValue As Boolean
		Dim InfoList As New ArrayList
		Dim InfoHdrList As New ArrayList

		' For example, with SelectLoggedResults True, UseDefaultInfoParamLogging False and
		' LogSelectiveInProductionOnly set, TestID "Production" gets the selective layout and
		' every other TestID gets the complete one.
		SelectedonlyValue = OptParams.SelectLoggedResults = True And OptParams.UseDefaultInfoParamLogging = False
		If (OptParams.MiscOptions And Options.eMiscOptions.LogSelectiveInProductionOnly) <> 0 And TShell.TestID <> "Production" Then
			SelectedonlyValue = False
		End If

		If SelectedonlyValue = False Then
			CreateCompleteInfoLogArrays(TShell, InfoHdrArray, InfoArray, InfoColumns, rsltidx)
			If (OptParams.MiscOptions And Options.eMiscOptions.LogSysOnResRow) <> 0 Then
				AppendSysDataToInfo(InfoHdrArray, InfoArray, InfoColumns)
			End If
		Else
			InfoCol = FileNameNoPath(SetupFileName)
			Dim strGradeFails As String = ""
			Dim strGradeMeasured As String = ""
			TShell.Test.colResults.item(rsltidx).GetGradeFailStr(strGradeFails, strGradeMeasured)

			HeadNumber = LogHeadNumber(TShell, rsltidx)
			' Each enabled format entry adds exactly one header (its Label, or its Result name
			' when the label is blank) and exactly one value, so the two arrays stay aligned
			' column for column.
			For col = 0 To OptParams.LogFileFormatInfo.Count - 1
				With OptParams.LogFileFormatInfo(col)
					If .Enable Then
						If .Label <> "" Then
							InfoHdrList.Add(.Label)
						Else
							InfoHdrList.Add(.Result)
						End If
						Select Case .Result
							Case "CAL: Res Offs"
								InfoList.Add(UserFormat(CStr(ChanMan.DCChannel.ResOffset(OptParams.hdSelect(HeadNumber, Options.HDSelEnum.HDChanNum))), .eFormat, .Quotes))
							Case "CAL: V Offs"
								InfoList.Add(UserFormat(TConfig(OptParams.hdSelect(HeadNumber, Options.HDSelEnum.HDChanNum)), .eFormat, .Quotes))

							Case "Date Key"
								Dim strDateKey As String
								' Only clsTestSeqNET tests take Date Key from the test start time;
								' other tests stamp the current time at logging.
								If (TypeOf (TShell.TestPtr) Is clsTestSeqNET) Then
									strDateKey = CDate(TShell.TestPtr.TestStartTime).ToString("dd/MMM/yyyy HH:mm:ss")
								Else
									strDateKey = Now.ToString("dd/MMM/yyyy HH:mm:ss")
								End If
								InfoList.Add(UserFormat(strDateKey, .eFormat, .Quotes))
							Case "Head Timestamp"
								Dim strHeadTime As String
								strHeadTime = CStr(TShell.TestPtr.info(rsltidx - 1, TestInfoCol.colDateCol) & _
												   " " & TShell.TestPtr.info(rsltidx - 1, TestInfoCol.colTimeCol))
								InfoList.Add(UserFormat(strHeadTime, .eFormat, .Quotes))
							Case "HSA Grade"
								Try
									InfoList.Add(UserFormat(TShell.TestPtr.HSAGrade, .eFormat, .Quotes))
								Catch ex As Exception
									' An exception still adds an empty value, so the header added
									' above keeps a matching column.
									InfoList.Add("")
								End Try

							Case "Setup File"
								InfoList.Add(UserFormat(InfoCol, .eFormat, .Quotes))
							Case "Placeholder"
								InfoList.Add(UserFormat("", .eFormat, .Quotes))
							Case "Tester SN"
								InfoList.Add(UserFormat(CurHdw.QSTSerNumber, .eFormat, .Quotes))
							Case "Channel"
								InfoList.Add(UserFormat(CStr(HeadNumber), .eFormat, .Quotes))

							Case "Grade Failures"
								' Grade strings are added as GetGradeFailStr returns them, without
								' UserFormat.
								InfoList.Add(strGradeFails)
							Case "Grade Measured"
								InfoList.Add(strGradeMeasured)
							Case Else
								' InfoColumns is read at cnt + 1 for the name while info is read
								' at cnt for the value. CR and LF are stripped so a value cannot
								' split the log row.
								For cnt = 0 To TShell.TestPtr.InfoColumns.count - 1
									If TShell.TestPtr.InfoColumns(cnt + 1) = .Result Then
										InfoValue = TShell.TestPtr.info(rsltidx - 1, cnt)
										InfoValue = InfoValue.Replace(vbCr, "")
										InfoValue = InfoValue.Replace(vbLf, "")
										InfoList.Add(UserFormat(InfoValue, .eFormat, .Quotes))
										Exit For
									End If
								Next cnt
								' When no name matches, the loop runs out and leaves cnt equal to
								' the count (3 columns end with cnt = 3 > 2), so an empty
								' formatted value is added; after a match Exit For keeps cnt at
								' most count - 1.
								If cnt > TShell.TestPtr.InfoColumns.count - 1 Then
									InfoList.Add(UserFormat("", .eFormat, .Quotes)) 'did not find anything
								End If
						End Select

					End If
				End With
			Next

			InfoHdrArray = CType(InfoHdrList.ToArray(GetType(String)), String())
			InfoArray = InfoList.ToArray()
			InfoColumns = CShort(InfoList.Count)

			' In both branches, system data goes after the info columns when LogSysOnResRow is
			' set.
			If (OptParams.MiscOptions And Options.eMiscOptions.LogSysOnResRow) <> 0 Then
				AppendSysDataToInfo(InfoHdrArray, InfoArray, InfoColumns)
			End If
		End If
	End Sub

	''' <summary>
	''' InfoList collects column names and InfoHdrList collects values; at the end names go to
	''' InfoHdrArray and values to InfoArray. Lot, operator, tester and spec columns are always left
	''' out.
	''' </summary>
	Public Sub CreateCompleteInfoLogArrays(ByRef TShell As TestShell, ByRef InfoHdrArray() As String, ByRef InfoArray() As Object, ByRef InfoColumns As Short, ByRef rsltidx As Short)
		Dim col As Short
		Dim InfoCol As String
		Dim SetupName As String
		Dim HeadNumber As Short
		Dim TestDate As Date
		Dim InfoList As New ArrayList
		Dim InfoHdrList As New ArrayList

		Try
			HeadNumber = LogHeadNumber(TShell, rsltidx)

			For col = 0 To TShell.TestPtr.InfoColumns.count - 1
				' Part ID is skipped in the main pass: for LVF and DFF files it is placed right
				' after the head column, otherwise the ElseIf adds it at its own position.
				If col <> TestInfoCol.colLotID And col <> TestInfoCol.colOperatorID And col <> TestInfoCol.colTesterID And col <> TestInfoCol.colSpecID And col <> TestInfoCol.colPartID Then
					InfoList.Add(TShell.TestPtr.InfoColumns(col + 1))
					InfoCol = TShell.TestPtr.info(rsltidx - 1, col)
					InfoCol = InfoCol.Replace(vbCr, "")
					InfoCol = InfoCol.Replace(vbLf, "")
					InfoHdrList.Add(InfoCol)

					If col = TestInfoCol.ColHead And (OptParams.LogFileType = LogTypes.LVF Or OptParams.LogFileType = LogTypes.DFF) Then
						''Part ID	Date Key	Setup File
						InfoList.Add("Part ID")
						InfoHdrList.Add(TShell.TestPtr.info(rsltidx - 1, TestInfoCol.colPartID))

						' Date Key, Setup File and Head Timestamp are added only when TShell.Test
						' is a clsTestSeqNET.
						If TypeOf (TShell.Test) Is clsTestSeqNET Then
							''Date key
							InfoList.Add("Date Key")
							InfoHdrList.Add(CDate(TShell.TestPtr.TestStartTime).ToString("dd/MMM/yyyy HH:mm:ss"))

							''Setup File
							InfoList.Add("Setup File")
							SetupName = FileNameNoPath(SetupFileName)
							InfoHdrList.Add(SetupName)
							''Head Timestamp: (This comes from the DCP time which was last saved as part of the info array.
							InfoList.Add("Head Timestamp")
							' The stored date is reformatted as dd/MMM/yyyy, joined with the
							' stored time and parsed again; only the HH:mm:ss part is logged.
							TestDate = CType(CDate(TShell.TestPtr.info(rsltidx - 1, TestInfoCol.colDateCol)).ToString("dd/MMM/yyyy") & " " & TShell.TestPtr.info(rsltidx - 1, TestInfoCol.colTimeCol), Date)

							InfoHdrList.Add(TestDate.ToString("HH:mm:ss"))
						End If
					End If
				ElseIf col = TestInfoCol.colPartID And OptParams.LogFileType <> LogTypes.LVF And OptParams.LogFileType <> LogTypes.DFF Then
					InfoList.Add(TShell.TestPtr.InfoColumns(col + 1))
					If OptParams.LogFileType = LogTypes.CSV Or OptParams.LogFileType = LogTypes.XLSX Then
						' CSV and XLSX get the apostrophe prefix so a spreadsheet keeps the part
						' ID as text.
						InfoHdrList.Add("'" & CStr(TShell.TestPtr.info(rsltidx - 1, col)))
					Else
						InfoHdrList.Add(TShell.TestPtr.info(rsltidx - 1, col))
					End If
				End If
			Next col

			' The value is added before its name, which still pairs correctly because each list
			' grows by one entry. Both calibration values are looked up by the channel hdSelect
			' gives for the logged head.
			InfoHdrList.Add(ChanMan.DCChannel.ResOffset(OptParams.hdSelect(HeadNumber, Options.HDSelEnum.HDChanNum)))

			InfoList.Add("CAL: Res Offs")
			InfoHdrList.Add(TConfig(OptParams.hdSelect(HeadNumber, Options.HDSelEnum.HDChanNum)))
			InfoList.Add("CAL: V Offs")

			Dim strGradeFails As String = ""
			Dim strGradeMeasured As String = ""
			TShell.TestPtr.colresults.item(rsltidx).GetGradeFailStr(strGradeFails, strGradeMeasured)
			InfoList.Add("Grade Failures")
			InfoHdrList.Add(strGradeFails)
			InfoList.Add("Grade Measured")
			InfoHdrList.Add(strGradeMeasured)

			' InfoColumns counts the values, which equals the number of names.
			InfoColumns = CShort(InfoHdrList.Count)

			InfoHdrArray = CType(InfoList.ToArray(GetType(String)), String())
			InfoArray = InfoHdrList.ToArray

		Catch ex As Exception

			' The outputs are assigned only after every column is built, so on an exception they
			' keep what the caller passed in.
			ExceptionHandler("CreateCompleteInfo ", ex, ErrModID)

		End Try

	End Sub

	'Purpose	:	Creates varient arrays of the parameter header and the parameter results
	Public Sub CreateParameterLogArrays(ByRef test As TestShell, ByRef ParHdrArray() As String, ByRef ParArray() As Object, ByRef rsltidx As Short, ByRef parColumns As Short)
		Dim SelectedonlyValue As Boolean

		SelectedonlyValue = OptParams.SelectLoggedResults = True And OptParams.UseDefaultInfoParamLogging = False
		If (OptParams.MiscOptions And Options.eMiscOptions.LogSelectiveInProductionOnly) <> 0 And test.TestID <> "Production" Then
			SelectedonlyValue = False
		End If
		' In selective mode nothing is built, and ParHdrArray, ParArray and parColumns stay as the
		' caller passed them.
		If SelectedonlyValue = False Then
			CreateCompleteParameterLogArrays(test, ParHdrArray, ParArray, rsltidx)
			' parColumns is the name count, which equals the value count.
			parColumns = CShort(ParHdrArray.Length)
		End If

	End Sub

	Public Sub CreateCompleteParameterLogArrays(ByRef test As TestShell, ByRef ParHdrArray() As String, ByRef ParArray() As Object, ByRef rsltidx As Short)
		Dim c As Integer
		'--------------------------------------------------------------------------
		' Shorted Parameters sheet in the SPC log file please.
		'--------------------------------------------------------------------------
		With CType(test.TestPtr.colResults(rsltidx), Result)
			' GetVariantArray gives one row per parameter with the name in column 0 and the value
			' in column 1; Parameters.Count(1) sets how many rows are read.
			Dim vParams(,) As Object = .GetVariantArray(.Parameters)
			Dim parCount As Integer = CInt(.Parameters.Count(1))
			' With zero parameters the upper bound is -1, which gives empty arrays.
			ReDim ParHdrArray(parCount - 1)
			ReDim ParArray(parCount - 1)

			'New approach.Build array using param name and value stored in the array.

			For c = 0 To parCount - 1
				ParHdrArray(c) = CStr(vParams(c, 0))
				ParArray(c) = vParams(c, 1)
			Next


		End With

	End Sub

End Class
