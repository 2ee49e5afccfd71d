' Runs a transfer test in which a swept field is applied along one direction while a fixed static
' field is held perpendicular to it. It keeps this test's extra settings in their own database
' table, beside the base test's settings. GenerateRunSeq turns the sweep limits, static field and
' angle offset into a list of resultant field magnitudes and angles. DoMyRunFastTransferSplit
' plays that list forward into one result column and then backward into the next. The list is
' rebuilt only on cycle 1, so later cycles reuse the same points and rows. StoreParameters and
' RestoreParameters each call the base version first, then write or read the row keyed by Setup
' and TestID.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Quasi97

Public Class clsTCAngleOffset
    Inherits TransferFunctionTest

    Public Shared mySharedTestID As String = "TC_AngleOffset"
    Public Overrides ReadOnly Property TestID() As String
        Get
            Return mySharedTestID
        End Get
    End Property
    ''' <summary>
    ''' Non-positive increments are ignored. An accepted increment also raises each of the three
    ''' slope field ranges, so none of them is smaller than one step.
    ''' </summary>
    Public Overrides Property SweepInc() As Single
        Get
            Return mvarSweepInc
        End Get
        Set(ByVal Value As Single)
            If (Value <= 0) Then Return
            mvarSweepInc = Value
            If (mvarSweepInc > mvarSlopeFieldRange) Then mvarSlopeFieldRange = mvarSweepInc
            If (mvarSweepInc > mvarMaxSlopeFieldRange) Then mvarMaxSlopeFieldRange = mvarSweepInc
            If (mvarSweepInc > mvarMaxSlopeVariationFieldRange) Then mvarMaxSlopeVariationFieldRange = _
            mvarSweepInc
        End Set
    End Property
    Private _OverrideAngleOffset As Boolean
    Property OverrideAngleOffset As Boolean
        Get
            Return _OverrideAngleOffset
        End Get
        Set(value As Boolean)
            _OverrideAngleOffset = value
        End Set
    End Property
    Private _FieldAngleOffset As Single
    Property FieldAngleOffset As Single
        Get
            Return _FieldAngleOffset
        End Get
        Set(ByVal Value As Single)
            _FieldAngleOffset = Value
        End Set
    End Property

    Const myextraTable As String = "QPSSPlit_TCAngleOffset"
    ''' <summary>
    ''' Deletes this test's row from the extra table before the base class removes its own record.
    ''' </summary>
    Public Overrides Sub RemoveRecord()
        GenericRemoveRecord(DBPtr, myextraTable)
        MyBase.RemoveRecord()
    End Sub
    Public Overrides Sub StoreParameters()
        MyBase.StoreParameters()
        If DBPtr Is Nothing Then Exit Sub

        Try
            DBPtr.Open()
            Dim ds As New DataTable
            Dim oda As OleDbDataAdapter
            Dim ocb As OleDbCommandBuilder
            ' Setup is concatenated into the SQL while TestID is bound as a positional parameter.
            ' The command builder derives its insert and update commands from this select and
            ' quotes column names with brackets.
            oda = New OleDbDataAdapter("SELECT * FROM QPSSPlit_TCAngleOffset WHERE Setup=" & _
                                       Setup & " AND TestID=?", DBPtr)
            oda.SelectCommand.Parameters.AddWithValue("TestID", TestID)
            ocb = New OleDbCommandBuilder(oda)
            ocb.QuotePrefix = "["
            ocb.QuoteSuffix = "]"
            Try
                oda.UpdateCommand = ocb.GetUpdateCommand
            Catch ex As Exception
                ExceptionHandler("StoreParameters", ex, TestIDandSetup)
            End Try
            ' When no row is stored, a blank row is added so that Update inserts it; otherwise the
            ' existing row is updated in place. Only row 0 is ever written.
            If oda.Fill(ds) = 0 Then
                ds.Rows.Add()
            End If

            ds.Rows(0).Item("Setup") = Setup
            ds.Rows(0).Item("TestID") = TestID
            ds.Rows(0).Item("OverrideAngleOffset") = Me.OverrideAngleOffset
            ds.Rows(0).Item("FieldAngleOffset") = Me.FieldAngleOffset
            ds.Rows(0).Item("StaticField") = Me.StaticField

            oda.Update(ds)

        Catch ex As Exception
            ExceptionHandler("StoreParameters", ex, TestIDandSetup)
        Finally
            DBPtr.Close()
        End Try
    End Sub

    Public Overrides Sub RestoreParameters()
        MyBase.RestoreParameters()
        If DBPtr Is Nothing Then Exit Sub

        Dim rs As OleDbDataReader
        Dim cmd As OleDbCommand
        Dim cmd2 As OleDbCommand

        Try
            DBPtr.Open()
            cmd = New OleDbCommand("SELECT * FROM QPSSPlit_TCAngleOffset WHERE Setup=" & Setup & _
                                   " AND TestID=?")
            cmd.Parameters.AddWithValue("TestID", TestID)
            cmd.Connection = DBPtr
            cmd.ExecuteScalar()
            rs = cmd.ExecuteReader()

            ' When no row exists for this Setup and TestID, one is inserted with just those two
            ' keys. The select is then run again, so the other columns come back as the table
            ' holds them for a new row.
            If (Not rs.Read()) Then
                rs.Close()
                cmd2 = New OleDbCommand("INSERT INTO QPSSPlit_TCAngleOffset (Setup,TestID)" & _
                                        " VALUES (" & Setup & ",?)", DBPtr)
                cmd2.Parameters.AddWithValue("TestID", TestID)
                cmd2.ExecuteNonQuery()
                cmd.ExecuteNonQuery()
                rs = cmd.ExecuteReader()
                rs.Read()
            End If
            If Not rs Is Nothing Then
                ' Values go through the properties, so StaticField is range checked again when it
                ' is loaded.
                Me.OverrideAngleOffset = rs.Item("OverrideAngleOffset")
                Me.FieldAngleOffset = rs.Item("FieldAngleOffset")
                Me.StaticField = rs.Item("StaticField")
            End If
            RaiseRestoreParams()
        Catch ex As Exception
            ExceptionHandler("RestoreParameters", ex, TestIDandSetup)
        Finally
            ' The connection is closed only if it is still open, since Open itself may be what
            ' failed.
            If DBPtr.State <> ConnectionState.Closed Then DBPtr.Close()
        End Try


    End Sub


    Sub New()
        MyBase.New()
        With Me
            .OverrideAngleOffset = False : .FieldAngleOffset = 0
            _staticField = 0.0
        End With
        ' Each setting is registered by display label and property name, so the parameter
        ' collection can reach it on this instance.
        Me.colParameters.Add(New clsTestParam("Override Angle Offset", "OverrideAngleOffset", CObj(Me), OverrideAngleOffset.GetType))
        Me.colParameters.Add(New clsTestParam("Field Angle Offset (deg)", "FieldAngleOffset", CObj(Me), FieldAngleOffset.GetType, True, True))
        Me.colParameters.Add(New clsTestParam("Static Field (Oe)", "StaticField", CObj(Me), StaticField.GetType, True, True))
    End Sub

    Private _staticField As Single
    Public Property StaticField() As Single
        Get
            StaticField = _staticField
        End Get
        Set(ByVal Value As Single)
            ' The value is limited to plus or minus curHDW.MaxFieldAngle(90, 0). In quiet mode the
            ' Single overload of ValidateItem copies a clamped value back into Value; a rejected
            ' value leaves the old field unchanged.
            If ValidateItem(Value, -curHDW.MaxFieldAngle(90, 0), curHDW.MaxFieldAngle(90, 0), "StaticField") Then _
            _staticField = Value
        End Set
    End Property

    ''' <summary>
    ''' RunSeq holds a field magnitude and angle for each point, and tVals holds the matching sweep
    ''' values. Both lists are indexed by result row.
    ''' </summary>
    Protected RunSeq As List(Of PointF) = New List(Of PointF)
    Protected tVals As List(Of Single) = New List(Of Single)
    Protected Overloads Overrides Sub DoRunFastTransferSplit(ByRef rslt As ResultNet, ByRef TotCnt As Integer, ByRef cycle As Short, ByRef SetupNum As Short, Optional ByVal FileName As String = "")
        If FileName <> "" Then
            TransferFromFile(rslt, TotCnt, cycle, FileName)
        Else
            ' The sequence is built only on the first cycle, so every later cycle drives the same
            ' points into the same rows.
            If cycle = 1 Then
                GenerateRunSeq(RunSeq, tVals)
            End If
            DoMyRunFastTransferSplit(rslt.Data, cycle)
        End If
    End Sub
    Private Sub DoMyRunFastTransferSplit(ByRef rsltData As DataTable, ByVal cycle As Short)
        Dim HeadNum As Short, i As Integer, SecondNum As Short
        If AbortTest Then Exit Sub

        Dim curfield As Single, curangle As Single
        curHDW.GetFieldAngle(curfield, curangle)
        ' The current field, angle and hardware offset are saved here and restored in Finally,
        ' whether or not the sweep fails.
        Dim offangle = curHDW.OffsetXYAngle

        Try
            ' Any channel value other than MR1 or MR2 leaves HeadNum at 0, which is the value of
            ' MR1.
            Select Case QST.QSTHardware.MRChannel
                Case MR1
                    HeadNum = MR1 : SecondNum = MR2
                Case MR2
                    HeadNum = MR2 : SecondNum = MR1
            End Select
            ' GenerateRunSeq already folds the hardware offset into the sequence (or replaces it
            ' with FieldAngleOffset), so the hardware offset is zeroed while the sequence plays.
            curHDW.OffsetXYAngle = 0

            ' In volt units, cycle 1 reads the amplifier at zero field with 10 averages and keeps
            ' that reading, scaled by 1e6, as the DC offset. This offset is subtracted from every
            ' later reading; other cycles and units reuse whatever AmpDCOffs already holds.
            If cycle = 1 And mvarAmpUnits = eAmpUnits.Volts Then
                curHDW.SetFieldandAngle(0, 0, curangle)
                AmpDCOffs(HeadNum) = (1000000 * QST.QSTHardware.HReadAmp(HeadNum, 10))
            End If

            ' Each cycle owns two columns after the sweep column: cycle 1 writes columns 1 and 2,
            ' and cycle 2 writes columns 3 and 4.
            Dim chnl As Integer = 1 + ((cycle - 1) * 2)
            For i = 0 To RunSeq.Count - 1
                curHDW.SetFieldandAngle(RunSeq(i).X, RunSeq(i).Y, curangle)
                Dim row As DataRow
                ' Rows are created on the first cycle, with the sweep value in the first column;
                ' later cycles find them already present.
                If i >= rsltData.Rows.Count Then
                    ' Add New Row for each sweep Item
                    row = rsltData.Rows.Add(tVals(i))
                Else : row = rsltData.Rows(i)
                End If
                row(chnl) = 1000000 * QST.QSTHardware.HReadAmp(HeadNum, mvarAverages) - AmpDCOffs(HeadNum)
            Next

            chnl += 1
            ' The reverse pass walks the same points backward into the next column, so row i holds
            ' both the rising and the falling reading for one point.
            For i = RunSeq.Count - 1 To 0 Step -1
                curHDW.SetFieldandAngle(RunSeq(i).X, RunSeq(i).Y, curangle)

                Dim row = rsltData.Rows(i)
                row(chnl) = 1000000 * QST.QSTHardware.HReadAmp(HeadNum, mvarAverages) - AmpDCOffs(HeadNum)
            Next

        Catch ex As Exception
            ExceptionHandler("DoRunTransfer", ex, TestIDandSetup)
        Finally
            curHDW.OffsetXYAngle = offangle
            curHDW.SetFieldandAngle(0, curfield, curangle)
        End Try
    End Sub
    ''' <summary>
    ''' Reports that this test runs only one head channel.
    ''' </summary>
    Public Overrides ReadOnly Property DualChannelCapable() As Boolean
        Get
            Return False
        End Get
    End Property
    Sub GenerateRunSeq(ByRef runSeq As Generic.List(Of PointF), ByRef TVals As Generic.List(Of Single))
        'This Routine generates the sequence for
        ' Static Field, and the Swept Field
        'using curHDW.OffsetXYAngle If the 
        'OverrideAngleOffset is not selected.
        Dim i As Integer
        Dim SweepField As Single, NewField As Single, curAngle As Single
        Dim aOffs As Double

        Dim MinField As Double = SweepFrom
        Dim OrigAngle As Double
        Dim result As PointF, fpoint As PointF, pResult As PointF, tmpFld As Single
        Try
            ' With OverrideAngleOffset set, FieldAngleOffset gives the sweep direction; otherwise
            ' the hardware offset is used with its sign flipped. The static field lies 90 degrees
            ' from that direction.
            If OverrideAngleOffset Then
                aOffs = (FieldAngleOffset) * Math.PI / 180
            Else
                aOffs = -curHDW.OffsetXYAngle * Math.PI / 180
            End If
            OrigAngle = Math.PI / 2 + aOffs

            TVals.Clear()
            runSeq.Clear()
            i = 0
            ' Rounding to 5 decimals keeps the end point when accumulated floating error puts it
            ' just above SweepTo. A zero increment would never leave this loop, and the SweepInc
            ' setter rejects zero.
            Do While Math.Round(mvarSweepFrom + mvarSweepInc * i, 5) <= mvarSweepTo
                SweepField = mvarSweepFrom + mvarSweepInc * i
                NewField = _staticField
                TVals.Add(SweepField)

                ' Calc X,Y Coordinates
                result = New PointF(SweepField * Math.Cos(aOffs), SweepField * Math.Sin(aOffs))
                fpoint = New PointF(NewField * Math.Cos(OrigAngle), NewField * Math.Sin(OrigAngle))
                pResult = New PointF(result.X + fpoint.X, result.Y + fpoint.Y)
                tmpFld = ((pResult.X ^ 2 + pResult.Y ^ 2) ^ 0.5)
                ' An X of exactly 0 would divide by zero, so 90 degrees is used instead. Atan only
                ' spans -90 to 90 degrees, which is why the next line corrects the angle for a
                ' negative X.
                curAngle = IIf(pResult.X = 0, 90, 180 * Math.Atan(pResult.Y / pResult.X) / Math.PI)
                If pResult.X < 0 Then curAngle += 180
                runSeq.Add(New PointF(tmpFld, curAngle))
                i += 1
            Loop
        Catch ex As Exception
            ExceptionHandler("GenerateRunSeq", ex, TestIDandSetup)
        End Try
    End Sub

End Class
