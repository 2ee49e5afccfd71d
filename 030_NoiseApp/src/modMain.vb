' Holds the process-wide state the noise tests share: the application object, board interfaces,
' analysis helpers, filter labels and settings read from quasi.xml. It also has small helpers that
' build results, compute distribution statistics, report exceptions and query the test database.
' The board and application globals are assigned outside this module and must be set before these
' helpers or NoiseAppFunctions are used. GetAppDataPath must run before ReadIOHoldOffTime, which
' reads the settings file under that path, and InitFilterCMB must run before fltName can find a
' label.
Imports System.Data.OleDb
Imports ISIServModN.clsStringFunctions
Imports ISIServModN.clsMathFunc
Imports Quasi97
Imports CWAnalysisAdaptor.CWAnalysis
Module modMain

    ''' <summary>
    ''' While this is Nothing, ExceptionHandler falls back to a plain message box.
    ''' </summary>
    Public QST As Quasi97.Application
    Public Popcrn As clsPopcorn
    Public UnivInterf As clsUnivInterf
    Public Synth As clsSynthesizer
    Public gCWAnalysis As CWAnalysisAdaptor.CWAnalysis
    Public gMath As New ISIServModN.clsMathFunc
    Public GStrFunc As New ISIServModN.clsStringFunctions


    'Result Colors passed to PrintResults in Test
    Public VividColors(7) As System.Drawing.Color
    Public Const MinThresh As Short = 10

    Public NoiseSweepColTests As New Collection
    ''' <summary>
    ''' Shared instance whose result names CalcSMANMeasureAt uses for the three ROI results.
    ''' </summary>
    Public myBasicSmanVar As New BasicSMANRes

    'Filters  initilized in InitFilterCMB and used in UpdateFilterLimitDisplay
    Public grdFilt As New List(Of String)
    Public GValidateOption As ValidateOptions
    ''' <summary>
    ''' Extra milliseconds added to every wait in DoRunSMANTest; ReadIOHoldOffTime sets it, with 10
    ''' as the default.
    ''' </summary>
    Public IOHoldOffTimeMS As Single
    Public ShowErrors As Boolean
    Public AppDataPath As String
    Public Const Manufacturer As String = "Northwind Test Systems"
    Enum ValidateOptions As Byte
        enormal
        eQuiet
        eSkip
    End Enum
    ''' <summary>
    ''' v runs 0 to 3, in the order InitFilterCMB adds labels; the list stays empty until that runs.
    ''' </summary>
    Public Function fltName(ByVal v) As String
        Return grdFilt(v)
    End Function

    Public Enum StressMode As Byte
        strStoreParams = 1
        strrestoreparams = 2
        strRunStress = 3
    End Enum
    ' Values the tests compare against that Quasi97 keeps as plain numbers: the preamp's current
    ' sense 1 (high, as the windowed DC noise tests it), the capture routine that the low nibble
    ' of the popcorn board's mode field selects (as clsPopcornTest's cases use it), and the stress
    ' phases store 1, run 3, restore 2.
    Public Enum CurrentSenseMode As Short
        eHISweep = 1
    End Enum
    Public Enum PopcornMode As Short
        Oscilloscope = 1
        RAW = 2
        RAWFIFO = 3
        Histogram = 4
    End Enum
    Public Enum eTestPhase As Short
        tpPreTest = 1
        tpPostRun = 2
        tpPreRun = 3
    End Enum
    ''' <summary>
    ''' Each value is a distinct power of two, so flags combine with Or: SweepEnab Or SweepBiasEnab
    ''' gives 3.
    ''' </summary>
    Public Enum TestFeatures As UInteger
        SweepEnab = 1
        SweepBiasEnab = 2
        SweepRegistersEnab = 4
        StaticHeadCapable = 8
        AdaptiveParameters = 16
        parametersregistered = 32
        localAbort = 64
        SingleThread = 128
    End Enum
    Public Class BasicSMANRes
        Public NAmp As String = "ROI Amp (uV)"
        Public Nrms As String = "ROI RMS (uV)"
        Public NMax As String = "ROI Max (uV)"
        ''' <summary>
        ''' The order is Amp, Max, RMS, which differs from the field order.
        ''' </summary>
        Public Function All() As String()
            Return New String() {NAmp, NMax, Nrms}
        End Function
    End Class
    ''' <summary>
    ''' A non-empty prefix is joined with one space, so "H0" and "ROI Amp (uV)" give "H0 ROI Amp
    ''' (uV)", and an empty prefix leaves the name unchanged. Returns the number AddResult gives
    ''' back.
    ''' </summary>
    Public Function AddUserResult(ByRef rslt As ResultNet, ByVal usrPrefix As String, ByVal rsItem As String,
                ByVal rsltValue As String, ByVal Cycle As Short, Optional ByVal numRes As Boolean = True) As Integer
        Dim addedresnum As Integer = -1

        Dim rslitemtoadd = rsItem
        If (usrPrefix <> "") Then
            usrPrefix = usrPrefix + " "
        End If
        addedresnum = rslt.AddResult(usrPrefix + rslitemtoadd, rsltValue, Cycle, numRes)

        Return addedresnum
    End Function
    Public Sub DoubleBufferedDGV(ByRef dgv As DataGridView, ByVal setting As Boolean)
        Dim dgvType As Type = dgv.[GetType]()
        ' DoubleBuffered is a protected property of Control, so it is reached through reflection
        ' with NonPublic binding.
        Dim pi As System.Reflection.PropertyInfo = dgvType.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        pi.SetValue(dgv, setting, Nothing)
    End Sub
    Public Sub GetAppDataPath()
        ' Built from Manufacturer; ReadIOHoldOffTime reads quasi.xml from this folder.
        AppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & Manufacturer & "\Quasi97"
    End Sub
    ''' <summary>
    ''' Adds Amp, RMS and Max results computed only over the data rows whose first column falls
    ''' inside an X window given as text.
    ''' </summary>
    Public Sub CalcSMANMeasureAt(rslt As ResultNet, funcParams() As String, ByVal usrprefix As String)
        'need to calc specific roi for our average and rms  Result

        Dim minXval As Double
        Dim maxXval As Double


        ' A single value gives a symmetric window, so "5" and "-5" both give −5 to 5. Two values
        ' are read as min then max. Text that does not parse throws out of this method.
        If funcParams.Length < 2 Then
            'assume one param and thus one value and make it symetric
            maxXval = Math.Abs(Double.Parse(funcParams(0)))
            minXval = -(Math.Abs(maxXval))
        Else
            maxXval = Double.Parse(funcParams(1))
            minXval = Double.Parse(funcParams(0))
        End If

        Dim resNET As New ResultNet
        ' Clone copies table structure without rows, so the copy holds only the window rows added
        ' below.
        resNET.Data = rslt.Data.Clone
        resNET.Results = rslt.Results.Clone
        resNET.UseAllDataValues = False
        resNET.DataValueToIgnore = 0

        Dim dataroicount As Integer = 0
        Dim indx As Integer = 0

        ' Both scans stop at the first row past their bound, so only one contiguous run is taken.
        ' Rows must be in ascending X order for the window to be complete.
        While indx < rslt.Data.Rows.Count AndAlso rslt.Data.Rows(indx).Item(0) < minXval
            indx = indx + 1
        End While
        Dim starth As Integer = indx
        While starth < rslt.Data.Rows.Count AndAlso rslt.Data.Rows(starth).Item(0) <= maxXval
            resNET.Data.Rows.Add(rslt.Data.Rows(starth).ItemArray())
            starth = starth + 1
            dataroicount = dataroicount + 1
        End While


        ' The three results are added with value 0 and read back below as rows 0, 1 and 2, so
        ' their order here decides which row is which.
        AddUserResult(resNET, usrprefix, myBasicSmanVar.NAmp, 0, 1)
        AddUserResult(resNET, usrprefix, myBasicSmanVar.Nrms, 0, 1)
        AddUserResult(resNET, usrprefix, myBasicSmanVar.NMax, 0, 1)

        resNET.CalcStats("DATA", 1)

        rslt.Results.Rows.Add(resNET.Results.Rows(0).ItemArray())
        rslt.Results.Rows.Add(resNET.Results.Rows(1).ItemArray())
        rslt.Results.Rows.Add(resNET.Results.Rows(2).ItemArray())


    End Sub
    Public Sub InitFilterCMB(ByRef cmbFilter As ComboBox)
        Dim idx As Short
        ' The label list is built only once, and later calls only refill the combo box. Absent
        ' filters still get an N/A label, so positions 0 to 3 stay aligned with filter numbers, as
        ' in "F1: 2 - 10 MHz".
        If grdFilt.Count = 0 Then
            grdFilt.Clear()
            For idx = 0 To 3
                If UnivInterf.FilterPresent(idx) Then
                    grdFilt.Add("F" & idx & ": " & UnivInterf.GetFilterRange(idx, 0) & " - " & UnivInterf.GetFilterRange(idx, 1) & " MHz")
                Else
                    grdFilt.Add("F" & idx & ": " & "N/A - " & "N/A MHz")
                End If
            Next
        End If
        ' With a Nothing combo box the call only builds the list.
        If cmbFilter IsNot Nothing Then
            cmbFilter.Items.Clear()
            For idx = 0 To 3
                cmbFilter.Items.Add(grdFilt(idx))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Population excess kurtosis: the mean of ((x − mean) / StdDev)^4 minus 3, with K1 = 1 /
    ''' count. A zero StdDev returns 0 instead of dividing.
    ''' </summary>
    Public Function CalculateKurtosis(ByVal valArray As Array, ByVal mean As Double, ByVal StdDev As Double) As Double
        If StdDev = 0 Then Return 0
        Dim N As Double = 0
        Dim K1 As Double = 1 / (1 + UBound(valArray, 1))
        Dim i As Short
        For i = 0 To UBound(valArray, 1)
            N = N + (K1 * ((((valArray(i) - mean) / StdDev) ^ 4)))
        Next
        Return (N - 3)

    End Function
    ''' <summary>
    ''' Mean of the cubed standardised values, using the same 1 / count weighting as
    ''' CalculateKurtosis; a zero StdDev returns 0.
    ''' </summary>
    Public Function CalculateSkewness(ByVal valArray As Array, ByVal mean As Double, ByVal StdDev As Double) As Double

        If StdDev = 0 Then Return 0
        Dim N As Double = 0
        Dim K1 As Double = 1 / (1 + UBound(valArray, 1))
        Dim i As Short
        '(X-N)/S
        For i = 0 To UBound(valArray, 1)
            N = N + (K1 * ((((valArray(i) - mean) / StdDev) ^ 3)))
        Next

        Return N

    End Function

    ''' <summary>
    ''' Standardises the values, sorts them and returns the largest gap between the step K1 × (idx +
    ''' 1) and gCWAnalysis.NDist of the values at idx and idx − 1. The search starts from K1 itself;
    ''' with four values K1 is 0.25 and the steps checked are 0.5, 0.75 and 1.
    ''' </summary>
    Public Function CalculateKSL(ByVal valArray As Array, ByVal mean As Double, ByVal StdDev As Double) As Double
        If StdDev = 0 Then Return 0
        Dim tempMaxDist As Double
        Dim K1 As Double = 1 / (1 + UBound(valArray, 1))
        Dim tempR As Double
        Dim DiffArr(UBound(valArray, 1)) As Double
        Dim idx As Int16

        'calc diff array

        For idx = 0 To UBound(valArray, 1)
            DiffArr(idx) = (valArray(idx) - mean) / StdDev
        Next

        tempMaxDist = Math.Abs(K1 * 1)
        Array.Sort(DiffArr)
        For idx = 1 To UBound(valArray, 1)
            tempR = Math.Abs(K1 * (idx + 1) - gCWAnalysis.NDist(DiffArr(idx)))
            If tempR > tempMaxDist Then
                tempMaxDist = tempR
            End If
            tempR = Math.Abs(K1 * (idx + 1) - gCWAnalysis.NDist(DiffArr(idx - 1)))
            If tempR > tempMaxDist Then
                tempMaxDist = tempR
            End If
        Next

        Return tempMaxDist

    End Function
    ''' <summary>
    ''' Shows the function name, message and stack trace, through QST.UserMsgBox when the
    ''' application object is set and a WinForms message box otherwise.
    ''' </summary>
    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ErrSource As String)

        If QST IsNot Nothing Then
            QST.UserMsgBox("[" & FuncName & "] " & ex.Message & vbCr & _
                     ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ErrSource, 0)
        Else
            MessageBox.Show("[" & FuncName & "] " & ex.Message & vbCr & _
                         ex.StackTrace & vbCr, ErrSource, MessageBoxButtons.OK)

        End If
    End Sub


    ''' <summary>
    ''' Asc reads only the first character of each revision string, so on the main board "D" (68)
    ''' passes and "B" (66) fails. All three conditions must hold.
    ''' </summary>
    Public Function hdwBiasOFFDuringWriteSupport() As Boolean
        Dim supported As Boolean = QST.MainBoardParameters.IsNewMotherBoard And _
        (Asc(UTILS.GetSchRev(QST.Hardware.MainEE.EEGetField(0))) >= 67)   '"C" rev and above 

        supported = supported And (Asc(UTILS.GetSchRev(QST.SynthBoardParameters.SynthEE.EEGetField(1))) >= 73)  '"I" rev and above 
        Return supported
    End Function
    Public Sub ReadIOHoldOffTime()

        Try
            Dim infoRead As New DataSet
            infoRead.ReadXml(AppDataPath + "\quasi.xml", XmlReadMode.Auto)

            ' Missing items take the defaults given here: errors hidden and a 10 ms hold-off.
            ShowErrors = ADOUtils.GetXMLItem(infoRead, "NoiseApp", "ShowNoiseAppErrors", False, True)
            IOHoldOffTimeMS = ADOUtils.GetXMLItem(infoRead, "NoiseApp", "IOHoldOffTimeMS", CSng(10), True)
            ' The DataSet is written back to the same file after reading, so whatever GetXMLItem
            ' leaves in it is saved.
            infoRead.WriteXml(AppDataPath + "\quasi.xml")
        Catch ex As Exception
            ' A failure, such as a missing file, is reported, and any setting not yet read keeps
            ' its earlier value.
            ExceptionHandler("ReadIOHoldOffTime", ex, "ModMain")
        End Try
    End Sub

    ''' <summary>
    ''' ClampDelay is 3 only when writing is enabled, the tester is not config 1 (HSA), and either there is
    ''' no Popcorn2 or Popcorn2 samples at 160. In every other case it is 0. A nonzero value makes
    ''' DoRunSMANTestSTW skip the first 159 points of each cycle.
    ''' </summary>
    Public Sub SetProperClampDelay(ByVal NoWrite As Boolean)
        If Not NoWrite And (QST.SystemParameters.TesterConfig <> CONFIGHSA) And (Not Popcrn.Popcorn2Present Or QST.Popcorn2Parameters.SamplingRate = 160) Then
            Popcrn.ClampDelay = 3
            Exit Sub
        End If
        Popcrn.ClampDelay = 0
    End Sub

    Public Function OleDBSelectCommand(ByVal connection As OleDbConnection, ByVal whattable As String, ByVal tid As String, ByVal setupNum As Integer) As OleDbCommand
        Dim retCommand As New OleDbCommand()
        retCommand.Connection = connection
        ' OleDb binds parameters by position, not by name, so these two must stay in the order
        ' their placeholders appear in the query.
        retCommand.Parameters.AddWithValue("@testid", tid)
        retCommand.Parameters.AddWithValue("@setupnum", setupNum)

        ' A table name cannot be passed as a parameter, so it is bracketed with any "]" doubled,
        ' which keeps the name inside the brackets.
        retCommand.CommandText = "SELECT * FROM [" & Replace(whattable, "]", "]]") & "] WHERE TestID=@testid AND Setup=@setupnum"
        Return retCommand
    End Function

End Module
