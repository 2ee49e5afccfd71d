Imports System.Drawing.Printing

''' <summary>
''' Which report ShowReport is asked for; the EEPROM report passes its page number instead.
''' </summary>
Public Enum ReportstoPrint As Short
    TestReport = 0
End Enum

''' <summary>
''' Prints or previews a report DataSet: every table of the set is printed as a titled block of
''' rows, one "column: value" pair after another, in the set's own order. The preview shows the
''' pages as images drawn by the same routine that prints them.
''' </summary>
Public Class frmPrintPreview

    Private ReportLines As New List(Of String)
    Private NextLine As Integer
    Private ReportTitle As String = ""

    ''' <summary>
    ''' Preview page size in pixels (Letter at 100 dpi) and its margin.
    ''' </summary>
    Private Shared ReadOnly PreviewPage As New Size(850, 1100)
    Private Const PreviewMargin As Integer = 100

    ''' <summary>
    ''' Lays out ds; with Preview the pages are drawn into the form (the caller shows the form),
    ''' otherwise they go straight to the printer. StartPage (a report or page number) is the page
    ''' the preview opens at.
    ''' </summary>
    Public Sub ShowReport(ByVal ReportFile As String, ByVal ds As DataSet, ByVal Preview As Boolean, ByVal StartPage As Short)
        ReportTitle = IO.Path.GetFileNameWithoutExtension(ReportFile)
        ReportLines.Clear()
        For Each tb As DataTable In ds.Tables
            ReportLines.Add("[" & tb.TableName & "]")
            For Each row As DataRow In tb.Rows
                Dim cells As New List(Of String)
                For Each col As DataColumn In tb.Columns
                    cells.Add(col.ColumnName & ": " & Convert.ToString(row(col)))
                Next
                ReportLines.Add("  " & String.Join("   ", cells))
            Next
            ReportLines.Add("")
        Next
        Me.Text = "Print Preview - " & ReportTitle
        If Preview Then
            BuildPreview(StartPage)
        Else
            PrintReport()
        End If
    End Sub

    Private Sub BuildPreview(ByVal StartPage As Integer)
        For Each c As Control In pnlPages.Controls
            c.Dispose()
        Next
        pnlPages.Controls.Clear()
        NextLine = 0
        Dim more As Boolean = True
        While more
            Dim bmp As New Bitmap(PreviewPage.Width, PreviewPage.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                more = DrawPage(g, New Rectangle(PreviewMargin, PreviewMargin, PreviewPage.Width - 2 * PreviewMargin, PreviewPage.Height - 2 * PreviewMargin))
            End Using
            pnlPages.Controls.Add(New PictureBox With {.Image = bmp, .Size = bmp.Size, .BorderStyle = BorderStyle.FixedSingle})
        End While
        If StartPage > 0 AndAlso StartPage < pnlPages.Controls.Count Then pnlPages.ScrollControlIntoView(pnlPages.Controls(StartPage))
    End Sub

    ''' <summary>
    ''' Prints on the selected printer; like the framework on Windows, an invalid or missing printer
    ''' raises InvalidPrinterException.
    ''' </summary>
    Private Sub PrintReport()
        If Not PrintDoc.PrinterSettings.IsValid Then Throw New InvalidPrinterException(PrintDoc.PrinterSettings)
        PrintDoc.Print()
    End Sub

    Public Sub ShowPageDialog()
        Dim dlg As New PageSetupDialog
        dlg.Document = PrintDoc
        myshowDialog(dlg)
    End Sub

    ''' <summary>
    ''' Draws the next page of the report lines into bounds; returns True while lines remain.
    ''' </summary>
    Private Function DrawPage(ByVal g As Graphics, ByVal bounds As Rectangle) As Boolean
        Using fnt As New Font("Courier New", 8)
            Dim y As Single = bounds.Top
            Dim lineH As Single = fnt.GetHeight(g)
            If NextLine = 0 Then
                g.DrawString(ReportTitle, fnt, Brushes.Black, bounds.Left, y)
                y += 2 * lineH
            End If
            While NextLine < ReportLines.Count AndAlso y + lineH <= bounds.Bottom
                g.DrawString(ReportLines(NextLine), fnt, Brushes.Black, New RectangleF(bounds.Left, y, bounds.Width, lineH))
                y += lineH
                NextLine += 1
            End While
        End Using
        Return NextLine < ReportLines.Count
    End Function

    Private Sub PrintDoc_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles PrintDoc.BeginPrint
        NextLine = 0
    End Sub

    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles PrintDoc.PrintPage
        e.HasMorePages = DrawPage(e.Graphics, e.MarginBounds)
    End Sub

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click
        Try
            Dim dlg As New PrintDialog
            dlg.Document = PrintDoc
            If myshowDialog(dlg) = DialogResult.OK Then PrintReport()
        Catch ex As Exception
            ExceptionHandler("Print", ex, "frmPrintPreview")
        End Try
    End Sub

    Private Sub btnPageSetup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPageSetup.Click
        ShowPageDialog()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
