''' <summary>
''' Fits the quadratic y = A·x² + B·x + C to N points by least squares. One pass over the points
''' builds the power sums, which fill a 3×3 system of normal equations. Matsol solves that system
''' and returns the coefficients. A second pass sums the squared residuals, and r is set to 1 minus
''' the ratio of the residual variance to the sample variance of Y.
''' </summary>
Public Class regress

    Public Sub New()
        MyBase.New()
    End Sub
    Public Shared Sub RegressionQ(ByRef x() As Double, ByRef Y() As Double, ByRef N As Short, ByRef A As Double, _
                           ByRef B As Double, ByRef C As Double, ByRef r As Double, ByRef ErrorCode As Short)

        Dim count As Short
        Dim NP As Short
        Dim sX As Double
        Dim sY As Double
        Dim sX2 As Double
        Dim sXY As Double
        Dim sX3 As Double
        Dim sX4 As Double
        Dim sX2Y As Double
        Dim Ytilde As Double
        Dim A0 As Double
        Dim Variance As Double
        Dim NewVariance As Double
        Dim gSumX As Double
        Dim gSumX2 As Double
        Dim gSumX3 As Double
        Dim gSumX4 As Double
        Dim gSumY As Double
        Dim gSumY2 As Double
        Dim gSumXY As Double
        Dim gSumX2Y As Double

        ' ErrorCode is set only here; on success it keeps whatever value the caller passed in.
        If N < 3 Then
            ErrorCode = 401   'Not possible to regress with three parameters on 2 or less points  
            Exit Sub
        End If
        Dim COE(3, 3) As Double

        Dim CON() As Double
        ReDim CON(3)
        ' Points are read from index 1 to N, so x and Y need at least N+1 elements and element 0
        ' is ignored.
        For count = 1 To N
            NP = NP + 1

            sX = x(count)
            sY = Y(count)
            sX2 = sX * sX
            sX3 = sX2 * sX
            sX4 = sX3 * sX
            sXY = sX * sY
            sX2Y = sXY * sX
            gSumX = gSumX + sX
            gSumX2 = gSumX2 + sX2
            gSumX3 = gSumX3 + sX3
            gSumX4 = gSumX4 + sX4
            gSumY = gSumY + sY
            gSumY2 = gSumY2 + (sY * sY)
            gSumXY = gSumXY + sXY
            gSumX2Y = gSumX2Y + sX2Y
        Next count

        ' Row 3, for example, reads A·Σx² + B·Σx + C·N = Σy; rows 1 and 2 are the same equation
        ' multiplied by x² and by x.
        COE(1, 1) = gSumX4
        COE(1, 2) = gSumX3
        COE(1, 3) = gSumX2

        COE(2, 1) = gSumX3
        COE(2, 2) = gSumX2
        COE(2, 3) = gSumX

        COE(3, 1) = gSumX2
        COE(3, 2) = gSumX
        COE(3, 3) = NP

        CON(1) = gSumX2Y
        CON(2) = gSumXY
        CON(3) = gSumY

        ' CON is an array, so Matsol writes the solution A, B, C back into its elements 1 to 3.
        Matsol(COE, CON, 3)

        A = CON(1)
        B = CON(2)
        C = CON(3)

        'COMPUTE THE OLD R2
        Variance = (gSumY2 - ((gSumY * gSumY) / N)) / (N - 1)

        'COMPUTE SUM OF SQUARES OF DEVIATIONS FROM REGRESSION LINE
        For count = 1 To N
            sX = x(count)
            sY = Y(count)
            Ytilde = (A * sX * sX) + (B * sX) + C - sY
            A0 = A0 + (Ytilde * Ytilde)
        Next count

        'COMPUTE THE NEW R2
        NewVariance = A0 / (N - 1)

        ' Points lying exactly on the fitted curve make A0 = 0, which gives r = 1.
        r = 1 - (NewVariance / Variance)

    End Sub

End Class
