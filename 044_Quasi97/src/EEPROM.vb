Option Explicit On
Imports System.Runtime.InteropServices

''' <summary>
''' Image of a board's identification memory: one row per field with its name, the value to
''' write, the value read back, its type and width in bytes. EEFrEnd, EEI2C, EEQPS and EEBarWriter
''' move the image to and from the device; this class keeps the image, its CRC and the file copy
''' used when there is no hardware.
''' </summary>
<ClassInterface(ClassInterfaceType.AutoDual), ComVisible(True)> _
Public Class EEPROM
    Private Const ErrModID As String = "EEPROM: "

    ''' <summary>
    ''' Result of the last read. WRITTEN: the device holds a programmed image (the CRC matched).
    ''' </summary>
    Public Enum EEPROMINIT As Short
        NOTREAD = 0
        SUCCESS = 1
        FAILED = 2
        WRITTEN = 1
    End Enum

    ''' <summary>
    ''' Codes passed to Raise_Event around device transfers. Here RECEIVESEND stands for a send
    ''' (EESendInitiate / EESendTerminate); a derived class may map the codes onto its own events.
    ''' </summary>
    Public Enum EVENTX_TYPE As Integer
        EE_RECEIVESEND_INITIATE = 0
        EE_RECEIVESEND_TERMINATE = 1
        EE_RECEIVE_INITIATE = 2
        EE_RECEIVE_TERMINATE = 3
    End Enum
    Protected Const evBeginSend As Integer = EVENTX_TYPE.EE_RECEIVESEND_INITIATE
    Protected Const evEndSend As Integer = EVENTX_TYPE.EE_RECEIVESEND_TERMINATE

    ''' <summary>
    ''' Stored in column 3 ("binary") of each row.
    ''' </summary>
    Public Enum EEFieldTypes As Byte
        StringField = 0
        [String] = 0
        Unknown = 1
        IntField = 2
        Int = 2
        IntSingleD2 = 3
        DblCent = 3
        IntSingleD3 = 4
        DblMill = 4
        A5 = 5
        SingleField = 6
        nonNumericStr = 7
        HString = 8
        HexString = 9
    End Enum

    Public Const EEFIELDWIDTH As Short = 8
    Public MaxFields As Short = 32
    Public MemStartAddr As Short = 0 'Set to 0 when initialized

    ''' <summary>
    ''' Columns by number: 0 name, 1 Write, 2 Read, 3 type, 4 width.
    ''' </summary>
    Public EEImg As New clsXarrayShell
    Public EEReadFromFile As Boolean = False
    ''' <summary>
    ''' Field indices the EEPROM dialog does not let the user change.
    ''' </summary>
    Public ProtectedFields As New List(Of Short)

    Private Const oldExt As String = ".DAT"
    Private Const newExt As String = ".xml"

    ''' <summary>
    ''' Each marker is one 8-byte field that reads as all zeros or all &amp;HFF.
    ''' </summary>
    Public Shared ReadOnly STRING0 As String = Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0) & Chr(0)
    Public Shared ReadOnly STRING255 As String = Chr(255) & Chr(255) & Chr(255) & Chr(255) & Chr(255) & Chr(255) & Chr(255) & Chr(255)
    Private noCRC As Boolean ' used to suppress CRC characters in EEERASE

    Public Event EESendInitiate()
    Public Event EESendTerminate()
    Public Event EEReceiveInitiate()
    Public Event EEReceiveTerminate()

    Public Property CRCField As Short
    Public Property SubAddress As Short
    Public Property CSMask As Short = -1
    Public Property Initialized As EEPROMINIT
    Public Property AddressType As Short
    Public Property Address As UShort
    Public Property iD As String = ""
    ''' <summary>
    ''' Set once the user has been told about a problem with this image.
    ''' </summary>
    Public Property UserWarned As Boolean

    Public Sub New()
        ' Other code addresses these columns by number: 0 name, 1 Write, 2 Read, 3 type, 4 width.
        ' Their order must not change.
        With EEImg.Table.Columns
            .Clear()
            .Add("Field", GetType(String))
            .Add("Write", GetType(String))
            .Add("Read", GetType(String))
            .Add("binary", GetType(Byte)).DefaultValue = EEFieldTypes.StringField
            .Add("width", GetType(Short)).DefaultValue = EEFIELDWIDTH
        End With
    End Sub

    ''' <summary>
    ''' Derived classes map these codes onto their own events.
    ''' </summary>
    Protected Overridable Sub Raise_Event(ByVal evnttype As Integer)
        Select Case evnttype
            Case EVENTX_TYPE.EE_RECEIVESEND_INITIATE
                RaiseEvent EESendInitiate()
            Case EVENTX_TYPE.EE_RECEIVESEND_TERMINATE
                RaiseEvent EESendTerminate()
            Case EVENTX_TYPE.EE_RECEIVE_INITIATE
                RaiseEvent EEReceiveInitiate()
            Case EVENTX_TYPE.EE_RECEIVE_TERMINATE
                RaiseEvent EEReceiveTerminate()
        End Select
    End Sub

    Public Function GetCharMy(ByRef fieldnum As Short, ByRef charnum As Short) As Byte
        If charnum <= Len(EEImg.Table.Rows(fieldnum)(1)) Then
            ' charnum is 1-based as in Mid. Past the end of the value the result is 32, a space.
            GetCharMy = CByte(Asc(Mid(EEImg.Table.Rows(fieldnum)(1), charnum, 1)))
        Else
            GetCharMy = 32
        End If
    End Function

    Private Function FileSectionName() As String
        Return iD.Replace(" ", "").Replace("/", "").Replace("\", "")
    End Function

    ''' <summary>
    ''' Reads the Read column from AppDataPath\EEPROMS\&lt;ID&gt;.xml (or a legacy .DAT, which is
    ''' converted), then checks the CRC.
    ''' </summary>
    Public Sub EERead_FromFile()
        Dim sectionName As String = FileSectionName()
        Dim filename As String = AppDataPath & "\EEPROMS\" & sectionName

        Try
            If IO.File.Exists(filename & newExt) Then
                Dim ds As New DataSet
                ds.ReadXml(filename & newExt)
                Dim secRows As DataRow() = ds.Tables("Section").Select("Name='" & sectionName.Replace("'", "''") & "'")
                If secRows.Length > 0 Then
                    Dim setRows As DataRow() = ds.Tables("Setting").Select("Section_Id='" & secRows(0).Item("Section_Id").ToString & "'")
                    Dim i As Short
                    For Each Row As DataRow In setRows
                        i = Short.Parse(Row.Item("Name").ToString)
                        If i < EEImg.Table.Rows.Count Then
                            EEImg.Table.Rows(i)(2) = Row.Item("Value")
                        End If
                    Next
                End If
            ElseIf IO.File.Exists(filename & oldExt) Then
                Using reader As New System.IO.StreamReader(filename & oldExt)
                    Dim i As Short = 0
                    While Not reader.EndOfStream And i < EEImg.Table.Rows.Count
                        EEImg.Table.Rows(i)(2) = reader.ReadLine
                        i += 1S
                    End While
                End Using
                EEWrite_ToFile()
                IO.File.Delete(filename & oldExt)
            End If
            EECRCValidate()
        Catch ex As Exception
            ExceptionHandler("EERead_FromFile", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the Write column to AppDataPath\EEPROMS\&lt;ID&gt;.xml, keyed by row index.
    ''' </summary>
    Public Sub EEWrite_ToFile()
        Dim sectionName As String = FileSectionName()
        Try
            If Not IO.Directory.Exists(AppDataPath & "\EEPROMS") Then IO.Directory.CreateDirectory(AppDataPath & "\EEPROMS")
            Dim ds As DataSet = ADOUtils.initXMLDataSet()
            For i As Short = 0 To CShort(EEImg.Table.Rows.Count - 1)
                ADOUtils.SetXMLitem(Of String)(ds, sectionName, i.ToString, Trim(EEImg.Table.Rows(i).Item(1).ToString), EEImg.Table.Rows(i).Item(0).ToString)
            Next
            ds.WriteXml(AppDataPath & "\EEPROMS\" & sectionName & newExt)
        Catch ex As Exception
            ExceptionHandler("EEWrite_ToFile ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the image. Without a device (or in file mode) the Write values go to the file copy.
    ''' </summary>
    Public Overridable Sub EESend(Optional ByVal skipCRC As Boolean = False)
        Try
            Raise_Event(EVENTX_TYPE.EE_RECEIVESEND_INITIATE)
            CheckforDBNull()
            If Not skipCRC Then EESetCRC()
            EEWrite_ToFile()
        Catch ex As Exception
            ExceptionHandler("EESend", ex, ErrModID)
        Finally
            Raise_Event(EVENTX_TYPE.EE_RECEIVESEND_TERMINATE)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the image. Every Read value starts as &amp;HFF bytes, so a field not read keeps the
    ''' unprogrammed pattern.
    ''' </summary>
    Public Overridable Sub EEReceive()
        Try
            Raise_Event(EVENTX_TYPE.EE_RECEIVE_INITIATE)
            For fieldnum As Integer = 0 To EEImg.Table.Rows.Count - 1
                EEImg.Table.Rows(fieldnum)(2) = STRING255
            Next
            EERead_FromFile()
        Catch ex As Exception
            ExceptionHandler("EEReceive", ex, ErrModID)
        Finally
            Raise_Event(EVENTX_TYPE.EE_RECEIVE_TERMINATE)
        End Try
    End Sub

    Protected Sub EESetCRC()
        Dim CRCINITVAL As Integer = 4095 ' Initial value for the CRC CALCULATION...
        Dim CRCStr As String = ""
        Try
            For fieldnum As Short = 0 To CShort(EEImg.Table.Rows.Count - 1)
                With EEImg.Table.Rows.Item(fieldnum)
                    ' Numeric values longer than 8 characters are cut so the CRC covers what is sent.
                    If IsNumeric(.Item(1)) And Len(.Item(1)) > 8 Then
                        .Item(1) = Left(.Item(1), 8)
                    End If
                    If fieldnum <> CRCField Then
                        CRCStr = CRCStr & .Item(1).ToString()
                    End If
                End With
            Next fieldnum
            Dim CRCval As Integer = CalcCRC(CRCStr, CShort(Len(CRCStr)), CRCINITVAL)
            ' EEErase sets noCRC so the CRC field keeps its &HFF erase pattern.
            If Not noCRC Then
                EEImg.Table.Rows.Item(CRCField)(1) = Str(CRCval)
            End If
        Catch ex As Exception
            ExceptionHandler("EESetCRC", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' An all-&amp;HFF or all-zero CRC field counts as unprogrammed; it passes only if field 0
    ''' starts with a printable character.
    ''' </summary>
    Protected Function EECRCValidate() As EEPROMINIT
        Dim CRCstr As String = ""
        Dim Result As Boolean = False
        Try
            Dim crcRead As String = EEImg.Table.Rows(CRCField)(2).ToString()
            If crcRead = STRING255 Or crcRead = STRING0 Then
                Dim c As String = Left(EEImg.Table.Rows.Item(0)(2).ToString, 1)
                If c <> "" AndAlso Asc(c) > 32 And Asc(c) < 127 Then
                    Result = True
                End If
            Else
                For fieldnum As Short = 0 To CShort(EEImg.Table.Rows.Count - 1)
                    If fieldnum <> CRCField And EEGetReadField(fieldnum) <> STRING255 Then CRCstr &= EEGetReadField(fieldnum)
                Next
                Dim CRCCalc As Integer = CalcCRC(CRCstr, CShort(Len(CRCstr)), 4095)
                If CRCCalc = 0 Then CRCCalc = -1
                If IsNumeric(crcRead) Then
                    Result = (Integer.Parse(crcRead.Trim) = CRCCalc)
                End If
            End If
            If Result Then
                Initialized = EEPROMINIT.SUCCESS
            Else
                Initialized = EEPROMINIT.FAILED
            End If
            Return Initialized
        Catch ex As Exception
            ExceptionHandler("EECRCValidate", ex, ErrModID)
            Return EEPROMINIT.FAILED
        End Try
    End Function

    ''' <summary>
    ''' Writes &amp;HFF to every field (padded to MaxFields rows, CRC left erased), then restores
    ''' the named rows with their Write values.
    ''' </summary>
    Public Sub EEErase(Optional ByVal MaxFields As Short = 32)
        Dim tmptable As DataTable = EEImg.Table.Copy
        Try
            While EEImg.Table.Rows.Count < MaxFields
                EEImg.Table.Rows.Add()
            End While
            For fieldnum As Integer = 0 To EEImg.Table.Rows.Count - 1
                EEImg.Table.Rows(fieldnum)(1) = STRING255
            Next
            noCRC = True
            EESend(True)
            noCRC = False
            EEImg.Table.Rows.Clear()
            For fieldnum As Integer = 0 To tmptable.Rows.Count - 1
                If (Left(tmptable.Rows(fieldnum)(0).ToString, 1) = "[") Then Exit For
                EEImg.Table.ImportRow(tmptable.Rows(fieldnum))
            Next
        Catch ex As Exception
            ExceptionHandler("EEErase ", ex, ErrModID)
        End Try
    End Sub

    Public Function EEGetField(ByVal idx As Short) As String
        If idx > EEImg.Table.Rows.Count - 1 Then
            Throw New Exception("Invalid EE Field Idx: " & idx)
        End If
        Try
            Return Trim(EEImg.Table.Rows(idx).Item(1).ToString)
        Catch ex As Exception
            ExceptionHandler("EEGetField ", ex, ErrModID)
        End Try
        Return ""
    End Function

    Public Function EEGetReadField(ByVal idx As Short) As String
        If idx > EEImg.Table.Rows.Count - 1 Then
            Throw New Exception("Invalid EE Field Idx: " & idx)
        End If
        Try
            Return Trim(EEImg.Table.Rows(idx).Item(2).ToString)
        Catch ex As Exception
            ExceptionHandler("EEGetReadField ", ex, ErrModID)
        End Try
        Return ""
    End Function

    Public Sub EESetField(ByVal idx As Short, ByVal val_Renamed As String)
        If idx > EEImg.Table.Rows.Count - 1 Then
            Throw New Exception("Invalid EE Field Idx: " & idx)
        End If
        EEImg.Table.Rows(idx).Item(1) = val_Renamed
    End Sub

    ''' <summary>
    ''' Placeholder rows ("[n]") are always copied; named fields unless they read as all &amp;HFF.
    ''' </summary>
    Public Sub EEImageCopyReadToWrite()
        Try
            For Each r As DataRow In EEImg.Table.Rows
                If Left(r(0).ToString, 1) = "[" OrElse r(2).ToString <> STRING255 Then
                    r(1) = r(2)
                End If
            Next
        Catch ex As Exception
            ExceptionHandler("EEImageCopyReadToWrite", ex, ErrModID)
        End Try
    End Sub

    Public Sub AddItem(ByVal name As String, ByVal Default_Renamed As String)
        Try
            ' The Read value starts as "-1", which matches neither blank marker.
            EEImg.Table.Rows.Add(name, Default_Renamed, "-1", EEFieldTypes.StringField, EEFIELDWIDTH)
        Catch ex As Exception
            ExceptionHandler("AddItem ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a field with its stored type and width in bytes.
    ''' </summary>
    Public Sub AddItem2(ByVal name As String, ByVal Default_Renamed As String, ByVal fieldType As EEFieldTypes, ByVal width As Short)
        Try
            EEImg.Table.Rows.Add(name, Default_Renamed, "-1", fieldType, width)
        Catch ex As Exception
            ExceptionHandler("AddItem2 ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' One byte received from the device, as text.
    ''' </summary>
    Protected Function ReceiveChar(ByVal fieldnum As Short, ByVal ByteVal As Byte) As String
        ' Chr maps bytes above 127 through the current ANSI code page.
        Return Chr(ByteVal)
    End Function

    ''' <summary>
    ''' Status register of the device; 0 where there is no device to ask.
    ''' </summary>
    Public Overridable Function EEGetStatus() As Integer
        Return 0
    End Function

    ''' <summary>
    ''' Writes the image, reads it back and compares every field; fields that read back
    ''' differently are reported. True when all fields match.
    ''' </summary>
    Public Function EESendWithVerify() As Boolean
        EESend()
        EEReceive()
        Dim bad As String = ""
        For Each r As DataRow In EEImg.Table.Rows
            If Trim(r(1).ToString) <> Trim(r(2).ToString) Then bad &= " " & r(0).ToString
        Next
        If bad <> "" Then
            gUserMsgBox(iD & ": fields read back differently after writing:" & bad, MsgBoxStyle.Exclamation, "Quasi 97")
        End If
        Return bad = ""
    End Function

    ''' <summary>
    ''' Keeps a copy of the Write values in AppDataPath\EEPROMS\AllQST.xml, one section per ID keyed
    ''' by field name; other sections in the file are kept.
    ''' </summary>
    Public Sub BackUPEEPROM()
        Dim filename As String = AppDataPath & "\EEPROMS\AllQST" & newExt
        Try
            If Not IO.Directory.Exists(AppDataPath & "\EEPROMS") Then IO.Directory.CreateDirectory(AppDataPath & "\EEPROMS")
            Dim ds As DataSet
            If IO.File.Exists(filename) Then
                ds = New DataSet
                ds.ReadXml(filename, XmlReadMode.Auto)
            Else
                ds = ADOUtils.initXMLDataSet()
            End If
            For Each r As DataRow In EEImg.Table.Rows
                ADOUtils.SetXMLitem(Of String)(ds, FileSectionName(), r.Item(0).ToString, r.Item(1).ToString, Nothing)
            Next
            ds.WriteXml(filename)
        Catch ex As Exception
            ExceptionHandler("BackUPEEPROM", ex, ErrModID)
        End Try
    End Sub

    Public Sub CheckforDBNull()
        For Each R As DataRow In EEImg.Table.Rows
            ' Rows made by Rows.Add() hold DBNull in Write or Read.
            If IsDBNull(R.Item(1)) Then R.Item(1) = ""
            If IsDBNull(R.Item(2)) Then R.Item(2) = ""
        Next
    End Sub

End Class
