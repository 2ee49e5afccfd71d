' Holds the state the forms share: the host application reference QST, the hardware link objects,
' the two forms, and the one persisted option, SetFieldAngle. Settings are kept in an INI file
' under AppDataPath and go through the kernel32 profile-string functions. GetAppDataPath therefore
' has to run before StoreParameters or RestoreParameters; otherwise the path is just
' "\WaferAutoSet.ini". Errors and prompts use the host's message box when QST is set and a Windows
' Forms box otherwise.
Imports Quasi97
Imports EGWaferNET
Imports EGWaferNET.Driver
Imports System.Text

Module ModMain

    Private Const ErrModId As String = "ModMain"
    Public QST As Quasi97.Application
    Declare Function WritePrivateProfileString Lib "kernel32" Alias _
                                "WritePrivateProfileStringA" (ByVal lpApplicationName As String, _
                                            ByVal lpKeyName As String, ByVal lpString As String, _
                                            ByVal lpFileName As String) As Integer
    Declare Function GetPrivateProfileString Lib "kernel32" _
                            Alias "GetPrivateProfileStringA" _
                            (ByVal lpAppName As String, ByVal lpKeyName As String, _
                             ByVal lpDefault As String, _
                             ByVal lpReturnedString As StringBuilder, _
                             ByVal nSize As Integer, _
                             ByVal lpFileName As String) As Integer

    Private Const MyDBFileN As String = "\WaferAutoSet.ini"

    Public clsHOptionInitialized As Boolean
    Public Const Manufacturer As String = "Fabrikam Devices"
    Public WaferLinkOpt As clsHardwareOption
    Public WaferProberLink As HardwareLinks
    Public FieldLinkOpt As clsHardwareOption
    Public QpsSplitLink As QPSSplitLib.clsHardware

    Public gFrmDiag As FrmDiagnostics = New FrmDiagnostics
    Public gfrmUSer As New FrmUserMenu

    Public AppDataPath As String = ""
    Public SetFieldAngle As Boolean
    Public WaferSet As Object
    ''' <summary>
    ''' Builds the per-machine data folder from CommonApplicationData, the manufacturer name and
    ''' "EGWafer". It only sets the string and does not create the folder.
    ''' </summary>
    Public Sub GetAppDataPath()
        Dim Temp As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)
        Temp = Temp & "\" + Manufacturer + "\EGWafer"
        AppDataPath = Temp
    End Sub
    ''' <summary>
    ''' The message holds the function name in brackets, the exception text and the stack trace;
    ''' ErrSource becomes the box title.
    ''' </summary>
    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As System.Exception, ByVal ErrSource As String)
        If Not (QST Is Nothing) Then
            QST.UserMsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ErrSource, 0)
        Else
            MessageBox.Show("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, ErrSource, MessageBoxButtons.OK)
        End If
    End Sub
    Public Sub StoreParameters()

        Try
            Dim FName As String = AppDataPath & MyDBFileN
            ' A missing file is not checked here; the write below creates it.
            If IO.File.Exists(FName) AndAlso (IO.File.GetAttributes(FName) And IO.FileAttributes.ReadOnly) <> 0 Then
                MsgBox("The \WaferAutoSet.ini is read-only. settings were not saved.")
            End If
            ' Multiplying the Boolean by 1 gives its VB numeric value, so True is stored as "-1"
            ' and False as "0".
            WriteDataToIniFile(FName, "Options", "SetAngleOffset", SetFieldAngle * 1)

        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, ErrModId)
        End Try

    End Sub
    Public Function RestoreParameters() As Boolean

        Dim Ret As Boolean
        Try
            Dim fName As String = AppDataPath & MyDBFileN
            ' If the data folder has no copy, a file next to the executable is moved (not copied)
            ' there, so later runs read only the data-folder copy.
            If Not IO.File.Exists(fName) Then
                If IO.File.Exists(My.Application.Info.DirectoryPath & MyDBFileN) Then
                    IO.File.Move(My.Application.Info.DirectoryPath & MyDBFileN, fName)
                Else
                    MsgBox("Warning!" & vbCr & "WaferAutoSet.ini file was not found. All system parameters will be set to default." & vbCr)
                    Return False
                End If
            End If
            ' The text read back converts to Boolean by a nonzero test: "-1" gives True, and the
            ' default "0" gives False.
            SetFieldAngle = GetDataFromIniFile(fName, "Options", "SetAngleOffset", 0)
            Ret = True
        Catch ex As Exception
            ExceptionHandler("clsProber: RestoreParameters", ex, ErrModId)
            Ret = False
        End Try
        Return Ret
    End Function

    ''' <summary>
    ''' Returns the value as text. When the key, section or file is missing, the API puts DefParam
    ''' into the buffer instead.
    ''' </summary>
    Public Function GetDataFromIniFile(ByVal FileName As String, _
                                        ByVal Section As String, _
                                        ByVal item As String, _
                                        Optional ByVal DefParam As String = "Not Found") As String

        ' Longer stored values come back cut short to fit this 250-character buffer.
        Dim Buff As StringBuilder = New StringBuilder(250)
        Dim n As Integer = GetPrivateProfileString(Section, item, DefParam, Buff, Buff.Capacity, FileName)
        ' Maps the literal "Not Found" back to DefParam, so a caller that passes its own default
        ' gets that default even when the sentinel text comes back.
        Return IIf(Buff.ToString() = "Not Found", DefParam, Buff.ToString())
    End Function

    Public Sub WriteDataToIniFile(ByVal FileName As String, _
                                        ByVal Section As String, _
                                        ByVal item As String, _
                                        ByVal data As String)

        WritePrivateProfileString(Section, item, data, FileName)
    End Sub
    ''' <summary>
    ''' Routes the same way as ExceptionHandler: the host message box with help context 0 when QST
    ''' is set, a plain MsgBox otherwise. It returns the button the user chose.
    ''' </summary>
    Public Function gUserMSGBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = 0, Optional ByRef title As String = "EGWafer") As MsgBoxResult
        If QST Is Nothing Then
            gUserMSGBox = MsgBox(Prompt, style, title)
        Else
            gUserMSGBox = QST.UserMsgBox(Prompt, style, title, 0)
        End If
    End Function

    ''' <summary>
    ''' The input and result arrays are passed as references to their first elements, and the
    ''' element count is passed separately.
    ''' </summary>
    Declare Function MedianFilter Lib "ISIServModC.dll" (ByRef numbers As Double, ByVal num_elements As Integer, ByVal medianfactor As Integer, ByRef rsltArray As Double) As Short
End Module
