' Holds the high-field magnet settings and calibration routines, linking a clsHighFieldInterface
' board (register access plus an EE image table) with the shared qst hardware object. Initialize
' must run first, because it creates Interf and wires CalEvents and QST2001Events, and nearly
' every member depends on Interf. Several properties read or write row N, column 1 of
' Interf.EEImg; setting SetFieldClosedLoop or FieldSensorDAC also writes to the board. SetDBase
' supplies an OleDb connection that StoreParameters and RestoreParameters open and close on each
' call. CheckHealth polls sensor status and the magnet angle and raises MagnetAngleChanged when
' the angle or its validity changes.
Option Strict Off
Option Explicit On
Imports quasi97
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports C1.Win.C1Gauge

Public Class clsHighFieldParameters
    Public Interf As clsHighFieldInterface
    Private Const ErrModID As String = "clsHighFieldParameters: "
    Private Const myDataTable As String = "HighFieldParameters"
    ''' <summary>
    ''' Backing field for MagnetAngle; the setter raises MagnetAngleChanged only when the new value
    ''' differs.
    ''' </summary>
    Private mvarMagnetAngle As Single
    Private mvarSetFieldClosedLoop As Boolean
    Private dbPtr As OleDbConnection
    Private HighLevAvgCol As New List(Of Single)

    ''' <summary>
    ''' Assigned in Initialize so the handlers below fire on field calibration completion and on
    ''' magnet resistance verification.
    ''' </summary>
    Public WithEvents CalEvents As Calibration
    Public WithEvents QST2001Events As QST2001Plus
    ''' <summary>
    ''' Closed-loop gain and offset, captured at Initialize and again after field calibration;
    ''' SetFieldClosedLoop doubles both for open loop.
    ''' </summary>
    Public FieldGain As Single
    Public FieldOffset As Single

    Public SuspendOperation As Short
    Public Event UpdateUserProgress(ByRef stat As String, ByRef prg As Single)

    Public Event MagnetAngleChanged(ByRef angle As Single)
    ''' <summary>
    ''' Toggled by CheckHealth according to its State argument; each toggle also raises
    ''' MagnetAngleChanged so listeners can show or hide the angle.
    ''' </summary>
    Public MagnetAngleValid As Boolean

    Public ReadOnly Property Present() As Boolean
        Get
            Return Interf.Present
        End Get

    End Property

    Public Property MagnetAngle() As Single
        Get
            Return mvarMagnetAngle
        End Get
        Set(ByVal Value As Single)
            If mvarMagnetAngle <> Value Then
                mvarMagnetAngle = Value
                RaiseEvent MagnetAngleChanged(Value)
                ' With Option Strict Off the Single converts implicitly to text, so an angle of
                ' 45.5 becomes the lot ID "45.5"; the comparison skips redundant writes.
                If MagnetAngleAsLotID Then
                    Dim lotid As String = Value
                    If qst.SystemParameters.LotID <> lotid Then qst.SystemParameters.LotID = lotid
                End If
            End If
        End Set

    End Property

    Public Property MagnetAngleAsLotID As Boolean

    Public Property ShowMagnetAngle As Boolean

    Public Property IgnoreSensorErr As Boolean

    Public Property SetFieldClosedLoop() As Boolean
        Get
            SetFieldClosedLoop = mvarSetFieldClosedLoop
        End Get
        Set(ByVal Value As Boolean)
            mvarSetFieldClosedLoop = Value
            ' Mask 1 of register 0 tells the board which loop mode is active, 1 for closed and 0
            ' for open.
            Interf.SetRegBits(0, 1, IIf(Value, 1, 0))
            ' Open loop runs at twice the stored gain and offset, e.g. FieldGain 10 becomes 10
            ' closed and 20 open; the offset is also written to main EE field 9.
            qst.QSTHardware.FieldGain = IIf(Value, FieldGain, 2 * FieldGain)
            qst.QSTHardware.MainEE.EESetField(9, IIf(Value, FieldOffset, 2 * FieldOffset))
        End Set
    End Property

    Public Property DegaussPeakField As Single

    Public Property RotationalSensorOffs() As Single
        Get
            ' EE image row 9 holds the angle sensor offset, stored rounded to 3 decimals; row 10
            ' holds the LSB scale at 6 decimals.
            Return Single.Parse(Interf.EEImg.Rows(9).Item(1).ToString())
        End Get
        Set(ByVal value As Single)
            Interf.EEImg.Rows(9).Item(1) = Math.Round(value, 3)
        End Set
    End Property

    Public Property RotationalSensorLSB() As Single
        Get
            Return Single.Parse(Interf.EEImg.Rows(10).Item(1).ToString())
        End Get
        Set(ByVal value As Single)
            Interf.EEImg.Rows(10).Item(1) = Math.Round(value, 6)
        End Set
    End Property

    ''' <summary>
    ''' Rows 3 to 6 hold the cubic coefficients and row 7 the delay cap used by
    ''' CalculateMagnetDelay_uS; Val turns text that does not begin with a number into 0.
    ''' </summary>
    Public ReadOnly Property A_val() As Double
        Get
            Return Val(Interf.EEImg.Rows(3).Item(1))
        End Get
    End Property
    Public ReadOnly Property B_val() As Double
        Get
            Return Val(Interf.EEImg.Rows(4).Item(1))
        End Get
    End Property
    Public ReadOnly Property C_val() As Double
        Get
            Return Val(Interf.EEImg.Rows(5).Item(1))
        End Get
    End Property
    Public ReadOnly Property D_val() As Double
        Get
            Return Val(Interf.EEImg.Rows(6).Item(1))
        End Get
    End Property
    Public ReadOnly Property MaxDelay_val() As Double
        Get
            Return Val(Interf.EEImg.Rows(7).Item(1))
        End Get
    End Property

    ''' <summary>
    ''' Kept as hex text in EE row 8; the setter parses it as hex and writes all 16 bits of register
    ''' 1, so "3FF" sends 1023. Text that is not valid hex makes UShort.Parse throw.
    ''' </summary>
    Public Property FieldSensorDAC() As String
        Get
            Return Interf.EEImg.Rows(8).Item(1).ToString
        End Get
        Set(ByVal value As String)
            Interf.EEImg.Rows(8).Item(1) = value
            Interf.SetRegBits(1, &HFFFF, UShort.Parse(value, Globalization.NumberStyles.HexNumber))
        End Set
    End Property

    ''' <summary>
    ''' Replaces the table contents with a single row whose Setup is 1; OleDb binds ? placeholders
    ''' by position, so the AddWithValue order must match the column list.
    ''' </summary>
    Public Sub StoreParameters()
        If dbPtr Is Nothing Then Exit Sub
        Try
            dbPtr.Open()

            Dim cmd As New OleDbCommand("DELETE * FROM HighFieldParameters", dbPtr)

            cmd.ExecuteNonQuery()
            cmd.CommandText = "INSERT INTO HighFieldParameters (Setup,DegaussPeakField,ShowMagnetAngleResult,ShowMagnetAngleForm,SetFieldClosedLoop) VALUES (1,?,?,?,?)"
            cmd.Parameters.AddWithValue("@DegaussPeakField", DegaussPeakField)
            cmd.Parameters.AddWithValue("@ShowMagnetAngleResult", MagnetAngleAsLotID)
            cmd.Parameters.AddWithValue("@ShowMagnetAngleForm", ShowMagnetAngle)
            cmd.Parameters.AddWithValue("@SetFieldClosedLoop", SetFieldClosedLoop)
            cmd.ExecuteNonQuery()
        Catch Ex As Exception
            ExceptionHandler("Store Parameters", Ex, ErrModID)
        Finally
            If dbPtr.State <> ConnectionState.Closed Then dbPtr.Close()
        End Try
    End Sub

    Public Sub RestoreParameters()
        If dbPtr Is Nothing Then Exit Sub
        Try
            dbPtr.Open()

            ' The self-assignment sends the DAC value already in the EE image back to register 1.
            FieldSensorDAC = FieldSensorDAC
            Dim cmd As New OleDbCommand("SELECT * FROM HighFieldParameters", dbPtr)
            Dim dbReader As OleDbDataReader = cmd.ExecuteReader

            ' Only the first row is read; an empty table leaves current values untouched.
            ' Assigning SetFieldClosedLoop goes through its setter, so the board and hardware gain
            ' are updated too.
            If dbReader.Read Then
                DegaussPeakField = dbReader("DegaussPeakField")
                MagnetAngleAsLotID = dbReader("ShowMagnetAngleResult")
                ShowMagnetAngle = dbReader("ShowMagnetAngleForm")
                SetFieldClosedLoop = dbReader("SetFieldClosedLoop")
            End If
        Catch Ex As Exception
            ExceptionHandler("Restore Parameters", Ex, ErrModID)
        Finally
            If dbPtr.State <> ConnectionState.Closed Then dbPtr.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Evaluates a cubic in the absolute step, caps it at MaxDelay, then raises it to at least
    ''' MagnetResponseTime, so the response time wins over the cap. E.g. C=2, D=1, others 0, step
    ''' -3: 7, cap 5 gives 5, response 6 gives 6, returned as 6000. A zero step always returns 0,
    ''' and the caller's MagnetStep is overwritten with its absolute value.
    ''' </summary>
    Public Function CalculateMagnetDelay_uS(ByRef MagnetStep As Single, ByRef MagnetResponseTime As Single) As Integer
        Dim DelayTime As Double
        MagnetStep = Math.Abs(MagnetStep)
        DelayTime = A_val * (MagnetStep ^ 3) + B_val * (MagnetStep ^ 2) + C_val * MagnetStep + D_val
        If DelayTime > MaxDelay_val Then DelayTime = MaxDelay_val
        If DelayTime < MagnetResponseTime Then DelayTime = MagnetResponseTime
        If MagnetStep = 0 Then DelayTime = 0
        CalculateMagnetDelay_uS = DelayTime * 1000
    End Function

    ''' <summary>
    ''' Refreshes the cached values so later loop-mode switches apply the newly calibrated gain and
    ''' offset.
    ''' </summary>
    Private Sub CalEvents_CalibrateFieldTerminate() Handles CalEvents.CalibrateFieldTerminate
        FieldGain = qst.QSTHardware.FieldGain
        FieldOffset = qst.QSTHardware.FieldOffset
    End Sub

    Public Sub Degauss()
        Dim Peak As Single

        If Not qst.QuasiParameters.Start Then
            MyMesgBox("System must be Started to perform Degauss.", MsgBoxStyle.OkOnly, "HighFieldApp")
            Exit Sub
        End If
        Peak = DegaussPeakField
        ' Alternates the field between plus and minus Peak, halving each pass: 100 gives pairs at
        ' 100, 50, 25, 12.5 and 6.25, then stops at 3.125. A peak of 5 or less does nothing.
        While Peak > 5
            qst.QSTHardware.SetField(0, Peak)
            qst.QSTHardware.SetField(0, -Peak)
            Peak = Peak / 2
        End While
    End Sub

    ''' <summary>
    ''' Bisects the 0 to 1023 field sensor DAC range for the point where a status bit flips, with
    ''' the field held at five times the gain in closed loop. Each trial waits one second while
    ''' pumping messages, and a shared 60-second stopwatch bounds every search.
    ''' </summary>
    Public Function CalibrateFieldSensor() As Integer

        Dim hi, lo As UShort
        Dim nLow, nMid, nHigh As UShort
        Dim found As Boolean
        Dim SavOption As Boolean

        Dim stpw As New CStopWatchMM
        Dim num As UShort


        If Not qst.QSTHardware.BiasSwitch Then
            MyMesgBox("System must be Started to perform calibration.", MsgBoxStyle.OkOnly, "HighFieldApp")
            Return 0
        End If
        SavOption = qst.QSTHardware.SensorsEnabled
        qst.QSTHardware.SensorsEnabled = False ' to prevent termination of pid loop
        If MyMesgBox("Field calibration must be performed after sensor calibration.", MsgBoxStyle.OkCancel, "HighFieldApp") = MsgBoxResult.Cancel Then
            qst.QSTHardware.SensorsEnabled = SavOption
            Return 0
        End If
        ' Remembers the loop mode so it can be restored at the end, since calibration forces
        ' closed loop.
        Dim EECloseLoopControl As Boolean = SetFieldClosedLoop
        SetFieldClosedLoop = True
        qst.QSTHardware.SetField(0, qst.QSTHardware.FieldGain * 5)
        nMid = 1023
        stpw.Reset()
        ' The first fab revision character from EE row 1 picks the method. From "F" on, mask 4 of
        ' register 0 is set, mask 8 is tested, and the whole range is bisected; earlier boards
        ' first step down from 1023 until mask 2 reads 1.
        If Asc(GetFabRev(Interf.EEImg.Rows(1).Item(1).ToString)) >= Asc("F") Then
            Interf.SetRegBits(0, 4, 1)
            num = 8
            nHigh = 1023
            nLow = 0
            nMid = (nHigh + nLow) \ 2
        Else
            num = 2
            ' Steps down by 10 each second; the 60-second limit allows about 60 steps, so the
            ' search cannot go below about 423.
            While Not found And stpw.ElapsedTimems < 60000      ' find fault threshold

                nMid = nMid - 10
                Interf.SetRegBits(1, &HFFFF, nMid)
                qst.QstStatus.Progress = qst.QstStatus.Progress + 10
                gTimer.Reset()
                While gTimer.ElapsedTimems < 1000
                    System.Windows.Forms.Application.DoEvents()
                End While
                If Interf.GetRegBits(0, num) = 1 Then found = True

            End While
            lo = nMid
            nHigh = 1023
            nLow = lo
        End If

        ' found is Boolean; under Option Strict Off, assigning 0 gives False and assigning 1 gives
        ' True.
        found = 0

        ' Bit set raises nLow to nMid, otherwise nHigh drops to nMid - 1; the loop ends when the
        ' bound to be moved already equals nMid. E.g. 0 to 1023 tries 511, and if set, next tries
        ' 767.
        While Not found And stpw.ElapsedTimems < 60000

            nMid = (nHigh + nLow) \ 2
            Interf.SetRegBits(1, &HFFFF, nMid)
            gTimer.Reset()
            While gTimer.ElapsedTimems < 1000
                System.Windows.Forms.Application.DoEvents()
            End While
            qst.QstStatus.Progress = qst.QstStatus.Progress + 10
            If Interf.GetRegBits(0, num) = 1 Then
                If nLow = nMid Then
                    found = 1
                Else
                    nLow = nMid
                End If


            Else
                If nHigh = nMid Then
                    found = 1
                Else
                    nHigh = nMid - 1
                End If
            End If
        End While
        If Asc(GetFabRev(Interf.EEImg.Rows(1).Item(1).ToString)) >= Asc("F") Then
            Interf.SetRegBits(0, 4, 0)
            nMid = nMid
        Else
            ' Older boards run a second bisection between 0 and the fault threshold lo, looking
            ' for where mask 2 of register 0 reads 0.
            hi = lo
            nLow = 0
            found = 0
            qst.QstStatus.Progress = 50
            While Not found And stpw.ElapsedTimems < 60000

                nMid = (hi + nLow) \ 2
                Interf.SetRegBits(1, &HFFFF, nMid)
                gTimer.Reset()
                While gTimer.ElapsedTimems < 1000
                    System.Windows.Forms.Application.DoEvents()
                End While
                qst.QstStatus.Progress = qst.QstStatus.Progress + 10
                If Interf.GetRegBits(0, 2) = 0 Then
                    If nLow = nMid Then
                        found = 1
                    Else
                        nLow = nMid
                    End If
                Else
                    If hi = nMid Then
                        found = 1
                    Else
                        hi = nMid
                    End If
                End If
            End While
            nMid = (nHigh + nLow) \ 2

        End If

        ' The final DAC value goes to register 1, is stored as hex in the EE image and becomes the
        ' return value.
        Interf.SetRegBits(1, &HFFFF, nMid)
        FieldSensorDAC = Hex(nMid)

        CalibrateFieldSensor = nMid
        qst.QSTHardware.SetField(0, qst.SystemParameters.DefaultField)
        gTimer.Reset()
        If stpw.ElapsedTimems < 60000 Then
            MyMesgBox("Field Sensor Calibration completed.", MsgBoxStyle.OkOnly, "HighFieldApp")
        Else

            MyMesgBox("The procedure has reached timed out. Hardware may not be functional.", MsgBoxStyle.OkOnly, "HighFieldApp")
        End If
        ' Waits at least one second after the message box closes before clearing the status
        ' display.
        Do While gTimer.ElapsedTimems < 1000
        Loop
        qst.QstStatus.Clear()
        ' Restoring the loop mode reapplies the matching gain and offset, and the error pulse
        ' clears any error latched during the search.
        SetFieldClosedLoop = EECloseLoopControl
        ClearHEError()
        qst.QSTHardware.SensorsEnabled = SavOption
    End Function

    ''' <summary>
    ''' Fits a line through two readings, taken at 0 and 90 degrees, indexed 1 to 2 so element 0 is
    ''' unused; each reading averages 10 register reads. Cancelling exits early, but the Finally
    ''' block still runs.
    ''' </summary>
    Public Sub CalibrateMagnetAngleSensor(ByRef Offs As Double, ByRef lsb As Double)
        Const NumPoints As Short = 2
        Dim Y(NumPoints) As Double  ' angle
        Dim X(NumPoints) As Double  ' reading
        Dim n, k As Short
        Dim slope, yint, corr As Double
        If Not qst.QSTHardware.BiasSwitch Then
            MyMesgBox("System must be Started to perform calibration.", MsgBoxStyle.OkOnly, "HighFieldApp")
            Exit Sub
        End If
        Try
            Y(1) = 0
            Y(2) = 90

            n = UBound(Y)

            For k = 1 To n
                If MyMesgBox("Set Magnet to " & Y(k) & " degrees and then press OK.", MsgBoxStyle.OkCancel, "HighFieldApp") = MsgBoxResult.Cancel Then Exit Sub
                X(k) = Interf.GetRegisterAvg(1, 10)
            Next k

            RegressionLin(X, Y, UBound(Y), slope, yint, corr)
            RotationalSensorOffs = slope
            RotationalSensorLSB = yint
            Offs = slope
            lsb = yint

        Catch ex As Exception
            ExceptionHandler("CalibrateMagnetAngleSensor", ex, ErrModID)
        Finally
            RotationalSensorOffs = RotationalSensorOffs   'update display
            RotationalSensorLSB = RotationalSensorLSB
        End Try

    End Sub

    ''' <summary>
    ''' Writes 0 then 1 to mask 2 of register 0, a low-then-high pulse.
    ''' </summary>
    Public Sub ClearHEError()
        Interf.SetRegBits(0, 2, 0)
        Interf.SetRegBits(0, 2, 1)
    End Sub
    ''' <summary>
    ''' Returns an empty string when nothing is wrong or errors are ignored. Bit 0 clear in register
    ''' 0 reports overheat and takes precedence; bit 1 clear is reported only in closed loop.
    ''' </summary>
    Public Function CheckSensors() As String

        Dim ErrMsg As String
        Dim status As Integer

        If IgnoreSensorErr Then
            Return ""

        End If
        ErrMsg = ""

        status = Interf.GetRegister(0)  '01 mar 2013

        If (status And 1) = 0 Then
            ErrMsg = "High Field Magnet Overheat"

        ElseIf (status And 2) = 0 Then
            If SetFieldClosedLoop Then  'changed because of power off current going direct to MCP
                ErrMsg = "Magnet Readback Error"
            End If
        End If

        CheckSensors = ErrMsg
    End Function

    Public Function GetMagnetAngle(ByVal Avg As Short) As Single
        Try
            ' Converts the averaged raw reading with the stored scale and offset; any exception
            ' yields 0 degrees.
            GetMagnetAngle = Interf.GetRegisterAvg(1, Avg) * RotationalSensorLSB + RotationalSensorOffs
        Catch ex As Exception
            Return 0F
        End Try
    End Function

    Public Function CheckHealth(ByRef userdescr As String, ByVal State As Byte) As Short
        'State used to be a Short however, regardless of whether this function was active or not,
        'the Calling function was checking States as a BAND function.  In the case of True (-1),
        'we were getting all errors called because the Band function thought this was everything.
        Try
            ' Any nonzero State counts as active; the result is 1 when a sensor error message
            ' comes back and 0 otherwise.
            If State Then
                userdescr = CheckSensors()
                CheckHealth = IIf(userdescr <> "", 1, 0)

                ' Setting the property raises MagnetAngleChanged only on a real change; the extra
                ' raise below signals a validity change even when the angle is the same.
                MagnetAngle = GetMagnetAngle(1)
                If Not MagnetAngleValid Then
                    MagnetAngleValid = True
                    RaiseEvent MagnetAngleChanged(mvarMagnetAngle)
                End If

            Else
                CheckHealth = 0
                If MagnetAngleValid Then
                    MagnetAngleValid = False
                    RaiseEvent MagnetAngleChanged(mvarMagnetAngle)
                End If
            End If
        Catch ex As Exception
            ' Any exception is reported as a failure, with its message passed back to the caller.
            userdescr = ex.Message
            CheckHealth = 1
        End Try

    End Function

    Public Sub Initialize(Optional ByRef currentApp As String = "")   'currentApp not used - kept to conform to standard initialize parameters

        Try
            RaiseEvent UpdateUserProgress("Binding to QST", 0.0F)

            ' Gain and offset are captured before anything can switch loop mode, so they are the
            ' closed-loop values.
            FieldGain = qst.QSTHardware.FieldGain
            FieldOffset = qst.QSTHardware.FieldOffset

            CalEvents = qst.CalibrationParams
            QST2001Events = qst.QSTHardware
            Interf = New clsHighFieldInterface
            Interf.Initialize()
            If Interf.Present Then
                RaiseEvent UpdateUserProgress("High Field Interface Detected", 0.0F)
            Else
                RaiseEvent UpdateUserProgress("High Field NOT Detected", 0.0F)
            End If


        Catch ex As Exception
            ExceptionHandler("Initialize", ex, ErrModID)
        End Try

    End Sub

    ''' <summary>
    ''' An empty string closes and drops the connection, which turns StoreParameters and
    ''' RestoreParameters into no-ops. Otherwise a Jet 4.0 connection string is built with DbStr as
    ''' the data source, and the connection is only opened later by those methods.
    ''' </summary>
    Public Sub SetDBase(ByVal DbStr As String)
        Dim oConnStrBuilder As New OleDb.OleDbConnectionStringBuilder
        oConnStrBuilder.Provider = "Microsoft.Jet.OLEDB.4.0"
        Try
            If DbStr = "" Then   'delete connection
                If dbPtr IsNot Nothing AndAlso dbPtr.State <> ConnectionState.Closed Then dbPtr.Close()
                dbPtr = Nothing
            Else
                dbPtr = New OleDbConnection
                oConnStrBuilder.DataSource = DbStr
                dbPtr.ConnectionString = oConnStrBuilder.ConnectionString
            End If
        Catch ex As Exception
            ExceptionHandler(ex.Source & " ", ex, ErrModID)
        End Try
    End Sub

    ''' <summary>
    ''' Measures magnet resistance in open loop and compares it with EE field 7 scaled by both
    ''' multipliers; expected 2.0 with 0.8 and 1.2 accepts 1.6 to 2.4. It always sets
    ''' StopMagResChecking and restores the previous loop mode.
    ''' </summary>
    Private Sub QST2001Events_VerifyMagnetResistanceInitiate(ByRef MagResTooLowMult As Single, ByRef MagResTooHighMult As Single, ByRef MagResOk As Boolean, ByRef StopMagResChecking As Boolean, ByRef MagResError As String) Handles QST2001Events.VerifyMagnetResistanceInitiate
        Dim savsetfield As Boolean
        Dim expected, actual As Single
        savsetfield = SetFieldClosedLoop
        SetFieldClosedLoop = False
        MagResOk = True
        StopMagResChecking = True
        expected = CDbl(qst.MainBoardParameters.MainEE.EEGetReadField(7))
        actual = qst.PSBoardParameters.MagnetResistance(0.5)

        If actual < (expected * MagResTooLowMult) Or actual > (expected * MagResTooHighMult) Then
            MagResOk = False
            MagResError = "Magnet Resistance Out Of Range. Min " & CStr(Math.Round(expected * MagResTooLowMult, 1)) & " > " & actual & " <" & CStr(Math.Round(expected * MagResTooHighMult, 1))
        End If

        SetFieldClosedLoop = savsetfield
    End Sub

End Class
