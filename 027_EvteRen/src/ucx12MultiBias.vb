''' <summary>
''' Setting dataContext binds the six ucx12Bias child controls, in order A0, B0, C0, A1, B1, C1, to
''' BiasSource entries 0 to 5 of a clsx6DTC, and routes each control's DisplayMyEEorReg event to
''' this class's handler.
''' </summary>
Public Class ucx12MultiBias
    Private _DataContext As EvteRen.clsx6DTC

    Public Property dataContext As EvteRen.clsx6DTC
        Get
            Return _DataContext
        End Get
        Set(value As EvteRen.clsx6DTC)
            _DataContext = value
            Dim ucs() As ucx12Bias = {ucBiasA0, ucBiasB0, ucBiasC0, ucBiasA1, ucBiasB1, ucBiasC1}
            For i = 0 To UBound(ucs)
                ucs(i).dataContext = _DataContext.BiasSource(i)
                AddHandler ucs(i).DisplayMyEEorReg, AddressOf DisplayMyEEorReg
            Next
        End Set
    End Property

    Private Sub DisplayMyEEorReg(ByVal dev As x12Bias, ByVal eenotreg As Boolean)

    End Sub

End Class
