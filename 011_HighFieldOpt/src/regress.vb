''' <summary>
''' Fits least-squares lines and, by log-transforming inputs first, exponential, logarithmic and
''' power curves; it also inverts a fitted quadratic to recover x from y. Arrays are 1-based, so
''' element 0 is unused. RegressionLin is the core fit behind the Exp, Log and Power routines. The
''' WX, WX2, WY and WY2 routines build weights, zero out extreme ones, then call the weighted
''' RegressionLinW. Results return through ByRef A (intercept), B (slope) and r (correlation).
''' </summary>
Module regress
''' <summary>
''' Fits ln(Y) = ln(A) + B·x, giving Y = A·exp(B·x); every Y must be positive for Math.Log to give a
''' finite value.
''' </summary>
Public Sub RegressionExp(ByRef x() As Double, ByRef Y() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef r As Double)
 Dim I As Short, Temp() As Double
 ReDim Temp(N)
 For I = 1 To N: Temp(I) = Math.Log(Y(I)): Next I
 RegressionLin(x, Temp, N, A, B, r)
 ' Converts the log-space intercept back into the multiplier A.
 A = Math.Exp(A)
End Sub
Public Sub RegressionLin(ByRef x() As Double, ByRef Y() As Double, ByVal N As Integer, ByRef A As Double, ByRef B As Double, ByRef r As Double)
Dim Sx As Double, Sxx As Double, Sy As Double, Syy As Double, Sxy As Double, M As Integer, I As Integer, X0 As Double, Y0 As Double, Dist As Double
Sx = 0: Sy = 0: Sxy = 0: Sxx = 0: Syy = 0
M = N + 1 - 1  '   option base 1
For I = 1 To N      '    option base 1
X0 = x(I) : Y0 = Y(I): Sx = Sx + X0: Sy = Sy + Y0: Sxy = Sxy + X0 * Y0: Sxx = Sxx + X0 * X0: Syy = Syy + Y0 * Y0
Next I
' Example: x = 1,2,3 and y = 2,4,6 give Sx=6, Sy=12, Sxy=28, Sxx=14, so B=(84−72)/(42−36)=2 and
' A=(12−2·6)/3=0; all-equal x makes the denominator zero.
B = (M * Sxy - Sx * Sy) / (M * Sxx - Sx * Sx)
A = (Sy - B * Sx) / M
Dist = (M * Sxx - Sx * Sx) * (M * Syy - Sy * Sy)
' r is assigned only when both spreads are nonzero; otherwise the caller's previous r stays.
If Dist > 0 Then r = ((M * Sxy - Sx * Sy)) / (Math.Sqrt(Dist))
'   error r= 1 => X quantity is error-free
End Sub
Public Sub RegressionLinW(ByRef x() As Object, ByRef Y() As Object, ByRef W() As Object, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef r As Double)
Dim Saux As Double, Sx As Double, Sxx As Double, Sy As Double, Syy As Double, Sxy As Double, i1 As Short, j As Short
Dim X0 As Double, Y0 As Double, N0 As Double, Dist As Double
Sx = 0 : Sxx = 0 : Sy = 0 : Syy = 0 : Sxy = 0 : N0 = 0
i1 = N + 1 - 1 '   option base 1
For j = 1 To N    '    option base 1
' Each weight adds to the effective count N0 and to every sum, so a zero weight removes that point
' from the fit.
N0 = N0 + W(j): X0 = x(j): Y0 = Y(j): Sx = Sx + W(j) * X0: Sy = Sy + W(j) * Y0: Sxy = Sxy + W(j) * X0 * Y0: Sxx = Sxx + W(j) * X0 * X0: Syy = Syy + W(j) * Y0 * Y0
Next j
B = (N0 * Sxy - Sx * Sy) / (N0 * Sxx - Sx * Sx)
A = (Sy - B * Sx) / N0
Saux = (N0 * Sxx - Sx * Sx) * (N0 * Syy - Sy * Sy)
r = ((N0 * Sxy - Sx * Sy)) / (Math.Sqrt(Saux))
'   error r= 1=> X quantity is error-free
End Sub
Public Sub RegressionLinWX(ByRef x() As Object, ByRef Y() As Object, ByRef W() As Object, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef r As Double, ByRef ErrorCode As Short)
Dim j As Short, SumW As Double, PMax As Double
For j = 1 To N
' ErrorCode is written only on failure, so the caller must clear it before calling.
If x(j) <= 0 Then W(j) = 0 : ErrorCode = 303 Else W(j) = 1 / x(j)
Next j
SumW = 0
For j = 1 To N: SumW = SumW + W(j): Next j
' Weights above 50 times the mean weight are zeroed with code 304; e.g. mean weight 0.2 caps at
' 10, excluding x=0.05 (weight 20).
PMax = 50 * SumW / N
For j = 1 To N
If W(j) > PMax Then W(j) = 0 : ErrorCode = 304
Next j
RegressionLinW(x, Y, W, N, A, B, r)
End Sub
Public Sub RegressionLinWX2(ByRef x() As Object, ByRef Y() As Object, ByRef W() As Object, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef r As Double, ByRef ErrorCode As Short)
Dim j As Short, SumW As Double, PMax As Double
For j = 1 To N
' Only exact zero is rejected, since squaring makes negative x give a positive weight.
If x(j) = 0 Then W(j) = 0 : ErrorCode = 303 Else W(j) = 1 / (x(j) * x(j))
Next j
SumW = 0
For j = 1 To N : SumW = SumW + W(j) : Next j
PMax = 50 * SumW / N
For j = 1 To N
If W(j) > PMax Then W(j) = 0 : ErrorCode = 304
Next j
RegressionLinW(x, Y, W, N, A, B, r)
End Sub
Public Sub RegressionLinWY(ByRef x() As Object, ByRef Y() As Object, ByRef W() As Object, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef r As Double, ByRef ErrorCode As Short)
Dim j As Short, SumW As Double, PMax As Double
For j = 1 To N
' Same scheme as the x-weighted version, but weights come from 1/Y.
If Y(j) <= 0 Then W(j) = 0 : ErrorCode = 303 Else W(j) = 1 / Y(j)
Next j
SumW = 0
For j = 1 To N : SumW = SumW + W(j) : Next j
PMax = 50 * SumW / N
For j = 1 To N
If W(j) > PMax Then W(j) = 0 : ErrorCode = 304
Next j
RegressionLinW(x, Y, W, N, A, B, r)
End Sub
Public Sub RegressionLinWY2(ByRef x() As Object, ByRef Y() As Object, ByRef W() As Object, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef r As Double, ByRef ErrorCode As Short)
Dim j As Short, SumW As Double, PMax As Double
For j = 1 To N
If Y(j) = 0 Then W(j) = 0 : ErrorCode = 303 Else W(j) = 1 / (Y(j) * Y(j))
Next j
SumW = 0
For j = 1 To N : SumW = SumW + W(j) : Next j
PMax = 50 * SumW / N
For j = 1 To N
If W(j) > PMax Then W(j) = 0 : ErrorCode = 304
Next j
RegressionLinW(x, Y, W, N, A, B, r)
End Sub
Public Sub RegressionLog(ByRef x() As Object, ByRef Y() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef r As Double)
Dim I As Short, Temp() As Double
ReDim Temp(N)
For I = 1 To N
' Regressing Y on ln(x) fits Y = A + B·ln(x); x must be positive.
Temp(I) = Math.Log(CDbl(x(I)))
Next I
RegressionLin(Temp, Y, N, A, B, r)
End Sub
Public Sub RegressionPower(ByRef x() As Object, ByRef Y() As Object, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef r As Double)
Dim I As Short, Temp() As Double, Temp2() As Double
ReDim Temp(N) : ReDim Temp2(N)
For I = 1 To N
' Logging both sides gives ln Y = ln A + B·ln x, i.e. Y = A·x^B.
Temp(I) = Math.Log(CDbl(x(I))) : Temp2(I) = Math.Log(CDbl(Y(I)))
Next I
RegressionLin(Temp, Temp2, N, A, B, r)
A = Math.Exp(A)
End Sub
Public Sub SolveQ(ByRef x() As Double, ByRef Y() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef C As Double, ByRef ErrorCode As Short)
Dim I As Short, Dist As Double
ErrorCode = 0
For I = 1 To N
' Solves A·x² + B·x + C = Y(I) for the + root; A must be nonzero. Example A=1, B=0, C=0, Y=4:
' Dist=16, x=2.
Dist = Math.Pow(B, 2) - 4 * A * (C - Y(I))
' A negative discriminant leaves x(I) unchanged and sets 411; later points are still solved.
If Dist < 0 Then ErrorCode = 411 : GoTo 10 Else x(I) = (-B + Math.Sqrt(Dist)) / (2 * A)
10:
Next I
End Sub
Public Sub SolveQLog(ByRef x() As Double, ByRef Y() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef C As Double, ByRef ErrorCode As Short)
Dim I As Short, Dist As Double
ErrorCode = 0
For I = 1 To N
Dist = Math.Pow(B, 2) - 4 * A * (C - Y(I))
' The quadratic root is taken as ln x, so it is exponentiated.
If Dist < 0 Then ErrorCode = 411 : GoTo 10 Else x(I) = Math.Exp((-B + Math.Sqrt(Dist)) / (2 * A))
10:
Next I
End Sub
Public Sub SolveQLogLog(ByRef x() As Double, ByRef Y() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef C As Double, ByRef ErrorCode As Short)
Dim I As Short, Dist As Double, YL As Double
ErrorCode = 0
For I = 1 To N
' Y is logged before solving, so non-positive Y is skipped with 412.
If Y(I) <= 0 Then ErrorCode = 412 : GoTo 20
YL = Math.Log(Y(I))
Dist = Math.Pow(B, 2) - 4 * A * (C - YL)
If Dist < 0 Then ErrorCode = 411 : GoTo 20 Else x(I) = Math.Exp((-B + Math.Sqrt(Dist)) / (2 * A))
20:
Next I
End Sub
End Module
