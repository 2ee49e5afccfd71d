' Shared state and helpers for the library's device wrappers and forms. The globals are the
' Quasi97 host reference, data paths, a serial port for a meter, and the validation mode. User
' messages go through gUserMsgBox, which uses the host's dialog when QST is set and a plain MsgBox
' otherwise; ExceptionHandler and ValidateItem2 report through it. Other helpers extract bit
' fields from word buffers, compute a CRC over a string and split tokens. The remaining helpers
' check values against range pairs, create objects by type name and read a DLL's version.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Reflection
Imports System.IO.Ports

Module modMain
    Private Const ErrModID = "ModMain: "
    ''' <summary>What an EEPROM transfer returns when it worked (EEPROM.EESend/EEReceive).</summary>
    Public Const EESUCCESS As Short = 1

    ''' <summary>
    ''' Stays Nothing when there is no host; gUserMsgBox and SetStatus test it to decide where
    ''' messages go.
    ''' </summary>
    Public QST As Quasi97.Application

    Public Const gDBName As String = "obsaria.mda"
    Public AppDataPath As String
    Public AppDataUserPath As String
    Public Const Manufacturer As String = "Example Instruments Co"

    Public gNetHostCallBack As Object

    Public Enum ValidateOptions As Byte
        enormal
        eQuiet
        eSkip
        eException
    End Enum

    ''' <summary>
    ''' Read by every ValidateItem overload; it is enormal (0) until it is assigned.
    ''' </summary>
    Public gValidateOption As ValidateOptions


    Public GTimer As New Quasi97.CStopWatchMM
    ''' <summary>
    ''' Set to 9600 baud, 8 data bits, no parity, one stop bit and CR LF line endings; the port must
    ''' be open before FlukeRead or FlukeWrite, because SerialPort throws on a closed port.
    ''' </summary>
    Public COM232 As New SerialPort With {.BaudRate = 9600, .Parity = Parity.None, .DataBits = 8, .StopBits = StopBits.One, .NewLine = vbCrLf}

    '100722 Windows input file for initializations
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' The caller must give lpReturnedString a capacity of at least nSize.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "Kernel32" Alias "GetPrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer


    ''' <summary>
    ''' Takes raw pointers, so both the input buffer and the result buffer must stay fixed in memory
    ''' for the call, for example pinned or allocated through Marshal.
    ''' </summary>
    Public Declare Function MedianFilter Lib "JalmeVan.dll" (ByVal numbers As IntPtr, ByVal num_elements As Integer, ByVal medianfactor As Integer, ByVal rsltArray As IntPtr) As UShort
    Public Sub DGVRebind(ByRef dgv As DataGridView)  'allows DataGridView to recalculate column width with changed data without losing scroll position
        Dim c As Object = dgv.DataSource
        dgv.DataSource = Nothing
        dgv.DataSource = c
        dgv.Refresh()
    End Sub

    Public Sub DGVRebind(ByRef dgv As BindingSource)  'allows DataGridView to recalculate column width with changed data without losing scroll position
        Dim c As Object = dgv.DataSource
        dgv.DataSource = Nothing
        dgv.DataSource = c
    End Sub

    ''' <summary>
    ''' Reflection is needed because DoubleBuffered is a protected property of Control; GetProperty
    ''' returns Nothing if the name is not found, and SetValue would then throw.
    ''' </summary>
    Public Sub DoubleBufferedDGV(ByRef dgv As DataGridView, ByVal setting As Boolean)
        ' 110216 double buffering for DGV - works
        'can either set double buffered to false here, or via the property set in VS

        dgv.GetType().GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(dgv, setting, Nothing)
    End Sub

    Public Function FlukeRead(ByRef command_Renamed As String) As String
        Dim respString As String
        Dim timer_Renamed As New Quasi97.CStopWatchMM
        Try
            ' Discarding stale input first means the later ReadExisting returns only the reply to
            ' this command.
            COM232.DiscardInBuffer()
            COM232.WriteLine(command_Renamed)
            timer_Renamed.Reset()
            ' Busy-waits until the stopwatch reads 100; any reply that arrives later is not read
            ' by this call.
            Do
            Loop While timer_Renamed.ElapsedTime < 100
            respString = COM232.ReadExisting
            ' Keeps only the text before the first CR, because ParseNext uses just the first
            ' character of the delimiter; for example, "1.5" CR LF gives "1.5".
            FlukeRead = modMain.ParseNext(respString, vbCrLf)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "FlukeRead")
            ' Any failure, such as a closed port, is reported and yields "".
            FlukeRead = ""
        End Try
    End Function

    Public Sub FlukeWrite(ByRef command_Renamed As String)
        ' No handling here, so any exception from the port reaches the caller.
        COM232.WriteLine(command_Renamed)
    End Sub

    Public Sub gShowForm(ByRef frPtr As Form)
        frPtr.Show()
    End Sub


    Public Sub GetAppDataPath()

        ' Only builds the path strings; the folders are not created.
        AppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & "Example Instruments Co\OBSARIA"
        AppDataUserPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\" & "Example Instruments Co\OBSARIA"
    End Sub
    Public Sub AddCustomProperty(ByVal UsrName As String, ByVal PropName As String, ByVal RestrChoice As Boolean, ByVal availlist As String, ByVal seqstress As Boolean, ByRef colObjects As ArrayList, ByRef propDetails As String(,), ByVal objptr As Object)
        'add a custom user property to the module collection
        'a Dictionary object cannot be used for this purpose because the same object, eg "CalStart", may have a different UsrName for 2 or more properties (may appear more than once in the collection)

        colObjects.Add(objptr)
        ' The count after the add becomes the column index, so the first property lands in column
        ' 1 and column 0 is never filled here. ReDim Preserve can only grow the last dimension, so
        ' propDetails must be Nothing or already have a first dimension of 0 to 4.
        Dim cnt As Short = colObjects.Count
        ReDim Preserve propDetails(4, cnt)
        propDetails(0, cnt) = UsrName
        propDetails(1, cnt) = PropName
        propDetails(2, cnt) = CStr(RestrChoice)
        propDetails(3, cnt) = availlist
        propDetails(4, cnt) = CStr(seqstress)

    End Sub
    Public Sub StripCharFromString(ByRef str1 As String, ByRef stripchar As String)
        Dim idx As Integer
        Dim tempstr As String = ""
        ' Only the first character is used, and the caller's variable is shortened too because it
        ' is passed ByRef; if stripchar is empty, no character matches it and str1 is unchanged.
        If Len(stripchar) > 1 Then
            stripchar = Left(stripchar, 1)
        End If
        For idx = 1 To Len(str1)
            If Mid(str1, idx, 1) <> stripchar Then
                tempstr = tempstr & Mid(str1, idx, 1)
            End If
        Next idx
        ' Writes the stripped text back into the caller's string.
        str1 = tempstr
    End Sub


    Public Function CalcCRC(ByRef buf As String, ByVal cnt As Short, ByRef r As Integer) As Integer
        'Take a binary string representation and calculate a CRC.
        Dim idx As Integer, bit As Integer, b As Integer

        ' buf is ByRef, so the caller's string also loses its blanks.
        StripCharFromString(buf, " ") 'remove any blanks
        For idx = 1 To Len(buf)
            ' Each character code is consumed least significant bit first.
            b = Asc(Mid(buf, idx, 1))
            For bit = 0 To 7
                ' When the outgoing data bit and the low bit of r differ, r is shifted and XORed
                ' with the constant. For example, a single 1 bit with r = 0 gives 3803. Because r
                ' is ByRef, the caller's value is updated, so calls can be chained over several
                ' strings.
                If (b And 1) Xor (r And 1) Then
                    r = (r >> 1) Xor 3803
                Else
                    r = r >> 1
                End If
                b = b >> 1
            Next bit
        Next idx
        CalcCRC = r
    End Function


    ''' <summary>
    ''' The host's message box features (Quasi97 gUserMsgBox's features argument); 0 is its plain box.
    ''' </summary>
    Public Enum MsgQstMsgBoxStyle As Integer
        eMsgBoxDefault = 0
    End Enum
    ''' <summary>
    ''' A new object of a class of another library of the program, by its full name (the library is
    ''' the name's first part), for libraries that reference this one.
    ''' </summary>
    Public Function NewByName(ByVal fullName As String) As Object
        ' Builds an assembly-qualified name from the first dotted part; for example,
        ' "QPSSplitLib2.clsHardware" becomes "QPSSplitLib2.clsHardware, QPSSplitLib2". Passing
        ' True makes a missing type throw, and the class needs a public parameterless constructor.
        Return Activator.CreateInstance(Type.GetType(fullName & ", " & fullName.Split("."c)(0), True))
    End Function
    Public Function gUserMsgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = vbOKOnly, Optional ByRef title As String = "EvteRen") As MsgBoxResult
        If QST Is Nothing Then
            gUserMsgBox = MsgBox(Prompt, style, title)
        Else
            ' The host's result is converted to MsgBoxResult.
            gUserMsgBox = QST.UserMsgBox(Prompt, style, title, MsgQstMsgBoxStyle.eMsgBoxDefault)
        End If
    End Function
    Public Sub SetStatus(ByVal thestat As String)
        If Not (QST Is Nothing) Then
            ' Shows the status text in the host's message box; with no host, nothing is shown.
            QST.UserMsgBox(thestat, vbOKOnly, "EvteRen", MsgQstMsgBoxStyle.eMsgBoxDefault)
        End If
    End Sub
    Public Function FormatEENum(ByVal number As Object, Optional ByRef FieldSize As Short = 8) As String
        Dim result As String

        Try
            result = ""
            If IsNumeric(number) Then
                ' Parsed with the current culture and printed with five decimals; for example,
                ' 1234.5 becomes "1234.50000", which is then cut to "1234.500" at a FieldSize of
                ' 8.
                result = Single.Parse(number).ToString("F5")
            Else
                result = CStr(number)
            End If
            If Len(result) > FieldSize Then
                ' Cuts the text off, with no rounding.
                Return result.Substring(0, FieldSize)
            Else
                Return result
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "FormatEENum ")
        End Try
        ' Reached only after an exception, so errors yield "".
        FormatEENum = ""
    End Function

    Public Function ExtractDataRev(ByRef buffer() As Short, ByRef BitStart As Integer, ByRef TotalBits As Short) As Decimal
        Dim i As Integer, reverse As Decimal
        For i = 0 To TotalBits - 1
            ' Bits are counted from the high end of each 16-bit word, and the first bit read
            ' becomes the highest bit of the result. For example, a word of &HA000 with BitStart 0
            ' and TotalBits 4 reads 1,0,1,0, which gives 10. With no Try block, an index past the
            ' buffer throws to the caller.
            If Not (buffer((i + BitStart) \ 16) And 2 ^ (15 - (i + BitStart) Mod 16)) = 0 Then
                reverse = reverse + 2 ^ (TotalBits - 1 - i)
            End If
        Next i
        ExtractDataRev = reverse
    End Function

    Public Function ExtractData(ByRef buffer() As UShort, ByRef BitStart As Integer, ByRef TotalBits As Short) As Decimal
        Dim result As Decimal, i As Integer
        Try
            For i = 0 To TotalBits - 1
                ' Bits are counted from the low end of each word, and the first bit read becomes
                ' bit 0 of the result. For example, a word of 5 with BitStart 0 and TotalBits 3
                ' gives 5, and a BitStart of 16 starts in the second word.
                If Not (buffer((i + BitStart) \ 16) And 2 ^ ((i + BitStart) Mod 16)) = 0 Then
                    result = result + 2 ^ i
                End If
            Next i
            ExtractData = result
        Catch ex As Exception
            ' After an index error is reported, the function returns 0.
            ExceptionHandler(ex, ErrModID, "ExtractData " & i & " " & BitStart & " " & TotalBits)
        End Try
    End Function

    Public Sub ExceptionHandler(ByVal ex As Exception)
        gUserMsgBox(ex.Message & vbCr & ex.StackTrace & vbCr, , ex.Source)
    End Sub
    Public Sub ExceptionHandler(ByVal ex As Exception, ByVal ErrSource As String, ByVal FuncName As String)
        ' ErrSource does not appear in the message; the box title is ex.Source.
        gUserMsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, , ex.Source)
    End Sub
    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        gUserMsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, , ex.Source)
    End Sub

    ''' <summary>
    ''' Returns the second dash-separated field, for example "B" from "A-B-C", or "" when fld
    ''' contains no dash.
    ''' </summary>
    Public Function GetSchRev(ByVal fld As String) As String
        Dim tmpstr As String
        tmpstr = "-"
        ParseNext(fld, tmpstr)
        tmpstr = "-"
        GetSchRev = ParseNext(fld, tmpstr)
    End Function

    ''' <summary>
    ''' Splits off the text before the first occurrence of the delimiter's first character and
    ''' removes it, along with the delimiter, from sLine. For example, "12 34" with " " returns "12"
    ''' and leaves "34". An empty delimiter means a space; if the delimiter is not found, the whole
    ''' line is returned and sLine becomes "".
    ''' </summary>
    Public Function ParseNext(ByRef sLine As String, ByRef sDelim As String) As String
        Dim pos As Short
        Dim loc As Short, str1 As String, str2 As String

        If sDelim = "" Then
            str1 = " "
        Else
            str1 = Left(sDelim, 1)
        End If

        loc = InStr(sLine, str1)
        If loc Then
            str2 = Left(sLine, loc - 1)
            sLine = Right(sLine, Len(sLine) - loc)
        Else
            str2 = sLine
            sLine = ""
        End If
        ParseNext = str2
    End Function
    Public Function ValidateItem2(ByVal valoption As ValidateOptions, ByRef item As Object, ByVal label As String, ByVal subsets As Array) As Boolean
        'general purpose data range validation routine
        'subsets is array of range limits to validate agains, pairs of floats
        ValidateItem2 = False
        Try
            Dim str1 As String, dval As Double
            ' Val reads only a leading number, so non-numeric text is checked as 0.
            dval = Val(item)
            str1 = label & ". " & dval & " is out of range: "
            Dim i As Short, tsw As Boolean = False
            Dim hibound, lobound As Object
            ' Limits are read as lo, hi pairs, and a value inside any one pair passes. For
            ' example, with {0, 10, 20, 30}, 15 fails and the message lists "0 .. 10; 20 .. 30; ".
            For i = 0 To UBound(subsets) Step 2
                lobound = subsets(i)
                hibound = subsets(i + 1)
                str1 = str1 & lobound & " .. " & hibound & "; "
                If ((dval >= lobound) And (dval <= hibound)) Then
                    tsw = True
                    Exit For
                End If
            Next i
            If Not tsw Then
                If valoption = ValidateOptions.eQuiet Then
                    ' Clamps using only the first pair, even if there are more; in the example
                    ' above, 15 becomes 10 and the function returns True.
                    lobound = subsets(0)
                    hibound = subsets(1)
                    If item < lobound Then item = lobound
                    If item > hibound Then item = hibound  'fix the bad point by setting to lowest or highest good val
                    ValidateItem2 = True
                Else
                    ' enormal shows the message and fails, eSkip passes, and eException fails
                    ' without a message.
                    Select Case valoption
                        Case ValidateOptions.enormal
                            gUserMsgBox(str1, MsgBoxStyle.Information, "obsaria")
                            ValidateItem2 = False
                        Case ValidateOptions.eSkip
                            ValidateItem2 = True
                        Case ValidateOptions.eException
                            ValidateItem2 = False
                        Case Else
                            ValidateItem2 = True
                    End Select
                End If
            Else
                ValidateItem2 = True
            End If
        Catch ex As Exception
            ' The function then returns False, its initial value, as it does for an odd number of
            ' limits, where the pair index goes past the array.
            ExceptionHandler(ex, "ValidateItem2", ErrModID)
        End Try

    End Function

    Public Function ValidateItem(ByRef item As String, ByRef label As String, ByVal Subsets() As Double) As Boolean
        ' The item goes ByRef through an Object parameter, so a value clamped in eQuiet mode is
        ' converted back into the caller's variable.
        Return ValidateItem2(gValidateOption, item, label, Subsets)

    End Function
    Public Function ValidateItem(ByRef item As Single, ByRef label As String, ByVal Subsets() As Single) As Boolean
        Return ValidateItem2(gValidateOption, item, label, Subsets)
    End Function

    Public Function ValidateItem(ByRef item As Double, ByRef label As String, ByVal Subsets() As Double) As Boolean
        Return ValidateItem2(gValidateOption, item, label, Subsets)
    End Function
    Public Function ValidateItem(ByRef item As Integer, ByRef label As String, ByVal Subsets() As Integer) As Boolean
        Return ValidateItem2(gValidateOption, item, label, Subsets)
    End Function
    Public Function ValidateItem(ByRef item As Short, ByRef label As String, ByVal Subsets() As Short) As Boolean
        Return ValidateItem2(gValidateOption, item, label, Subsets)
    End Function
    Public Function CLogic(ByVal data As Boolean) As Short
        ' True gives 1 and False gives 0.
        CLogic = IIf(data, 1, 0)
    End Function

    Public Function GetDLLVersion(ByVal fName As String) As String
        'given dll filename.tail (must be in global search path) return the dll version (file version)
        '101208 From an example in .NET doc, return the dll version
        Try
            ' LoadFrom loads the assembly into the process and then ProductVersion is read from
            ' its file; any failure falls through to "".
            Return FileVersionInfo.GetVersionInfo(New Uri(System.Reflection.Assembly.LoadFrom(fName).CodeBase).LocalPath).ProductVersion
        Catch ex As Exception
            'OBSARIA userhelper has no DLL so return ""
        End Try
        GetDLLVersion = ""

    End Function
End Module
