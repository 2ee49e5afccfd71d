' Keeps the paired X/Y samples whose X lies inside a range, drops those inside an exclusion
' window, fits a straight line to what is left and uses that line to map X values. The constructor
' checks its inputs and calls CollectData to fill the filtered lists. It then calls
' RegressionLin2, passing the intercept, slope and R² fields for it to fill. AdjX reads only those
' fitted fields, so it is usable once construction succeeds.
Imports Quasi97

Public Class clsNormMagFld3
    Private m_XValues As List(Of Double) = Nothing
    Private m_YValues As List(Of Double) = Nothing
    Private m_R2 As Double = 0
    Private m_Slope As Double = 0
    Private m_Intercept As Double = 0
    Private m_RateAdj As Boolean = True
    Private m_ErrMsg As String = ""

    Public ReadOnly Property XValues() As List(Of Double)
        Get
            Return m_XValues
        End Get
    End Property


    Public ReadOnly Property YValues() As List(Of Double)
        Get
            Return m_YValues
        End Get
    End Property


    Public ReadOnly Property R2() As Double
        Get
            Return m_R2
        End Get
    End Property

    Public ReadOnly Property Slope() As Double
        Get
            Return m_Slope
        End Get
    End Property

    Public ReadOnly Property Intercept() As Double
        Get
            Return m_Intercept
        End Get
    End Property

    Public ReadOnly Property RateAdj() As Boolean
        Get
            Return m_RateAdj
        End Get
    End Property

    Public ReadOnly Property ErrorMsg() As String
        Get
            Return m_ErrMsg
        End Get
    End Property

    Public Sub New( _
                   ByRef X As List(Of Double), _
                   ByRef Y As List(Of Double), _
                   ByVal XFrom As Double, _
                   ByVal XTo As Double, _
                   ByVal Exc_XFrom As Double, _
                   ByVal Exc_XTo As Double, _
                   Optional rAdj As Boolean = True _
      )
        
        If X.Count <> Y.Count Then
            Throw New Exception("Number of items in the list is not the same")
        End If

        If X.Count = 0 Then
            Throw New Exception("Data list is empty")
        End If

        If XFrom >= XTo Then
            Throw New Exception("Invalid X range values")
        End If

        If Exc_XFrom >= Exc_XTo Then
            Throw New Exception("Invalid excluded range values")
        End If

        m_RateAdj = rAdj

        CollectData(X, Y, XFrom, XTo, Exc_XFrom, Exc_XTo)

        ' This catches the case where every point lies outside XFrom..XTo or inside the exclusion
        ' window, because CollectData can return empty lists even when the input is not empty.
        If m_XValues.Count = 0 Then
            Throw New Exception("No data points in the selected X range")
        End If

        RegressionLin2(m_XValues.ToArray, m_YValues.ToArray, m_XValues.Count - 1, m_Intercept, m_Slope, m_R2)

    End Sub

    ''' <summary>
    ''' With RateAdj set, the fitted value is treated as a fractional rate and scales X. For
    ''' example, slope 0.001, intercept 0 and X=100 give y0=0.1 and a result of 110. Without RateAdj
    ''' the result is 0.1. Y is written only when the caller passes a value, so leaving it as
    ''' Nothing skips the write.
    ''' </summary>
    Public Function AdjX(ByVal X As Double, Optional ByRef Y As Double? = Nothing) As Double
        Dim r As Double
        Dim y0 As Double = m_Slope * X + m_Intercept

        If Y.HasValue Then
            Y = y0
        End If

        If m_RateAdj Then
            r = (1 + y0) * X
        Else
            r = y0
        End If

        Return r
    End Function
    ''' <summary>
    ''' The loop stops at the first X above XTo, so X is expected in ascending order. Exclusion
    ''' bounds are strict. With XFrom=0, XTo=10 and exclusion 2..4, x=2 and x=4 are kept, x=3 is
    ''' dropped and x=11 ends the loop.
    ''' </summary>
    Private Sub CollectData( _
        ByRef X As List(Of Double), _
        ByRef Y As List(Of Double), _
        ByVal XFrom As Double, _
        ByVal XTo As Double, _
        ByVal Exc_XFrom As Double, _
        ByVal Exc_XTo As Double _
        )
        Dim i As Integer

        m_XValues = New List(Of Double)
        m_YValues = New List(Of Double)

        For i = 0 To X.Count - 1
            If X(i) < XFrom Then
                Continue For
            End If

            If X(i) > XTo Then
                Exit For
            End If

            If Exc_XFrom < X(i) AndAlso X(i) < Exc_XTo Then
                Continue For
            End If

            m_XValues.Add(X(i))
            m_YValues.Add(Y(i))
        Next
    End Sub
End Class
