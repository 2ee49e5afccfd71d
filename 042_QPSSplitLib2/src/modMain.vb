Option Explicit On

Imports System.Windows.Forms

''' <summary>
''' What the second splitter library shares: the running Quasi97, its data folder and its message
''' and error helpers.
''' </summary>
Module modMain
    Public HQST As Quasi97.Application
    Public AppDataPath As String
    ''' <summary>
    ''' The program's own data folder (where the field-normalisation file ExtHall.csv is looked for).
    ''' </summary>
    Public QuasiDataPath As String
    Public Const Manufacturer As String = "Northwind Test Systems"
    ''' <summary>
    ''' True when the tester hardware is present (set from QSTHardware.Present at start).
    ''' </summary>
    Public gNormalNotEditMode As Boolean

    ''' <summary>
    ''' Control mode of an axis in frmFieldCtrl, in the order of its combo box items.
    ''' </summary>
    Public Enum ePSCont As Short
        Calibrated = 0
        StaticField = 1
        OverRide = 2
    End Enum
    ''' <summary>
    ''' Loop modes a board offers in its Features: closed loop has its bit, open loop every board
    ''' runs, so it has none.
    ''' </summary>
    Public Enum HardwareFeatures As Integer
        HasOL = 0
        HasCL = iSplitIntrf.FeatureBits.ClosedLoop
    End Enum

    ''' <summary>
    ''' The program's folder under CommonApplicationData, where it keeps quasi.xml and the setups.
    ''' </summary>
    Public Sub GetAppDataPath()
        AppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & Manufacturer & "\Quasi97"
        QuasiDataPath = AppDataPath
    End Sub

    Public Function gUserMsgBox(ByRef prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByRef title As String = "QPSSPlitLib2") As MsgBoxResult
        If HQST Is Nothing Then
            gUserMsgBox = MsgBox(prompt, style, title)
        Else
            gUserMsgBox = CType(HQST.UserMsgBox(prompt, style, title, 0), MsgBoxResult)
        End If
    End Function

    Public Sub ExceptionHandler(ByVal ex As Exception, ByVal ErrSource As String, ByVal FuncName As String)
        gUserMsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ErrSource)
    End Sub

    ''' <summary>
    ''' Shows a menu form without blocking and brings it to the front.
    ''' </summary>
    Public Sub ShowMenu(ByVal frm As Form)
        frm.Show()
        frm.BringToFront()
    End Sub

    ''' <summary>
    ''' Rebinding makes the grid recalculate its columns for changed data.
    ''' </summary>
    Public Sub DGVRebind(ByRef dgv As DataGridView)
        Dim c As Object = dgv.DataSource
        dgv.DataSource = Nothing
        dgv.DataSource = c
        dgv.Refresh()
    End Sub

    ''' <summary>
    ''' DoubleBuffered is protected on Control, so it is set through reflection.
    ''' </summary>
    Public Sub DoubleBufferedDGV(ByRef dgv As DataGridView, ByVal setting As Boolean)
        Dim pi As Reflection.PropertyInfo = GetType(DataGridView).GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        pi.SetValue(dgv, setting, Nothing)
    End Sub

    ''' <summary>
    ''' LSB-first bitwise CRC (XOR constant 3803) over the low 8 bits of each character, blanks left
    ''' out. r is the seed and holds the result.
    ''' </summary>
    Public Function CalcCRC(ByRef buf As String, ByVal cnt As Integer, ByRef r As Integer) As Integer
        Dim b As Integer
        buf = Replace(buf, " ", "")
        For idx As Integer = 1 To Len(buf)
            b = Asc(Mid(buf, idx, 1))
            For bit As Integer = 0 To 7
                If ((b And 1) Xor (r And 1)) <> 0 Then
                    r = (r >> 1) Xor 3803
                Else
                    r = r >> 1
                End If
                b = b >> 1
            Next
        Next
        Return r
    End Function
End Module
