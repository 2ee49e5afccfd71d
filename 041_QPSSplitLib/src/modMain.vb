Option Explicit On

Imports System.Windows.Forms

''' <summary>
''' What the splitter library shares: the running Quasi97, its data folder and its message and
''' error helpers.
''' </summary>
Module modMain
    Public HQST As Quasi97.Application
    Public AppDataPath As String
    Public Const Manufacturer As String = "Northwind Test Systems"
    ''' <summary>
    ''' True when the tester hardware is present (set from QSTHardware.Present at start).
    ''' </summary>
    Public gNormalNotEditMode As Boolean
    ''' <summary>
    ''' Channel argument that names all channels; it lies outside 0-2, so FieldPercent leaves the
    ''' outputs as they are.
    ''' </summary>
    Public Const ALLCH As Short = -1

    ''' <summary>
    ''' Fields of the EEPROMs that clsHOption reads and writes: ID and MagnetResponse in the
    ''' splitter's main EEPROM (clsHardware.EEMAINFLDS), MagnetResponseTime in the QST mainboard's.
    ''' </summary>
    Public Enum EEFLDN As Short
        MagnetResponse = clsHardware.EEMAINFLDS.MAGRESP
        ID = clsHardware.EEMAINFLDS.SYSSN
        MagnetResponseTime = Quasi97.clsMainBoard.EEMAINFLDS.HMAGNETRESPONSE
    End Enum

    ''' <summary>
    ''' The program's folder under CommonApplicationData, where it keeps quasi.xml and the setups.
    ''' </summary>
    Public Sub GetAppDataPath()
        AppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & Manufacturer & "\Quasi97"
    End Sub

    Public Function gUserMsgBox(ByRef prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByRef title As String = "QPSSplitLib") As MsgBoxResult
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
