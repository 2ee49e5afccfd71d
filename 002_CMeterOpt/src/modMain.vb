Imports ISG.ISIProject.NETHostLib
Imports Quasi97
Module modMain

    Private Const ErrModId As String = "ModMain: "
    Public Const CONFIGHSA As Short = 1
    Public Const CONFIG2XBARG3 As Short = 8

    ''' <summary>
    ''' Channel masks for clsHardware.StartMeasure: Capacitance measures channels 0..3 and the
    ''' reference (channel 4).
    ''' </summary>
    Public Enum DvcMode As Short
        Capacitance = &H1F
    End Enum

    '************************************************************************************************
    '*  Descr  : General Error Handler.  Centralizes Handling for all sub modules
    '*           
    '*  Inputs : Procedure name where error occured
    '*  Mod    : 02/03/11
    '************************************************************************************************
    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        Dim msg As String
        msg = "[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr
        MyMesgBox(msg, , ex.Source)
    End Sub

    '******************************************************************************
    '* Descr  : Use Reflection to get at a dgv's protected (wrong modifier) property
    '* Inputs :
    '* Returns: 
    '* Mod    : 10/18/11 Created
    '******************************************************************************
    Public Sub DoubleBufferedDGV(ByRef dgv As DataGridView, setting As Boolean)

        Dim dgvType As Type = dgv.[GetType]()
        ' DoubleBuffered is protected on Control, so it can only be set through reflection with
        ' the NonPublic and Instance flags.
        Dim pi As System.Reflection.PropertyInfo = dgvType.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        pi.SetValue(dgv, setting, Nothing)

    End Sub
    '******************************************************************************
    '* Descr  : Create the common folder path variables
    '* Inputs :
    '* Returns: 
    ' Mod    : 05/29/12 Created
    '******************************************************************************
    Public Sub GetAppDataPath()

        Dim LastLocn As String
        'Get the common APP DATA  location, add the path to this app

        LastLocn = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\"
        ' AppDataPath and AppDataUserPath stay empty until this routine runs. The shared path
        ' comes from machine-wide data and the user path from roaming per-user data.
        AppDataPath = LastLocn & "Northwind Test Systems\Quasi97"
        LastLocn = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\"
        AppDataUserPath = LastLocn & "Integral Solutions Int'l\Quasi97"
    End Sub

    '******************************************************************************
    '* Descr  : Copy the Qaudi configuration files
    '* Inputs : locations
    '* Returns: 
    Public AppDataPath As String
    Public AppDataUserPath As String

    'Next check that our support files are available
    'Mod: 05/26/11  Added Support
    '******************************************************************************
    Public Const Manufacturer As String = "Integral Solutions Int'l"
    Public Sub CopySupportdataFiles(ByRef fromloc As String, ByRef toloc As String)
        Dim Files As String() = {"CMeterOpt.xml", _
                                 "CMeterOptDiag.mdb", _
                                 "CMeterOptHDW.mdb"}

        Dim Ndx As Integer
        Dim ex As Exception
        Try

            For Ndx = 0 To UBound(Files)

                ' File.Copy without overwrite throws if the target exists, so the old copy is
                ' deleted first. If the source is missing, the target is kept.
                If IO.File.Exists(toloc & "\" & Files(Ndx)) And IO.File.Exists(fromloc & "\" & Files(Ndx)) Then
                    IO.File.Delete(toloc & "\" & Files(Ndx))
                End If
                If IO.File.Exists(fromloc & "\" & Files(Ndx)) Then
                    IO.File.Copy(fromloc & "\" & Files(Ndx), toloc & "\" & Files(Ndx))
                End If
            Next
        Catch ex
            ' The first failure ends the loop, so the files after it are not copied.
            ExceptionHandler("CopysupportDataFiles", ex, ErrModId)
            Throw

        End Try
    End Sub

    '******************************************************************************
    '* Descr  : Wrapper for selecting output methods
    ' PARAMS : according to calling application methods 
    '          if QST is set then Q97 output method is used, else default
    ' RETURNS: Inherits vbMsg Box Results
    '******************************************************************************

    Public gnethostCallBack As Object

    Public QST As QUASI97.Application
    Public Function MyMesgBox(ByRef Prompt As String, _
                              Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly, _
                              Optional ByRef title As String = "NoiseApp") As MsgBoxResult

        ' Without a host application, the standard dialog is used instead of the host's message
        ' box.
        If QST Is Nothing Then
            Return MsgBox(Prompt, style, title)

        Else
            Return QST.UserMsgBox(Prompt, style, title, 0)

        End If
    End Function

    '************************************************************************************************
    '*  Descr  : Parse the Schematic rev from its part number
    '*           returns the second hyphen delimited field
    '*  Inputs : Schematic (part number string)
    '*  Returns: Rev number as a string
    '*  Mod    : 11/30/12
    '************************************************************************************************
    Public Function GetSchRev(fld As String) As String

        Dim schrev As String
        Dim delim As String

        delim = "-"
        'skip the first field
        schrev = ParseNext(fld, delim)
        delim = "-"
        ' For "123-45-6" this returns "45". With no hyphen at all it returns "".
        schrev = ParseNext(fld, delim)

        Return schrev
    End Function

    '****************************************************************
    '* Descr  : Parse a line based on the delimiter passed.  Make sure to
    '*          add vbcrlf to delim for last call to get the last value
    '* Inputs : LineStr = pass in a complete string of values
    '*          (the remainder after the delimiter is passed back in it)
    '*          delim = delimeter to be used
    '* Returns: current value
    '****************************************************************
    Public Function ParseNext(ByRef sLine As String, ByRef sDelim As String) As String
        Dim i As Integer
        Dim sNext As String
        Dim sNew As String
        Dim delim As String

        If sDelim = "" Then '' defaults to "space"
            delim = " "
        Else
            ' Only the first character of sDelim is a delimiter. A multi-character delimiter is
            ' never matched as a whole.
            delim = Left(sDelim, 1) ''make sure only pass one char
        End If

        ' InStr gives 0 when the delimiter is absent, and that 0 selects the branch below.
        i = InStr(sLine, delim)
        If i Then
            sNext = Left(sLine, i - 1)
            ' For "A-B-C", sNext is "A" and the line passed back becomes "B-C".
            sNew = Right(sLine, Len(sLine) - i)
        Else
            ' With no delimiter, the whole remaining text is the value and the line is left empty.
            ' Further calls then return "".
            sNext = sLine
            sNew = ""
        End If

        sLine = sNew
        Return sNext
    End Function

End Module
