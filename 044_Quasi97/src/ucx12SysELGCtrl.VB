Imports Quasi97.cls2xBarG3


Partial Public Class ucx12SysELGCtrl
    Inherits paramContainer

    Public Interface iParamMapper
        Sub Initialize(_s As clsSystem)
        Property Bias As Double
        Property Range As Integer
        Property RWMode As Integer
        Property Route As Integer
        ReadOnly Property RouteConfigurable As Boolean
    End Interface

    Public Enum eRWMode
        OFF = 0
        rdonly = 1
        WrOnly = 2
        RDWR = 3
    End Enum

    Public Class ELGParamMapper
        Implements iParamMapper

        Protected sys As clsSystem

        Public Sub New(_s As clsSystem)
            sys = _s
        End Sub

        Public Property Bias As Double Implements iParamMapper.Bias
            Get
                Return sys.ShieldVolt
            End Get
            Set(value As Double)
                If x12HGA.EA_ch.ValidateBias(value, "ELG Bias", x12HGA.x12RangeByLegacyIDX(sys.ShieldBiasMode)) Then
                    sys.ShieldVolt = value
                End If
            End Set
        End Property

        ReadOnly Property RouteConfigurable As Boolean Implements iParamMapper.RouteConfigurable
            Get
                Return True
            End Get
        End Property

        Public Property Route As Integer Implements iParamMapper.Route
            Get
                Return x12HGA.x12ELGoutByLegacyIDX(sys.ShieldDefault)
            End Get
            Set(value As Integer)
                sys.ShieldDefault = LegacyShieldOutbyx12(value)
            End Set
        End Property

        Public Property Range As Integer Implements iParamMapper.Range
            Get
                Return sys.ShieldBiasMode
            End Get
            Set(value As Integer)
                sys.ShieldBiasMode = value
            End Set
        End Property

        Public Property RWMode As Integer Implements iParamMapper.RWMode
            Get
                Dim CurR As Integer
                If sys.ShieldBiasOnInReadMode Then CurR = CurR Or eRWMode.rdonly
                If sys.ShieldVoltEnable Then CurR = CurR Or eRWMode.WrOnly
                Return CurR
            End Get
            Set(value As Integer)
                sys.ShieldBiasOnInReadMode = (value And eRWMode.rdonly) <> False
                sys.ShieldVoltEnable = (value And eRWMode.WrOnly) <> False
            End Set
        End Property

        Private LegacyShieldOutbyx12 As eELGPins() = New eELGPins() {eELGPins.none, eELGPins.ELGA, eELGPins.ELGB, eELGPins.ELGC}

        Public Sub Initialize(_s As clsSystem) Implements iParamMapper.Initialize
            sys = _s
        End Sub

    End Class

    Public Class ELGDParamMapper
        Implements iParamMapper

        Protected sys As clsSystem

        Public Sub New(_s As clsSystem)
            sys = _s
        End Sub

        Public Property Bias As Double Implements iParamMapper.Bias
            Get
                Return sys.ELGDBias
            End Get
            Set(value As Double)
                If x12HGA.ED_ch.ValidateBias(value, "ELG D Bias", x12HGA.x12RangeByLegacyIDX(sys.ELGDBiasMode)) Then
                    sys.ELGDBias = value
                End If
            End Set
        End Property

        ReadOnly Property RouteConfigurable As Boolean Implements iParamMapper.RouteConfigurable
            Get
                Return False
            End Get
        End Property

        Public Property Route As Integer Implements iParamMapper.Route
            Get
                Return 0
            End Get
            Set(value As Integer)
            End Set
        End Property

        Public Property Range As Integer Implements iParamMapper.Range
            Get
                Return sys.ELGDBiasMode
            End Get
            Set(value As Integer)
                sys.ELGDBiasMode = value
            End Set
        End Property

        Public Property RWMode As Integer Implements iParamMapper.RWMode
            Get
                Return sys.ELGDRWMode
            End Get
            Set(value As Integer)
                sys.ELGDRWMode = value
            End Set
        End Property

        Public Sub Initialize(_s As clsSystem) Implements iParamMapper.Initialize
            sys = _s
        End Sub

    End Class


    Public Class AuxParamMapper
        Implements iParamMapper

        Protected sys As clsSystem

        Public Sub New(_s As clsSystem)
            sys = _s
        End Sub

        Public Property Bias As Double Implements iParamMapper.Bias
            Get
                Return sys.AuxBiasCurrent
            End Get
            Set(value As Double)
                If x12HGA.X_ch.ValidateBias(value, "Aux Bias", x12HGA.x12RangeByLegacyIDX(sys.AuxBiasMode)) Then
                    sys.AuxBiasCurrent = value
                End If
            End Set
        End Property

        ReadOnly Property RouteConfigurable As Boolean Implements iParamMapper.RouteConfigurable
            Get
                Return False
            End Get
        End Property

        Public Property Route As Integer Implements iParamMapper.Route
            Get
                Return 0
            End Get
            Set(value As Integer)
            End Set
        End Property

        Public Property Range As Integer Implements iParamMapper.Range
            Get
                Return sys.AuxBiasMode
            End Get
            Set(value As Integer)
                sys.AuxBiasMode = value
            End Set
        End Property

        Public Property RWMode As Integer Implements iParamMapper.RWMode
            Get
                Dim CurR As Integer
                If sys.AuxBiasOnInReadMode Then CurR = CurR Or eRWMode.rdonly
                If sys.AuxBiasEnable Then CurR = CurR Or eRWMode.WrOnly
                Return CurR
            End Get
            Set(value As Integer)
                sys.AuxBiasOnInReadMode = (value And eRWMode.rdonly) <> False
                sys.AuxBiasEnable = (value And eRWMode.WrOnly) <> False
            End Set
        End Property

        Public Sub Initialize(_s As clsSystem) Implements iParamMapper.Initialize
            sys = _s
        End Sub

    End Class

    Public Overrides Property paramSource As Object
        Get
            Return _sys
        End Get
        Set(value As Object)
            _sys = value
            MyBase.paramSource = value
        End Set
    End Property

    Private _sys As iParamMapper

    Public Localupdate As Boolean = False
    Private Const ErrModID As String = "ucSysELGCtrl"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub ucSysELGCtrl_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        'load the combo contents
        Localupdate = True
        Try
            cmbBiasRange.Items.Clear()

            cmbBiasRange.Items.Add("50 mA")
            cmbBiasRange.Items.Add("5000 mV")
            cmbBiasRange.Items.Add("100 mA")
            cmbBiasRange.Items.Add("20 mA")
            cmbBiasRange.Items.Add("10 mA")


            cmbBiasRange.SelectedIndex = _sys.Range

            If _sys.RouteConfigurable Then
                cmbDefELG.SelectedIndex = _sys.Route
                cmbDefELG.Enabled = True
            Else
                cmbDefELG.Enabled = False
            End If

            txtBias.Text = CStr(_sys.Bias)

            cmbRWMode.SelectedIndex = _sys.RWMode


            addCTRLassociation(cmbBiasRange, "Range", 0, Nothing)
            addCTRLassociation(txtBias, "Bias", 1, Nothing)
            addCTRLassociation(cmbRWMode, "RWMode", 1, Nothing)
            If _sys.RouteConfigurable Then
                addCTRLassociation(cmbDefELG, "Route", 1, Nothing)
            End If

        Catch ex As Exception
            ExceptionHandler(ex)
        Finally
            Localupdate = False
        End Try

    End Sub

    Private Sub cmbBiasRange_SelectedIndexChanged(eventSender As System.Windows.Forms.ComboBox, eventArgs As System.EventArgs) Handles cmbBiasRange.SelectedIndexChanged
        If Not Localupdate Then
            Try
                _sys.Range = cmbBiasRange.SelectedIndex
                txtBias.Text = CStr(_sys.Bias)
                If SysParams.ShieldBiasMode = 1 Then
                    lblBiasCap.Text = "Bias (mV)"
                Else
                    lblBiasCap.Text = "Bias (mA)"
                End If
            Catch ex As Exception
                ExceptionHandler("cmbAuxBiasMode_Click", ex, ErrModID)
            End Try
        End If

    End Sub

    Private Sub cmbDefELG_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmbDefELG.SelectedIndexChanged
        If Not Localupdate Then
            Try
                _sys.Route = cmbDefELG.SelectedIndex
            Catch ex As Exception
                ExceptionHandler("cmbDefELG_Click", ex, ErrModID)
            End Try
        End If
    End Sub

    Private Sub txtELGBias_lostFocus(eventSender As System.Windows.Forms.TextBox, eventArgs As System.EventArgs) Handles txtBias.LostFocus
        Try
            With eventSender
                If IsNumeric(.Text) Then
                    myCDbl(.Text)
                    _sys.Bias = myCDbl(.Text)
                End If
                .Text = CStr(_sys.Bias)
            End With
        Catch ex As Exception
            ExceptionHandler("txtELGBias_LostFocus", ex, ErrModID)
        End Try
    End Sub

    Private Sub cmbRWMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbRWMode.SelectedIndexChanged
        If Not Localupdate Then
            _sys.RWMode = cmbRWMode.SelectedIndex
        End If
    End Sub
End Class
