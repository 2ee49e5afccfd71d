Option Strict Off
Option Explicit On
Imports System.IO
Imports Quasi97

''' <summary>
''' The EG driver's globals: the prober, tester and wafer description objects, its forms, the
''' flags shared between the driver events and the forms, and the helpers they call.
''' </summary>
Module modMain

    Private Const ErrModId As String = "modMain: "
    Public Const Manufacturer As String = "Fabrikam Devices"

    Public QST As Quasi97.Application
    Public AppDataPath As String = ""

    Public objProber As New clsProber
    Public objWaferDesc As New clsWaferDesc
    Public objTester As New clsTester
    Public objVideo As New clsVideo

    ' Forms; GShowForm makes a new one when the form is missing or was closed.
    Public gfrmMain As frmMain
    Public gFrmDiag As frmDiagnostics
    Public gFrmWaferSM As frmWaferSliderMap
    Public gFrmWaferSetup As frmWaferSetup
    Public gFrmWaferDescr As frmWaferDescription
    Public gfrmPCAlign As frmProbeCardAlign
    Public gfrmTesterOpt As frmTesterOptions
    Public gfrmProbeTipClean As frmProbeTipClean
    Public gfrmProbeCardChange As FrmProbeCardChange
    Public gfrmBarSetup As frmBarSetup

    Public clsDriverInitialized As Boolean
    Public BlnLogErrors As Boolean
    Public IgnoreQSTEvents As Boolean
    Public StartInProgress As Boolean
    Public NeedToMove As Boolean
    Public GStartNextBlock As Boolean
    Public ProdTerminateBlockEnd As Boolean
    Public gOneSliderMode As Boolean
    Public multipleSequences As Boolean
    Public restoreMap As Boolean
    Public FrontEndBoard As Object
    ''' <summary>
    ''' Heads the probe card touches at once: the two channels of the front end.
    ''' </summary>
    Public objProbeCardNumberOfChannels As Short = 2

    ' Dynamic device selection
    Public DynamicEnabled As Boolean
    Public DynamicInBlocks As Boolean = False
    Public BlockNameList As Boolean = False
    Public WaferList As String = ""
    Public SuppressTemp As Boolean = False
    Public SuppressPerm As Boolean
    Public SuppressTempMsg As Boolean
    Public WarnedOperator As Boolean = False
    Public DisplayingDynamic As Boolean = False
    Public NeedRestoreDefault As Boolean = False
    Public DymapLoadedShowDefault As Boolean = False
    Public viewingDynamic As Boolean = False
    Public badDymapFlag As Boolean = False

    ''' <summary>
    ''' clsWaferDesc.ProductionOrder: by row, the heads lie along a row (clsWaferDesc.ProdOrder.ColThenRow).
    ''' </summary>
    Public Enum eProdOrder As Short
        eByRow = clsWaferDesc.ProdOrder.ColThenRow
    End Enum

    ''' <summary>
    ''' clsWaferDesc.ProductionOrder as the prober steps: right along a row, then up to the next.
    ''' </summary>
    Public Enum enumDieProductionOrder As Short
        Right_then_Up = clsWaferDesc.ProdOrder.ColThenRow
    End Enum

    ''' <summary>
    ''' clsBlock.TestOutcome of a die no grade was stored for.
    ''' </summary>
    Public Enum eTestResult As Short
        eNotTested = 0
    End Enum

    ''' <summary>
    ''' Grades stored as die outcomes (GetGradePurposeNumber); pass grades follow from usergrade on.
    ''' </summary>
    Public Enum PurposeEnum As Short
        Inputonly = 0
        FailHead = 1
        usergrade = 2
    End Enum

    ''' <summary>
    ''' Station numbers of the prober's handler (clsProber.RequestHandlerStatus).
    ''' </summary>
    Public Enum ProberStationID As Short
        PreAligner = 9
        ManualTrayStation = 10
        AutoLoaderStation = 11
        ChuckTopStation = 12
        TransferArmStation = 13
    End Enum

    Public Sub GetAppDataPath()
        AppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & Manufacturer & "\EGWafer"
    End Sub

    ''' <summary>
    ''' Restores the tester options (EGSetup.xml) and the wafer setup they name. A missing wafer
    ''' setup file falls back to generic.mdb.
    ''' </summary>
    Public Sub InitializeProberObj()
        Try
            If Not Directory.Exists(AppDataPath) Then Directory.CreateDirectory(AppDataPath)
            If objTester.RestoreParameters() Then
                If objTester.WaferSetupFile = "" OrElse Not File.Exists(objTester.WaferSetupFile) Then
                    objTester.WaferSetupFile = ""
                End If
                objWaferDesc.SetDBase(objTester.WaferSetupFile)
                objWaferDesc.RestoreParameters(-1)
            End If
        Catch ex As Exception
            ExceptionHandler("InitializeProberObj", ex, ErrModId)
        End Try
    End Sub

    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As System.Exception, ByVal ErrSource As String)
        If Not (QST Is Nothing) Then
            QST.UserMsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ErrSource, 0)
        Else
            MessageBox.Show("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, ErrSource, MessageBoxButtons.OK)
        End If
    End Sub

    Public Function gUserMSGBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = 0, Optional ByRef title As String = "EGWafer") As MsgBoxResult
        If QST Is Nothing Then
            gUserMSGBox = MsgBox(Prompt, style, title)
        Else
            gUserMSGBox = QST.UserMsgBox(Prompt, style, title, 0)
        End If
    End Function

    ''' <summary>
    ''' Shows the form, first making a new one of type frmType when there is none or it was closed.
    ''' </summary>
    Public Sub GShowForm(ByRef frmPtr As Form, ByVal frmType As Type)
        If frmPtr Is Nothing OrElse frmPtr.IsDisposed Then frmPtr = Activator.CreateInstance(frmType)
        frmPtr.Show()
        frmPtr.BringToFront()
        frmPtr.Select()
    End Sub

    ''' <summary>
    ''' Appends to ErrorLog.txt in AppDataPath; with LogMultiLines, logstr is split at EndLineText
    ''' into one line per piece.
    ''' </summary>
    Public Sub LogErrors(ByVal logstr As String, Optional ByVal LogMultiLines As Boolean = False, Optional ByVal EndLineText As String = "")
        Try
            Using sw As New StreamWriter(AppDataPath & "\ErrorLog.txt", True)
                If LogMultiLines And EndLineText <> "" Then
                    For Each s As String In Split(logstr, EndLineText)
                        sw.WriteLine(s)
                    Next
                Else
                    sw.WriteLine(Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " " & logstr)
                End If
            End Using
        Catch ex As Exception
            ExceptionHandler("LogErrors", ex, ErrModId)
        End Try
    End Sub

    ''' <summary>
    ''' Converts fNameNoExtension.ini in lAppDataPath to the XML settings file once; an existing XML
    ''' file is kept.
    ''' </summary>
    Public Sub ConvertINItoXML(ByVal lAppDataPath As String, ByVal fNameNoExtension As String)
        Dim sFullPath As String = lAppDataPath & "\" & fNameNoExtension & ".ini"
        Dim dFullPath As String = lAppDataPath & "\" & fNameNoExtension & ".xml"
        If File.Exists(sFullPath) And Not File.Exists(dFullPath) Then
            ISIServdotNet.INI2XML.Convert(sFullPath, dFullPath)
        End If
    End Sub

    ''' <summary>
    ''' The die outcome for the grade of the head just tested: the first pass grade plus 2, FailHead
    ''' when the head only failed, else usergrade.
    ''' </summary>
    Public Function GetGradePurposeNumber(ByRef Grade As String) As Short
        Try
            Dim results As Quasi97.ResultNet = CType(QST.TestSequencer, Quasi97.clsLegacyInterface).TestObjNet.colResults.Item(0)
            If results Is Nothing Then Return 0
            If results.PASSLIST.Count > 0 Then
                Return results.PASSLIST.Item(0) + 2
            ElseIf results.FAILLIST.Count > 0 Then
                Return PurposeEnum.FailHead
            Else
                Return PurposeEnum.usergrade
            End If
        Catch ex As Exception
            ExceptionHandler("GetGradePurposeNumber", ex, ErrModId)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Fills the combo with the wafer's map names and selects the tester's current map.
    ''' </summary>
    Public Sub RefreshMapCombo(ByRef cmbMapNumber As ComboBox)
        Dim ListNum As Integer = 0
        cmbMapNumber.Items.Clear()
        For i As Integer = 0 To objWaferDesc.MapCrossRefXAR.Count - 1
            cmbMapNumber.Items.Add(objWaferDesc.MapCrossRefXAR.Item(i).MapName)
            If objWaferDesc.MapCrossRefXAR.Item(i).MapNumber = objTester.WaferMapNumber Then ListNum = i
        Next i
        If cmbMapNumber.Items.Count > 0 Then cmbMapNumber.SelectedIndex = ListNum
    End Sub

    ''' <summary>
    ''' Depth-first search of the tree for the node whose Name is nodeName.
    ''' </summary>
    Public Function LookupNodeRec(ByVal tn As TreeNodeCollection, ByVal nodeName As String) As TreeNode
        For Each current_tn As TreeNode In tn
            If current_tn.Name = nodeName Then Return current_tn
            If current_tn.Nodes.Count > 0 Then
                Dim foundTn As TreeNode = LookupNodeRec(current_tn.Nodes, nodeName)
                If foundTn IsNot Nothing Then Return foundTn
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the text before the first sDelim and leaves sLine starting at the delimiter; with no
    ''' delimiter it returns "" and leaves sLine as it is.
    ''' </summary>
    Public Function ParseNextString(ByRef sLine As String, ByVal sDelim As String) As String
        Dim k As Integer = InStr(sLine, sDelim)
        If k = 0 Then Return ""
        ParseNextString = Left(sLine, k - 1)
        sLine = Mid(sLine, k)
    End Function

    Public Function ArrayIndexValid2D(ByVal TargArray As Array, ByVal row As Integer, ByVal col As Integer) As Boolean
        If TargArray Is Nothing Then Return False
        Return row >= 0 AndAlso col >= 0 AndAlso row <= UBound(TargArray, 1) AndAlso col <= UBound(TargArray, 2)
    End Function

    ''' <summary>
    ''' DoubleBuffered is protected on Control, so it is set by reflection.
    ''' </summary>
    Public Sub DoubleBufferedDGV(ByRef dgv As DataGridView, ByVal setting As Boolean)
        Dim pi As Reflection.PropertyInfo = dgv.GetType().GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        pi.SetValue(dgv, setting, Nothing)
    End Sub

End Module
