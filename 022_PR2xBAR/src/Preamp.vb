Imports PreampBaseNET
Imports System.Math

Public Class Preamp

   ''' <summary>
   ''' Stores the station hardware and registers the head tests. Any exception goes to
   ''' ExceptionHandler, so tests added before the failure stay registered.
   ''' </summary>
   Public Sub Initialize3(ByRef qs As Object, ByRef PinArray As System.Collections.Generic.List(Of PreampBaseNET.PinArrayItem), ByRef PinExceptArray As System.Collections.Generic.List(Of PreampBaseNET.PinArrayExceptItem), ByRef colSystemTests As System.Collections.Generic.Dictionary(Of String, PreampBaseNET.iPreampTest), ByRef colHeadTests As System.Collections.Generic.Dictionary(Of String, PreampBaseNET.iPreampTest))
      Try
100:      Main.qst = qs
110:      Main.CurHdw = qst.Hardware
         'TempValue to compile tests for what board it is for Track Numbers ONLY. So as to not have Verify Update issues with
         'SMT tracking tracking.
120:      Dim TempTesterType As String = qst.Hardware.HardwareModel
130:      Dim statictests = qst.StaticTests
140:      clsPrTemplate.AddTest(colHeadTests, statictests, New clsBarContactResistance)
150:      clsPrTemplate.AddTest(colHeadTests, statictests, New clsContactFailure)
160:      clsPrTemplate.AddTest(colHeadTests, statictests, New clsWriteResistance)
170:      clsPrTemplate.AddTest(colHeadTests, statictests, New clsShieldRes)
180:      clsPrTemplate.AddTest(colHeadTests, statictests, New clsAuxPointResistance)
         'If Test type is HDI Or Equivalent
190:      If qst.Barx2ParametersNEW.BoardType <> 0 Then
200:         clsPrTemplate.AddTest(colHeadTests, statictests, New clsIsolationMeas)
210:      End If

      Catch ex As Exception
220:      ExceptionHandler(ex, "Initialize3", "")
      End Try
   End Sub
End Class
