Imports System.IO
''' <summary>
''' Shared state for the module: the host object, the hardware object and the pin lists that the
''' tests read.
''' </summary>
Module Main
    Public AssyTitle As String = "PreampBaseNET:"
    Public qst As Object
    Public Hdw As Object

    Public mvarPinArray As List(Of PinArrayItem)
    Public mvarPinExceptArray As List(Of PinArrayExceptItem)

    ''' <summary>
    ''' Added to each pin's series resistance to form the short threshold. For example, 20 plus 100
    ''' gives a 120 threshold.
    ''' </summary>
    Public gPTPTFAILSHORTRES As Single = 100
    'module level to keep track of DTCard Errors
    Friend DTCardInvalidError As Integer = 0
    Public Enum HardwareVersionEnum
        HVer2001
        HVer2001Plus
        HVer2002
        HVer2002USB
        HVer2002USB2
    End Enum
    Public Sub ExceptionHandler(ByVal FuncName As String, _
        ByVal ex As Exception, ByVal ErrSource As String)
        MyMesgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr)
    End Sub

    ''' <summary>
    ''' A message box that can be called in a Web environment as well as a Windows
    ''' environment.
    ''' </summary>
    ''' <param name="Prompt">The message to display.</param>
    ''' <returns>Returns the button that was chosen.</returns>
    ''' <remarks>Ideally,
    ''' there would be a separate method for storing a web supplied "UserMsgBox"
    ''' object in the shell, but there is no way to add a method to the Shell
    ''' object, unless it is a qst object. In the web environment, it is a good
    ''' idea to define a method with the same name in the Web interface, which
    ''' can place the message into some status display area.</remarks>
    Public Function MyMesgBox(ByRef Prompt As String, _
           Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly) _
       As MsgBoxResult

        ' With no host object, a plain Windows message box is shown instead.
        If qst Is Nothing Then
            MyMesgBox = MsgBox(Prompt, style, AssyTitle)
        Else
            MyMesgBox = qst.UserMsgBox(Prompt, style, AssyTitle, 0)
        End If

    End Function
    ''' <summary>
    ''' Only zero maps to FAIL; any other value maps to OK.
    ''' </summary>
    Public Function BoolToStrFail(ByRef data As Int16) As String
        If data = 0 Then
            BoolToStrFail = "FAIL"
        Else
            BoolToStrFail = "OK"

        End If
    End Function

    Friend Function localvalidatequasilicense() As Boolean


        ' Any exception here returns False, so the module is refused rather than allowed.
        Try

            'note the following will imply valid license true because currently we are not using MainBoardParameters in several boards.
            If qst.MainBoardParameters Is Nothing Then Return True
            Dim DLLPath As String = Path.GetFullPath(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location) & "\..\Preamps.NET\")
            Dim ts As Date = RetrieveLinkerTimestamp(DLLPath & qst.CurPreampParameters.PreampDLLName & ".dll")
            Dim MaintValidByDate As Date = qst.MainBoardParameters.MaintenanceValidBy
            ' License states 0, 2 and 3 skip the maintenance check entirely.
            Select Case qst.QSTHardware.LicenseValid
                Case 2, 3
                    'if QST4 then we don't validate using maintenance on the preamp cards.
                    Return True
                Case 0
                    'if the license state is 0 then we do not verify the maintenance on the board...
                    Return True

            End Select

            ' The module is refused only when its link time is strictly later than the maintenance
            ' date. A module linked on that date still passes.
            If (Date.Compare(ts, MaintValidByDate) > 0) Then
                Dim tVIn As FileVersionInfo = FileVersionInfo.GetVersionInfo(DLLPath & qst.CurPreampParameters.PreampDLLName & ".dll")

                MyMesgBox("Module " & qst.CurPreampParameters.PreampDLLName & " " & tVIn.FileVersion & " is not supported because it is newer [" & ts.ToString("d") & "] than your maintenance period. Please renew your software maintenance contract [" & MaintValidByDate.ToString("d") & "].", MsgBoxStyle.Exclamation)
                Return False
            End If


            Return True
        Catch ex As Exception
            ExceptionHandler("localvalidatequasilicense", ex, "Main")
            Return False
        End Try
    End Function

    Private Function RetrieveLinkerTimestamp(AssyFile As String) As DateTime
        ' Only the first 2048 bytes are read, so the PE header must start within that range.
        Dim b As Byte() = New Byte(2047) {}
        Dim s As System.IO.Stream = Nothing
        Try
            s = New System.IO.FileStream(AssyFile, IO.FileMode.Open, IO.FileAccess.Read)
            s.Read(b, 0, 2048)
        Finally
            If Not s Is Nothing Then
                s.Close()
            End If
        End Try

        ' Offset 60 holds the PE header offset, and the link time is stored 8 bytes past it as
        ' seconds since 1970 UTC. For example, 86400 gives 2 January 1970.
        Dim i As Integer = System.BitConverter.ToInt32(b, 60)
        Dim secondsSince1970 As Integer = System.BitConverter.ToInt32(b, i + 8)
        Dim dt As New DateTime(1970, 1, 1, 0, 0, 0)
        dt = dt.AddSeconds(secondsSince1970)
        ' Only the whole-hour part of the local UTC offset is added.
        dt = dt.AddHours(TimeZone.CurrentTimeZone.GetUtcOffset(dt).Hours)
        Return dt
    End Function


    ''' <summary>
    ''' The QST-I2C interface. And it wraps around the QST4 or greater interface.
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum eI2cType As Byte
        eei2c
        eei2cHSA
    End Enum

    Public Function InitDTCEeprom()

        Dim isiEeprom

        Try
            ' If the I2C wrapper cannot be created, this falls back to the older EEPROM object at
            ' address type 7.
            isiEeprom = Activator.CreateInstance("Quasi97", "Quasi97.EEI2C").Unwrap
            isiEeprom.I2cType = eI2cType.eei2cHSA

        Catch ex As Exception
            'we know it does not exist in certain SW configurations
            isiEeprom = CreateObject("Quasi97.EEPROM")
            isiEeprom.AddressType = 7 'HSADTC_EEPROM_ADDRESS
        End Try
        With isiEeprom
            .iD = "HSA_DTC"
            .AddItem("BoardID", "HSA_DTC")
            .AddItem("CRC", "")
            .AddItem("Revision", "ISI")
            'Added so that in configeeprom we skip checking the CRC
            .CRCField = 1
            .Address = 7
        End With
        Return isiEeprom

    End Function

    Public Sub ValidateDTCard()
        'if this board is a QST4 then we do not need to validate the axis. If the axis is not connected we are going to throw error in Config_DTCard
        If qst.HSABuffBoardParams.GetRegBits(0, 8192) = 1 Then
            DTCardInvalidError = 2
            Exit Sub
        End If
        Dim isvalid As Boolean = True
        Dim cnt As Integer = 1
        'if we figure out that the CRC sum is invalid then run this portion of the code once... if it fails again then throw an error 
        Dim iSIeeprom = InitDTCEeprom()
        qst.QstStatus.Message = "Configuring DT Card..."
        ' The loop repeats until the EEPROM reports WRITTEN and field 2 reads ISI. The first pass
        ' only reads the card, and later passes ask the user first.
        Do While isvalid And ((iSIeeprom.Initialized <> [Enum].Parse(iSIeeprom.Initialized.GetType, "WRITTEN")) OrElse (iSIeeprom.EEGetReadField(2).ToUpper.Trim <> "ISI"))
            If cnt > 1 Then
                ' Start is cleared while the dialog is open and restored afterwards.
                qst.QuasiParameters.Start = False
                Select Case qst.UserMsgBox("There was a problem (#3) configuring your daughter card. Please remove HSA/HDA sample then click RETRY. If the problem persists, contact technical support.", MsgBoxStyle.AbortRetryIgnore, qst.CurPreampParameters.iD, 0)
                    Case MsgBoxResult.Retry
                        'do nothing 
                    Case Else
                        isvalid = False
                End Select
                qst.QuasiParameters.Start = True
            End If
            cnt += 1
            'if Cancel then skip the eereceive(which it will fail) being called and exit the loop
            If isvalid Then
                ' A fresh EEPROM object is created before every read.
                iSIeeprom = InitDTCEeprom()
                iSIeeprom.EEReceive()
            End If

        Loop

        If isvalid Then
            DTCardInvalidError = 0
        Else
            DTCardInvalidError = 3
        End If

    End Sub

    Public Sub ThrowError(ByVal enumber As Integer)
        qst.UserMsgBox("We have a problem (#" & enumber.ToString & ") configuring your DT Card", MsgBoxStyle.OkOnly, qst.CurPreampParameters.iD, 0)
    End Sub

    Public Sub DisposeQST()
        qst = Nothing
        Hdw = Nothing
    End Sub
End Module
