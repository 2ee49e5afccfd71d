Imports System.Drawing
Imports System.Windows.Forms
Imports Matrox.MatroxImagingLibrary

''' <summary>
''' The video window: the still image with the current ROI (drawn with the mouse) and the last result
''' marker, the results list, and (in the control window) the buttons for the imaging jobs.
''' </summary>
Public Class ctrlVideo
    Inherits UserControl

    ''' <summary>
    ''' Holds the shared gMIL so that its events reach this control through Handles, while the
    ''' buttons call gMIL directly. If gMIL is replaced after construction, events from the new
    ''' instance are not handled here.
    ''' </summary>
    Private WithEvents vMIL As clsmyMIL
    Private WithEvents pic As New PictureBox With {.Dock = DockStyle.Fill}
    Private pnl As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
    Private lstResults As New ListBox With {.Dock = DockStyle.Bottom, .Height = 100}
    Private CrossPos As Point
    Private CrossShown As Boolean
    Private CrossColor As Color
    Private DragStart As Point

    Public Sub New()
        vMIL = gMIL
        ' Order matters for docking: the controls added later (the panel at the top, the list at
        ' the bottom) are laid out first, and the picture fills what is left.
        Controls.Add(pic)
        Controls.Add(lstResults)
        Controls.Add(pnl)
        AddButton("Load Image", Sub()
                                    Dim dlg As New OpenFileDialog With {.Filter = "Image File (*.bmp)|*.bmp|All Files (*.*)|*.*"}
                                    If dlg.ShowDialog = DialogResult.OK Then gMIL.LoadImage(dlg.FileName)
                                End Sub)
        AddButton("Save Image", Sub() gMIL.SaveImage("", gMIL.ImgBufStill))
        ' Passes the opposite of the current grabbing state, so one button both starts and stops
        ' live grabbing.
        AddButton("Grab", Sub() gMIL.Grab(Not gMIL.Grabbing))
        AddButton("Snap", Sub() gMIL.Snap())
        AddButton("Smooth", Sub() gMIL.ApplyFilter(clsmyMIL.FiltTypeE.m_smooth))
        AddButton("Focus", Sub() AddResult("Focus at " & gMIL.FindFocus(100)))
        AddButton("Edge", Sub()
                              Dim score As Single
                              Dim r As ROI = gMIL.CurROI
                              ' The ROI's corners are inclusive, so width and height add 1: X=10
                              ' and X2=19 give a width of 10.
                              Dim e = gMIL.GEdgeDetect2(True, {r.X, r.Y, 1 + r.X2 - r.X, 1 + r.Y2 - r.Y}, True, 50, score)
                              AddResult("Edge row " & e & " - " & score.ToString("F0") & "%")
                          End Sub)
        AddButton("Load Font/Model", Sub()
                                         Dim dlg As New OpenFileDialog With {.Filter = "Font or Model (*.mfo;*.mmf)|*.mfo;*.mmf"}
                                         If dlg.ShowDialog = DialogResult.OK Then gMIL.LoadFont(dlg.FileName)
                                     End Sub)
        AddButton("Read OCR", Sub()
                                  Dim s As String = "", score As Double
                                  gMIL.GlobalReadString(s, score)
                              End Sub)
        AddButton("OCR Folder", Sub()
                                    Dim dlg As New FolderBrowserDialog
                                    If dlg.ShowDialog = DialogResult.OK Then ReadOCRFromDirectory(dlg.SelectedPath)
                                End Sub)
        AddButton("Blob Line", Sub()
                                   Dim x, y As Double
                                   gMIL.GlobalFindBlobLine2(10, x, y)
                               End Sub)
        AddButton("Find Model", Sub()
                                    Dim x, y As Double
                                    gMIL.GlobalFindModel(0, x, y)
                                End Sub)
    End Sub

    ''' <summary>
    ''' Each click runs the job and then RefreshImage, so the still image shows what the job did. A
    ''' job that throws skips the refresh.
    ''' </summary>
    Private Sub AddButton(ByVal Text As String, ByVal job As Action)
        Dim b As New Button With {.Text = Text, .AutoSize = True}
        AddHandler b.Click, Sub()
                                job()
                                RefreshImage()
                            End Sub
        pnl.Controls.Add(b)
    End Sub

    Public Property ShowControls As Boolean
        Get
            ' Hides or shows the whole button panel at once.
            Return pnl.Visible
        End Get
        Set(value As Boolean)
            pnl.Visible = value
        End Set
    End Property

    Public Sub AddResult(ByVal Str As String)
        lstResults.Items.Add(Str)
        ' Scrolls the list so the newest result stays in view.
        lstResults.TopIndex = lstResults.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Marks (X, Y) with a cross of the given colour (COLORREF); X = -1 marks the row Y across the image.
    ''' </summary>
    Public Sub ShowCrossAtPos(ByVal X As Integer, ByVal Y As Integer, ByVal doShow As Boolean, ByVal Color As Integer)
        CrossPos = New Point(X, Y)
        CrossShown = doShow
        ' Converts the Win32 colour value to a .NET Color. The cross only appears on the next
        ' paint, which Invalidate schedules.
        CrossColor = ColorTranslator.FromWin32(Color)
        pic.Invalidate()
    End Sub

    ''' <summary>
    ''' Shows the still image buffer.
    ''' </summary>
    Public Sub RefreshImage()
        ' Nothing is drawn until a still buffer exists.
        If gMIL.ImgBufStill = MIL.M_NULL Then Exit Sub
        ' The array is indexed [row, column] to match the order in which MbufGet fills the buffer:
        ' DEFAULT_IMAGE_SIZE_Y rows of DEFAULT_IMAGE_SIZE_X grey bytes.
        Dim px(clsmyMIL.DEFAULT_IMAGE_SIZE_Y - 1, clsmyMIL.DEFAULT_IMAGE_SIZE_X - 1) As Byte
        MIL.MbufGet(gMIL.ImgBufStill, px)
        Dim bmp As New Bitmap(clsmyMIL.DEFAULT_IMAGE_SIZE_X, clsmyMIL.DEFAULT_IMAGE_SIZE_Y)
        For y = 0 To clsmyMIL.DEFAULT_IMAGE_SIZE_Y - 1
            For x = 0 To clsmyMIL.DEFAULT_IMAGE_SIZE_X - 1
                ' Each grey byte becomes equal red, green and blue values.
                bmp.SetPixel(x, y, Drawing.Color.FromArgb(px(y, x), px(y, x), px(y, x)))
            Next
        Next
        ' Disposes the previous bitmap before it is replaced, so each refresh does not keep its
        ' GDI resources.
        If pic.Image IsNot Nothing Then pic.Image.Dispose()
        pic.Image = bmp
    End Sub

    Private Sub pic_Paint(sender As Object, e As PaintEventArgs) Handles pic.Paint
        Dim r As ROI = gMIL.CurROI
        e.Graphics.DrawRectangle(Pens.Cyan, r.X, r.Y, r.X2 - r.X, r.Y2 - r.Y)
        If CrossShown Then
            Using p As New Pen(CrossColor)
                ' A negative X draws a line across the full width of the image at row Y. Otherwise
                ' it draws a cross with 8-pixel arms: at (100, 50) the horizontal arm runs from 92
                ' to 108.
                If CrossPos.X < 0 Then
                    e.Graphics.DrawLine(p, 0, CrossPos.Y, pic.Width, CrossPos.Y)
                Else
                    e.Graphics.DrawLine(p, CrossPos.X - 8, CrossPos.Y, CrossPos.X + 8, CrossPos.Y)
                    e.Graphics.DrawLine(p, CrossPos.X, CrossPos.Y - 8, CrossPos.X, CrossPos.Y + 8)
                End If
            End Using
        End If
    End Sub

    Private Sub pic_MouseDown(sender As Object, e As MouseEventArgs) Handles pic.MouseDown
        ' Remembers the press point. MouseUp turns it and the release point into the new ROI.
        DragStart = e.Location
    End Sub

    Private Sub pic_MouseUp(sender As Object, e As MouseEventArgs) Handles pic.MouseUp
        Dim r As New ROI With {.X = DragStart.X, .Y = DragStart.Y, .X2 = e.X, .Y2 = e.Y}
        ' Hands the new corners to gMIL.CurROI, so later jobs and paints use them.
        gMIL.CurROI.CopyFrom(r)
        pic.Invalidate()
    End Sub

    Private Sub vMIL_ImgProcResult(Str As String) Handles vMIL.ImgProcResult
        AddResult(Str)
    End Sub

    Private Sub vMIL_ImgProcAtSimple(X As Integer, y As Integer, doShowFlag As Boolean, M_COLOR_YELLOW As Integer) Handles vMIL.ImgProcAtSimple
        ShowCrossAtPos(X, y, doShowFlag, M_COLOR_YELLOW)
    End Sub

    Private Sub vMIL_MilChanged(chNum As Short, isGrabbing As Boolean) Handles vMIL.MilChanged
        ' chNum indexes VChanSettings, which has entries 0 to 7.
        AddResult(gVSettings.VChanSettings(chNum).ChanName & If(isGrabbing, ": grabbing", ": stopped"))
    End Sub
End Class
