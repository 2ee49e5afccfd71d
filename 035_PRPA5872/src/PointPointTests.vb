''' <summary>
''' Runs a point-to-point short test across the preamp's pins and records, for each cycle, a
''' pass/fail result and the list of failing pin pairs. Initialize registers the two result names
''' that Execute fills for every cycle. Execute checks each unordered pin pair on channel A. It then
''' checks pins 0 and 1 against every later pin on channel B. Pairs matched by name and order in the
''' exception array are skipped. Point-to-point mode is turned off between the channels and again in
''' Finally, which also restores the saved channel and resets progress.
''' </summary>
Public Class PointPointTests
 Implements PreampBaseNET.iPreampTest

 Public ReadOnly Property ID() As String Implements PreampBaseNET.iPreampTest.ID
  Get
   ID = "Point to Point Tests"
  End Get
 End Property

 Public Sub Execute(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Execute
  Dim szCurResult As String, szAllFails As String, nCycle As Short
  Dim i As Short, j As Short, k As Short, nExcept As Short
  Dim nPin1 As Short, nPin2 As Short, szPin1 As String, szPin2 As String
  Dim rRes As Single
  Dim saveChan As Q97Shared.MeasChannel

  saveChan = Pr.CurChannel

  Try
   For nCycle = 1 To test.Cycles
    szCurResult = "OK"
    ReadCHA.SelectMe()
    Hdw.PtPtMode = True
    szAllFails = ""

    If qst.QuasiParameters.AbortTest Then Exit For
    For i = 0 To Pr.mvarPinArray.Count - 1
     If qst.QuasiParameters.AbortTest Then Exit For
     nPin1 = Pr.mvarPinArray(i).PinMapsTo
     szPin1 = Pr.mvarPinArray(i).PinName
     For j = i + 1 To Pr.mvarPinArray.Count - 1
      System.Windows.Forms.Application.DoEvents()
      If qst.QuasiParameters.AbortTest Then Exit For
      nPin2 = Pr.mvarPinArray(j).PinMapsTo
      szPin2 = Pr.mvarPinArray(j).PinName
      ' An exception match sets nExcept to -1 and stops the search. If the exception list is
      ' empty, the loop never runs and nExcept keeps its prior value, which starts at 0.
      For k = 0 To Pr.mvarPinExceptArray.Count - 1
       If szPin1 = Pr.mvarPinExceptArray(k).PinName1 And szPin2 = Pr.mvarPinExceptArray(k).PinName2 Then
        nExcept = -1
        Exit For
       Else
        nExcept = 0
       End If
      Next k
      ' Not on a Short is bitwise, so Not -1 is 0 and the pair is skipped, while Not 0 is -1 and
      ' the pair is tested.
      If Not nExcept Then
       ' The limit is the sum of both pins' series resistances, so 10 and 15 give 25.
       rRes = Pr.mvarPinArray(i).InSeriesRes + Pr.mvarPinArray(j).InSeriesRes
       If Hdw.HreadPinToPinShortNew(nPin1, nPin2, rRes) Then
        szCurResult = "FAIL"
        szAllFails = szAllFails & szPin1 & "+" & szPin2 & ";"
       End If
      End If
     Next j
     ' This uses i before pair i is finished, so with 20 pins the value peaks at 95.
     qst.QstStatus.Progress = (100 * i) / Pr.mvarPinArray.Count
    Next i
    Hdw.PtPtMode = False
    ReadCHB.SelectMe()
    Hdw.PtPtMode = True
    For i = 0 To 1
     If qst.QuasiParameters.AbortTest Then Exit For
     nPin1 = Pr.mvarPinArray(i).PinMapsTo
     szPin1 = Pr.mvarPinArray(i).PinName
     ' Only the names used for exception matching and failure text change. The hardware pins still
     ' come from PinMapsTo.
     If szPin1 = "RDAx" Then szPin1 = "RDBx"
     If szPin1 = "RDAy" Then szPin1 = "RDBy"
     For j = i + 1 To Pr.mvarPinArray.Count - 1
      System.Windows.Forms.Application.DoEvents()
      If qst.QuasiParameters.AbortTest Then Exit For
      nPin2 = Pr.mvarPinArray(j).PinMapsTo
      szPin2 = Pr.mvarPinArray(j).PinName
      If szPin2 = "RDAx" Then szPin2 = "RDBx"
      If szPin2 = "RDAy" Then szPin2 = "RDBy"
      For k = 0 To Pr.mvarPinExceptArray.Count - 1
       If szPin1 = Pr.mvarPinExceptArray(k).PinName1 And szPin2 = Pr.mvarPinExceptArray(k).PinName2 Then
        nExcept = -1
        Exit For
       Else
        nExcept = 0
       End If
      Next k
      If Not nExcept Then
       rRes = Pr.mvarPinArray(i).InSeriesRes + Pr.mvarPinArray(j).InSeriesRes
       If Hdw.HreadPinToPinShortNew(nPin1, nPin2, rRes) Then
        szCurResult = "FAIL"
        szAllFails = szAllFails & szPin1 & "+" & szPin2 & ";"
       End If
      End If
     Next j
     qst.QstStatus.Progress = (100 * i) / Pr.mvarPinArray.Count
    Next i
    If szAllFails = "" Then szAllFails = "NONE"

    test.colResults.Item(1).AddResult("P/P", szCurResult, nCycle)
    test.colResults.Item(1).AddResult("P/P FAIL", szAllFails, nCycle)
    Hdw.PtPtMode = False
   Next nCycle
  Catch ex As Exception
   Call ExceptionHandler("Execute", ex, ID)

  Finally
   Hdw.PtPtMode = False
   ' The saved channel's SelectMe result becomes the current channel, even after an exception.
   Pr.CurChannel = saveChan.SelectMe()
   qst.QstStatus.Progress = 0
  End Try

 End Sub

 Public Sub Initialize(ByRef test As Object) Implements PreampBaseNET.iPreampTest.Initialize
  test.RegisterResult("P/P")
  test.RegisterResult("P/P FAIL")
 End Sub

End Class
