' Turns the current production monitor readings into a single graded result set and logs it when
' not in production mode. Result names and result values are both built by walking
' TestSeq.ProductionMonitors in the same order, at construction and at each run.
Option Strict On
Option Explicit On
Public Class clsProdMonTest
    Inherits clsQSTTestNET
    Public Shared SharedTestID As String = "Production Display"
    Overrides Function CheckRecords(ByVal NewDBase As String) As List(Of Short)
        ' Always reports record 1, whatever database is passed.
        Return New List(Of Short)(New Short() {1S})
    End Function
    Overrides Sub ClearResults(Optional ByVal doRefreshPlot As Boolean = False)
        colResults.Clear()
    End Sub
    Overrides ReadOnly Property ContainsGraph() As Short
        Get
            Return 0
        End Get
    End Property
    Overrides ReadOnly Property ContainsResultPerCycle() As Boolean
        Get
            ContainsResultPerCycle = False
        End Get
    End Property
    Overrides ReadOnly Property DualChannelCapable() As Boolean
        Get
            Return False
        End Get
    End Property
    Overrides ReadOnly Property FeatureVector() As UInteger
        Get
            Return CType(0L, UInteger)
        End Get
    End Property
    Overrides Sub RemoveRecord()
    End Sub
    Overrides Sub RestoreParameters()
    End Sub
    Overrides Sub RunTest()
        ' Clearing first leaves one result set per run in colResults.
        ClearResults(False)
        Try
            Dim res As New ResultNet
            With TestSeq.ProductionMonitors
                For i As Integer = 0 To .Count - 1
                    ' One result per monitor, in list order; with no monitors an empty result set
                    ' is still added and graded.
                    res.AddResult2(.Item(i).DisplayName, .Item(i).GaugeValue, 1, False)
                Next
            End With
            colResults.Add(res)
            res.AddInfo2(Me, 0.0F, Quasi.CurInfo)
            GradeParams.GradeTestNet2(Me, 0)
            ' Grading happens in both modes; only logging is skipped in production mode.
            If Not Quasi.ProductionMode Then
                Quasi.LogResults2(Me, 0, 1, 1, True)
            End If
        Catch ex As System.Exception
            ' An exception after the Add leaves a partly filled result set in colResults.
            ExceptionHandler("RunTest", ex, SharedTestID & "." & UserName)
        End Try
    End Sub
    Overrides Sub SetDBase(ByRef NewDBase As String, Optional ByRef voidParam As Object = Nothing)
        ' Every database gets the same fixed name "1" and setup 1.
        UserName = "1"
        Setup = 1
    End Sub
    Overrides Sub StoreParameters()
    End Sub
    Overrides ReadOnly Property TestID() As String
        Get
            Return SharedTestID
        End Get
    End Property
    Sub New()
        UserName = "1"
        ReRegisterResults()
    End Sub
    Sub ReRegisterResults()
        ' Clearing first stops repeated calls from duplicating names; with no TestSeq the list
        ' stays empty.
        colResultNames.Clear()
        If TestSeq IsNot Nothing Then
            With TestSeq.ProductionMonitors
                For i As Integer = 0 To .Count - 1
                    colResultNames.Add(New ResultName(.Item(i).DisplayName))
                Next
            End With
        End If
    End Sub
End Class ' clsProdMonTest
