''' <summary>
''' Setting DataContext passes DTCards entries 0 to 5 of the given clsx6FE, in order, to the six
''' ucx12MultiBias child controls, one card each.
''' </summary>
Public Class ucx12FE
    Private _dataContext As clsx6FE


    Public Property DataContext As clsx6FE
        Get
            Return _dataContext
        End Get
        Set(value As clsx6FE)
            _dataContext = value
            Dim ucs() As ucx12MultiBias = {ucBias1, ucBias2, ucBias3, ucBias4, ucBias5, ucBias6}
            For i = 0 To UBound(ucs)
                ucs(i).dataContext = _dataContext.DTCards(i)
            Next
        End Set
    End Property
End Class
