' Fits curves to x,y data by least squares and inverts fitted quadratics, all as shared subs that
' return results through ByRef arguments. The exponential, power and logarithmic fits take natural
' logs of their data and pass it to RegressionLin2. The weighted linear fits build a weight array
' and pass it to RegressionLinW, and the log and weighted quadratic fits do the same with
' RegressionQW. The cubic, quartic, polynomial, quadratic and multiple fits form normal equations,
' solve them with x12core.Utils.Matsol and read the solution back from the right-hand-side vector.
' The linear-family routines use points 0 to N, the others 1 to N. The fitting routines only ever
' set ErrorCode, so callers must reset it first; the Solve routines reset it to 0 themselves.
Option Strict Off
Option Explicit On
Public Class regress
	
	''' <summary>
	''' Fits Y = A·exp(B·x) by regressing ln Y on x with RegressionLin2; B is the slope as returned
	''' and r is the correlation of x with ln Y. Points 0 to N are used, so N is the last index, not
	''' the count. Y must be positive, since Math.Log gives NaN for negatives and negative infinity
	''' for zero.
	''' </summary>
	Public Shared Sub RegressionExp(ByRef x() As Double, ByRef Y() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef r As Double)
		
		Dim i As Short
		
		Dim lny(N) As Double
		
		For i = 0 To N
			
			lny(i) = System.Math.Log(Y(i))
			
		Next 
		
		Call RegressionLin2(x, lny, N, A, B, r)
		
		' The fitted intercept is ln A; for example an intercept of 0.693 gives A ≈ 2.
		A = System.Math.Exp(A)
		
	End Sub
	
	'
	' 線形回帰、誤差の大きさがデータと独立な場合
	'
	Public Shared Sub RegressionLin2(ByVal x() As Double, ByVal Y() As Double, ByVal N As Integer, ByRef A As Double, ByRef B As Double, ByRef r As Double)
		
		' Ordinary least-squares line Y = A + B·x over points 0 to N, built from running sums,
		' with r the Pearson correlation. Example x = 0,1,2 and Y = 1,3,5: M = 3, Sx = 3, Sy = 9,
		' Sxy = 13, Sxx = 5, so B = (39 − 27)/(15 − 9) = 2 and A = (9 − 6)/3 = 1.
		Dim denom As Double
		Dim Syy As Double
		Dim Sx As Double
		Dim Sxy As Double
		Dim Sy As Double
		Dim Sxx As Double
		Dim xi As Double
		Dim yi As Double
		
		Dim i As Integer
		Dim M As Integer
		
		Sx = 0 : Sy = 0
		Sxy = 0 : Sxx = 0 : Syy = 0
		
		' M is the point count, one more than the last index N.
		M = N + 1 - 0
		
		For i = 0 To N
			
			xi = x(i)
			yi = Y(i)
			
			Sx = Sx + xi
			Sy = Sy + yi
			Sxy = Sxy + xi * yi
			Sxx = Sxx + xi * xi
			Syy = Syy + yi * yi
			
		Next 
		
		' The denominator is zero when every x is equal, and B then becomes infinite or NaN.
		B = (M * Sxy - Sx * Sy) / (M * Sxx - Sx * Sx)
		A = (Sy - B * Sx) / M
		
		' 相関係数
		denom = (M * Sxx - Sx * Sx) * (M * Syy - Sy * Sy)
		' When x or Y has no spread the product is not positive, and r keeps whatever value the
		' caller passed in.
		If denom > 0 Then
			
			r = (M * Sxy - Sx * Sy) / System.Math.Sqrt(denom)
			
		End If
		
	End Sub
	
	''' <summary>
	''' Forwards unchanged to RegressionLin2; the Obsolete attribute makes the compiler warn callers
	''' to use RegressionLin2 directly.
	''' </summary>
	<Obsolete("Use RegressionLin2")> _
	Public Shared Sub RegressionLin(ByRef x() As Double, ByRef Y() As Double, ByVal N As Integer, ByRef A As Double, ByRef B As Double, ByRef r As Double)
		
		Call RegressionLin2(x, Y, N, A, B, r)
		
	End Sub
	
	
	'
	' 線形回帰、誤差の大きさがデータに比例する場合(?)
	'
	Public Overloads Shared Sub RegressionLinW(ByRef x() As Object, ByRef Y() As Object, ByRef W() As Object, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef r As Double)
		
		' Weighted least-squares line Y = A + B·x over points 0 to N, each term scaled by W(i).
		' Sww plays the role the point count has in RegressionLin2, so a zero weight drops a point
		' entirely. The arrays hold Object, and with Option Strict Off the W(i) arithmetic is
		' late-bound, so every element must convert to a number. r is the weighted correlation.
		Dim Sww As Double
		Dim Swxy As Double
		Dim Swx As Double
		Dim Swy As Double
		Dim Swyy As Double
		Dim Swxx As Double
		
		Dim denom As Double
		
		Dim i As Short
		Dim M As Short
		
		Dim xi As Double
		Dim yi As Double
		
		M = N + 1 - 0
		
		Swx = 0 : Swy = 0
		Swxy = 0 : Swxx = 0 : Swyy = 0 : Sww = 0
		
		For i = 0 To N
			
			Sww = Sww + W(i)
			
			xi = CDbl(x(i))
			yi = CDbl(Y(i))
			
			Swx = Swx + W(i) * xi
			Swy = Swy + W(i) * yi
			Swxy = Swxy + W(i) * xi * yi
			Swxx = Swxx + W(i) * xi * xi
			Swyy = Swyy + W(i) * yi * yi
			
		Next 
		
		B = (Sww * Swxy - Swx * Swy) / (Sww * Swxx - Swx * Swx)
		A = (Swy - B * Swx) / Sww
		
		' 相関係数
		denom = (Sww * Swxx - Swx * Swx) * (Sww * Swyy - Swy * Swy)
		r = (Sww * Swxy - Swx * Swy) / System.Math.Sqrt(denom)
		
	End Sub
	
	''' <summary>
	''' Weights each point by 1/x before calling RegressionLinW, so points with large x count less.
	''' Points with x ≤ 0 get weight 0 and set ErrorCode 303. The caller's W receives the weights
	''' actually used, zeros included.
	''' </summary>
	Public Overloads Shared Sub RegressionLinWX(ByRef x() As Object, ByRef Y() As Object, ByRef W() As Object, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef r As Double, ByRef ErrorCode As Short)
		
		Dim Uw As Double
		Dim thresh As Double
		Dim i As Short
		
		For i = 0 To N
			
			If (x(i) <= 0) Then
				
				W(i) = 0
				ErrorCode = 303
				
			Else
				
				W(i) = 1 / x(i)
				
			End If
			
		Next 
		
		' 異常値の除去
		Uw = 0
		For i = 0 To N
			Uw = Uw + W(i)
		Next 
		' Weights above 50·Uw/N are dropped with ErrorCode 304, where Uw is the total before any
		' removal. Example: N = 4 and weights summing to 10 give thresh = 125, so only a weight
		' over 125, i.e. x below 0.008, is zeroed.
		thresh = 50 * Uw / N
		For i = 0 To N
			If (W(i) > thresh) Then
				W(i) = 0
				ErrorCode = 304
			End If
		Next 
		
		RegressionLinW(x, Y, W, N, A, B, r)
		
	End Sub
	
	''' <summary>
	''' Same as RegressionLinWX but with weights 1/x², so negative x are kept and only x = 0 is
	''' rejected with 303; the outlier step is identical.
	''' </summary>
	Public Overloads Shared Sub RegressionLinWX2(ByRef x() As Object, ByRef Y() As Object, ByRef W() As Object, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef r As Double, ByRef ErrorCode As Short)
		
		Dim Uw As Double
		Dim thresh As Double
		Dim i As Short
		
		For i = 0 To N
			
			If (x(i) = 0) Then
				
				W(i) = 0
				ErrorCode = 303
				
			Else
				
				W(i) = 1 / (x(i) * x(i))
				
			End If
			
		Next 
		
		' 異常値の除去
		Uw = 0
		For i = 0 To N
			Uw = Uw + W(i)
		Next 
		thresh = 50 * Uw / N
		For i = 0 To N
			If (W(i) > thresh) Then
				W(i) = 0
				ErrorCode = 304
			End If
		Next 
		
		RegressionLinW(x, Y, W, N, A, B, r)
		
	End Sub
	
	''' <summary>
	''' Weights by 1/Y instead of 1/x, so rejection with 303 applies to Y ≤ 0.
	''' </summary>
	Public Overloads Shared Sub RegressionLinWY(ByRef x() As Object, ByRef Y() As Object, ByRef W() As Object, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef r As Double, ByRef ErrorCode As Short)
		
		Dim Uw As Double
		Dim thresh As Double
		Dim i As Short
		
		For i = 0 To N
			
			If (Y(i) <= 0) Then
				W(i) = 0
				ErrorCode = 303
			Else
				W(i) = 1 / Y(i)
			End If
			
		Next 
		
		' 異常値の除去
		Uw = 0
		For i = 0 To N
			Uw = Uw + W(i)
		Next 
		thresh = 50 * Uw / N
		For i = 0 To N
			If (W(i) > thresh) Then
				W(i) = 0
				ErrorCode = 304
			End If
		Next 
		
		RegressionLinW(x, Y, W, N, A, B, r)
		
	End Sub
	
	''' <summary>
	''' Weights by 1/Y²; only Y = 0 is rejected with 303.
	''' </summary>
	Public Overloads Shared Sub RegressionLinWY2(ByRef x() As Object, ByRef Y() As Object, ByRef W() As Object, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef r As Double, ByRef ErrorCode As Short)
		
		Dim Uw As Double
		Dim thresh As Double
		Dim i As Short
		
		For i = 0 To N
			
			If (Y(i) = 0) Then
				
				W(i) = 0
				ErrorCode = 303
				
			Else
				
				W(i) = 1 / (Y(i) * Y(i))
				
			End If
			
		Next 
		
		' 異常値の除去
		Uw = 0
		For i = 0 To N
			Uw = Uw + W(i)
		Next 
		thresh = 50 * Uw / N
		For i = 0 To N
			If (W(i) > thresh) Then
				W(i) = 0
				ErrorCode = 304
			End If
		Next 
		
		RegressionLinW(x, Y, W, N, A, B, r)
		
	End Sub
	
	''' <summary>
	''' Fits Y = A + B·ln x by regressing Y on ln x with RegressionLin2; no back-transform is
	''' needed. Each x is converted with CDbl and must be positive.
	''' </summary>
	Public Shared Sub RegressionLog(ByRef x() As Object, ByRef Y() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef r As Double)
		
		Dim lnx() As Double
		Dim i As Short
		
		ReDim lnx(N)
		
		For i = 0 To N
			
			lnx(i) = System.Math.Log(CDbl(x(i)))
			
		Next 
		
		Call RegressionLin2(lnx, Y, N, A, B, r)
		
	End Sub
	
	''' <summary>
	''' Least-squares cubic Y = A·x³ + B·x² + C·x + d over points 1 to N, built from power sums of
	''' x. It needs N ≥ 4; otherwise ErrorCode is 401 and the outputs are left as they were. r is 1
	''' minus residual variance over data variance, i.e. the coefficient of determination.
	''' </summary>
	Public Shared Sub RegressionP3(ByRef x() As Double, ByRef Y() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef C As Double, ByRef d As Double, ByRef r As Double, ByRef ErrorCode As Short)
		
		Dim xi As Double
		Dim yi As Double
		Dim ti As Double
		
		Dim x1 As Double
		Dim x2 As Double
		Dim x3 As Double
		Dim x4 As Double
		
		Dim x3y As Double
		Dim x2y As Double
		Dim xy As Double
		Dim Sy As Double
		Dim Sy2 As Double
		Dim Px As Double
		Dim Px2 As Double
		Dim Px3 As Double
		Dim Px4 As Double
		Dim Px5 As Double
		Dim Px6 As Double
		Dim Pxy As Double
		Dim Px2y As Double
		Dim Px3y As Double
		
		Dim index As Short
		Dim i As Short
		
		Dim Stb2 As Double
		
		Dim St2 As Double
		
		Dim mat(4, 4) As Double
		Dim v(4) As Double
		
		Dim Uw As Double
		Dim thresh As Double
		
		If (N < 4) Then
			
			ErrorCode = 401
			Exit Sub
			
		End If
		
		' index counts the points and ends equal to N; it fills the constant-term corner of the
		' matrix.
		index = 0
		For i = 1 To N
			
			index = index + 1
			
			xi = x(i)
			yi = Y(i)
			' ti = x², and x1 through x4 are x³ through x⁶; Px through Px6 are sums of x to the
			' first through sixth power. These sums start at zero because VB initialises numeric
			' locals to 0.
			ti = xi * xi
			
			x1 = ti * xi
			x2 = x1 * xi
			x3 = x2 * xi
			x4 = x3 * xi
			
			xy = xi * yi
			x2y = xy * xi
			x3y = x2y * xi
			
			Px = Px + xi
			Px2 = Px2 + ti
			Px3 = Px3 + x1
			Px4 = Px4 + x2
			Px5 = Px5 + x3
			Px6 = Px6 + x4
			Sy = Sy + yi
			Sy2 = Sy2 + yi * yi
			Pxy = Pxy + xy
			Px2y = Px2y + x2y
			Px3y = Px3y + x3y
			
		Next 
		
		' Row k is the normal equation for the coefficient of x^(4−k), so the solution comes back
		' in v(1..4) in the order A, B, C, d. Index 0 of each dimension is unused.
		mat(1, 1) = Px6 : mat(1, 2) = Px5 : mat(1, 3) = Px4 : mat(1, 4) = Px3
		mat(2, 1) = Px5 : mat(2, 2) = Px4 : mat(2, 3) = Px3 : mat(2, 4) = Px2
		mat(3, 1) = Px4 : mat(3, 2) = Px3 : mat(3, 3) = Px2 : mat(3, 4) = Px
		mat(4, 1) = Px3 : mat(4, 2) = Px2 : mat(4, 3) = Px : mat(4, 4) = index
		
		v(1) = Px3y
		v(2) = Px2y
		v(3) = Pxy
		v(4) = Sy
		
		' Matsol solves for 4 unknowns, and the solution is read back from v.
		Call x12core.Utils.Matsol(mat, v, 4)
		
		A = v(1)
		B = v(2)
		C = v(3)
		d = v(4)
		
		' Stb2 is the sample variance of Y; when every Y is equal it is 0, and r becomes infinite
		' or NaN.
		Stb2 = (Sy2 - Sy * Sy / N) / (N - 1)
		
		For i = 1 To N
			
			xi = x(i)
			yi = Y(i)
			St2 = A * xi * xi * xi + B * xi * xi + C * xi + d - yi
			Uw = Uw + St2 * St2
			
		Next 
		
		' Both variances divide by N − 1, which cancels, so r = 1 − SSres/SStot; a perfect fit
		' leaves Uw = 0 and gives r = 1.
		thresh = Uw / (N - 1)
		r = 1 - thresh / Stb2
		
	End Sub
	
	''' <summary>
	''' Quartic form of RegressionP3, Y = A·x⁴ + B·x³ + C·x² + d·x + E, over points 1 to N, with N ≥
	''' 5 required (otherwise 401). Here ti = x² and x1 through x6 are x³ through x⁸.
	''' </summary>
	Public Shared Sub RegressionP4(ByRef x() As Double, ByRef Y() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef C As Double, ByRef d As Double, ByRef E As Double, ByRef r As Double, ByRef ErrorCode As Short)
		
		Dim xi As Double
		Dim yi As Double
		Dim ti As Double
		
		Dim x1 As Double
		Dim x2 As Double
		Dim x3 As Double
		Dim x4 As Double
		Dim x5 As Double
		Dim x6 As Double
		
		Dim x4y As Double
		Dim x3y As Double
		Dim x2y As Double
		Dim xy As Double
		Dim Sy As Double
		Dim Sy2 As Double
		Dim Px As Double
		Dim Px2 As Double
		Dim Px3 As Double
		Dim Px4 As Double
		Dim Px5 As Double
		Dim Px6 As Double
		Dim Px7 As Double
		Dim Px8 As Double
		Dim Pxy As Double
		Dim Px2y As Double
		Dim Px3y As Double
		Dim Px4y As Double
		
		Dim index As Short
		Dim i As Short
		
		Dim Stb2 As Double
		
		Dim St2 As Double
		
		Dim mat(5, 5) As Double
		Dim v(5) As Double
		
		Dim Uw As Double
		Dim thresh As Double
		
		If (N < 5) Then
			
			ErrorCode = 401
			Exit Sub
			
		End If
		
		index = 0
		For i = 1 To N
			
			index = index + 1
			
			xi = x(i)
			yi = Y(i)
			ti = xi * xi
			
			x1 = ti * xi
			x2 = x1 * xi
			x3 = x2 * xi
			x4 = x3 * xi
			x5 = x4 * xi
			x6 = x5 * xi
			
			xy = xi * yi
			x2y = xy * xi
			x3y = x2y * xi
			x4y = x3y * xi
			
			Px = Px + xi
			Px2 = Px2 + ti
			Px3 = Px3 + x1
			Px4 = Px4 + x2
			Px5 = Px5 + x3
			Px6 = Px6 + x4
			Px7 = Px7 + x5
			Px8 = Px8 + x6
			Sy = Sy + yi
			Sy2 = Sy2 + yi * yi
			Pxy = Pxy + xy
			Px2y = Px2y + x2y
			Px3y = Px3y + x3y
			Px4y = Px4y + x4y
			
		Next 
		
		' A five-by-five system in which row k is for the coefficient of x^(5−k); the solution
		' lands in v(1..5).
		mat(1, 1) = Px8 : mat(1, 2) = Px7 : mat(1, 3) = Px6 : mat(1, 4) = Px5 : mat(1, 5) = Px4
		mat(2, 1) = Px7 : mat(2, 2) = Px6 : mat(2, 3) = Px5 : mat(2, 4) = Px4 : mat(2, 5) = Px3
		mat(3, 1) = Px6 : mat(3, 2) = Px5 : mat(3, 3) = Px4 : mat(3, 4) = Px3 : mat(3, 5) = Px2
		mat(4, 1) = Px5 : mat(4, 2) = Px4 : mat(4, 3) = Px3 : mat(4, 4) = Px2 : mat(4, 5) = Px
		mat(5, 1) = Px4 : mat(5, 2) = Px3 : mat(5, 3) = Px2 : mat(5, 4) = Px : mat(5, 5) = index
		
		v(1) = Px4y
		v(2) = Px3y
		v(3) = Px2y
		v(4) = Pxy
		v(5) = Sy
		
		Call x12core.Utils.Matsol(mat, v, 5)
		
		A = v(1)
		B = v(2)
		C = v(3)
		d = v(4)
		E = v(5)
		
		' Same goodness-of-fit measure as RegressionP3.
		Stb2 = (Sy2 - Sy * Sy / N) / (N - 1)
		
		For i = 1 To N
			
			xi = x(i)
			yi = Y(i)
			
			St2 = A * (xi ^ 4) + B * (xi ^ 3) + C * (xi ^ 2) + d * xi + E - yi
			Uw = Uw + St2 * St2
			
		Next 
		
		thresh = Uw / (N - 1)
		r = 1 - thresh / Stb2
		
	End Sub
	
	''' <summary>
	''' General polynomial fit of degree DegreeN over points 1 to NumPoints, with the coefficient of
	''' x^i returned in A(i), so A must hold indices 0 to DegreeN. It needs NumPoints ≥ DegreeN + 1,
	''' else ErrorCode 401. w(i) accumulates Σx^i up to i = 2·DegreeN, ww(i) accumulates Σx^i·y, and
	''' r is 1 − SSres/SStot.
	''' </summary>
	Public Shared Sub regressionpoly(ByRef x() As Double, ByRef Y() As Double, ByRef NumPoints As Short, ByRef A() As Double, ByRef DegreeN As Short, ByRef r As Double, ByRef ErrorCode As Short)
		
		Dim NumParameters As Short ' total number of parameters in equation
		Dim D As Double ' x value
		Dim i, j, k As Short ' loop variables
		Dim w(2 * DegreeN) As Double ' sums of powers of x
		Dim ww(DegreeN) As Double ' sums of products of powers of x and y
		Dim Wmat(DegreeN + 1, DegreeN + 1) As Double ' matrix required to solve system of equations
		Dim wwc(DegreeN + 1) As Double '  required to solve system of equations
		Dim Su12 As Double
		Dim Sd2 As Double ' variance of the data
		Dim St2 As Double
		Dim y_Renamed, temp, temp1 As Double
		Dim Uw As Double
		
		NumParameters = DegreeN + 1
		
		If NumPoints < NumParameters Then
			ErrorCode = 401
			Exit Sub
		End If
		
		' Initialise sums.
		For i = 0 To (2 * DegreeN)
			w(i) = 0
		Next 
		For i = 0 To DegreeN
			ww(i) = 0
		Next 
		Uw = 0
		
		' Calculate the sums of x and y.
		For k = 1 To NumPoints
			
			D = x(k)
			y_Renamed = Y(k)
			
			temp = 1
			' temp steps through x^0, x^1, … so each new power costs one multiply.
			w(0) = w(0) + temp
			For i = 1 To (2 * DegreeN)
				temp = temp * D
				w(i) = w(i) + temp
			Next 
			
			temp = y_Renamed
			ww(0) = ww(0) + y_Renamed
			For i = 1 To DegreeN
				temp = temp * D
				ww(i) = ww(i) + temp
			Next 
			
			Uw = Uw + y_Renamed * y_Renamed
			
		Next 
		
		' Set matrix for solving simultaneous equations
		For i = 1 To NumParameters
			For j = 1 To NumParameters
				' Unknowns are ordered from the highest power down. For DegreeN = 2, row 1 is
				' w(4), w(3), w(2), row 3 is w(2), w(1), w(0), and wwc becomes ww(2), ww(1),
				' ww(0).
				Wmat(i, j) = w(2 * DegreeN + 2 - i - j)
			Next 
		Next 
		
		For i = 1 To NumParameters
			wwc(i) = ww(DegreeN - i + 1)
		Next 
		
		' Solve simultaneous equations by Gaussian Elimination
		Call x12core.Utils.Matsol(Wmat, wwc, NumParameters)
		
		For i = 1 To NumParameters
			' Undoes that order: wwc(1), the x^DegreeN coefficient, goes to A(DegreeN), and
			' wwc(NumParameters) goes to A(0).
			A(NumParameters - i) = wwc(i)
		Next 
		
		' calculate variance of data
		Sd2 = (Uw - ww(0) * ww(0) / NumPoints) / (NumPoints - 1)
		
		' Calculate variance of data with respect to function.
		St2 = 0
		For k = 1 To NumPoints
			D = x(k)
			y_Renamed = Y(k)
			' Horner's rule evaluates the fitted polynomial at x, starting from the highest
			' coefficient.
			temp1 = A(DegreeN)
			For i = DegreeN - 1 To 0 Step -1
				temp1 = temp1 * D + A(i)
			Next 
			temp1 = temp1 - y_Renamed
			St2 = St2 + temp1 * temp1
		Next 
		
		Su12 = St2 / (NumPoints - 1)
		
		r = 1 - Su12 / Sd2
		
	End Sub
	
	
	
	''' <summary>
	''' Same fit as regressionpoly but with unknowns in ascending power order, Wmat(i, j) =
	''' Σx^(i+j−2), and with r left unchanged. The sum arrays are freshly allocated, so they start
	''' at zero without a reset loop.
	''' </summary>
	Public Shared Sub Regressionpoly2(ByRef x() As Double, ByRef Y() As Double, ByRef NumPoints As Short, ByRef A() As Double, ByRef DegreeN As Short, ByRef r As Double, ByRef ErrorCode As Short)
		
		Dim NumParameters As Short ' total number of parameters in equation
		Dim D As Double ' x value
		Dim i, j, k As Short ' loop variables
		Dim w(2 * DegreeN) As Double ' sums of powers of x
		Dim ww(DegreeN) As Double ' sums of products of powers of x and y
		Dim Wmat(DegreeN + 1, DegreeN + 1) As Double ' matrix required to solve system of equations
		Dim wwc(DegreeN + 1) As Double '   required to solve system of equations
		Dim y_Renamed, temp As Double
		
		NumParameters = DegreeN + 1
		
		If NumPoints < NumParameters Then
			ErrorCode = 401
			Exit Sub
		End If
		' Calculate the sums of x and y.
		For k = 1 To NumPoints
			
			D = x(k)
			y_Renamed = Y(k)
			
			temp = 1
			w(0) = w(0) + temp
			For i = 1 To (2 * DegreeN)
				temp = temp * D
				w(i) = w(i) + temp
			Next 
			
			temp = y_Renamed
			ww(0) = ww(0) + y_Renamed
			For i = 1 To DegreeN
				temp = temp * D
				ww(i) = ww(i) + temp
			Next 
			
		Next 
		
		' Set matrix for solving simultaneous equations
		For i = 1 To NumParameters
			For j = 1 To NumParameters
				Wmat(i, j) = w(i + j - 2)
			Next 
		Next 
		
		For i = 1 To NumParameters
			wwc(i) = ww(i - 1)
		Next 
		
		' Solve simultaneous equations by Gaussian Elimination
		Call x12core.Utils.Matsol(Wmat, wwc, NumParameters)
		
		For i = 1 To NumParameters
			' wwc(i) is the coefficient of x^(i−1).
			A(i - 1) = wwc(i)
		Next 
		
	End Sub
	
	'---------------------------------------------------------------------
	' RegressionPower
	'   Purpose:Calculate the best fit power curve with the form
	'           Y = A * X ^ B through a set of x,y data.
	'
	'   Scalar returned r to check the 'goodness of fit'
	'   r = 1 signifies a perfect fit through all data points
	'---------------------------------------------------------------------
	Public Overloads Shared Sub RegressionPower(ByRef x() As Object, ByRef Y() As Object, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef r As Double)
		
		' Regresses ln Y on ln x with RegressionLin2 over points 0 to N; the slope is the exponent
		' B and the intercept is ln A, hence the Exp afterwards. r is the correlation in log
		' space, and both x and Y must be positive.
		Dim lnx() As Double
		Dim i As Short
		Dim lny() As Double
		
		ReDim lnx(N)
		ReDim lny(N)
		
		For i = 0 To N
			lnx(i) = System.Math.Log(CDbl(x(i)))
			lny(i) = System.Math.Log(CDbl(Y(i)))
		Next 
		
		Call RegressionLin2(lnx, lny, N, A, B, r)
		
		A = System.Math.Exp(A)
		
	End Sub
	
	'---------------------------------------------------------------------
	' RegressionQ
	' Purpose:Calculate the best fit quadratic that will pass
	'         through a series of x,y data.
	'
	' scalar returned is r -  To check the 'goodness of fit'
	' r = 1 signifies a perfect fit through all data points
	'---------------------------------------------------------------------
	Public Shared Sub RegressionQ(ByRef x() As Double, ByRef Y() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef C As Double, ByRef r As Double, ByRef ErrorCode As Short)
		
		' Uses points 1 to N and needs at least 3, else 401. ti = x², x1 = x³ and x2 = x⁴;
		' y_Renamed accumulates ΣY and Pxcy accumulates Σx²Y. j ends equal to N and forms the
		' constant-term entry.
		Dim xi As Double
		Dim yi As Double
		Dim ti As Double
		Dim x1 As Double
		Dim x2 As Double
		Dim x2y As Double
		Dim xy As Double
		Dim Sy2 As Double
		Dim Px As Double
		Dim Px2 As Double
		Dim Px3 As Double
		Dim Px4 As Double
		Dim Pxy As Double
		Dim Pxcy As Double
		Dim y_Renamed As Double
		Dim i As Short
		Dim j As Short
		Dim Stb2 As Double
		
		Dim Su2 As Double
		
		Dim mat(3, 3) As Double
		Dim v(3) As Double
		Dim Stb As Double
		Dim Uw As Double
		
		
		If (N < 3) Then
			
			ErrorCode = 401
			Exit Sub
			
		End If
		
		j = 0
		For i = 1 To N
			
			j = j + 1
			
			xi = x(i)
			yi = Y(i)
			ti = xi * xi
			
			x1 = ti * xi
			x2 = x1 * xi
			
			xy = xi * yi
			x2y = xy * xi
			
			Px = Px + xi
			Px2 = Px2 + ti
			Px3 = Px3 + x1
			Px4 = Px4 + x2
			y_Renamed = y_Renamed + yi
			Sy2 = Sy2 + yi * yi
			Pxy = Pxy + xy
			Pxcy = Pxcy + x2y
			
		Next 
		
		' Normal equations for the unknowns A, B, C, which multiply x², x and 1.
		mat(1, 1) = Px4 : mat(1, 2) = Px3 : mat(1, 3) = Px2
		mat(2, 1) = Px3 : mat(2, 2) = Px2 : mat(2, 3) = Px
		mat(3, 1) = Px2 : mat(3, 2) = Px : mat(3, 3) = j
		
		v(1) = Pxcy
		v(2) = Pxy
		v(3) = y_Renamed
		Call x12core.Utils.Matsol(mat, v, 3)
		
		A = v(1) : B = v(2) : C = v(3)
		
		' r is 1 − SSres/SStot, as in RegressionP3.
		Stb2 = (Sy2 - y_Renamed * y_Renamed / N) / (N - 1)
		
		
		Uw = 0
		
		For i = 1 To N
			
			xi = x(i)
			yi = Y(i)
			
			Su2 = A * xi * xi + B * xi + C - yi
			Uw = Uw + (Su2 * Su2)
			
		Next 
		
		Stb = Uw / (N - 1)
		
		r = 1 - Stb / Stb2
		
	End Sub
	
	''' <summary>
	''' Fits ln Y as a quadratic in ln x through RegressionQW; SolveQLogLog inverts the result.
	''' Points with x ≤ 0 or Y ≤ 0 get weight 0 and ErrorCode 404, and all others get weight 1;
	''' these weights are written into the caller's W. N ≥ 3 is checked before filtering, and
	''' RegressionQW then checks that at least three weights are nonzero.
	''' </summary>
	Public Shared Sub RegressionQLog(ByRef x() As Double, ByRef Y() As Double, ByRef W() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef C As Double, ByRef r As Double, ByRef ErrorCode As Short)
		
		Dim i As Short
		Dim xi As Double
		Dim yi As Double
		Dim lx() As Double
		Dim ly() As Double
		
		If (N < 3) Then
			
			ErrorCode = 401
			Exit Sub
			
		End If
		
		ReDim lx(N)
		ReDim ly(N)
		
		For i = 1 To N
			
			xi = x(i)
			yi = Y(i)
			
			If (xi > 0 And yi > 0) Then
				
				lx(i) = System.Math.Log(xi)
				ly(i) = System.Math.Log(yi)
				W(i) = 1
				
			Else
				
				' The zero weight removes this point from every weighted sum in RegressionQW, so
				' these 0 logs never enter the coefficients.
				lx(i) = 0
				ly(i) = 0
				W(i) = 0
				ErrorCode = 404
				
			End If
			
		Next i
		
		Call RegressionQW(lx, ly, W, N, A, B, C, r, ErrorCode)
		
	End Sub
	
	''' <summary>
	''' Fits Y as a quadratic in ln x, Y = A·(ln x)² + B·ln x + C, via RegressionQW. Only x ≤ 0 is
	''' excluded, with weight 0 and ErrorCode 404; SolveQLog inverts this fit.
	''' </summary>
	Public Shared Sub RegressionQLog6(ByRef x() As Double, ByRef Y() As Double, ByRef W() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef C As Double, ByRef r As Double, ByRef ErrorCode As Short)
		
		Dim i As Short
		Dim xi As Double
		Dim yi As Double
		Dim lx() As Double
		
		If (N < 3) Then
			
			ErrorCode = 401
			Exit Sub
			
		End If
		
		ReDim lx(N)
		
		For i = 1 To N
			
			xi = x(i)
			yi = Y(i)
			
			If (xi > 0) Then
				
				lx(i) = System.Math.Log(xi)
				W(i) = 1
				
			Else
				
				lx(i) = 0
				W(i) = 0
				ErrorCode = 404
				
			End If
			
		Next i
		
		Call RegressionQW(lx, Y, W, N, A, B, C, r, ErrorCode)
		
	End Sub
	
	'------------------------------------------------------------------------
	' RegressionQW
	' Purpose:Calculate the best fit quadratic that will pass
	' through a series of x, y data (weighted).
	'------------------------------------------------------------------------
	Public Shared Sub RegressionQW(ByRef x() As Double, ByRef Y() As Double, ByRef W() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef C As Double, ByRef r As Double, ByRef ErrorCode As Short)
		
		' Minimises Σ W·(A·x² + B·x + C − Y)² over points 1 to N. x1 through x4 are W·x through
		' W·x⁴, and Px, Px1, Px2, Px3 sum them. Py is ΣWY, Pxy is ΣWxY, Px1y is ΣWx²Y and Uw is
		' ΣW.
		Dim XX As Double
		Dim Y_Renamed As Double
		Dim ts As Double
		Dim TT As Double
		Dim x1 As Double
		Dim x2 As Double
		Dim x3 As Double
		Dim x4 As Double
		Dim y1 As Double
		Dim y2 As Double
		Dim x1y As Double
		Dim xy As Double
		Dim Sy2 As Double
		Dim Py As Double
		Dim Px As Double
		Dim Px1 As Double
		Dim Px2 As Double
		Dim Px3 As Double
		Dim Pxy As Double
		Dim Px1y As Double
		Dim i As Short
		Dim j As Short
		Dim Stb2 As Double
		Dim Su2 As Double
		Dim mat(3, 3) As Double
		Dim v(3) As Double
		Dim Stb, Uw As Double
		
		' Counts the nonzero weights, stopping at a fourth because only "at least three" matters;
		' fewer than three sets ErrorCode 401 and leaves the outputs as they were.
		For i = 1 To N
			
			If W(i) <> 0 Then
				
				j = j + 1
				If j > 3 Then
					Exit For
				End If
				
			End If
			
		Next 
		
		If (j < 3) Then
			
			ErrorCode = 401
			Exit Sub
			
		End If
		
		For i = 1 To N
			
			XX = x(i)
			Y_Renamed = Y(i)
			ts = W(i)
			
			x1 = ts * XX
			y1 = ts * Y_Renamed
			y2 = y1 * Y_Renamed
			x2 = x1 * XX
			x3 = x2 * XX
			x4 = x3 * XX
			xy = x1 * Y_Renamed
			x1y = xy * XX
			
			Uw = Uw + ts
			Px = Px + x1
			Px1 = Px1 + x2
			Px2 = Px2 + x3
			Px3 = Px3 + x4
			Py = Py + y1
			Sy2 = Sy2 + y2
			Pxy = Pxy + xy
			Px1y = Px1y + x1y
		Next 
		
		' QUADRATIC EQUATION.
		mat(1, 1) = Px3 : mat(1, 2) = Px2 : mat(1, 3) = Px1
		mat(2, 1) = Px2 : mat(2, 2) = Px1 : mat(2, 3) = Px
		mat(3, 1) = Px1 : mat(3, 2) = Px : mat(3, 3) = Uw
		
		v(1) = Px1y
		v(2) = Pxy
		v(3) = Py
		Call x12core.Utils.Matsol(mat, v, 3)
		
		A = v(1) : B = v(2) : C = v(3)
		
		' Stb2 is the weighted spread about the weighted mean; with the weighted residual sum
		' below, r = 1 − weighted SSres/SStot, since both divide by N − 1.
		Stb2 = (Sy2 - Py * Py / Uw) / (N - 1)
		
		Su2 = 0
		
		For i = 1 To N
			
			XX = x(i)
			Y_Renamed = Y(i)
			ts = W(i)
			
			TT = A * XX * XX + B * XX + C - Y_Renamed
			Su2 = Su2 + (ts * TT * TT)
			
		Next 
		
		Stb = Su2 / (N - 1)
		
		r = 1 - Stb / Stb2
		
	End Sub
	
	''' <summary>
	''' Weights points by 1/x and fits with RegressionQW; x = 0 gets weight 0 and ErrorCode 402. A
	''' weight whose size exceeds half the size of the total is zeroed with ErrorCode 403: weights
	''' 1, 1 and 10 sum to 12, so 10 &gt; 6 is removed. The caller's W receives the final weights.
	''' </summary>
	Public Shared Sub RegressionQWX(ByRef x() As Double, ByRef Y() As Double, ByRef W() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef C As Double, ByRef r As Double, ByRef ErrorCode As Short)
		
		Dim i As Short
		Dim xi As Double
		Dim Uw As Double
		
		If (N < 3) Then
			
			ErrorCode = 401
			Exit Sub
			
		End If
		
		For i = 1 To N
			
			xi = x(i)
			
			If (xi = 0) Then
				
				ErrorCode = 402
				W(i) = 0
				
			Else
				
				W(i) = 1 / xi
				
			End If
			
		Next 
		
		For i = 1 To N
			Uw = Uw + W(i)
		Next 
		
		For i = 1 To N
			' Abs compares magnitudes, since x < 0 gives a negative weight.
			If (System.Math.Abs(W(i)) > System.Math.Abs(0.5 * Uw)) Then
				W(i) = 0
				ErrorCode = 403
			End If
		Next 
		
		Call RegressionQW(x, Y, W, N, A, B, C, r, ErrorCode)
		
	End Sub
	
	''' <summary>
	''' Like RegressionQWX but with weights 1/x², positive for every nonzero x; the same rejection
	''' rules and codes apply.
	''' </summary>
	Public Shared Sub RegressionQWX2(ByRef x() As Double, ByRef Y() As Double, ByRef W() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef C As Double, ByRef r As Double, ByRef ErrorCode As Short)
		
		Dim i As Short
		Dim xi As Double
		Dim Uw As Double
		
		If (N < 3) Then
			
			ErrorCode = 401
			Exit Sub
			
		End If
		
		For i = 1 To N
			
			xi = x(i)
			
			If (xi = 0) Then
				
				ErrorCode = 402
				W(i) = 0
				
			Else
				
				W(i) = 1 / (xi * xi)
				
			End If
			
		Next 
		
		For i = 1 To N
			Uw = Uw + W(i)
		Next 
		
		For i = 1 To N
			
			If (System.Math.Abs(W(i)) > System.Math.Abs(0.5 * Uw)) Then
				
				W(i) = 0
				ErrorCode = 403
				
			End If
			
		Next 
		
		Call RegressionQW(x, Y, W, N, A, B, C, r, ErrorCode)
		
	End Sub
	
	''' <summary>
	''' Weighted multiple linear regression Y = C(0) + Σ C(m)·x(l, m) over samples l = 1 to Nsamp
	''' and variables m = 1 to Nvar. It needs Nvar &lt; Nsamp, else ErrorCode 410. The system has an
	''' extra row and column for the intercept. r2(0) receives the overall coefficient of
	''' determination and r2(1..Nvar) a per-variable value, so C and r2 must be indexable up to
	''' Nvar.
	''' </summary>
	Public Shared Sub RegressionWM(ByRef x(,) As Double, ByRef Y() As Double, ByRef W() As Double, ByRef C() As Double, ByRef r2() As Double, ByRef Nsamp As Short, ByRef Nvar As Short, ByRef ErrorCode As Short)
		
		Dim A(Nvar + 1, Nvar + 1) As Double
		Dim v(Nvar + 1) As Double
		
		If Nvar >= Nsamp Then
			ErrorCode = 410
			Exit Sub
		End If
		
		Dim Syy As Double
		Dim Swyy As Double
		Dim Sw As Double
		Dim Su As Double = 0
		Dim Swy As Double
		Dim yi As Double
		Dim Sres As Double
		Dim l, m, n As Short
		
		' Su is a shared accumulator, so each sum resets it to 0 afterwards; without the reset one
		' sum would carry into the next. v(m) = ΣW·Y·x_m.
		For m = 1 To Nvar
			For l = 1 To Nsamp
				Su = Su + W(l) * Y(l) * x(l, m)
			Next 
			v(m) = Su
			Su = 0
		Next 
		
		For l = 1 To Nsamp
			Su = Su + W(l) * Y(l)
		Next 
		v(Nvar + 1) = Su
		Su = 0
		
		' The last row and column hold ΣW·x_m, coupling each slope to the intercept unknown.
		For m = 1 To Nvar
			For l = 1 To Nsamp
				Su = Su + W(l) * x(l, m)
			Next 
			A(Nvar + 1, m) = Su
			A(m, Nvar + 1) = Su
			Su = 0
		Next 
		
		For m = 1 To Nvar
			' Only n ≥ m is summed, because the matrix is symmetric and each value is stored in
			' both mirrored places.
			For n = m To Nvar
				For l = 1 To Nsamp
					Su = Su + W(l) * x(l, m) * x(l, n)
				Next 
				A(m, n) = Su
				A(n, m) = Su
				Su = 0
			Next 
		Next 
		
		For l = 1 To Nsamp
			Su = Su + W(l)
		Next 
		' The corner ΣW is the intercept's own coefficient; Sw is kept for the weighted means
		' below.
		A(Nvar + 1, Nvar + 1) = Su
		Sw = Su
		Su = 0
		
		Call x12core.Utils.Matsol(A, v, Nvar + 1)
		
		For m = 1 To Nvar
			C(m) = v(m)
		Next 
		' Matsol's last unknown is the intercept, which is moved to C(0).
		C(0) = v(Nvar + 1)
		
		'
		' Total sum of squares
		'
		Swy = 0
		Swyy = 0
		For l = 1 To Nsamp
			yi = Y(l)
			Swy = Swy + W(l) * yi
			Swyy = Swyy + W(l) * yi * yi
		Next 
		' Weighted total sum of squares of Y about its weighted mean.
		Syy = Swyy - Swy * Swy / Sw
		
		'
		' Partial coefficients of determination
		'
		For m = 1 To Nvar
			Swy = 0
			Swyy = 0
			For l = 1 To Nsamp
				' Removes only variable m's term and measures the weighted spread that remains, so
				' r2(m) is the share of the total spread explained by that term alone. If the
				' remaining spread equals Syy, r2(m) = 0.
				yi = Y(l) - C(m) * x(l, m)
				Swy = Swy + W(l) * yi
				Swyy = Swyy + W(l) * yi * yi
			Next 
			Sres = Swyy - Swy * Swy / Sw
			r2(m) = 1 - Sres / Syy
		Next 
		
		'
		' Overall coefficient of determination
		'
		Swy = 0
		Swyy = 0
		For l = 1 To Nsamp
			' Full residual after the intercept and all slopes. Centring on Swy/Sw makes the
			' constant irrelevant to Sres, so r2(0) = 1 − SSres/SStot.
			yi = Y(l) - C(0)
			For m = 1 To Nvar
				yi = yi - C(m) * x(l, m)
			Next 
			Swy = Swy + W(l) * yi
			Swyy = Swyy + W(l) * yi * yi
		Next 
		Sres = Swyy - Swy * Swy / Sw
		r2(0) = 1 - Sres / Syy
		
	End Sub
	
	'------------------------------------------------------------------------
	' Find the value of x at which y reaches a certain value given ONLY
	' a quadratic curve fit as derived from 'RegressionQ'
	'
	' i.e. Solve: A x^2 + B x + C = y
	' given a set of y coordinates and coefficients of a quadratic curve fit
	'
	' Input  : y vector array
	'          N vector index
	'          a, b, c quadratic curve coefficients
	' Ouput  : x vector array
	'------------------------------------------------------------------------
	Public Shared Sub SolveQ(ByRef x() As Double, ByRef Y() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef C As Double, ByRef ErrorCode As Short)
		
		' Inverts A·x² + B·x + C = Y(i) for points 1 to N using the + root, x = (−B + √q)/(2A); A
		' must be nonzero. Example A = 1, B = 0, C = 0, Y = 4 gives q = 16 and x = 2. A negative
		' discriminant sets 411, leaves that x(i) untouched and continues with the next point.
		Dim i As Short
		Dim q As Double
		
		ErrorCode = 0
		
		For i = 1 To N
			
			q = B ^ 2 - 4 * A * (C - Y(i))
			
			If q >= 0 Then
				x(i) = (-B + System.Math.Sqrt(q)) / (2 * A)
			Else
				ErrorCode = 411
			End If
			
		Next 
		
	End Sub
	
	'------------------------------------------------------------------------
	' Find the value of x at which y reaches a certain value given ONLY
	' a log quadratic curve fit as derived from 'RegressionQLog6'
	'------------------------------------------------------------------------
	Public Shared Sub SolveQLog(ByRef x() As Double, ByRef Y() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef C As Double, ByRef ErrorCode As Short)
		
		' The same inversion for RegressionQLog6 fits: the root is ln x, so Exp returns x. Only q
		' < 0 fails, with ErrorCode 411.
		Dim i As Short
		Dim q As Double
		
		ErrorCode = 0
		
		For i = 1 To N
			
			q = B ^ 2 - 4 * A * (C - Y(i))
			
			If q < 0 Then
				ErrorCode = 411
			Else
				x(i) = System.Math.Exp((-B + System.Math.Sqrt(q)) / (2 * A))
			End If
			
		Next 
		
	End Sub
	
	
	'------------------------------------------------------------------------
	' Find the value of x at which y reaches a certain value given ONLY
	' a log quadratic curve fit as derived from 'RegressionQLog'
	'------------------------------------------------------------------------
	Public Shared Sub SolveQLogLog(ByRef x() As Double, ByRef Y() As Double, ByRef N As Short, ByRef A As Double, ByRef B As Double, ByRef C As Double, ByRef ErrorCode As Short)
		
		' For RegressionQLog fits, Y(i) is first turned into ln Y; Y ≤ 0 sets 412 and skips the
		' point, otherwise the root is ln x and Exp gives x. A later failure overwrites an earlier
		' code, so ErrorCode reports only the last one.
		Dim i As Short
		Dim ly As Double
		Dim q As Double
		
		ErrorCode = 0
		
		For i = 1 To N
			
			If Y(i) <= 0 Then
				
				ErrorCode = 412
				
			Else
				
				ly = System.Math.Log(Y(i))
				q = B ^ 2 - 4 * A * (C - ly)
				
				If q < 0 Then
					ErrorCode = 411
				Else
					x(i) = System.Math.Exp((-B + System.Math.Sqrt(q)) / (2 * A))
				End If
				
			End If
			
		Next i
		
	End Sub
	
	
End Class
