' Holds shared state and helpers for a video and vision module: globals for the video control, the
' MIL wrapper and the last OCR and match results, plus INI access through the kernel32 profile
' functions and message-box wrappers. ReadOCRFromDirectory runs gMIL over each bitmap in a folder
' and passes each result to AddInstructionsForRemoteSN, which appends one record to RemoteSN.ini
' in that folder. gMIL must be assigned before any OCR call. gCallback exposes the caller's WCF
' duplex channel. The ROI class stores two rectangle corners and can order, scale and snap them to
' a grid.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ServiceModel
Imports System.Threading

Friend Module modMain

    Public Const SettingsFile As String = "VELVOVOVideo.ini"
    Private Const ErrModID As String = "modMain:"

    Public gVideoCTRL As ctrlVideo
    Public gMIL As clsmyMIL

    Public LastOCRScore() As Double
    Public LastOCRXPosition As Double
    Public SavedPMScore As Double
    Public MaxShiftPXL As Single
    Public TargetXPXL As Single
    Public TargetYPXL As Single

    Public AppDataPath As String
    Public Const Manufacturer As String = "DalviDor Int'l"
    Public DocPath As String

    ''' <summary>
    ''' Only DocPath is created here if it is missing; AppDataPath is built as a string but no
    ''' folder is created for it.
    ''' </summary>
    Public Sub GetAppDataPath()
        AppDataPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\" & _
                        Manufacturer & "\BlazerX5"
        DocPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\" & Manufacturer
        If Not System.IO.Directory.Exists(DocPath) Then System.IO.Directory.CreateDirectory(DocPath)
    End Sub


    ''' <summary>
    ''' Only Escape is handled, and it closes the form; every other key is ignored.
    ''' </summary>
    Public Sub ProcessAccelerator(ByRef formobj As Form, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Escape
                formobj.Close()
        End Select
    End Sub

    Public Function GetDataFromIniFile(FileName As String, Section As String, item As String, _
                                       Optional ByVal DefParam As String = "Not Found") As String
        ' The 250-character capacity is passed as nSize, so longer INI values come back cut short.
        Dim tmpStr As New System.Text.StringBuilder(250)
        GetPrivateProfileString(Section, item, DefParam, tmpStr, tmpStr.Capacity, FileName)
        ' A stored value that equals "Not Found" is also replaced by DefParam, the same as a
        ' missing key.
        Return IIf(tmpStr.ToString = "Not Found", DefParam, tmpStr.ToString)
    End Function


    Public Sub WriteDataToIniFile(FileName As String, Section As String, item As String, data As String)
        WritePrivateProfileString(Section, item, data, FileName)
    End Sub

    ''' <summary>
    ''' The message box title comes from ex.Source, and the text holds the function name, the
    ''' message and the stack trace.
    ''' </summary>
    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        Dim ErrMsg As String = "[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr
        gUserMSGBox(ErrMsg, , ex.Source)
    End Sub

    Public Function gUserMSGBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = 0, Optional ByRef title As String = "MagnetActuator") As MsgBoxResult
        Return MsgBox(Prompt, style, title)
    End Function

    ''' <summary>
    ''' Any nonzero value gives "OK", and zero gives "N/A".
    ''' </summary>
    Friend Function DetectedUserString(ByVal intvalue As Integer) As String
        Return IIf(intvalue <> 0, "OK", "N/A")
    End Function

#Region "match score rank"

    ''' <summary>
    ''' An empty array returns 0. Otherwise the search starts at 200, so {85.2, 40.1, 90} returns
    ''' 40.1, and scores that are all 200 or more return 200.
    ''' </summary>
    Public Function FindMinScore(ByRef rsltPtr() As Double) As Double
        Dim inx As Int16
        Dim climinscore As Double

        If rsltPtr.Length = 0 Then
            climinscore = 0
        Else
            climinscore = 200
        End If
        For inx = 0 To rsltPtr.Length - 1
            If climinscore > rsltPtr(inx) Then climinscore = rsltPtr(inx)
        Next
        FindMinScore = climinscore
    End Function

#End Region
    Public Sub ReadOCRFromDirectory(ByRef path As String)
        Dim bmpFriendlyName As String = "", bestmatchSN As String = ""
        Dim ocrscore As Double


        ' Each .bmp file is loaded and read in turn, and one RemoteSN.ini record is appended per
        ' file.
        Dim fls() = System.IO.Directory.GetFiles(path, "*.bmp")
        If fls.Length <> 0 Then
            For i = 0 To UBound(fls)
                bmpFriendlyName = System.IO.Path.GetFileName(fls(i))
                bestmatchSN = "" ' GlobalReadString reads a non-empty string as a count
                gMIL.LoadImage(path & "\" & bmpFriendlyName)
                gMIL.GlobalReadString(bestmatchSN, ocrscore)
                ' The score is written as text with two decimals, so 87.456 is written as "87.46".
                AddInstructionsForRemoteSN(bmpFriendlyName, bestmatchSN, path, 0, ocrscore.ToString("F2"))
            Next i

        End If
    End Sub

    Public Sub AddInstructionsForRemoteSN(ByRef GenSN As String, ByRef BestMatch As String, ByRef LogPath As String, _
                                          ByRef curBarLen As Int16, ByRef OCRScore As String)
        Dim fileNum As Integer
        Dim sFileName As String
        Try
            fileNum = FreeFile() ' Get unused file number.
            sFileName = LogPath & "\RemoteSN.ini"
            FileOpen(fileNum, sFileName, OpenMode.Append)
            ' WriteLine writes the fields as one comma-separated line, with strings in quotes.
            ' Only the file path, name, best match and score change from call to call.
            WriteLine(fileNum, "NONAME.CSV", LogPath & "\" & GenSN, GenSN, BestMatch, _
                      "c:\My Documents\void.stp", 0, 0, OCRScore)
        Catch ex As Exception
            ExceptionHandler("AddInstructionsForRemoteSN", ex, ErrModID)
        Finally
            ' The file is closed on both success and failure, so the file number is released.
            FileClose(fileNum)
        End Try
    End Sub


    ''' <summary>
    ''' Keeps the last callback channel seen, so calls made outside a service operation get that
    ''' channel, or Nothing if no operation has run yet.
    ''' </summary>
    Private lopContext As IDriverDuplexCallBack = Nothing
    Public ReadOnly Property gCallback() As IDriverDuplexCallBack
        Get
            ' OperationContext.Current is only set on a thread that is handling a WCF call.
            If Not OperationContext.Current Is Nothing Then
                lopContext = OperationContext.Current.GetCallbackChannel(Of IDriverDuplexCallBack)()
            End If
            Return lopContext
        End Get
    End Property


    Public AssyBit As String = ""
    Public gVSettings As New clsVideoSettings

    Public ptrTester As Object = Nothing

    Public SyncContext As SynchronizationContext

    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias _
        "WritePrivateProfileStringA" (ByVal lpApplicationName As String, _
        ByVal lpKeyName As String, ByVal lpString As String, _
        ByVal lpFileName As String) As Int32
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias _
    "GetPrivateProfileStringA" (ByVal lpAppName As String, _
    ByVal lpKeyName As String, ByVal lpDefault As String, _
    ByVal lpReturnedString As System.Text.StringBuilder, _
    ByVal nSize As Int32, ByVal lpFileName As String) As Int32

End Module

Public Class ROI
    Public Sub New()

        MyBase.New()
        X = 0
        Y = 0
        X2 = 0
        Y2 = 0

    End Sub
    Public Property X() As Integer
        Get
            Return _X
        End Get
        Set(value As Integer)
            _X = value
        End Set
    End Property
    Private _X As Integer
    Public Property Y() As Integer
        Get
            Return _Y
        End Get
        Set(value As Integer)
            _Y = value
        End Set
    End Property
    Private _Y As Integer
    Public Property X2() As Integer
        Get
            Return _X2
        End Get
        Set(value As Integer)
            _X2 = value
        End Set
    End Property
    Private _X2 As Integer
    Public Property Y2() As Integer
        Get
            Return _Y2
        End Get
        Set(value As Integer)
            _Y2 = value
        End Set
    End Property
    Private _Y2 As Integer

    ''' <summary>
    ''' Orders the corners so that X &lt;= X2 and Y &lt;= Y2. For example, X=50 and X2=10 become
    ''' X=10 and X2=50.
    ''' </summary>
    Public Sub CopyFrom(r As ROI)
        X = Math.Min(r.X, r.X2)
        X2 = Math.Max(r.X, r.X2)
        Y = Math.Min(r.Y, r.Y2)
        Y2 = Math.Max(r.Y, r.Y2)
    End Sub

    ''' <summary>
    ''' The Single products are converted back to Integer by rounding: X=10 with XZoom 1.5 gives 15,
    ''' and X=5 with XZoom 0.5 gives 2.5, which rounds to 2.
    ''' </summary>
    Public Function Scale(XZoom As Single, YZoom As Single) As ROI
        Dim r As New ROI
        With r
            .X = X * XZoom
            .Y = Y * YZoom
            .X2 = X2 * XZoom
            .Y2 = Y2 * YZoom
        End With
        Return r
    End Function

    ''' <summary>
    ''' Clears the low nplaces bits, so values round down to a multiple of 2^nplaces. With the
    ''' default of 2, 13 becomes 12, and -5 becomes -8 because the shift is arithmetic.
    ''' </summary>
    Public Sub Round(Optional nplaces As Short = 2)
        X = X >> nplaces << nplaces
        X2 = X2 >> nplaces << nplaces
        Y = Y >> nplaces << nplaces
        Y2 = Y2 >> nplaces << nplaces
    End Sub
    Public ReadOnly Property P1 As Point
        Get
            Return New Point(X, Y)
        End Get
    End Property
    Public ReadOnly Property P2 As Point
        Get
            Return New Point(X2, Y2)
        End Get
    End Property
End Class
