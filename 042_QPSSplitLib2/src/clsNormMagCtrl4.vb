' Loads magnet-field normalization tables from a calibration CSV into one clsNormMagCore4 per data
' type, then uses them to correct field values for the current hardware. OpenAndCalc resets all
' state, reads the version header, and hands the shared reader to a series of new cores; each
' ReadAndCalc call yields one or two cores, which are keyed by DataType and then checked against
' the magnet configuration. Indexed properties reach the keyed core through GetProp and SetProp.
' AdjX chooses between per-axis percent normalization and a vector-magnitude result. Both paths
' are computed by AdjXByFldPerc, which reads angles, percents and gains from the hardware object.
Imports System.Windows.Forms
Imports Quasi97

Public Class clsNormMagCtrl4
    Implements iNormMagCtrl
    Public Delegate Sub OnSplitAngles(ByRef XY_Degree As Single,
                                      ByRef XZ_Degree As Single,
                                      ByRef handled As Boolean)
    ''' <summary>
    ''' Setter signature used by SetProp, so each indexed property setter can pass a lambda that
    ''' writes one core's field.
    ''' </summary>
    Public Delegate Sub genSetFcn(Of T)(val As T)

    Public Event SplitAnglesEvent As OnSplitAngles
    Private m_FVer As Single = 0
    Private m_MagnetSN As String = ""
    Private m_CurHdw As clsHardware
    Private m_CalibFilename As String = ""
    Private m_ApplyNormalization As Boolean = True
    Private m_ErrLog As Boolean = False
    ''' <summary>
    ''' One core per data type, filled only by OpenAndCalc and cleared at its start; a load that
    ''' fails partway can leave some cores here while CalibFilename stays empty.
    ''' </summary>
    Private m_Core As New Dictionary(Of iNormMagCtrl.eDataType, clsNormMagCore4)
    ''' <summary>
    ''' The diagnostic form is reused while it exists; DiagMenuClose resets this field so the next
    ''' ShowDiagMenu builds a new form.
    ''' </summary>
    Private m_DiagMenu As frmNormMagFldDiag4 = Nothing

    ''' <summary>
    ''' Every angle, percent, gain and magnet-configuration query in this class goes through the
    ''' stored hardware object.
    ''' </summary>
    Public Sub New(ByRef hdw As clsHardware)
        m_CurHdw = hdw
    End Sub

    Public ReadOnly Property Core As Dictionary(Of iNormMagCtrl.eDataType, clsNormMagCore4)
        Get
            Return m_Core
        End Get
    End Property

    ''' <summary>
    ''' Default indexer that reports whether a core exists. The other indexed properties index
    ''' m_Core directly, so for an absent key they throw KeyNotFoundException; check this first.
    ''' </summary>
    Default Public ReadOnly Property HasCore(ndx As iNormMagCtrl.eDataType) As Boolean
        Get
            Return m_Core.Keys.Contains(ndx)
        End Get
    End Property
    Public ReadOnly Property LinearNormMagFld(ndx As iNormMagCtrl.eDataType) As clsNormMagFld3
        Get
            Return GetProp(Of clsNormMagFld3)(ndx, Function() m_Core(ndx).LinearNormMagFld, Nothing)
        End Get
    End Property

    Public ReadOnly Property FileVersion As Single Implements iNormMagCtrl.FileVersion
        Get
            Return m_FVer
        End Get
    End Property

    Public ReadOnly Property MagnetSN As String
        Get
            Return m_MagnetSN
        End Get
    End Property

    Public ReadOnly Property SrcDataType(ndx As iNormMagCtrl.eDataType) As iNormMagCtrl.eDataType Implements iNormMagCtrl.SrcDataType
        Get
            Return GetProp(Of iNormMagCtrl.eDataType)(ndx, Function() m_Core(ndx).SrcDataType, Nothing)
        End Get
    End Property

    ''' <summary>
    ''' The setter pushes the flag into every loaded core, and OpenAndCalc copies the current value
    ''' into each core it creates, so loaded cores stay in step.
    ''' </summary>
    Public Property ApplyNormalization As Boolean Implements iNormMagCtrl.ApplyNormalization
        Get
            Return m_ApplyNormalization
        End Get
        Set(value As Boolean)
            m_ApplyNormalization = value
            For Each itm In m_Core.Values
                itm.ApplyNormalization = value
            Next
        End Set
    End Property

    Public Property ErrLog As Boolean Implements iNormMagCtrl.ErrLog
        Get
            Return m_ErrLog
        End Get
        Set(value As Boolean)
            m_ErrLog = value
            For Each itm In m_Core.Values
                itm.ErrLog = value
            Next
        End Set
    End Property

    ''' <summary>
    ''' Treats the keys as bit flags and ORs them together; for example, with BCoil and XUCoil
    ''' loaded the result is BCoil Or XUCoil, and with no cores it is the zero value.
    ''' </summary>
    Public ReadOnly Property AvailableData As iNormMagCtrl.eDataType Implements iNormMagCtrl.AvailableData
        Get
            Dim result As iNormMagCtrl.eDataType = Nothing
            For Each key In m_Core.Keys
                result = result Or key
            Next
            Return result
        End Get
    End Property

    Public ReadOnly Property XValues(ndx As iNormMagCtrl.eDataType) As List(Of Double) Implements iNormMagCtrl.XValues
        Get
            Return GetProp(Of List(Of Double))(ndx, Function() m_Core(ndx).XValues, Nothing)
        End Get
    End Property

    Public ReadOnly Property YValues(ndx As iNormMagCtrl.eDataType) As List(Of Double) Implements iNormMagCtrl.YValues
        Get
            Return GetProp(Of List(Of Double))(ndx, Function() m_Core(ndx).YValues, Nothing)
        End Get
    End Property

    Public ReadOnly Property CalibFilename As String Implements iNormMagCtrl.CalibFilename
        Get
            Return m_CalibFilename
        End Get
    End Property

    Public ReadOnly Property DefaultFilename As String Implements iNormMagCtrl.DefaultFilename
        Get
            Return "ExtHall.csv"
        End Get
    End Property

    ''' <summary>
    ''' Copied into each core only when OpenAndCalc creates it, so changing it later does not affect
    ''' tables that are already loaded.
    ''' </summary>
    Public Property IgnoreOptParam As Boolean Implements iNormMagCtrl.IgnoreOptParam

    ''' <summary>
    ''' This and the following range and gain properties read or write the keyed core's field
    ''' through GetProp/SetProp, and they need the key to be present.
    ''' </summary>
    Public Property LinearFrom(ndx As iNormMagCtrl.eDataType) As Double Implements iNormMagCtrl.LinearFrom
        Get
            Return GetProp(ndx, Function() m_Core(ndx).LinearFrom, 0)
        End Get
        Set(value As Double)
            SetProp(ndx, Sub(v) m_Core(ndx).LinearFrom = v, value)
        End Set
    End Property
    Public Property LinearTo(ndx As iNormMagCtrl.eDataType) As Double Implements iNormMagCtrl.LinearTo
        Get
            Return GetProp(ndx, Function() m_Core(ndx).LinearTo, 0)
        End Get
        Set(value As Double)
            SetProp(ndx, Sub(v) m_Core(ndx).LinearTo = v, value)
        End Set
    End Property
    Public Property ExcludedFrom(ndx As iNormMagCtrl.eDataType) As Double Implements iNormMagCtrl.ExcludedFrom
        Get
            Return GetProp(ndx, Function() m_Core(ndx).ExcludedFrom, 0)
        End Get
        Set(value As Double)
            SetProp(ndx, Sub(v) m_Core(ndx).ExcludedFrom = v, value)
        End Set
    End Property
    Public Property ExcludedTo(ndx As iNormMagCtrl.eDataType) As Double Implements iNormMagCtrl.ExcludedTo
        Get
            Return GetProp(ndx, Function() m_Core(ndx).ExcludedTo, 0)
        End Get
        Set(value As Double)
            SetProp(ndx, Sub(v) m_Core(ndx).ExcludedTo = v, value)
        End Set
    End Property
    Public Property FieldGainUsed(ndx As iNormMagCtrl.eDataType) As Double Implements iNormMagCtrl.FieldGainUsed
        Get
            Return GetProp(ndx, Function() m_Core(ndx).FieldGainUsed, 0)
        End Get
        Set(value As Double)
            SetProp(ndx, Sub(v) m_Core(ndx).FieldGainUsed = v, value)
        End Set
    End Property

    Public ReadOnly Property FieldGainReference(ndx As iNormMagCtrl.eDataType) As Double Implements iNormMagCtrl.FieldGainReference
        Get
            Return GetProp(ndx, Function() m_Core(ndx).FieldGainReference, 0)
        End Get
    End Property

    ''' <summary>
    ''' Uses the magnet serial number reported by the hardware to match the per-magnet tables.
    ''' </summary>
    Public Function OpenAndCalc(FName As String) As Boolean Implements iNormMagCtrl.OpenAndCalc
        Return OpenAndCalc(FName, m_CurHdw.GetMagnetSN)
    End Function
    ''' <summary>
    ''' Returns True only when every section parses and the core set fits the magnet configuration;
    ''' each failure shows a message box and leaves CalibFilename and MagnetSN empty.
    ''' </summary>
    Public Function OpenAndCalc(FName As String, magSN As String) As Boolean
        m_CalibFilename = ""
        m_MagnetSN = ""
        m_Core.Clear()
        m_FVer = 0
        ' The reader is opened before the Try, so a missing or unreadable file throws to the
        ' caller instead of reaching the Catch below.
        Using rdr = New System.IO.StreamReader(FName)
            Try
                ' For an empty file no version is read and the loop does not run, so the
                ' empty-table message below reports the failure.
                If Not rdr.EndOfStream Then
                    Dim line As String() = rdr.ReadLine.Split(",")
                    ' The first line must look like "Version,4", which gives m_FVer = 4; a line
                    ' with only one cell makes line(1) throw, and the Catch handles it.
                    If line(0) <> "Version" Then
                        gUserMsgBox("Version information is missing in file." & vbCrLf &
                                    "Data file (" & FName & ")", MsgBoxStyle.OkOnly, "QPSSPlitLib2")
                        Return False
                    End If
                    If Not Single.TryParse(line(1), m_FVer) Then
                        gUserMsgBox("Invalid version format (" & line(1) & ")." & vbCrLf &
                                    "Data file (" & FName & ")", MsgBoxStyle.OkOnly, "QPSSPlitLib2")
                        Return False
                    End If
                End If

                ' Each pass builds a fresh core that reads its own section from the shared reader,
                ' so the cores consume the file in sequence; ReadAndCalc may also return a second
                ' core through normMagCore2Second.
                Do Until rdr.EndOfStream
                    Dim normMagCore2Second As clsNormMagCore4 = Nothing
                    ' FileVersion is m_FVer as parsed above, so the header must be read before any
                    ' core is created.
                    Dim normMagCore2First = New clsNormMagCore4(m_CurHdw, AddressOf LogMsg, FileVersion)
                    normMagCore2First.IgnoreOptParam = IgnoreOptParam
                    normMagCore2First.ApplyNormalization = ApplyNormalization
                    normMagCore2First.ErrLog = ErrLog
                    Dim errMsg As String = "", goodMsg As String = ""
                    Dim readOk As Boolean = normMagCore2First.ReadAndCalc(m_CurHdw.MagnetConfig, magSN, rdr,
                                                                          normMagCore2Second,
                                                                          errMsg, goodMsg)
                    ' Any error message aborts the whole load, even when readOk is True.
                    If errMsg <> "" Then
                        gUserMsgBox(errMsg & vbCrLf &
                                    "Data file (" & FName & ")", MsgBoxStyle.OkOnly, "QPSSPlitLib2")
                        Return False
                    End If
                    ' A section that returns False without an error message is skipped and the
                    ' loop goes on to the next one.
                    If readOk Then
                        If normMagCore2Second IsNot Nothing Then
                            ' A pair is added only when neither type is already present; if either
                            ' type is a duplicate, both cores are dropped without a message and
                            ' the earlier tables stay.
                            If Not m_Core.Keys.Contains(normMagCore2First.DataType) AndAlso
                               Not m_Core.Keys.Contains(normMagCore2Second.DataType) Then
                                m_Core.Add(normMagCore2First.DataType, normMagCore2First)
                                m_Core.Add(normMagCore2Second.DataType, normMagCore2Second)
                                If goodMsg <> "" Then
                                    gUserMsgBox(goodMsg, MsgBoxStyle.OkOnly, "QPSSPlitLib2")
                                End If
                            End If
                        Else
                            If Not m_Core.Keys.Contains(normMagCore2First.DataType) Then
                                m_Core.Add(normMagCore2First.DataType, normMagCore2First)
                                If goodMsg <> "" Then
                                    gUserMsgBox(goodMsg, MsgBoxStyle.OkOnly, "QPSSPlitLib2")
                                End If
                            End If
                        End If
                    End If
                Loop

                If m_Core.Count = 0 Then
                    gUserMsgBox("Cannot find LUT for " & m_CurHdw.MagnetConfig.ToString & vbCrLf &
                                "Data file (" & FName & ")", MsgBoxStyle.OkOnly, "QPSSPlitLib2")
                    Return False
                End If

                ' The masks are tested in this order, so the perp rule applies whenever its bit is
                ' set. A perp magnet needs exactly one table, of type BCoil; an in-plane magnet
                ' needs two and a 3-axis magnet three. A configuration that matches no mask
                ' accepts any nonzero count.
                If (m_CurHdw.MagnetConfig And clsHardware.MagConf.Prep_Mask) <> 0 Then
                    If m_Core.Count <> 1 Then
                        gUserMsgBox("Multiple LUTs for perp magnet are detected." & vbCrLf &
                                     "Data file (" & FName & ")", MsgBoxStyle.OkOnly, "QPSSPlitLib2")
                        Return False
                    ElseIf Not m_Core.Keys.Contains(iNormMagCtrl.eDataType.BCoil) Then
                        gUserMsgBox("Internal error: wrong LUT type is found for perp magnet.", MsgBoxStyle.OkOnly, "QPSSPlitLib2")
                        Return False
                    End If
                ElseIf (m_CurHdw.MagnetConfig And clsHardware.MagConf.Inplane_Mask) <> 0 Then
                    If m_Core.Count <> 2 Then
                        gUserMsgBox("Multiple LUTs for inplane magnet are detected." & vbCrLf &
                                     "Data file (" & FName & ")", MsgBoxStyle.OkOnly, "QPSSPlitLib2")
                        Return False
                    End If
                ElseIf (m_CurHdw.MagnetConfig And clsHardware.MagConf.Axis_Mask) <> 0 Then
                    If m_Core.Count <> 3 Then
                        gUserMsgBox("3 LUT from data are expected but only " & m_Core.Count.ToString &
                                    " table(s) are constructed. It is possible because the default tables " &
                                    "(3D_ZAxis And 3D_XYplane) are not found, or there is no matching magnet " &
                                    "S/N (" & magSN & ") in 3D_ChannelA and 3D_ChannelB tables." & vbCrLf &
                                    "Data file (" & FName & ")", MsgBoxStyle.OkOnly, "QPSSPlitLib2")
                        Return False
                    End If
                End If

                ' The file name and serial number are recorded only after every check has passed.
                m_CalibFilename = FName
                m_MagnetSN = magSN
                Return True
            Catch ex As Exception
                ' Parsing or core exceptions are reported through ExceptionHandler and turned into
                ' a False result.
                ExceptionHandler(ex, "OpenAndCalc", "clsNormMagCtrl4")
                Return False
            Finally
                rdr.Close()
            End Try
        End Using
    End Function
    ''' <summary>
    ''' With normalization off, X is returned unchanged and percent is left untouched. On a 3-axis
    ''' magnet with a nonzero Z percent and at least one nonzero in-plane percent, the normalized
    ''' percents are written out and X is returned unchanged. Otherwise the vector-magnitude path
    ''' runs; for example, percents {0, 0, 50} (Z only) take it.
    ''' </summary>
    Public Function AdjX(X As Double, Optional ByRef percent() As Single = Nothing) As Double Implements iNormMagCtrl.AdjX
        If Not ApplyNormalization Then
            Return X
        End If

        Dim sngPerc(2) As Single
        m_CurHdw.GetAnglePercent(sngPerc)
        If (m_CurHdw.MagnetConfig And clsHardware.MagConf.Axis_Mask) <> 0 AndAlso sngPerc(2) <> 0 Then
            If sngPerc(1) <> 0 OrElse sngPerc(0) <> 0 Then
                Return AdjXByFldPerc(X, percent)
            End If
        End If

        Return AdjXByQstField(X, percent)
    End Function
    ''' <summary>
    ''' Applies one table directly; a missing or Nothing core returns X unchanged.
    ''' </summary>
    Public Function AdjX(ndx As iNormMagCtrl.eDataType, X As Double) As Double Implements iNormMagCtrl.AdjX
        If m_Core.Keys.Contains(ndx) AndAlso
           m_Core(ndx) IsNot Nothing Then
            Return m_Core(ndx).AdjX(X)
        End If

        Return X
    End Function

    ''' <summary>
    ''' Keeps a single form instance and restores it from minimized before showing it.
    ''' </summary>
    Public Sub ShowDiagMenu() Implements iNormMagCtrl.ShowDiagMenu
        If m_DiagMenu Is Nothing Then
            m_DiagMenu = New frmNormMagFldDiag4
            m_DiagMenu.fcnFormClose = AddressOf DiagMenuClose
            m_DiagMenu.NormMagCtrl = Me
        End If

        If m_DiagMenu.WindowState = FormWindowState.Minimized Then
            m_DiagMenu.WindowState = FormWindowState.Normal
        End If

        m_DiagMenu.Show()
    End Sub

    ''' <summary>
    ''' Appends a timestamped line to NormMag.log under AppDataPath, opening and closing the file on
    ''' every call; cores receive this as their logging callback.
    ''' </summary>
    Public Sub LogMsg(ByRef msg As String)
        Using wrtr = New System.IO.StreamWriter(AppDataPath & "\NormMag.log", True)
            wrtr.WriteLine("[" & Now.ToString & "] " & msg)
        End Using
    End Sub
    Public Sub SetCustom(id As String, param As Object, val As Object) Implements iNormMagCtrl.SetCustom

    End Sub
    Public Function GetCustom(id As String, param As Object) As Object Implements iNormMagCtrl.GetCustom
        Return Nothing
    End Function

    ''' <summary>
    ''' Indexing m_Core throws for an absent key, so def is returned only when the key maps to
    ''' Nothing.
    ''' </summary>
    Private Function GetProp(Of T)(ndx As iNormMagCtrl.eDataType, fcn As Func(Of T), def As T) As T
        If m_Core(ndx) IsNot Nothing Then
            Return fcn()
        End If
        Return def
    End Function
    ''' <summary>
    ''' Like GetProp, silently skips the write when the key maps to Nothing and throws when the key
    ''' is absent.
    ''' </summary>
    Private Sub SetProp(Of T)(ndx As iNormMagCtrl.eDataType, SetFcn As genSetFcn(Of T), val As T)
        If m_Core(ndx) IsNot Nothing Then
            SetFcn(val)
        End If
    End Sub
    Private Sub DiagMenuClose()
        m_DiagMenu = Nothing
    End Sub
    ''' <summary>
    ''' Takes unclamped normalized percents and their coefficients, multiplies them per axis and
    ''' returns the square root of the sum of squares with the sign of X. For example, products 3
    ''' and 4 on two axes give 5, or -5 when X is negative.
    ''' </summary>
    Private Function AdjXByQstField(X As Double,
                                    Optional ByRef percent() As Single = Nothing) As Double
        Dim Sign As Double = IIf(X >= 0, 1, -1)
        Dim pcnt As New Dictionary(Of iNormMagCtrl.eDataType, Single)
        Dim Undef_Fld_Gain As New Dictionary(Of iNormMagCtrl.eDataType, Single)

        ' compCoeff is reassigned to a new dictionary inside AdjXByFldPerc; passing it ByRef makes
        ' Undef_Fld_Gain point at the filled one.
        AdjXByFldPerc(X, pcnt, Undef_Fld_Gain, True)
        Dim Total As Double = 0
        For Each key In pcnt.Keys
            ' The percent is rounded to two decimals before it is scaled, which matches the
            ' rounding used when it was computed.
            Dim c As Double = Math.Round(pcnt(key), 2) * Undef_Fld_Gain(key)
            Total += c * c
        Next
        Total = Math.Sqrt(Total) * Sign

        ' The caller's array receives the hardware's current angle percents, not the normalized
        ' values.
        If percent IsNot Nothing Then
            m_CurHdw.GetAnglePercent(percent)
        End If

        Return Total
    End Function

    ''' <summary>
    ''' Maps hardware percent slots 2, 1 and 0 to BCoil, XUCoil and XLCoil. It fills compCoeff with
    ''' each axis's scale from X, the field angle and gain ratios, and fills newPercent with the
    ''' percent each axis's table gives for that scaled field.
    ''' </summary>
    Private Sub AdjXByFldPerc(X As Double,
                              ByRef newPercent As Dictionary(Of iNormMagCtrl.eDataType, Single),
                              ByRef compCoeff As Dictionary(Of iNormMagCtrl.eDataType, Single),
                              Optional ByVal more100 As Boolean = False)
        Const AXIS_FIELD_GAIN = 10

        Dim sngPerc(2) As Single
        m_CurHdw.GetAnglePercent(sngPerc)
        Dim FldPerc As New Dictionary(Of iNormMagCtrl.eDataType, Double)
        FldPerc.Add(iNormMagCtrl.eDataType.BCoil, Math.Round(sngPerc(2), 2))
        FldPerc.Add(iNormMagCtrl.eDataType.XUCoil, Math.Round(sngPerc(1), 2))
        FldPerc.Add(iNormMagCtrl.eDataType.XLCoil, Math.Round(sngPerc(0), 2))

        Dim axisGains As New Dictionary(Of iNormMagCtrl.eDataType, Single)
        axisGains.Add(iNormMagCtrl.eDataType.BCoil, m_CurHdw.FieldGain(m_CurHdw.ZQPS_Axis, Nothing))
        axisGains.Add(iNormMagCtrl.eDataType.XUCoil, m_CurHdw.FieldGain(m_CurHdw.YQPS_Axis, Nothing))
        axisGains.Add(iNormMagCtrl.eDataType.XLCoil, m_CurHdw.FieldGain(m_CurHdw.XQPS_Axis, Nothing))
        Dim minGain As Single = Single.MaxValue
        ' minGain is the smallest gain among axes with a nonzero percent; for example, Y and X at
        ' 50% with gains 2 and 4, and Z at 0, give 2. With no active axis it falls back to the
        ' X-axis gain.
        For Each ndx In FldPerc.Keys
            If FldPerc(ndx) <> 0 AndAlso
               minGain > axisGains(ndx) Then
                minGain = axisGains(ndx)
            End If
        Next
        If minGain = Single.MaxValue Then   ' no field is applied
            minGain = axisGains(iNormMagCtrl.eDataType.XLCoil)
        End If
        compCoeff.Clear()
        compCoeff = New Dictionary(Of iNormMagCtrl.eDataType, Single)

        Dim xyAngle As Single, xzAngle As Single
        Dim Angle As Single, Phi As Single, THETA As Single
        m_CurHdw.GetFieldAngle(xyAngle, xzAngle)
        ' Angle is the hardware tilt. Its sine scales the BCoil coefficient, and its cosine scales
        ' both in-plane coefficients.
        m_CurHdw.UserToHrdwAngle(xyAngle, xzAngle, Phi, THETA, Angle)

        Dim Sin_THETA As Single = Math.Round(Math.Sin(Angle * Math.PI / 180.0), 10)
        ' For example, X = 20, Angle = 30° and a BCoil gain equal to minGain give 20 × 0.5 × 1 /
        ' 100 = 0.1.
        Dim Fld_Comp As Single = Math.Round(X, 2) * Sin_THETA *
                                 (axisGains(iNormMagCtrl.eDataType.BCoil) / minGain) / 100.0
        compCoeff.Add(iNormMagCtrl.eDataType.BCoil, Fld_Comp)

        Dim Cos_THETA As Single = Math.Round(Math.Cos(Angle * Math.PI / 180.0), 10)
        Fld_Comp = Math.Round(X, 2) * Cos_THETA * (axisGains(iNormMagCtrl.eDataType.XUCoil) / minGain) / 100.0
        compCoeff.Add(iNormMagCtrl.eDataType.XUCoil, Fld_Comp)

        Fld_Comp = Math.Round(X, 2) * Cos_THETA * (axisGains(iNormMagCtrl.eDataType.XLCoil) / minGain) / 100.0
        compCoeff.Add(iNormMagCtrl.eDataType.XLCoil, Fld_Comp)

        newPercent.Clear()
        For Each ndx In FldPerc.Keys
            Dim _fldPerc As Double = Math.Round(FldPerc(ndx), 2)
            Dim _compCoeff As Double = Math.Round(compCoeff(ndx), 2)

            ' When X is nonzero and an axis has a percent but its rounded coefficient is 0, the
            ' coefficient is rebuilt from the coil gain; this does not happen on a perp magnet. At
            ' Angle = 90° the cosine rounds to 0, so an in-plane coil with gain 2 gets 2 × 10 /
            ' 100 = 0.2.
            If (m_CurHdw.MagnetConfig And clsHardware.MagConf.Prep_Mask) = 0 AndAlso
                    X <> 0 AndAlso _compCoeff = 0 AndAlso _fldPerc <> 0 Then
                Dim coil As Short = CShort(ndx >> 1)
                _compCoeff = m_CurHdw.FieldGain(coil, Nothing) * AXIS_FIELD_GAIN / 100
                compCoeff(ndx) = _compCoeff
            End If
            ' The percent becomes a field value, the axis table corrects it, and dividing back
            ' gives a percent. For example, 50 × 0.1 = 5; if the table returns 5.5, the result is
            ' 55%. Each axis with a nonzero field needs a core, or m_Core(ndx) throws.
            Dim Fld As Double = _fldPerc * _compCoeff
            Dim normPercent As Single
            If Fld = 0 Then
                normPercent = 0
            Else
                normPercent = m_Core(ndx).AdjX(Fld) / _compCoeff
            End If
            ' Results are capped at 100% unless the caller asks for unclamped values.
            If normPercent > 100 AndAlso Not more100 Then
                normPercent = 100
            End If
            newPercent.Add(ndx, normPercent)
        Next
    End Sub
    ''' <summary>
    ''' With no array given, the normalized percents are written to the hardware's Z, Y and X field
    ''' percents. Otherwise they go into percent(2), (1) and (0), so the array needs at least three
    ''' elements. X is returned unchanged.
    ''' </summary>
    Private Function AdjXByFldPerc(X As Double,
                                   Optional ByRef percent() As Single = Nothing) As Double
        Dim newPercent As New Dictionary(Of iNormMagCtrl.eDataType, Single)
        Dim compCoeff As New Dictionary(Of iNormMagCtrl.eDataType, Single)

        AdjXByFldPerc(X, newPercent, compCoeff, False)

        If percent Is Nothing Then
            m_CurHdw.FieldPercent(m_CurHdw.ZQPS) = newPercent(iNormMagCtrl.eDataType.BCoil)
            m_CurHdw.FieldPercent(m_CurHdw.YQPS) = newPercent(iNormMagCtrl.eDataType.XUCoil)
            m_CurHdw.FieldPercent(m_CurHdw.XQPS) = newPercent(iNormMagCtrl.eDataType.XLCoil)
        Else
            percent(2) = newPercent(iNormMagCtrl.eDataType.BCoil)
            percent(1) = newPercent(iNormMagCtrl.eDataType.XUCoil)
            percent(0) = newPercent(iNormMagCtrl.eDataType.XLCoil)
        End If

        Return X
    End Function
End Class
