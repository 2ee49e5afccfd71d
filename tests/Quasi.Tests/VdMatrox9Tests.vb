Imports System.Drawing
Imports System.IO
Imports Xunit
Imports vdMatrox9NET

''' <summary>
''' 053_vdMatrox9NET jobs that run without the camera: ROI arithmetic, the OCR-folder batch into
''' RemoteSN.ini, edge and blob-line finding and the model finder, on images made here.
''' </summary>
Public Class VdMatrox9Tests
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "vdm9-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Dir)
        modMain.AppDataPath = Dir
        gMIL = New clsmyMIL
        gMIL.InitLiteControls("")
    End Sub

    ' Draws block letters I, L and T (40 x 60 pixels, black on white) at 70-pixel steps.
    Private Function Letters(ByVal Text As String, ByVal File As String) As String
        Dim f = Path.Combine(Dir, File)
        Using bmp As New Bitmap(640, 480), g = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            For i = 0 To Text.Length - 1
                Dim x = 100 + 70 * i, y = 200
                g.FillRectangle(Brushes.Black, If(Text(i) = "T"c, x + 15, x), y, 10, 60)
                If Text(i) = "L"c Then g.FillRectangle(Brushes.Black, x, y + 50, 40, 10)
                If Text(i) = "T"c Then g.FillRectangle(Brushes.Black, x, y, 40, 10)
            Next
            bmp.Save(f, Imaging.ImageFormat.Bmp)
        End Using
        Return f
    End Function

    ' An image dark above row 200 and lighter below, with a square mark centred at (320, 140).
    Private Function EdgeImage() As String
        Dim f = Path.Combine(Dir, "edge.bmp")
        Using bmp As New Bitmap(640, 480), g = Graphics.FromImage(bmp)
            g.Clear(Color.FromArgb(140, 140, 140))
            g.FillRectangle(New SolidBrush(Color.FromArgb(100, 100, 100)), 0, 0, 640, 200)
            g.FillRectangle(Brushes.White, 310, 130, 20, 20)
            g.FillRectangle(Brushes.Black, 315, 135, 10, 10)
            bmp.Save(f, Imaging.ImageFormat.Bmp)
        End Using
        Return f
    End Function

    <Fact>
    Public Sub RoiNormalisesScalesAndRounds()
        Dim r As New ROI With {.X = 50, .Y = 40, .X2 = 10, .Y2 = 5}
        Dim n As New ROI
        n.CopyFrom(r)
        Assert.Equal({10, 5, 50, 40}, {n.X, n.Y, n.X2, n.Y2})
        Dim s = n.Scale(2.5, 0.5)
        Assert.Equal({25, 2, 125, 20}, {s.X, s.Y, s.X2, s.Y2})
        s.Round()
        Assert.Equal({24, 0, 124, 20}, {s.X, s.Y, s.X2, s.Y2})
    End Sub

    <Fact>
    Public Sub OcrFolderWritesRemoteSN()
        gMIL.VideoLicenses = clsmyMIL.LicenseEnum.ID_OCR
        ' An empty font of three character positions (the stand-in's font file), then I, L and T imported.
        Dim font = Path.Combine(Dir, "sn.mfo")
        Using w As New BinaryWriter(File.Create(font))
            w.Write(16) : w.Write(24) : w.Write(1) : w.Write(3)
            w.Write("") : w.Write("") : w.Write("")
            w.Write(0)
        End Using
        gMIL.LoadFont(font)
        For Each c In "ILT"
            gMIL.LoadImage(Letters(c, "char.bmp"))
            gMIL.ExportChars(c)
        Next
        File.Delete(Path.Combine(Dir, "char.bmp"))
        Assert.Equal("ILT", gMIL.SortedCharList)

        Dim imgs = Path.Combine(Dir, "imgs")
        Directory.CreateDirectory(imgs)
        Dim sub1 = imgs
        Letters("TIL", "imgs/a.bmp")
        Letters("LLT", "imgs/b.bmp")
        ReadOCRFromDirectory(sub1)
        Dim lines = File.ReadAllLines(Path.Combine(imgs, "RemoteSN.ini"))
        Assert.Equal(2, lines.Length)
        Assert.Contains("""a.bmp"",""TIL"",", lines.Single(Function(l) l.Contains("""a.bmp""")))
        Assert.Contains("""b.bmp"",""LLT"",", lines.Single(Function(l) l.Contains("""b.bmp""")))
        Assert.EndsWith(",0,0,""100.00""", lines(0))
    End Sub

    <Fact>
    Public Sub EdgeAndBlobLineFindTheRow()
        gMIL.VideoLicenses = clsmyMIL.LicenseEnum.IMAGE_ANALYSIS
        gMIL.LoadImage(EdgeImage())
        Assert.Equal(200, gMIL.GEdgeDetect2(True, {0, 160, 640, 80}))
        gMIL.CurROI = New ROI With {.X = 0, .Y = 160, .X2 = 639, .Y2 = 239}
        Dim x, y As Double
        Assert.True(gMIL.GlobalFindBlobLine2(10, x, y))
        Assert.InRange(y, 199, 201)
    End Sub

    <Fact>
    Public Sub ModelFinderFindsTheMark()
        gMIL.VideoLicenses = clsmyMIL.LicenseEnum.ModelFinder
        Dim img = EdgeImage()
        ' The model is the mark cut out of the image (the stand-in reads a model file as an image).
        Dim model = Path.Combine(Dir, "mark.mmf")
        Using src As New Bitmap(img), m = src.Clone(New Rectangle(305, 125, 30, 30), src.PixelFormat)
            m.Save(model, Imaging.ImageFormat.Bmp)
        End Using
        gMIL.LoadFont(model)
        gMIL.LoadImage(img)
        gMIL.CurROI = New ROI With {.X = 200, .Y = 60, .X2 = 440, .Y2 = 180}
        Dim x, y As Double
        Assert.True(gMIL.GlobalFindModel(0, x, y))
        Assert.InRange(x, 319, 320)
        Assert.InRange(y, 139, 140)
        Assert.InRange(SavedPMScore, 99, 100)
    End Sub
    <Fact>
    Public Sub ImageFolderIsKeptInTheSettingsFile()
        ' The settings file (an INI file, through the kernel32 profile stand-in) lies in the documents folder.
        modMain.DocPath = Dir
        ' No file yet: the documents folder is the default.
        Assert.Equal(Dir & "\", gVSettings.GetImageFileInitDir())
        gVSettings.WriteImageFileInitDir(Path.Combine(Dir, "imgs"))
        gVSettings.WriteImageFileInitDir(Path.Combine(Dir, "last"))
        Assert.Equal(Path.Combine(Dir, "last") & "\", gVSettings.GetImageFileInitDir())
        Dim ini = File.ReadAllLines(Path.Combine(Dir, SettingsFile))
        Assert.Equal({"[Video]", "ImageFileInitDir=" & Path.Combine(Dir, "last") & "\"}, ini)
        ' Section and key names match in any case, and blanks around the value are dropped.
        File.WriteAllText(Path.Combine(Dir, SettingsFile), "[VIDEO]" & vbCrLf & " imagefileinitdir = /srv/img/ " & vbCrLf)
        Assert.Equal("/srv/img/", gVSettings.GetImageFileInitDir())
    End Sub
End Class
