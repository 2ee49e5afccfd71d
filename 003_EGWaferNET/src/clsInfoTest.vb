' Reports where the prober stands for each test cycle. It records the wafer ID, the real block,
' row and column, their user equivalents, the XY position, temperature, angle and radius into the
' first results collection. Initialize must register every result name before Execute adds values.
' Test is late-bound, so member names are resolved at run time.
Option Explicit On

Public Class clsInfoTest

    Public ID As String = "Slider Info"

    Public Sub Execute(ByRef Test As Object)
        Dim I As Short, objPt As PointF
        Dim intColumn As String = "", intRow As String = "", strBlock As String, strTemp As String

        Try


            Dim strWaferID As String = objProber.waferPartID

            With Test
                ' The same current-die values are recorded once for each cycle index, and a cycle
                ' count below 1 records nothing.
                For I = 1 To .cycles
                    .colResults.item(1).AddResult("Wafer ID", strWaferID, I)
                    ' The block index is zero-padded to four digits, so 7 becomes "0007".
                    .colResults.item(1).AddResult("Real Block", objProber.CurrentBlock.ToString("D4"), I)
                    .colResults.item(1).AddResult("Real Row", objProber.CurDieVector.X, I)
                    .colResults.item(1).AddResult("Real Col", objProber.CurDieVector.Y, I)

                    ' After this call, intRow and intColumn are reported as the user row and
                    ' column for the current block name.
                    objWaferDesc.GetUserFromRealSTR(intRow, intColumn, objProber.CurDieVector, objWaferDesc.Blocks(objProber.CurrentBlock).BlockName)
                    strBlock = objWaferDesc.GetUsrBlockFromReal(objWaferDesc.Blocks(objProber.CurrentBlock).BlockName)
                    .colResults.item(1).AddResult("User Block", strBlock, I)
                    .colResults.item(1).AddResult("User Row", intRow, I)
                    .colResults.item(1).AddResult("User Col", intColumn, I)


                    objProber.GetXYPositionInBlock(objPt, objProber.CurDieVector, objProber.CurrentBlock)
                    .colResults.item(1).AddResult("Wafer X Pos", Math.Round(objPt.X, 0), I)
                    .colResults.item(1).AddResult("Wafer Y Pos", Math.Round(objPt.Y, 0), I)

                    strTemp = objProber.GetWaferTemp()
                    .colResults.item(1).AddResult("Wafer Temp", strTemp, I)

                    ' Angle and Radius come from the prober's PartAngle and PartRadius, which
                    ' clsBlock.DieXYPosition stores when it computes a position.
                    .colResults.item(1).AddResult("Angle", objProber.PartAngle, I)
                    .colResults.item(1).AddResult("Radius", objProber.PartRadius, I)

                Next

            End With
        Catch ex As Exception
            ' Any exception ends the remaining cycles and goes to ExceptionHandler with this label
            ' and the test ID.
            ExceptionHandler("clsSliderInfo:Execute", ex, ID)
        End Try
    End Sub
    Public Sub Initialize(ByRef Test As Object)
        With Test
            .RegisterResult("Wafer ID")
            .RegisterResult("User Block")
            .RegisterResult("User Row")
            .RegisterResult("User Col")

            .RegisterResult("Wafer X Pos")
            .RegisterResult("Wafer Y Pos")
            .RegisterResult("Real Block")
            .RegisterResult("Real Row")
            .RegisterResult("Real Col")
            .RegisterResult("Wafer Temp")
            .RegisterResult("Angle")
            .RegisterResult("Radius")
        End With
    End Sub
End Class
