' Plots test result rows on the control and passes the owning test's events to the UI thread.
' AddDataRow takes one row from a result near the end of OwnerTest.colResults. It writes that row
' into the 2D graph when PlotOption is 2, and into the 3D graph otherwise. Rows are split into
' subsets of PointsPerSubset points, and the graph's subset and point counts grow as needed. The
' event handlers forward their arguments through Invoke or BeginInvoke to delegate fields, and
' changing tabs sets PlotOption for the rows that follow.
Imports System.Math
Imports NoiseApp.clsDataAcq
Partial Friend Class ucPopcorn
    Inherits System.Windows.Forms.UserControl
    Implements Quasi97.iQSTUserControl
#Region " Delegates "
#End Region


    Public Sub AddDataRow(ByVal ColResultsCount As Int16, ByVal dtPoint As Int16, ByVal PointsPerSubset As Int16, subsnum As Integer)

        ' ColResultsCount counts back from the end of the collection: with 5 results and
        ' ColResultsCount 2, ResultIDX is 3.
        Dim ResultIDX As Integer = OwnerTest.colResults.Count - ColResultsCount
        Dim rs As Quasi97.ResultNet = OwnerTest.colResults.Item(ResultIDX)
        Dim subset As Int16
        Dim NewSubset As Boolean
        Dim XIDX As Int16 = 0
        ' Column 0 feeds the vertical axis and the second-to-last column the horizontal axis. The
        ' last column holds the subset label and, in 3D, the Z value, so the X and Y index names
        ' are swapped relative to the axes they feed.
        Dim YIDX As Int16 = rs.Data.Columns.Count - 2

        If OwnerTest.PlotOption = 2 Then
            With grfdata2D
                'Check if new subset
                'If ColResultsCount is less than the first subset on the array then it is a new subset
                If ColResultsCount > FirstSubsetIDX.Count Then
                    ' A count beyond the recorded subset starts means another result is being
                    ' plotted. Its start is the current first start plus the column count of the
                    ' result at ResultIDX + 1, less one. This needs FirstSubsetIDX to hold at
                    ' least one entry and ResultIDX + 1 to be a valid index.
                    Dim idx As Integer = FirstSubsetIDX(0) + (OwnerTest.colResults.Item(ResultIDX + 1).Data.Columns.Count - 1)
                    FirstSubsetIDX.Insert(0, idx)
                    .PeData.RandomSubsetsToGraph(-1) = 0
                    NewSubset = True
                End If

                If .PeData.Points < PointsPerSubset Then
                    ' The point count only grows, up to PointsPerSubset. NumberOfPointsChanged is
                    ' True only when the growth comes from a ColResultsCount above 1.
                    NumberOfPointsChanged = ColResultsCount > 1
                    .PeData.Points = PointsPerSubset
                    NewSubset = True
                End If
                ' Integer division gives the subset and Mod gives the point within it: with
                ' PointsPerSubset 50, dtPoint 123 is point 23 of subset 2. A PointsPerSubset of 0
                ' throws a division error.
                subset = dtPoint \ PointsPerSubset

                If .PeData.Subsets < 1 + subset Or NewSubset Then
                    .PeData.Subsets = 1 + subset
                    Dim col As Color = Color.White
                    Dim linetype As Integer
                    ' GetSeriesColor fills col and linetype by reference. If col comes back White,
                    ' the graph keeps its default color for that subset.
                    OwnerTest.GetSeriesColor(ColResultsCount, subset, col, linetype)
                    If col <> Color.White Then .PePlot.SubsetColors(subset) = col
                    .PeString.YAxisLabel = rs.Data.Columns.Item(XIDX).ColumnName
                    .PeString.XAxisLabel = rs.Data.Columns.Item(YIDX).ColumnName
                    .PePlot.SubsetLineTypes(subset) = linetype
                    ' The subset label is taken from the last column of the row that opened or
                    ' reset the subset.
                    .PeString.SubsetLabels(subset) = CStr(rs.Data.Rows(dtPoint).Item(rs.Data.Columns.Count - 1))

                End If
                Dim dblx As Single = Val(rs.Data.Rows(dtPoint).Item(YIDX))
                .PeData.X(dtPoint \ PointsPerSubset, dtPoint Mod PointsPerSubset) = dblx
                .PeData.Y(dtPoint \ PointsPerSubset, dtPoint Mod PointsPerSubset) = CSng(rs.Data.Rows(dtPoint).Item(XIDX))
                .PeData.RandomSubsetsToGraph(subset) = subset

                NewSubset = True
                If NewSubset Then
                    ' regenerate all the X,Y points
                    .PeFunction.ReinitializeResetImage()
                    .Invalidate()

                    grfDataRefreshed = False
                Else
                    .PeConfigure.CacheBmp = True
                    .PeSpecial.AutoImageReset = False
                    .PeFunction.PartialReinitializeResetImage()
                    .Invalidate()

                    grfDataRefreshed = False
                End If
            End With

        Else
            With grfdata3d

                'If ColResultsCount is less than the first subset on the array then it is a new subset
                If ColResultsCount > FirstSubsetIDX.Count Then
                    Dim idx As Integer = FirstSubsetIDX(0) + (OwnerTest.colResults.Item(ResultIDX + 1).Data.Columns.Count - 1)
                    FirstSubsetIDX.Insert(0, idx)
                    NewSubset = True
                End If

                If .PeData.Points < PointsPerSubset Then
                    NumberOfPointsChanged = ColResultsCount > 1
                    .PeData.Points = PointsPerSubset
                    ' The 3D viewing height and rotation are reset each time the point count
                    ' grows.
                    .PePlot.ViewingHeight = 15
                    .PePlot.DegreeOfRotation = 314
                    NewSubset = True
                End If
                subset = dtPoint \ PointsPerSubset

                If .PeData.Subsets < 1 + subset Or NewSubset Then
                    .PeData.Subsets = 1 + subset
                    Dim col As Color = Color.White
                    Dim linetype As Integer
                    OwnerTest.GetSeriesColor(ColResultsCount, subset, col, linetype)
                    If col <> Color.White Then .PePlot.SubsetColors(subset) = col
                    .PeString.YAxisLabel = rs.Data.Columns.Item(XIDX).ColumnName
                    .PeString.XAxisLabel = rs.Data.Columns.Item(YIDX).ColumnName
                    .PePlot.SubsetLineTypes(subset) = linetype
                    .PeString.SubsetLabels(subset) = CStr(rs.Data.Rows(dtPoint).Item(rs.Data.Columns.Count - 1))
                    .PeString.ZAxisLabel = rs.Data.Columns.Item(rs.Data.Columns.Count - 1).ColumnName
                    .PeSpecial.DpiX = 600
                    .PeSpecial.DpiY = 600
                    .PeConfigure.RenderEngine = Gigasoft.ProEssentials.Enums.RenderEngine.GDI
                    .PeConfigure.AntiAliasGraphics = True
                    .PeConfigure.AntiAliasText = True
                End If
                ' Point labels are shared by all subsets, so each row overwrites the label at its
                ' point position with its horizontal value.
                .PeString.PointLabels(dtPoint Mod PointsPerSubset) = CStr(rs.Data.Rows(dtPoint).Item(YIDX))
                .PeData.X(dtPoint \ PointsPerSubset, dtPoint Mod PointsPerSubset) = CSng(rs.Data.Rows(dtPoint).Item(YIDX))
                .PeData.Y(dtPoint \ PointsPerSubset, dtPoint Mod PointsPerSubset) = CSng(rs.Data.Rows(dtPoint).Item(XIDX))
                .PeData.Z(dtPoint \ PointsPerSubset, dtPoint Mod PointsPerSubset) = CSng(rs.Data.Rows(dtPoint).Item(rs.Data.Columns.Count - 1))
                NewSubset = True

                If NewSubset Then
                    ' regenerate all the X,Y points
                    Gigasoft.ProEssentials.Api.PEreconstruct3dpolygons(.PeSpecial.HObject)
                    .PeFunction.ResetImage(0, 0)
                    .Invalidate()

                    grfDataRefreshed = False
                Else
                    .PeConfigure.CacheBmp = True
                    .PeSpecial.AutoImageReset = False
                    .PeFunction.PartialReinitializeResetImage()
                    .Invalidate()

                    grfDataRefreshed = False
                End If
            End With
        End If
    End Sub

    '------------------------------------------------------------------------------------------------------
    Private Sub OwnerTest_ResultsCleared(ByVal DoRefreshMenu As Boolean) Handles OwnerTest.ResultsCleared
        ' Invoke runs the delegate on the control's thread and blocks the raising thread until it
        ' returns.
        Invoke(ptrClearResults, DoRefreshMenu)
    End Sub

    '------------------------------------------------------------------------------------------------------
    Private Sub OwnerTest_NewDataAvailable(ByVal ColResultsCount As Int16, ByVal rowIDX As Int16, PointsPerSubset As Int16, subsnum As Integer)
        Invoke(ptrNewData, ColResultsCount, rowIDX, PointsPerSubset, subsnum)
    End Sub


    '------------------------------------------------------------------------------------------------------
    Private Sub OwnerTest_NewInfoAvailable() Handles OwnerTest.NewInfoAvailable
        Invoke(ptrDisplayInfo)
    End Sub


    '------------------------------------------------------------------------------------------------------
    Private Sub OwnerTest_NewResultsAvailable(ByVal rsList() As Integer) Handles OwnerTest.NewResultsAvailable
        Invoke(ptrDisplayResult, rsList)
    End Sub


    '------------------------------------------------------------------------------------------------------
    Private Sub OwnerTest_NewRawDataAvailable(ByVal Events(,) As Integer, ByVal Points As Integer, _
            ByVal xdat() As Single, ByVal ydat() As Single, ByVal MaxX As Single, ByVal MaxY As Single) Handles OwnerTest.NewRawDataAvailable
        ' BeginInvoke only queues the raw-data update, so the raising thread continues without
        ' waiting for the display.
        BeginInvoke(ptrOnNewRawData, Events, Points, xdat, ydat, MaxX, MaxY)
    End Sub


    Private Sub tabPopcorn_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabPopcorn.SelectedIndexChanged
        ' Tab index 2 sends later rows to the 2D graph, and any other index sends them to the 3D
        ' graph. CByte throws if SelectedIndex is -1.
        OwnerTest.PlotOption = CByte(tabPopcorn.SelectedIndex)
    End Sub

End Class
