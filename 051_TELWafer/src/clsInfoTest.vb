''' <summary>
''' Test step that records where the prober is on the wafer. Initialize registers ten result names
''' on the late-bound Test object. Execute then adds values under those names to the first result
''' collection once per cycle. It reads the current block and die from objProber and converts them
''' to user block, row and column through objWaferDesc.
''' </summary>
Public Class clsInfoTest

    Public ReadOnly Property ID() As String
        Get
            ID = "Slider Info"
        End Get
    End Property

    Public Sub Execute(ByRef Test As Object)
        Dim s As Short
        Dim coord As PointF
        Dim UsrBlock As String

        Dim TempStr As String
        Dim UsrRow As String = ""
        Dim UsrCol As String = ""

        Try
            'collect variables

            TempStr = objProber.waferPartID
            ' Cycles run from 1, matching the index passed with each result.
            For s = 1 To Test.cycles
                Test.colResults.item(1).AddResult("Wafer ID", TempStr, s)
                Test.colResults.item(1).AddResult("Real Block", objProber.CurrentBlock.ToString("0000"), s)
                Test.colResults.item(1).AddResult("Real Row", objProber.CurDieVector.X, s)
                Test.colResults.item(1).AddResult("Real Col", objProber.CurDieVector.Y, s)
                objWaferDesc.GetUserFromRealSTR(UsrRow, UsrCol, objProber.CurDieVector, objWaferDesc.Blocks(objProber.CurrentBlock).BlockName)
                UsrBlock = objWaferDesc.GetUsrBlockFromReal(objWaferDesc.Blocks(objProber.CurrentBlock).BlockName)
                Test.colResults.item(1).AddResult("User Block", UsrBlock, s)
                Test.colResults.item(1).AddResult("User Row", UsrRow, s)
                Test.colResults.item(1).AddResult("User Col", UsrCol, s)
                ' ProductionOrder decides which die coordinate pairs with the current head:
                ' LeftBottom uses (head, row), and other orders use (column, head).
                If objWaferDesc.ProductionOrder = iOrientation.LeftBottom Then
                    objProber.GetXYPositionInBlock(coord, New Point(QST.QuasiParameters.CurrentHead, objProber.CurDieVector.X), objProber.CurrentBlock)
                Else
                    objProber.GetXYPositionInBlock(coord, New Point(objProber.CurDieVector.Y, QST.QuasiParameters.CurrentHead), objProber.CurrentBlock)
                End If

                ' Math.Round rounds half to even, so 2.5 records 2 and 3.5 records 4.
                Test.colResults.item(1).AddResult("Wafer X Pos", Math.Round(coord.X), s)
                Test.colResults.item(1).AddResult("Wafer Y Pos", Math.Round(coord.Y), s)
                TempStr = CStr(objProber.GetWaferTemp)
                Test.colResults.item(1).AddResult("Wafer Temp", TempStr, s)
            Next

        Catch ex As Exception
            ' Any exception stops the remaining cycles. Results already added stay, and the error
            ' is reported with the step's ID.
            ExceptionHandler("Execute", ex, ID)
        End Try
    End Sub

    Public Sub Initialize(ByRef Test As Object)
        Test.RegisterResult("Wafer ID")
        Test.RegisterResult("User Block")
        Test.RegisterResult("User Row")
        Test.RegisterResult("User Col")
        Test.RegisterResult("Wafer X Pos")
        Test.RegisterResult("Wafer Y Pos")
        Test.RegisterResult("Real Block")
        Test.RegisterResult("Real Row")
        Test.RegisterResult("Real Col")
        Test.RegisterResult("Wafer Temp")
    End Sub

End Class
