Imports Matrox.MatroxImagingLibrary
Imports Matrox.MatroxImagingLibrary.MIL

''' <summary>
''' Wraps one MIL application, system, digitizer, display and their buffers. ImgBufLive receives
''' grabs, and ImgBufStill is the frame every analysis routine reads, always through a child cut to
''' CurROI. Results go out through ImgProcResult (text), ImgProcAtSimple (marker position) and
''' MilChanged (channel and grab state).
''' </summary>
Class clsmyMIL
    Implements IDisposable

    Private Const ErrModID As String = "modMIL"

    ''' <summary>
    ''' Bit flags tested with And against VideoLicenses, so several can be combined with Or. For
    ''' example, IMAGE_ANALYSIS Or ID_OCR gives 5.
    ''' </summary>
    Enum LicenseEnum
        IMAGE_ANALYSIS = 1
        MACHINE_VISION = 2
        ID_OCR = 4
        JPEG = 8
        ModelFinder = 16
        StringReader = 1024
    End Enum
    ' The following definitions are for referring to the IOProcessor board 
    ' installed in Windows NT/2000
    Private Const Morphis As String = "\\.\M_SYSTEM_MORPHIS"
    Private Const Meteor_II As String = "\\.\M_SYSTEM_METEOR_II"

    Public Enum FiltTypeE As Byte
        m_smooth = 1
    End Enum

    'constants for default size of image buffers
    Public Const DEFAULT_IMAGE_SIZE_X As Integer = 640
    Public Const DEFAULT_IMAGE_SIZE_Y As Integer = 480
    Public Const DEFAULT_IMAGE_SIZE_BAND As Integer = 1


    Private curVideoChannel As Short
    Public Grabbing As Boolean

    'public vars
    Public App, Sys, Dig, Disp, Gra, DispIB, OCR, MMF, ImgBufLive, ImgBufStill As MIL_ID

    'private members
    Private imgRef As MIL_ID

    Public CurROI As New ROI

    Public VideoLicenses As LicenseEnum

    Public Event ImgProcResult(ByVal Str As String)
    ''' <summary>
    ''' The last parameter carries whatever marker colour the caller chooses, despite its name; the
    ''' blob and model routines pass magenta.
    ''' </summary>
    Public Delegate Sub ImgProcAtSimpleEventHandler(ByVal X As Int32, ByVal y As Int32, ByVal doShowFlag As Boolean, ByVal M_COLOR_YELLOW As Int32)

    Public Event ImgProcAtSimple As ImgProcAtSimpleEventHandler
    Public Event MilChanged(ByVal chNum As Short, ByVal isGrabbing As Boolean)
    Public Present As Boolean


    ''' <summary>
    ''' Carried into MoveLensHookFunction through a GCHandle, because the hook is Shared and cannot
    ''' reach instance fields. Iteration counts the lens moves made during one focus search.
    ''' </summary>
    Private Class DigHookUserData
        Public SourceImage As MIL_ID
        Public FocusImage As MIL_ID
        Public Display As MIL_ID
        Public Iteration As Integer
    End Class

    ''' <summary>
    ''' Every handle starts at M_NULL so that Dispose and the allocation checks can tell allocated
    ''' handles from unallocated ones.
    ''' </summary>
    Public Sub New()
        App = M_NULL
        Sys = M_NULL
        Dig = M_NULL
        Disp = M_NULL
        Gra = M_NULL
        DispIB = M_NULL
        OCR = M_NULL
        MMF = M_NULL
        ImgBufLive = M_NULL
        ImgBufStill = M_NULL
        imgRef = M_NULL

    End Sub

    ''' <summary>
    ''' An empty FName opens a save dialog, and cancelling it leaves without saving. An imBuf left
    ''' at its default falls back to the live buffer.
    ''' </summary>
    Public Sub SaveImage(Optional ByVal FName As String = "", Optional ByVal imBuf As MIL_ID = Nothing)

        Try
            'Save current image buffer to file
            'User can specify file name or will be queried if not specified

            Dim tmpf As String

            'query user for save dir if not specified
            If FName = "" Then
                Dim SaveFileDialog1 As New SaveFileDialog
                SaveFileDialog1.Filter = "Image File  (*.bmp)|*.bmp| All Files (*.*)|*.*"
                SaveFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(gVSettings.GetImageFileInitDir)
                SaveFileDialog1.ShowDialog()
                If Len(SaveFileDialog1.FileName) = 0 Then
                    Exit Sub
                Else
                    tmpf = SaveFileDialog1.FileName
                End If
                gVSettings.WriteImageFileInitDir(CurDir())
                SaveFileDialog1 = Nothing
            Else
                tmpf = FName
            End If

            'confirm imageBuffer was specified
            If imBuf = Nothing Then imBuf = ImgBufLive

            'save image
            MbufExport(tmpf, 64, imBuf)

        Catch ex As Exception
            Call ExceptionHandler("SaveImage", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Allocation order matters: the application comes before the system, and the system before the
    ''' display, digitizer and buffers allocated on it.
    ''' </summary>
    Public Sub InitLiteControls(ByVal sysName As String)

        Try
            Dim SizeX, SizeY, NumBand As MIL_INT, initFlag As Long

            'Allocate a MIL application
            MappAlloc(M_DEFAULT, App)

            'set default video size
            SizeX = DEFAULT_IMAGE_SIZE_X
            SizeY = DEFAULT_IMAGE_SIZE_Y
            NumBand = DEFAULT_IMAGE_SIZE_BAND

            'Allocate the system
            If sysName = "" Then
                ' Only empty versus non-empty matters; for any non-empty sysName the text itself
                ' is never passed to MsysAlloc.
                MsysAlloc("M_DEFAULT", M_DEFAULT, M_DEFAULT, Sys)
            Else
                ' Tries Morphis, then Meteor II, then the default system, each only if the
                ' previous attempt threw a MILException. If all three fail, a message box is shown
                ' and setup continues with Sys still M_NULL, which leaves Present False.
                Try
                    MsysAlloc(Morphis, M_DEFAULT, 0, Sys)

                Catch ex As MILException

                    Try
                        MsysAlloc(Meteor_II, M_DEFAULT, 0, Sys)

                    Catch ex2 As MILException

                        Try
                            MsysAlloc("M_DEFAULT", M_DEFAULT, 0, Sys)

                        Catch ex3 As MILException
                            gUserMSGBox(ex3.ToString, MsgBoxStyle.OkOnly, "MagnetActuator")

                        End Try

                    End Try

                End Try
            End If


            'Allocate a monochrome display
            MdispAlloc(Sys, M_DEFAULT, "M_RS170", M_WINDOWED, Disp)

            'Allocate a monochrome digitizer
            MdigAlloc(Sys, M_DEFAULT, "M_RS170", M_DEFAULT, Dig)

            'Adaptive focus
            MdigControl(Dig, 5300, -1805.0)
            MdigControl(Dig, 4016, 1.0)

            initFlag = M_IMAGE Or M_DISP
            ' The grab attribute is added only when a digitizer was allocated, so the live buffer
            ' can still be made without one.
            If Dig <> M_NULL Then initFlag = initFlag Or M_GRAB

            'Allocate the live buffer using M_IMAGE and M_DISP attributes
            'Allow M_GRAB attribute ONLY if a digitizer was present 
            MbufAllocColor(Sys, NumBand, SizeX, SizeY, 8 + M_UNSIGNED, initFlag, ImgBufLive)

            ' The live buffer holds zeros until the first grab.
            MbufClear(ImgBufLive, 0.0)

            'Allocate one mono image to contain processing results
            MbufAlloc2d(Sys, SizeX, SizeY, 8 + M_UNSIGNED, M_IMAGE + M_DISP + M_PROC, ImgBufStill)

            'flag
            If Sys <> M_NULL Then Present = True Else Present = False

            'make graphic context
            If Disp <> M_NULL Then
                ' Made only when a display exists; the drawing routines use Gra without checking
                ' it.
                MgraAlloc(Sys, Gra)
            End If


        Catch ex As Exception
            Call ExceptionHandler("InitMatroxControls", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Loads into the existing still buffer, replacing the frame the analysis routines read.
    ''' </summary>
    Public Sub LoadImage(ByVal imgFileName As String)

        Try
            'Load a monochrome image into the still image buffer
            MbufControl(ImgBufStill, 1110, M_DEFAULT)
            MbufLoad(imgFileName, ImgBufStill)
        Catch ex As Exception
            Call ExceptionHandler("LoadImage", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' The file extension decides what is loaded: "mfo" restores an OCR font and "mmf" restores a
    ''' model, each only when its license bit is set. LastOCRFont is recorded even when neither
    ''' branch loads anything.
    ''' </summary>
    Public Sub LoadFont(ByVal FontFileName As String)
        Try
            gVSettings.LastOCRFont = FontFileName
            If Me.VideoLicenses And LicenseEnum.ID_OCR Then
                If Right(gVSettings.LastOCRFont, 3) = "mfo" Then
                    ' The previous context is freed and cleared before the restore, so its handle
                    ' is not overwritten while still allocated.
                    If gMIL.OCR <> M_NULL Then
                        MocrFree(gMIL.OCR)
                        gMIL.OCR = M_NULL
                    End If
                    MocrRestoreFont(FontFileName, M_RESTORE, Sys, OCR)
                    MocrPreprocess(OCR, M_DEFAULT)
                End If
            End If

            If Me.VideoLicenses And LicenseEnum.ModelFinder Then
                If Right(gVSettings.LastOCRFont, 3) = "mmf" Then
                    If gMIL.MMF <> M_NULL Then
                        MmodFree(gMIL.MMF)
                        gMIL.MMF = M_NULL
                    End If
                    MmodRestore(gVSettings.LastOCRFont, Sys, M_DEFAULT, MMF)
                    MmodPreprocess(MMF, M_DEFAULT)
                End If
            End If

        Catch ex As Exception
            Call ExceptionHandler("LoadFont", ex, ErrModID)
        End Try

    End Sub

    'Destroy all the image buffers, digitizer and system
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Children are freed first: the OCR and model contexts, graphics, display, the digitizer
        ' (halted before it is freed), then the buffers, the system and last the application. OCR
        ' and MMF are reset to M_NULL after freeing, so the second checks further down do nothing.
        If Not disposedValue Then
            If disposing Then
                If OCR <> M_NULL Then
                    MocrFree(OCR)
                    OCR = M_NULL
                End If
                If MMF <> M_NULL Then
                    MmodFree(MMF)
                    MMF = M_NULL
                End If
                If Gra <> M_NULL Then MgraFree(Gra)
                If Disp <> M_NULL Then MdispFree(Disp)
                If Dig <> M_NULL Then
                    MdigHalt(Dig)
                    MdigFree(Dig)
                End If
                If OCR <> M_NULL Then MocrFree(OCR)
                If MMF <> M_NULL Then MmodFree(MMF)
                If ImgBufLive <> M_NULL Then MbufFree(ImgBufLive)
                If ImgBufStill <> M_NULL Then MbufFree(ImgBufStill)
                If imgRef <> M_NULL Then MbufFree(imgRef)
                If DispIB <> M_NULL Then MbufFree(DispIB)

                If Sys <> M_NULL Then MsysFree(Sys)
                If App <> M_NULL Then MappFree(App)
                App = M_NULL

            End If
        End If
        ' Set whether or not disposing was True, so a second Dispose call frees nothing.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Private disposedValue As Boolean = False        ' To detect redundant calls


    ''' <summary>
    ''' Any buffer already in img is freed first, so the same variable can be reallocated
    ''' repeatedly. The size includes both ROI corners: X=100 and X2=199 give 100 columns.
    ''' </summary>
    Public Sub AllocImg(ByRef img As MIL_ID, ByRef r As ROI, Optional ByVal attrib As Integer = M_IMAGE Or M_DISP Or M_PROC)

        Try
            If img <> M_NULL Then
                MbufFree(img)
                img = M_NULL
            End If
            ValidateROI(r)
            MbufAlloc2d(Sys, 1 + r.X2 - r.X, 1 + r.Y2 - r.Y, 8 + M_UNSIGNED, attrib, img)
        Catch ex As Exception
            Call ExceptionHandler("Allocate", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' Smooths the still buffer in place. Without the IMAGE_ANALYSIS license, or for another filter
    ''' type, nothing happens.
    ''' </summary>
    Public Sub ApplyFilter(ByRef FiltType As FiltTypeE)

        'apply specified filter to image
        If VideoLicenses And LicenseEnum.IMAGE_ANALYSIS Then
            Select Case FiltType

                Case FiltTypeE.m_smooth

                    'Smooth the image
                    MimConvolve(ImgBufStill, ImgBufStill, M_SMOOTH)

            End Select
        End If


    End Sub

    ''' <summary>
    ''' Searches lens positions bounded by 0 and Amplitude, starting from Amplitude\2 (integer
    ''' division, so Amplitude 201 starts at 100). Returns the best position, or -1 after an
    ''' exception.
    ''' </summary>
    Public Function FindFocus(ByVal Amplitude As Short) As Integer
        'move lens through
        'Must grab image from live buffer prior to calling this fn
        Try

            'Perform a focus search

            Dim UsrData As New DigHookUserData
            Dim nBestPosition As MIL_INT = 0

            UsrData.SourceImage = Me.ImgBufLive
            UsrData.FocusImage = Me.ImgBufLive
            UsrData.Iteration = 0
            UsrData.Display = Me.Disp

            Dim gch As Runtime.InteropServices.GCHandle
            ' The handle keeps UsrData reachable and lets the Shared hook recover it from the
            ' IntPtr. It is freed once MdigFocus returns, so the hook is only valid during that
            ' call.
            gch = Runtime.InteropServices.GCHandle.Alloc(UsrData)

            Try
                MdigFocus(Dig, ImgBufLive, M_DEFAULT, AddressOf MoveLensHookFunction, CType(gch, IntPtr), 0, _
                   Amplitude \ 2, Amplitude, 1, M_DEFAULT, nBestPosition)
            Finally
                gch.Free()
            End Try
            FindFocus = nBestPosition

        Catch ex As Exception
            Call ExceptionHandler("Findfocus", ex, ErrModID)
            FindFocus = -1
        End Try

    End Function

    ''' <summary>
    ''' Shared so it can be passed as a native hook, with all per-search state coming through
    ''' UserDataHookPtr. A zero pointer returns at once without moving the lens.
    ''' </summary>
    Private Shared Function MoveLensHookFunction(ByVal HookType As MIL_INT, ByVal Position As MIL_INT, _
                                                 ByVal UserDataHookPtr As IntPtr) As MIL_INT

        ' Check for a NULL hook function data pointer
        If (IntPtr.Zero.Equals(UserDataHookPtr)) Then Return (0)

        'Retrieve outr data structure from the hook data pointer 
        Dim oGCHandle As Runtime.InteropServices.GCHandle = UserDataHookPtr
        Dim UsrData As DigHookUserData = oGCHandle.Target

        ' Only update lens if a lens move hook type was received
        If (HookType = 99) Then
            ' For hook type 99 the position goes to gCallback when it is set, otherwise to
            ' ptrTester, and the iteration count goes up. Any other hook type only stores the
            ' position in SavedPMScore.
            If Not (gCallback Is Nothing) Then
                gCallback.MoveLens(Position)
            ElseIf Not (ptrTester Is Nothing) Then
                ptrTester.moveaxis(Position)
            End If
            UsrData.Iteration += 1

        Else ' Else save the reported position
            SavedPMScore = Position
        End If

        Return 0

    End Function

    ''' <summary>
    ''' True restarts continuous grabbing only when the digitizer inquiry returns 1; otherwise it
    ''' just clears Grabbing. A restart and a stop both copy the live frame to the still buffer, so
    ''' ImgBufStill holds the last grabbed frame.
    ''' </summary>
    Public Sub Grab(ByVal data As Boolean)
        Dim iGrab As Integer

        Try
            ' Without an allocated system nothing changes and no MilChanged is raised.
            If Not Present Then Exit Sub

            'start or stop grabbing 
            MdigInquire(Dig, 5315, iGrab)

            If data Then
                If iGrab = 1 Then
                    MdigHalt(Dig)
                    ' Halted before copying, so the copied frame is not being written by a grab in
                    ' progress.
                    MbufCopy(ImgBufLive, ImgBufStill)
                    MdigGrabContinuous(Dig, ImgBufLive)
                    Grabbing = True
                Else
                    Grabbing = False
                End If

            Else
                If iGrab = 1 Then
                    MdigHalt(Dig)
                End If
                MbufCopy(ImgBufLive, ImgBufStill)
                ' A stop raises MilChanged here and again below, both times with isGrabbing False,
                ' so handlers see it twice.
                RaiseEvent MilChanged(curVideoChannel, False)
                Grabbing = False
            End If

            RaiseEvent MilChanged(curVideoChannel, Grabbing)

        Catch ex As Exception
            Call ExceptionHandler("Grab", ex, ErrModID)
        End Try

    End Sub

    ' Detects the edge of a clean horizontal or vertical line crudely.
    ' Purpose: To find a line that pertains to either a vert or horizontal axis by finding the 
    ' location in the image array with the largest intensity gradient in the specified axis.

    ' Assumes that the still image buffer is loaded with the image to be analyzed
    Public Function GEdgeDetect2(ByRef hornotVert As Boolean, ByRef roi As Integer(), _
                                 Optional ByRef posScan As Boolean = True, Optional ByRef threshPercent As Single = 50, Optional ByRef score As Single = 0) As Integer

        ' roi holds {x, y, width, height} in full-image pixels, and imExtr is indexed (row,
        ' column). Each row (hornotVert True) or each column is summed into pVect. The function
        ' reports the first position where that profile crosses threshPercent of its range, as a
        ' full-image row or column. score is returned through the ByRef argument.
        Dim r, c As Integer 'loop terms
        Dim pVect() As Integer 'array of pixel sums in rows and columns
        Dim n As Integer 'count of pixels averaged into a single value in the pVect array
        Dim imExtr(,) As Byte 'array of pixel values in the targeted ROI
        Dim maxPix, minPix As Integer  'min/max list terms
        Dim aT As Integer 'absolute threshhold value
        Dim cEdge As Integer 'crude edge coordinate either row or col in pixels
        Dim imchild As MIL_ID = M_NULL
        ' Sized height by width from roi(3) and roi(2), matching the child buffer below so MbufGet
        ' fills it exactly.
        imExtr = New Byte(roi(3) - 1, roi(2) - 1) {}
        Dim R2 As ROI = New ROI()
        R2.X2 = roi(2)
        R2.Y2 = roi(3)

        cEdge = 0

        Try
            ValidateROI(R2)

            'extract array from image
            MbufChild2d(ImgBufStill, roi(0), roi(1), roi(2), roi(3), imchild)
            MbufGet(imchild, imExtr)
            MbufFree(imchild)
            imchild = M_NULL

            If hornotVert Then 'find an horizontal line

                ReDim pVect(UBound(imExtr, 1))
                For r = 0 To UBound(imExtr, 1)

                    For c = 0 To UBound(imExtr, 2)

                        pVect(r) += imExtr(r, c)

                    Next c
                Next r
                ' After the inner loop, c equals the column count, so n is the number of pixels
                ' summed into each entry. For a 100-pixel-wide ROI, n is 100.
                n = c

            Else 'find a vertical line

                ReDim pVect(UBound(imExtr, 2))
                For c = 0 To UBound(imExtr, 2)

                    For r = 0 To UBound(imExtr, 1)

                        pVect(c) += imExtr(r, c)

                    Next r
                Next c
                n = r

            End If

            'set vertex and translate into actual global image row or col number
            For r = 1 To UBound(pVect)
                ' minPix and maxPix start at 0, so entry 0 is the first minimum and maximum. On
                ' ties the earlier index is kept.
                If pVect(r) < pVect(minPix) Then
                    minPix = r
                End If
                If pVect(r) > pVect(maxPix) Then
                    maxPix = r
                End If

            Next

            'set Absolute Threshhold
            aT = pVect(minPix) + (Math.Abs(pVect(maxPix) - pVect(minPix)) * threshPercent / 100)

            'Scan to absolute threshold from positive side
            If posScan Then

                ' Example: a profile minimum of 5000, maximum of 20000 and threshPercent of 50
                ' give aT = 12500. The scan stops at the first r whose previous entry is below
                ' 12500 and whose own entry is at or above it.
                For r = 1 To UBound(pVect)
                    If (((threshPercent > 0) And (pVect(r - 1) < aT) And (pVect(r) >= aT)) Or _
                       ((threshPercent < 0) And (pVect(r - 1) > aT) And (pVect(r) <= aT))) = True Then

                        Exit For
                    End If
                Next

            Else

                'scan to line from negative side
                For r = UBound(pVect) - 1 To 0 Step -1

                    ' The same test mirrored: scanning from the far end, entry r is compared with
                    ' entry r + 1.
                    If (((threshPercent > 0) And (pVect(r + 1) < aT) And (pVect(r) >= aT)) Or _
                      ((threshPercent < 0) And (pVect(r + 1) > aT) And (pVect(r) <= aT))) = True Then

                        Exit For
                    End If
                Next

            End If


            If hornotVert Then
                ' The row or column index within the ROI is turned into a full-image coordinate by
                ' adding the ROI origin.
                cEdge = roi(1) + r
            Else
                cEdge = roi(0) + r
            End If

            'calculate score: % of 255 gray range source line drops inside the roi
            score = 100 * (pVect(maxPix) - pVect(minPix)) / (255.0 * n)

            ' score, computed just above, is the profile range as a percentage of the largest
            ' possible range, 255 times n. For example, n = 100 with sums from 5100 to 20400 gives
            ' 100 * 15300 / 25500 = 60. The marker sits at the ROI middle along the line and at
            ' cEdge across it.
            If hornotVert Then
                RaiseEvent ImgProcAtSimple((roi(0) + (roi(2) / 2)), cEdge, True, M_COLOR_YELLOW)
            Else
                RaiseEvent ImgProcAtSimple(cEdge, (roi(1) + (roi(3) / 2)), True, M_COLOR_YELLOW)
            End If

        Catch ex As Exception
            Call ExceptionHandler("GEdgeDetect2", ex, ErrModID)
        Finally
            If imchild <> M_NULL Then MbufFree(imchild)
        End Try

        Return cEdge

    End Function


    ''' <summary>
    ''' Returns the trained characters ordered by code from 1 to 255, each once, with code 2 left
    ''' out. Returns "" without the ID_OCR license or when the list cannot be read.
    ''' </summary>
    Public Function SortedCharList() As String

        Dim minNum As Short
        Dim MILCharList() As Char

        SortedCharList = ""
        Try
            If Me.VideoLicenses And LicenseEnum.ID_OCR Then
                GetExistingCharList(MILCharList)

                SortedCharList = ""
                For minNum = 1 To 255 'for loop from getdefaultstrdatacallback
                    If minNum <> 2 Then
                        If Array.Exists(MILCharList, Function(c) c = Chr(minNum)) Then
                            SortedCharList &= Chr(minNum)
                        End If
                    End If
                Next

            End If

        Catch ex As Exception
            Call ExceptionHandler("SortedCharList", ex, ErrModID)
        End Try

    End Function

    ''' <summary>
    ''' Appends CharData to the character list of every string constraint in the OCR context unless
    ''' it is already there, so repeated calls do not duplicate it.
    ''' </summary>
    Public Sub AddChartoAllConstraints(ByVal CharData As Char)
        Dim i, minNum As Integer

        If Me.VideoLicenses And LicenseEnum.ID_OCR Then
            Try

                'Modify unrestricted constraint's charlists to include character
                MocrInquire(OCR, 62, minNum)

                For i = 0 To minNum - 1

                    Dim strbuff As System.Text.StringBuilder = New System.Text.StringBuilder

                    'get constraint
                    MocrInquire(OCR, 67108864 + i, strbuff)

                    'set constraint to unrestricted temporarily
                    MocrControl(OCR, 32768 + i, 285212672.0)


                    'if file doesn't already contain character add it
                    If Not strbuff.ToString.Contains(CharData) Then
                        MocrSetConstraint(OCR, i, 285212672, strbuff.ToString & CharData)
                    Else
                        MocrSetConstraint(OCR, i, 285212672, strbuff.ToString)
                    End If

                Next

            Catch ex As Exception
                Call ExceptionHandler("AddCharToAllConstraints", ex, ErrModID)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Only the first character of the text is imported, so "AB" imports 'A'. The still image is
    ''' written to tempimg.mml under AppDataPath and imported from there, overwriting that file on
    ''' each call. Any exception, including a cancelled prompt, is ignored.
    ''' </summary>
    Public Sub ExportChars(Optional ByVal charlist As String = "")
        'Imports Characters in Charlist from currently loaded video image into OCR font

        Try
            Dim tmpf As String
            Dim Cdata As Char

            If charlist = "" Then
                tmpf = InputBox("Please Enter the Character you see")
            Else
                tmpf = charlist
            End If

            If tmpf = "" Then Exit Sub

            Cdata = tmpf(0)
            Dim initImageString As String = AppDataPath & "\tempimg.mml"
            MbufSave(initImageString, ImgBufStill)
            MocrImportFont(initImageString, 1, 8, Cdata, OCR)
            AddChartoAllConstraints(Cdata)

        Catch ex As Exception
            'do nothing in the event this was cancelled
        End Try

    End Sub

    ''' <summary>
    ''' The existing list is read again after each import, so a character repeated in charlist (for
    ''' example "AA") is imported only once.
    ''' </summary>
    Public Sub ExportBlankChars(ByRef charlist As String)
        Dim i As Integer
        Dim strList() As Char = Nothing

        If Me.VideoLicenses And LicenseEnum.ID_OCR Then
            GetExistingCharList(strList)

            'export blank characters
            For i = 0 To charlist.Length - 1
                Dim addchar As String = charlist(i)

                If Not Array.Exists(strList, Function(c) c = addchar) Then
                    ExportChars(addchar)
                    GetExistingCharList(strList) 'redim the existing character list
                End If
            Next
        End If

    End Sub




    ''' <summary>
    ''' The first inquiry gives the list length, which sizes the array before the second inquiry
    ''' fills it. A length of 0 gives an empty array.
    ''' </summary>
    Private Sub GetExistingCharList(ByRef exCharList() As Char)
        Dim bufsize As Int32

        Try
            MocrInquire(OCR, 262191, bufsize)
            ReDim exCharList(0 To bufsize - 1)
            MocrInquire(OCR, 42, exCharList)

        Catch ex As Exception
            Call ExceptionHandler("GetExistingCharList", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' LastOCRFont is updated only after the font is written; cancelling the dialog leaves it
    ''' unchanged.
    ''' </summary>
    Public Sub SaveOCRFont()
        Dim tmpf As String = ""

        Try
            'query user for file name
            Dim SaveFileDialog1 As New SaveFileDialog
            SaveFileDialog1.Filter = "Font Files  (*.mfo)|*.mfo|All Files (*.*)|*.*"
            SaveFileDialog1.InitialDirectory = gVSettings.GetImageFileInitDir()
            SaveFileDialog1.ShowDialog()
            If Len(SaveFileDialog1.FileName) = 0 Then
                Exit Sub
            Else
                tmpf = SaveFileDialog1.FileName
            End If

            If tmpf <> "" Then 'save the font
                MocrSaveFont(tmpf, M_SAVE, OCR)
                gVSettings.LastOCRFont = tmpf
            End If
            SaveFileDialog1 = Nothing

        Catch ex As Exception
            Call ExceptionHandler("SaveOCRFont", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' A non-empty ResultString on entry is read as a count (with Short.Parse, so "3" starts
    ''' LastOCRScore with 3 entries) and then cleared. Otherwise the count comes from the OCR
    ''' context. On return it holds the string read, or "" when nothing was read. score is reset to
    ''' 0 first, so any positive minimum character score is accepted.
    ''' </summary>
    Public Sub GlobalReadString(ByRef ResultString As String, ByRef score As Double)
        ' ResultString is returned to calling sub
        'Can pass empty string for results and pass number of strings to return in the scores array
        ' Can specify area to readstrings by assigning values to RSx1 thru RSy2 global variables
        Dim NumOfString As Short
        Dim OCRResult As MIL_ID = M_NULL
        Dim Ocrloc(1) As Double

        Dim ImgChild As MIL_ID = M_NULL
        Dim StrLoc As Point
        Dim strBuff As System.Text.StringBuilder

        If Me.VideoLicenses And LicenseEnum.ID_OCR Then
            Try

                ' Open the array of strings for recognition
                MocrAllocResult(Sys, M_DEFAULT, OCRResult)

                score = 0.0

                If ResultString <> "" Then
                    NumOfString = Short.Parse(ResultString)
                    ResultString = ""
                Else
                    MocrInquire(OCR, 62, NumOfString) 'Get Num of Strings
                End If

                'Read a single string
                MocrControl(OCR, 74, 1.0)

                'Extract Roi containing string and speed up process
                ValidateROI(CurROI)
                MbufChild2d(ImgBufStill, CurROI.X, CurROI.Y, 1 + CurROI.X2 - CurROI.X, 1 + CurROI.Y2 - CurROI.Y, ImgChild)

                'redim array to hold scores
                ReDim LastOCRScore(NumOfString - 1)

                ' Errors while reading are swallowed here, so the result events below are still
                ' raised, with an empty string and score 0.
                Try
                    'Find string
                    MocrReadString(ImgChild, OCR, OCRResult)
                    strBuff = New System.Text.StringBuilder
                    MocrGetResult(OCRResult, 3, strBuff)

                    'If found save results
                    If strBuff.ToString <> "" Then

                        Dim NumOfChar As Short
                        Dim minscore() As Double

                        MocrInquire(OCR, 131112, NumOfChar) 'Get Num of Characters in string
                        ReDim minscore(NumOfChar - 1)

                        'Save min score for read string
                        MocrGetResult(OCRResult, 5, minscore)

                        'If best score save string 
                        If FindMinScore(minscore) > score Then

                            ResultString = strBuff.ToString
                            score = FindMinScore(minscore)

                            'Return score to user
                            MocrGetResult(OCRResult, 5120, score)

                            'Save entire array of scores in global array
                            SaveOCRScores(minscore)

                            'Save position results
                            Dim OcrXPoints() As Double
                            Dim OcrYPoints() As Double

                            ReDim OcrXPoints(NumOfChar)
                            ReDim OcrYPoints(NumOfChar)

                            MocrGetResult(OCRResult, 6, OcrXPoints)  'edge of lowest char in string
                            MocrGetResult(OCRResult, 7, OcrYPoints) 'top of highest char in string

                            Dim CharW As Double
                            Dim CharH As Double


                            'Saves location of first(i=0) character in string
                            MocrInquire(OCR, 27, CharW)
                            MocrInquire(OCR, 28, CharH)

                            ' The marker point comes from the first character, with X moved left
                            ' by half the average character width and Y moved down by half the
                            ' average height. Both are offset by the ROI origin. For example,
                            ' CurROI.X 100, X point 20 and CharW 10 give Ocrloc(0) = 115.
                            Ocrloc(0) = CurROI.X + OcrXPoints(0) - (CharW / 2)

                            Ocrloc(1) = CurROI.Y + OcrYPoints(0) + (CharH / 2)

                            LastOCRXPosition = CurROI.X + OcrXPoints(0)
                        End If
                    End If

                Catch ex As Exception
                End Try

                StrLoc = New Point(Ocrloc(0), Ocrloc(1))

                RaiseEvent ImgProcResult("Char Scores: " & ScoresInString(LastOCRScore))
                RaiseEvent ImgProcResult("OCR " & ResultString & " - " & score.ToString("F0") & "%")
                RaiseEvent ImgProcAtSimple(StrLoc.X, StrLoc.Y, True, M_COLOR_YELLOW)



            Catch ex As Exception
                Call ExceptionHandler("GlobalReadString", ex, ErrModID)
            Finally
                MbufFree(ImgChild)
                MocrFree(OCRResult)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A non-empty ResultString on entry is the number of characters per string, and NumOfString is
    ''' the number of strings (default 1). So "6" and "2" start LastOCRScore with 12 entries. Unlike
    ''' GlobalReadString, score is not reset, so it keeps the caller's value when nothing is read.
    ''' </summary>
    Public Sub GlobalReadStrings(ByRef ResultString As String, ByRef score As Double, ByRef NumOfString As String)
        ' ResultString is returned to calling sub
        'Can pass empty string for results and pass number of strings to return in the scores array
        ' Can specify area to readstrings by assigning values to RSx1 thru RSy2 global variables
        Dim NumOfChar, Patternno As Short
        Dim OCRResult As MIL_ID = M_NULL
        Dim Ocrloc(1) As Double

        Dim ImgChild As MIL_ID = M_NULL
        Dim StrLoc As Point

        If Me.VideoLicenses And LicenseEnum.ID_OCR Then
            Try

                ' Open the array of strings for recognition
                MocrAllocResult(Sys, M_DEFAULT, OCRResult)

                If ResultString <> "" Then
                    NumOfChar = Short.Parse(ResultString)
                    ResultString = ""
                Else
                    MocrInquire(OCR, 62, NumOfChar) 'Get Num of individual Strings
                End If

                If NumOfString <> "" Then
                    Patternno = Short.Parse(NumOfString)
                Else
                    Patternno = 1
                End If

                ' Indicate number of strings to search for
                MocrControl(OCR, 74, Patternno)

                'Extract Roi containing string and speed up process
                ValidateROI(CurROI)
                MbufChild2d(ImgBufStill, CurROI.X, CurROI.Y, 1 + CurROI.X2 - CurROI.X, 1 + CurROI.Y2 - CurROI.Y, ImgChild)

                'redim array to hold scores
                ReDim LastOCRScore((NumOfChar * Patternno) - 1)

                Try
                    'Find strings
                    MocrReadString(ImgChild, OCR, OCRResult)

                    'Assign values to string function
                    Dim strRes As New System.Text.StringBuilder
                    'set read strings to perform spotting (i.e. all results are returned independant of score)
                    MocrControl(OCRResult, 256, 1073741824.0)
                    MocrGetResult(OCRResult, 3, strRes)

                    'If found save results
                    If strRes.Length > 0 Then

                        Dim ocrscores() As Double
                        Dim NumOfResults As Int16

                        'save best string
                        MocrInquire(OCR, 131112, NumOfResults)
                        ReDim ocrscores(NumOfResults - 1)
                        MocrGetResult(OCRResult, 5, ocrscores)

                        If FindMinScore(ocrscores) > 0 Then

                            ResultString = strRes.ToString

                            'Return score to user
                            MocrGetResult(OCRResult, 5120, score)

                            'Save entire array of scores in global array
                            SaveOCRScores(ocrscores)

                            'returns pixel location of 
                            'the left bottom corner of the character bounding box. 
                            'val x and val y are return values of data type Double or Var
                            Dim OcrXPoints() As Double
                            Dim OcrYPoints() As Double

                            ReDim OcrXPoints(NumOfResults)
                            ReDim OcrYPoints(NumOfResults)

                            MocrGetResult(OCRResult, 6, OcrXPoints)
                            MocrGetResult(OCRResult, 7, OcrYPoints)

                            Dim CharW As Double
                            Dim CharH As Double

                            MocrInquire(OCR, 27, CharW) 'Ave width of character
                            MocrInquire(OCR, 28, CharH) 'Ave height of character

                            Ocrloc(0) = CurROI.X + OcrXPoints(0) - (CharW / 2)
                            Ocrloc(1) = CurROI.Y + OcrYPoints(0) + (CharH / 2)

                            LastOCRXPosition = CurROI.X + OcrXPoints(0)
                        End If
                    End If

                Catch ex As Exception
                    ' Read errors are reported with the exception message in place of the routine
                    ' name, and the result events below are still raised.
                    Call ExceptionHandler(ex.Message, ex, ErrModID)
                End Try

                StrLoc = New Point(Ocrloc(0), Ocrloc(1))

                RaiseEvent ImgProcResult("OCR Char Scores: " & ScoresInString(LastOCRScore))
                RaiseEvent ImgProcResult("OCR: " + ResultString + " - " & score.ToString("F1"))
                RaiseEvent ImgProcAtSimple(StrLoc.X, StrLoc.Y, True, M_COLOR_YELLOW)


            Catch ex As Exception
                Call ExceptionHandler("GlobalReadStrings", ex, ErrModID)
            Finally
                MbufFree(ImgChild)
                MocrFree(OCRResult)
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Calibrates on CurROI of the still image with the given size limits and 0.5 as the minimum
    ''' scale in both directions. The child buffer and the wait cursor are released in Finally even
    ''' if calibration throws.
    ''' </summary>
    Public Sub CalibrateFont(ByVal SString As String, ByVal minx As Integer, ByVal miny As Integer, ByVal MaxX As Integer, ByVal MaxY As Integer)
        Dim ImgChild As MIL_ID = M_NULL

        Try

            Cursor.Current = Cursors.WaitCursor

            ValidateROI(CurROI)
            MbufChild2d(ImgBufStill, CurROI.X, CurROI.Y, 1 + CurROI.X2 - CurROI.X, 1 + CurROI.Y2 - CurROI.Y, ImgChild)

            'calibration limits minx -1 = text width in pixels of the shortest string 
            'to be located in objroi.imgbufstill, 
            'parameter maxx -1 the text width of longest string in pixels, 
            'parameter minscalex 0.5 is the minimum scaling factor in the x-direction
            'parameter miny-1 the minimum text height of shortest string in pixels. 
            'parameter maxy-1 the maximum text height of longest string. 
            'parameter minscaley 0.5 is the minimum scaling factor in y-direction. 

            MocrCalibrateFont(ImgChild, OCR, SString, minx, MaxX, 0.5, miny, MaxY, 0.5, M_DEFAULT)

        Catch ex As Exception
            Call ExceptionHandler("CalibrateFont", ex, ErrModID)
        Finally
            MbufFree(ImgChild)
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' LastOCRScore ends up referencing the caller's array itself, because the assignment replaces
    ''' the array made by ReDim.
    ''' </summary>
    Private Sub SaveOCRScores(ByRef scores As Double())

        ReDim LastOCRScore(scores.Length - 1)
        LastOCRScore = scores

    End Sub

    ''' <summary>
    ''' Works on gMIL rather than Me.
    ''' </summary>
    Private Sub ClearPrevBlobResults()
        'Clear annotations lingering from last blob quiry (formerly in modImageproFn--SNAP AT SIMPLE)
        Try

            'Clear overlay buffer
            MgraControl(gMIL.Gra, 12, 16777305.0)
            MdispControl(gMIL.Disp, 536880918, M_DEFAULT)

        Catch ex As Exception
            Call ExceptionHandler("ClearPrevBlobResults", ex, ErrModID)
        End Try


    End Sub

    Sub RemoveBlobResults() 'Place parameters to get rid of old markup before preparing to draw new markup Not using now because it causes blackouts in video see markingpointsimple
    End Sub


    ''' <summary>
    ''' Builds a slope image by convolution, binarizes it at 128, closes it and projects it to one
    ''' value per row, then takes the strongest row. It averages the blobs whose row lies within
    ''' MaxDistance of that row. xPos and YPos come back in full-image coordinates. SavedPMScore is
    ''' set to the blob count.
    ''' </summary>
    Public Function GlobalFindBlobLine(ByVal MaxDistance As Double, ByRef xPos As Double, ByRef YPos As Double) As Boolean
        'Finds most steeply rising line within the ROI.  
        'Locates line's average coordinate within the roi( not the global image).
        'Draws result.
        Dim resultno As Integer
        Dim ImgChild As MIL_ID = M_NULL
        Dim SlopeImage As MIL_ID = M_NULL
        Dim ImTracking As MIL_ID = M_NULL
        Dim BlobResult As MIL_ID = M_NULL
        Dim FeatureList As MIL_ID = M_NULL
        Dim ProjResultBufS As MIL_ID = M_NULL
        Dim resultvalues(), resultXPos(), avgY, avgX As Double

        If (Me.VideoLicenses And LicenseEnum.IMAGE_ANALYSIS) = 0 Then
            GlobalFindBlobLine = False

            Exit Function
        Else
            GlobalFindBlobLine = False
        End If

        Try
            ValidateROI(CurROI)
            ' ImgChild is a child of ImgBufStill, so the binarization below writes into that
            ' region of the still image. Later routines reading the same ROI see the binary
            ' result, not the grabbed pixels.
            Dim nuRows As Int32 = 1 + CurROI.Y2 - CurROI.Y

            'extract roi to image buffer for processing
            MbufChild2d(ImgBufStill, CurROI.X, CurROI.Y, 1 + CurROI.X2 - CurROI.X, 1 + CurROI.Y2 - CurROI.Y, ImgChild)

            'buffers to hold slope quiry results
            AllocImg(ImTracking, CurROI, 32788)
            AllocImg(SlopeImage, CurROI, 32788)

            'Make copies 1) object is tracked by blob analysis 2)Slope tracked to verify validity of blob analysis
            MbufCopy(ImgChild, ImTracking)
            MbufCopy(ImgChild, SlopeImage)

            'Obtain accurate slope of black/white transition across object'
            'Multiply each point in image by [1,2,1] matrix and save results in slope Image
            MimConvolve(ImgChild, SlopeImage, 9437186)

            'Use binarization operation to highlight the most 'pure' (most slope intensive space) 
            'best cluster of pixels representing the slope
            'I used 128 which is 1/2 the range of intensities available.
            MimBinarize(SlopeImage, ImgChild, 5, 128, M_NULL)
            MimClose(ImgChild, SlopeImage, 1, 4096)
            MimAllocResult(Sys, nuRows, 1207975936, ProjResultBufS)


            'Project X axis: Sum each column into single pixel (each pixel's value now most pure slope pixel mass)
            'Roi is expected to be cropped by operator using the image screen such that the object is minimally sized 
            MimProject(SlopeImage, ProjResultBufS, 90)

            'Get most intense pixel: Single pixel most pure vertical bw transition pixel mass 
            Dim ProjResultArrayS(CurROI.Y2 - CurROI.Y) As Single
            ' ProjResultArrayS holds one entry per ROI row, matching the nuRows projection result.
            MimGetResult(ProjResultBufS, 524288, ProjResultArrayS)

            'resulting imgbuf is number of rows of most intense X projected pixel mass 
            'note: this automatically finds a steep slope in any part of ROI'
            'but user should insure accuracy and consistency by cropping in screen(manual) and making the slope intense part obvious
            'locate maximum pixels X position
            Dim maxXpos As Integer = 0
            Dim irow As Integer
            ' The strongest row is the first maximum found, so on ties the earlier row wins.
            For irow = 1 To UBound(ProjResultArrayS)
                If ProjResultArrayS(irow) > ProjResultArrayS(maxXpos) Then
                    maxXpos = irow
                End If
            Next

            'select blobs in roi
            MblobAllocFeatureList(Sys, FeatureList)
            MblobSelectFeature(FeatureList, 259)
            MblobSelectFeature(FeatureList, 257)
            MblobAllocResult(Sys, BlobResult)
            MblobCalculate(SlopeImage, ImTracking, FeatureList, BlobResult)

            'select blobs within max distance
            '(note: row pixel is +/-45 in slope, before the actual pixels that mark the edge
            MblobSelect(BlobResult, 2, 35, 2, maxXpos - MaxDistance, maxXpos + MaxDistance)

            'get number of blobs from X selection window
            Dim nBlobs As MIL_INT = 0
            ' The select above keeps blobs whose feature 35 value, the one averaged into avgY,
            ' lies within MaxDistance of maxXpos. For example, row 40 with MaxDistance 10 keeps 30
            ' to 50.
            MblobGetNumber(BlobResult, nBlobs)
            SavedPMScore = nBlobs

            'GetBlobResults and Pos of Blobs based on X location (Graph it on paper to picture the relationship
            'Get x and double windowed blobs mean x position through y location of resulting blobs

            If nBlobs > 0 Then

                ReDim resultvalues(nBlobs - 1)
                ReDim resultXPos(UBound(resultvalues))
                MblobGetResult(BlobResult, 34, resultvalues)
                MblobGetResult(BlobResult, 35, resultXPos)

                'Get average X Y position of all results returned from blob analysis

                For resultno = 0 To UBound(resultXPos)
                    avgY += resultXPos(resultno)
                    avgX += resultvalues(resultno)

                Next
                ' After the loop, resultno equals nBlobs, so these are true means. For example,
                ' three blobs whose X values sum to 60 give avgX 20.
                avgY = avgY / resultno
                avgX = avgX / resultno

                xPos = CurROI.X + avgX
                YPos = CurROI.Y + avgY

                Dim loc As New Point(xPos, YPos)

                RaiseEvent ImgProcResult("Blobs found: " & nBlobs.ToString)
                ' Only the row is passed, with X sent as -1.
                RaiseEvent ImgProcAtSimple(-1, loc.Y, True, M_COLOR_MAGENTA)

                'Draw Results 
                MgraColor(Gra, M_COLOR_MAGENTA)
                MblobDraw(Gra, BlobResult, DispIB, 1024, 134217728, M_DEFAULT)

                GlobalFindBlobLine = True
            Else

                Dim tmploc As New Point(0, 0)
                RaiseEvent ImgProcResult("Blob Detect Failed")
                RaiseEvent ImgProcAtSimple(tmploc.X, tmploc.Y, False, M_COLOR_MAGENTA)
                GlobalFindBlobLine = False
            End If
        Catch ex As Exception
            Call ExceptionHandler("GlobalFindBlobLine", ex, ErrModID)
        Finally
            MimFree(ProjResultBufS)
            MblobFree(BlobResult)
            MblobFree(FeatureList)
            MbufFree(SlopeImage)
            MbufFree(ImgChild)
            MbufFree(ImTracking)
        End Try

    End Function

    'looks for best most intense XPos, then calls more robust sub to find exact y Position

    Public Function GlobalFindBlobLine2(ByVal MaxOffset As Double, ByRef xPos As Double, ByRef YPos As Double, Optional ByRef rMin As Integer = -1, _
                                        Optional ByRef cMin As Integer = -1, Optional ByRef cMax As Integer = -1) As Boolean
        'Named GlobalFindBlobLine2 instead of GlobalFindBlobLine because the original subroutine kept getting called by several GUI subs

        Dim resultno As Integer
        ' Like GlobalFindBlobLine, but the threshold comes from the slope image's own statistics.
        ' An rMin of -1 means the row is found here; any other value is used as given. The row
        ' window is rMin ± |MaxOffset|. A column window from cMin to cMax is applied only when
        ' both are given. rMin is ByRef, so a computed row is written back to the caller.
        Dim ImgChild As MIL_ID = M_NULL
        Dim SlopeImage As MIL_ID = M_NULL
        Dim ImTracking As MIL_ID = M_NULL
        Dim BlobResult As MIL_ID = M_NULL
        Dim FeatureList As MIL_ID = M_NULL
        Dim ProjResultBufS As MIL_ID = M_NULL
        Dim StatResult As MIL_ID = M_NULL
        Dim resultvalues(), resultXPos(), avgY, avgX As Double



        If (Me.VideoLicenses And LicenseEnum.IMAGE_ANALYSIS) = 0 Then
            GlobalFindBlobLine2 = False
            Exit Function
        Else
            GlobalFindBlobLine2 = False
        End If

        Try
            ValidateROI(CurROI)
            ' ImgChild is a child of ImgBufStill, so the binarization below overwrites that region
            ' of the still image with the binary result.
            Dim nuRows As Int32 = 1 + CurROI.Y2 - CurROI.Y

            'extract roi to image buffer for processing
            MbufChild2d(ImgBufStill, CurROI.X, CurROI.Y, 1 + CurROI.X2 - CurROI.X, 1 + CurROI.Y2 - CurROI.Y, ImgChild)

            'buffers to hold slope quiry results
            AllocImg(ImTracking, CurROI, 32788)
            AllocImg(SlopeImage, CurROI, 32788)

            'Make copies 1) object is tracked by blob analysis 2)Slope tracked to verify validity of blob analysis
            MbufCopy(ImgChild, ImTracking)
            MbufCopy(ImgChild, SlopeImage)

            'Obtain accurate slope of black/white transition across object'
            'Multiply each point in image by [1,2,1] matrix and save results in slope Image
            MimConvolve(ImgChild, SlopeImage, 9437186)

            'create a binarizing threshold off min & max values
            MimAllocResult(Sys, M_DEFAULT, 4096, StatResult)
            MimStat(SlopeImage, StatResult, 100663296, 1, 1.0, 254.0)
            Dim BinThresh As Double
            Dim Max, Min As Double
            MimGetResult(StatResult, 33554432, Min)
            MimGetResult(StatResult, 67108864, Max)
            ' The threshold is the midpoint of the slope image's statistic range, so Min 10 and
            ' Max 200 give 105.
            BinThresh = (Max + Min) / 2

            'Use binarization operation to highlight the most 'pure' (most slope intensive space)   
            MimBinarize(SlopeImage, ImgChild, 5, BinThresh, M_NULL)
            MimClose(ImgChild, SlopeImage, 1, 4096)

            MimAllocResult(Sys, nuRows, 1207975936, ProjResultBufS)

            'Project X axis: Sum each column into single pixel (each pixel's value now most pure slope pixel mass)
            'Roi is expected to be cropped by operator using the image screen such that the object is minimally sized 
            If rMin = -1 Then

                'turn Slope matrix into ppixel columns to select RMIN
                MimProject(SlopeImage, ProjResultBufS, 90)

                'Get most intense pixel: Single array of most pure vertical bw transition pixel masses  
                Dim ProjResultArrayS(CurROI.Y2 - CurROI.Y) As Single
                MimGetResult(ProjResultBufS, 524288, ProjResultArrayS)

                'resulting imgbuf is number of rows of most intense X projected pixel mass 
                'note: this automatically finds a steep slope in any part of ROI'
                'but user should insure accuracy and consistency by cropping in screen(manual) and making the slope intense part obvious

                'Set rMin: locate maximum pixels X position
                'If MaxOffset is set to negative, look for greatest within roi 
                'If MaxOffset is set to positive, look only for first (most positive x, i.e closest to average center) that exceeds diameter of ring
                If MaxOffset > 0 Then
                    ' Scans from the top for the first row that beats row 0 and exceeds 512. If no
                    ' row does, rMin stays 0.
                    rMin = 0
                    For resultno = 1 To UBound(ProjResultArrayS)
                        If ProjResultArrayS(resultno) > ProjResultArrayS(rMin) And ProjResultArrayS(resultno) > 512 Then
                            rMin = resultno
                            Exit For
                        End If
                    Next
                Else
                    ' A MaxOffset of zero or less scans from the bottom instead. If no row
                    ' qualifies, rMin stays at the last row.
                    rMin = UBound(ProjResultArrayS)
                    For resultno = UBound(ProjResultArrayS) - 1 To 1 Step -1
                        If ProjResultArrayS(resultno) > ProjResultArrayS(rMin) And ProjResultArrayS(resultno) > 512 Then
                            rMin = resultno
                            Exit For
                        End If

                    Next
                End If
            End If

            'select blobs in roi
            MblobAllocFeatureList(Sys, FeatureList)
            MblobSelectFeature(FeatureList, 259)
            MblobSelectFeature(FeatureList, 257)
            MblobAllocResult(Sys, BlobResult)
            MblobCalculate(SlopeImage, ImTracking, FeatureList, BlobResult)

            'select blobs within max distance
            'NOTE: THESE ROWS ARE +/-45 IN SLOPE BEFORE ACTUAL PIXELS MARKING EDGE
            MblobSelect(BlobResult, 2, 35, 2, rMin - Math.Abs(MaxOffset), rMin + Math.Abs(MaxOffset))
            ' Both bounds must be set; if either is -1, no column filter is applied.
            If cMax > -1 And cMin > -1 Then
                MblobSelect(BlobResult, 2, 34, 2, cMin, cMax)
            End If


            'get number of blobs from X selection window
            Dim nBlobs As MIL_INT = 0
            MblobGetNumber(BlobResult, nBlobs)

            'GetBlobResults and Pos of Blobs based on X location (Graph it on paper to picture the relationship
            'Get x and double windowed blobs mean x position through y location of resulting blobs

            If nBlobs > 0 Then

                'ACCEPTED BLOB METHOD

                ReDim resultvalues(nBlobs - 1)

                ReDim resultXPos(UBound(resultvalues))

                MblobGetResult(BlobResult, 34, resultvalues)
                MblobGetResult(BlobResult, 35, resultXPos)

                'Creates average of all blobs
                For resultno = 0 To UBound(resultXPos)
                    avgY += resultXPos(resultno)
                    avgX += resultvalues(resultno)

                Next
                ' After the loop, resultno equals nBlobs, so each sum is divided by the blob
                ' count.
                avgY = avgY / resultno
                avgX = avgX / resultno

                xPos = CurROI.X + avgX
                YPos = CurROI.Y + avgY

                Dim loc As New Point(xPos, YPos)

                RaiseEvent ImgProcResult("Blobs found: " & nBlobs.ToString)
                RaiseEvent ImgProcAtSimple(-1, loc.Y, True, M_COLOR_MAGENTA)


                'Draw Results 
                MgraColor(Gra, M_COLOR_MAGENTA)
                MblobDraw(Gra, BlobResult, DispIB, 1024, 134217728, M_DEFAULT)

                GlobalFindBlobLine2 = True
            Else

                GlobalFindBlobLine2 = False
                ' On failure, the overlay is cleared through gMIL rather than Me before reporting.
                ClearPrevBlobResults()

                Dim tmploc As New Point(0, 0)
                RaiseEvent ImgProcResult("Blob Detect Failed")
                RaiseEvent ImgProcAtSimple(tmploc.X, tmploc.Y, False, M_COLOR_MAGENTA)
            End If
        Catch ex As Exception
            Call ExceptionHandler("GlobalFindBlobLine2", ex, ErrModID)
        Finally
            MimFree(ProjResultBufS)
            MimFree(StatResult)
            MblobFree(BlobResult)
            MblobFree(FeatureList)
            MbufFree(SlopeImage)
            MbufFree(ImgChild)
            MbufFree(ImTracking)
        End Try

    End Function

    ''' <summary>
    ''' The reference is sized to CurROI at this moment. GlobalFindBlobLine3 combines it with a
    ''' buffer sized to the ROI current at that call, so the ROI size must stay unchanged between
    ''' the two calls.
    ''' </summary>
    Public Sub GlobalBlobSetRefImage()
        'This function makes the loaded image or live image into the reference image for history comparison
        Dim ImgChild As MIL_ID = M_NULL

        Try
            'makes and allots space for holding a reference image for currently used object roi
            AllocImg(imgRef, CurROI)

            'extract roi to ref buf
            MbufChild2d(ImgBufStill, CurROI.X, CurROI.Y, 1 + CurROI.X2 - CurROI.X, 1 + CurROI.Y2 - CurROI.Y, ImgChild)
            MbufCopy(ImgChild, imgRef)

        Catch ex As Exception
            Call ExceptionHandler("GlobalBlobSetRefImage", ex, ErrModID)
        Finally
            MbufFree(ImgChild)
        End Try
    End Sub

    ' Compares the still image with the reference image, locates the rows and columns 
    ' where the difference image is most intense and finds the line within them using GlobalFindBlobLine2.

    Public Function GlobalFindBlobLine3(ByVal MaxOffset As Double, ByRef xPos As Double, ByRef YPos As Double) As Boolean
        ' Compares the ROI of the still image with the reference from GlobalBlobSetRefImage. It
        ' finds the first strong row and the outer columns of the difference, and passes them,
        ' ROI-relative, to GlobalFindBlobLine2 as rMin, cMin and cMax.
        Dim ImgChild As MIL_ID = M_NULL
        Dim imgThresh As MIL_ID = M_NULL
        Dim imgSubtract As MIL_ID = M_NULL
        Dim StatResult As MIL_ID = M_NULL
        Dim ProjResultBuf As MIL_ID = M_NULL
        Dim irows, icols As Integer
        Dim maxRowpos, maxColpos, minColpos As Integer
        Dim resultvalues() As Single

        Dim Min, Max As Double
        Dim Thresh As Integer

        GlobalFindBlobLine3 = False

        If (Me.VideoLicenses And LicenseEnum.IMAGE_ANALYSIS) = 0 Then
            Exit Function
        End If

        Try

            'Localize roi to ImgBufStill 
            ValidateROI(CurROI)
            Dim nuRows As Int32 = 1 + CurROI.Y2 - CurROI.Y
            Dim nuCols As Int32 = 1 + CurROI.X2 - CurROI.X


            'extract roi to image buffer for processing
            MbufChild2d(ImgBufStill, CurROI.X, CurROI.Y, nuCols, nuRows, ImgChild)

            'buffers to hold the difference and threshold images
            AllocImg(imgSubtract, CurROI, 32788)
            AllocImg(imgThresh, CurROI, 32788)

            MbufCopy(ImgChild, imgSubtract)
            MbufCopy(ImgChild, imgThresh)

            ' subtract the live image from the reference image and save in image
            MimArith(imgRef, imgThresh, imgSubtract, 17)


            ' get the statistics of the difference image
            MimAllocResult(Sys, M_DEFAULT, 4096, StatResult)
            MimStat(imgSubtract, StatResult, 100663296, 1, 1.0, 254.0)
            MimGetResult(StatResult, 67108864, Max)
            MimGetResult(StatResult, 33554432, Min)
            ' CInt rounds half to even. For example, Min 3 and Max 250 give 126.5, which becomes
            ' 126.
            Thresh = CInt((Max + Min) / 2) ' threshold equal to the midpoint of the gray scale range.

            MimBinarize(imgSubtract, imgThresh, 5, Thresh, M_NULL)

            'Project the rows of the thresholded image
            MimAllocResult(Sys, nuRows, 1207975936, ProjResultBuf)
            MimProject(imgThresh, ProjResultBuf, 90)
            ReDim resultvalues(CurROI.Y2 - CurROI.Y)
            MimGetResult(ProjResultBuf, 524288, resultvalues)

            'If MaxOffset is set to positive, look for the first row from the top that exceeds the limit
            'If MaxOffset is set to negative, look for the first row from the bottom that exceeds the limit
            If MaxOffset > 0 Then
                ' Same direction rule as GlobalFindBlobLine2, except the top-down scan stops
                ' before the last row. A row must beat both the starting row and 512.
                maxRowpos = 0
                For irows = 1 To UBound(resultvalues) - 1
                    If resultvalues(irows) > resultvalues(maxRowpos) And resultvalues(irows) > 512 Then
                        maxRowpos = irows
                        Exit For
                    End If
                Next
            Else
                maxRowpos = UBound(resultvalues)
                For irows = UBound(resultvalues) - 1 To 1 Step -1
                    If resultvalues(irows) > resultvalues(maxRowpos) And resultvalues(irows) > 512 Then
                        maxRowpos = irows
                        Exit For
                    End If
                Next
            End If

            'Project the columns of the thresholded image
            MimFree(ProjResultBuf)
            ' Reallocated with the column count, because the first projection buffer was sized to
            ' nuRows.
            MimAllocResult(Sys, nuCols, 1207975936, ProjResultBuf)
            MimProject(imgThresh, ProjResultBuf, 0)
            ReDim resultvalues(CurROI.X2 - CurROI.X)
            MimGetResult(ProjResultBuf, 524288, resultvalues)

            'Column scan from the left and from the right side
            maxColpos = UBound(resultvalues)
            ' minColpos becomes the first column from the left whose sum exceeds column 0, and
            ' maxColpos the first from the right that exceeds the last column. Either one keeps
            ' its starting value when no column qualifies.
            minColpos = 0
            For icols = 1 To UBound(resultvalues)
                If resultvalues(icols) > resultvalues(minColpos) Then
                    minColpos = icols
                    Exit For
                End If
            Next
            For icols = UBound(resultvalues) - 1 To 0 Step -1
                If resultvalues(icols) > resultvalues(maxColpos) Then
                    maxColpos = icols
                    Exit For
                End If
            Next

            GlobalFindBlobLine3 = GlobalFindBlobLine2(MaxOffset, xPos, YPos, maxRowpos, minColpos, maxColpos)

        Catch ex As Exception
            Call ExceptionHandler("GlobalFindBlobLine3", ex, ErrModID)
        Finally
            MimFree(ProjResultBuf)
            MimFree(StatResult)
            MbufFree(imgSubtract)
            MbufFree(imgThresh)
            MbufFree(ImgChild)

        End Try

    End Function

    ''' <summary>
    ''' Clamps the ROI into the 640 by 480 frame, with both corners inclusive. If a width or height
    ''' is zero or less after clamping, that axis is reset to the full frame and the function
    ''' returns False. For example, X = 700 and X2 = 800 both clamp to 639, so the axis becomes 0 to
    ''' 639. Callers here ignore the result, so every routine runs on some in-frame region.
    ''' </summary>
    Private Function ValidateROI(ByRef r As ROI) As Boolean
        ValidateROI = True

        If r.X < 0 Then r.X = 0
        If r.Y < 0 Then r.Y = 0
        If r.X2 < 0 Then r.X2 = 0
        If r.Y2 < 0 Then r.Y2 = 0

        If r.X > DEFAULT_IMAGE_SIZE_X - 1 Then r.X = DEFAULT_IMAGE_SIZE_X - 1
        If r.Y > DEFAULT_IMAGE_SIZE_Y - 1 Then r.Y = DEFAULT_IMAGE_SIZE_Y - 1
        If r.X2 > DEFAULT_IMAGE_SIZE_X - 1 Then r.X2 = DEFAULT_IMAGE_SIZE_X - 1
        If r.Y2 > DEFAULT_IMAGE_SIZE_Y - 1 Then r.Y2 = DEFAULT_IMAGE_SIZE_Y - 1

        If r.X2 - r.X <= 0 Then
            r.X2 = DEFAULT_IMAGE_SIZE_X - 1
            r.X = 0
            ValidateROI = False
        End If
        If r.Y2 - r.Y <= 0 Then
            r.Y2 = DEFAULT_IMAGE_SIZE_Y - 1
            r.Y = 0
            ValidateROI = False
        End If


    End Function

    ''' <summary>
    ''' Each score is rounded to a whole number and followed by a comma, so {95.4, 88.6} gives
    ''' "95,89,".
    ''' </summary>
    Private Function ScoresInString(ByVal scores() As Double) As String
        ' used to results array scores into a string

        Dim strScore As Text.StringBuilder = New System.Text.StringBuilder
        Dim i As Integer

        For i = 0 To scores.Length - 1
            strScore.Append(scores(i).ToString("F0") + ",")

        Next

        Return strScore.ToString

    End Function

    ''' <summary>
    ''' Acts only when the digitizer inquiry returns 1. It halts any continuous grab, takes one
    ''' frame, then copies it to the still buffer. It works on gMIL, not Me, and leaves Grabbing
    ''' unchanged.
    ''' </summary>
    Public Sub Snap()
        Dim iGrab As Integer
        Try
            'Grab single image from digitizer
            MdigInquire(gMIL.Dig, 5315, iGrab)
            If iGrab = 1 Then
                MdigHalt(gMIL.Dig)
                MdigGrab(gMIL.Dig, gMIL.ImgBufLive)
                RaiseEvent MilChanged(curVideoChannel, False)
                MbufCopy(gMIL.ImgBufLive, gMIL.ImgBufStill)
            End If
        Catch ex As Exception
            Call ExceptionHandler("Snap", ex, ErrModID)
        End Try
    End Sub

    Public Property VideoChannel() As Short

        Get
            Return curVideoChannel
        End Get

        Set(ByVal NewChannel As Short)
            ' Captured before grabbing is stopped, so the previous state can be restored after the
            ' switch.
            Dim AlreadyGrabbing = False
            Try
                If curVideoChannel = NewChannel Then Exit Property
                AlreadyGrabbing = Grabbing
                ' Grabbing is stopped before the digitizer is reconfigured. Mirroring comes from
                ' the new channel's settings and is applied before the channel is selected.
                If Grabbing Then gMIL.Grab(False)

                'set flip settings
                If Not gVSettings.VChanSettings(NewChannel).MirrorX Then
                    MdigControl(gMIL.Dig, 4230, 1.0)
                Else
                    MdigControl(gMIL.Dig, 4230, 4.0)
                End If
                If Not gVSettings.VChanSettings(NewChannel).MirrorY Then
                    MdigControl(gMIL.Dig, 4231, 1.0)
                Else
                    MdigControl(gMIL.Dig, 4231, 4.0)
                End If

                ' NewChannel indexes this eight-entry table, so only 0 to 7 are valid. Other
                ' values throw, and the exception is reported through ExceptionHandler.
                Dim ChannelIDs As Integer() = {&H40000000, &H20000000, &H8000000, &H1000000, &H2000000, &H4000000, &H800000, &H400000}
                MdigChannel(gMIL.Dig, ChannelIDs(NewChannel))
                System.Threading.Thread.Sleep(20)

                'if no digitizer, warn user
                Dim digstat As Integer
                MdigInquire(gMIL.Dig, 5315, digstat)
                ' An inquiry result of 0 after the switch is reported as no camera on that
                ' channel, but the switch still completes.
                If digstat = 0 Then
                    RaiseEvent ImgProcResult("No camera on channel " & gVSettings.VChanSettings(NewChannel).ChanName & "!")
                End If


                If AlreadyGrabbing Then
                    gMIL.Grab(True)
                    AlreadyGrabbing = False
                End If

                curVideoChannel = NewChannel
                RaiseEvent MilChanged(curVideoChannel, Grabbing)

            Catch ex As Exception
                Call ExceptionHandler("VideoChannel", ex, ErrModID)
            Finally
                If AlreadyGrabbing Then gMIL.Grab(True)
            End Try
        End Set


    End Property

    ''' <summary>
    ''' Only occurrences within MaxShiftPXL of TargetXPXL in X and of TargetYPXL in Y are
    ''' candidates. A SearchVector below 0 picks by score, and the corner directives pick the
    ''' occurrence nearest that corner of CurROI. bestshift starts at 0, so occurrence 0 is reported
    ''' when no candidate passes. Returns False without the ModelFinder license, when nothing is
    ''' found, or after an exception.
    ''' </summary>
    Public Function GlobalFindShiftModel(ByRef ModelNum As Short, ByRef Xpxl As Double, ByRef yPxl As Double, Optional ByVal SearchVector As Short = -1) As Boolean
        'returns best match
        ' needs to filter out matches > maxshift
        'needs to decide best result from filtered match (currently uses constraint closest edge for ss and constraint farthest for quad

        Dim NumberOfOccurrences As Integer
        Dim i As Integer
        Dim ImgChild As MIL_ID = M_NULL
        Dim ModelResult As MIL_ID = M_NULL
        Dim CloseDistance As Double = 0.0
        Dim bestshift As Integer = -1


        If (Me.VideoLicenses And LicenseEnum.ModelFinder) = 0 Then
            GlobalFindShiftModel = False
            Exit Function
        End If

        Try
            ValidateROI(CurROI)
            MbufChild2d(ImgBufStill, CurROI.X, CurROI.Y, 1 + CurROI.X2 - CurROI.X, 1 + CurROI.Y2 - CurROI.Y, ImgChild)
            MmodAllocResult(Sys, M_DEFAULT, ModelResult)
            MmodFind(MMF, ImgChild, ModelResult)

            'reset previous pmscore
            SavedPMScore = -1.0

            'Get Num of items found
            MmodGetResult(ModelResult, 1073741824, 263153, NumberOfOccurrences)

            If NumberOfOccurrences > 0 Then 'if found

                'get results
                Dim XArray(NumberOfOccurrences - 1) As Double
                Dim YArray(NumberOfOccurrences - 1) As Double
                Dim ScoreArray(NumberOfOccurrences - 1) As Double

                MmodGetResult(ModelResult, 1073741824, 13312, XArray)
                MmodGetResult(ModelResult, 1073741824, 17408, YArray)
                MmodGetResult(ModelResult, 1073741824, 5120, ScoreArray)

                'Here, if the image processing works such that touching is always found, then we must choose the closest value to constraint (by y axis).
                'This will avoid most erratic shifting more than any other method

                bestshift = 0

                'return values in windownparams
                For i = 0 To UBound(ScoreArray)
                    If Math.Abs(XArray(i) - TargetXPXL) <= MaxShiftPXL And Math.Abs(YArray(i) - TargetYPXL) <= MaxShiftPXL Then

                        If SearchVector < 0 Then
                            If ScoreArray(i) > SavedPMScore Then
                                bestshift = i
                                SavedPMScore = ScoreArray(i)
                            End If

                        Else
                            Dim srchRoi As New ROI
                            srchRoi.CopyFrom(CurROI)

                            Select Case SearchVector
                                Case Gimager.MIL_DIRECTIVE.M_BR_NEW
                                    If ((((srchRoi.X2 - XArray(i)) ^ 2) + ((srchRoi.Y2 - YArray(i)) ^ 2)) < CloseDistance) Or (SavedPMScore < 0) Then
                                        CloseDistance = ((srchRoi.X2 - XArray(i)) ^ 2) + ((srchRoi.Y2 - YArray(i)) ^ 2)
                                        SavedPMScore = ScoreArray(i)
                                        bestshift = i
                                    End If
                                Case Gimager.MIL_DIRECTIVE.M_BL_NEW
                                    If ((((srchRoi.X - XArray(i)) ^ 2) + ((srchRoi.Y2 - YArray(i)) ^ 2)) < CloseDistance) Or (SavedPMScore < 0) Then
                                        CloseDistance = ((srchRoi.X - XArray(i)) ^ 2) + ((srchRoi.Y2 - YArray(i)) ^ 2)
                                        SavedPMScore = ScoreArray(i)
                                        bestshift = i
                                    End If
                                Case Gimager.MIL_DIRECTIVE.M_TR_NEW
                                    If ((((srchRoi.X2 - XArray(i)) ^ 2) + ((srchRoi.Y - YArray(i)) ^ 2)) < CloseDistance) Or (SavedPMScore < 0) Then
                                        CloseDistance = ((srchRoi.X2 - XArray(i)) ^ 2) + ((srchRoi.Y - YArray(i)) ^ 2)
                                        SavedPMScore = ScoreArray(i)
                                        bestshift = i
                                    End If
                                Case Gimager.MIL_DIRECTIVE.M_TL_NEW
                                    If ((((srchRoi.X - XArray(i)) ^ 2) + ((srchRoi.Y - YArray(i)) ^ 2)) < CloseDistance) Or (SavedPMScore < 0) Then
                                        bestshift = i
                                        CloseDistance = ((srchRoi.X - XArray(i)) ^ 2) + ((srchRoi.Y - YArray(i)) ^ 2)
                                        SavedPMScore = ScoreArray(i)
                                    End If
                            End Select

                        End If

                    End If
                Next

                SavedPMScore = System.Math.Round(ScoreArray(bestshift), 2)

                ' Occurrence positions are relative to the ROI child, so the ROI origin is added
                ' to give full-image coordinates.
                Xpxl = CurROI.X + XArray(bestshift)
                yPxl = CurROI.Y + YArray(bestshift)
                Dim loc As New Point(Xpxl, yPxl)
                RaiseEvent ImgProcResult("MF: Best Match " & SavedPMScore.ToString("F2") & "% (" & Xpxl.ToString("F1") & "," & yPxl.ToString("F1") & ")")
                RaiseEvent ImgProcResult("MF: Found " & NumberOfOccurrences.ToString & " matches")
                RaiseEvent ImgProcAtSimple(loc.X, loc.Y, True, M_COLOR_MAGENTA)


                'draw all results
                If DispIB <> M_NULL Then
                    MgraColor(Gra, M_COLOR_YELLOW)
                    MmodControl(MMF, bestshift, 319, loc.X)
                    MmodControl(MMF, bestshift, 320, loc.Y)


                    Dim OverViewBuf As MIL_ID = M_NULL
                    ' The overlay child is cut to the same ROI, so ROI-relative results draw in
                    ' place. It is freed right after drawing.
                    MbufChild2d(DispIB, CurROI.X, CurROI.Y, CurROI.X2 - CurROI.X + 1, CurROI.Y2 - CurROI.Y + 1, OverViewBuf)

                    MmodDraw(Gra, ModelResult, OverViewBuf, 65540, bestshift, M_DEFAULT)
                    MbufFree(OverViewBuf)
                End If

                GlobalFindShiftModel = True

            Else

                RaiseEvent ImgProcResult("MF: NO Match")
                gVideoCTRL.ShowCrossAtPos(0, 0, False, M_COLOR_MAGENTA)
                GlobalFindShiftModel = False

            End If

        Catch ex As Exception

            Call ExceptionHandler("GlobalFindShiftModel", ex, ErrModID)
            GlobalFindShiftModel = False
        Finally
            MbufFree(ImgChild)
            MmodFree(ModelResult)

        End Try

    End Function


    ''' <summary>
    ''' Only a SearchVector below 0 selects an occurrence. Any other value leaves bestFind at -1,
    ''' and the call reports no match. SavedPMScore starts at 0, so only scores above 0 qualify.
    ''' Exit Function inside the Try still runs Finally, which frees the child and the result.
    ''' </summary>
    Public Function GlobalFindModel(ByRef ModelNum As Short, ByRef CrudeXPxl As Double, ByRef CrudeYPxl As Double, Optional ByVal SearchVector As Short = -1) As Boolean
        Dim NumberOfOccurrences As Integer
        Dim i As Integer
        Dim ImgChild As MIL_ID = M_NULL
        Dim ModelResult As MIL_ID = M_NULL
        Dim bestFind As Integer = -1

        If (Me.VideoLicenses And LicenseEnum.ModelFinder) = 0 Then
            GlobalFindModel = False
            Exit Function
        Else
            GlobalFindModel = False
        End If

        Try
            SavedPMScore = 0.0
            ValidateROI(CurROI)
            MbufChild2d(ImgBufStill, CurROI.X, CurROI.Y, 1 + CurROI.X2 - CurROI.X, 1 + CurROI.Y2 - CurROI.Y, ImgChild)
            MmodAllocResult(Sys, M_DEFAULT, ModelResult)
            MmodFind(MMF, ImgChild, ModelResult)

            'Get Num of items found
            MmodGetResult(ModelResult, 1073741824, 263153, NumberOfOccurrences)

            If NumberOfOccurrences > 0 Then 'if found

                'get results
                Dim XArray(NumberOfOccurrences - 1) As Double
                Dim YArray(NumberOfOccurrences - 1) As Double
                Dim ScoreArray(NumberOfOccurrences - 1) As Double

                MmodGetResult(ModelResult, 1073741824, 13312, XArray)
                MmodGetResult(ModelResult, 1073741824, 17408, YArray)
                MmodGetResult(ModelResult, 1073741824, 5120, ScoreArray)

                If SearchVector < 0 Then
                    bestFind = -1
                    For i = 0 To UBound(ScoreArray)
                        If ScoreArray(i) > SavedPMScore Then
                            bestFind = i
                            SavedPMScore = ScoreArray(i)
                        End If
                    Next
                End If

                If bestFind < 0 Then
                    RaiseEvent ImgProcAtSimple(0, 0, False, M_COLOR_MAGENTA)

                    GlobalFindModel = False
                    Exit Function

                End If

                SavedPMScore = System.Math.Round(ScoreArray(bestFind), 2)

                CrudeXPxl = CurROI.X + XArray(bestFind)
                CrudeYPxl = CurROI.Y + YArray(bestFind)
                Dim loc As New Point(CrudeXPxl, CrudeYPxl)

                RaiseEvent ImgProcResult("MF Best Match " & SavedPMScore.ToString("F2") & "%")
                RaiseEvent ImgProcResult("MF Found " & NumberOfOccurrences.ToString & " Matches")
                RaiseEvent ImgProcAtSimple(loc.X, loc.Y, True, M_COLOR_MAGENTA)

                GlobalFindModel = True

            Else

                RaiseEvent ImgProcAtSimple(0, 0, False, M_COLOR_MAGENTA)
                GlobalFindModel = False

            End If

        Catch ex As Exception
            Call ExceptionHandler("GlobalFindShiftModel", ex, ErrModID)
        Finally
            MbufFree(ImgChild)
            MmodFree(ModelResult)

        End Try

    End Function


End Class
