' Inverse trigonometric and hyperbolic functions built from Math.Atan, Log, Exp and Sqrt.
' Out-of-domain input shows a message box through modMain.gUserMsgBox and returns 0 instead of
' raising an error, so a 0 result can mean either.
Option Strict Off
Option Explicit On

Module trig
	
	''************************Simulate trig functions***********************
	''Arcsine------------
	
	Public Function Asin(ByRef x As Double) As Double
		
		' x = ±1 are handled apart because 1 - x*x would be 0 in the divisor; the constants are
		' π/2. Example: x = 0.5 gives Atan(0.5 / 0.866) ≈ 0.5236.
		If System.Math.Abs(x) > 1 Then
			modMain.gUserMsgBox("Error: Abs(X)>1 In Asin(X) ", MsgBoxStyle.Information, "Quasi 97", 0)
			Asin = 0
		ElseIf x = 1 Then 
			Asin = 1.5707963267949
		ElseIf x = - 1 Then 
			Asin = - 1.5707963267949
		Else
			Asin = System.Math.Atan(x / System.Math.Sqrt(1 - (x * x)))
		End If
		
	End Function
	''Arccosine---------------
	Public Function Acos(ByRef x As Double) As Double
		' Uses acos = π/2 − asin, so an invalid x gives π/2 after the Asin message.
		Acos = 1.5707963267949 - Asin(x)
	End Function
	
	
	''Arccotangent----------
	Public Function ACot(ByRef x As Double) As Double
		' The result lies in (0, π); x = 0 gives π/2.
		ACot = 1.5707963267949 - System.Math.Atan(x)
	End Function
	
	''Arccosecant--- --- -----
	Public Function ACoSecH(ByRef x As Double) As Double
		' Computes asinh(1/x) as a logarithm, so the result takes the sign of x.
		ACoSecH = System.Math.Log((1 / x) + System.Math.Sqrt(1 + (1 / (x * x))))
	End Function
	
	''Arcsecant-- --------
	Public Function Asech(ByRef x As Double) As Double
		
		' The valid domain is 0 < x ≤ 1; x = 1 gives Log(1 + 0) = 0.
		If x > 1 Or x <= 0 Then
			modMain.gUserMsgBox("Error: X>1 Or  X=<0  In Asech(X)", MsgBoxStyle.Information, "Quasi 97", 0)
			Asech = 0
		Else
			Asech = System.Math.Log((1 / x) + System.Math.Sqrt((1 / (x * x)) - 1))
		End If
		
	End Function
	''Arctangent----------------
	Public Function Atan2(ByRef Y As Double, ByRef x As Double) As Double
		
		' The quadrant is chosen from the signs of x and Y. Y = 0 with x < 0 meets the first
		' negative-x branch and gives π, and x = Y = 0 returns 0.
		If x > 0 Then
			Atan2 = System.Math.Atan(Y / x)
		ElseIf x < 0 And Y >= 0 Then 
			Atan2 = 3.14159265358979 + System.Math.Atan(Y / x)
		ElseIf x < 0 And Y <= 0 Then 
			Atan2 = -3.14159265358979 + System.Math.Atan(Y / x)
		ElseIf x = 0 And Y > 0 Then 
			Atan2 = 1.5707963267949
		ElseIf x = 0 And Y < 0 Then 
			Atan2 = -1.5707963267949
		Else
			Atan2 = 0
		End If
		
	End Function
	
	''Hyperbolics---------------
	
	Public Function Acosh(ByRef x As Double) As Double
		
		' x = 1 gives Log(1 + 0) = 0.
		If x < 1 Then
			modMain.gUserMsgBox(" Error: X Cannot Be Less Than 1 In Acosh(X)", MsgBoxStyle.Information, "Quasi 97", 0)
			Acosh = 0
		Else
			Acosh = System.Math.Log(x + System.Math.Sqrt((x * x) - 1))
		End If
		
	End Function
	
	Public Function Asinh(ByRef x As Double) As Double
		' Negative x uses asinh(x) = −asinh(−x), which keeps the Log argument from cancelling
		' toward 0 for large negative x.
		If x < 0 Then
			Asinh = - System.Math.Log(- x + System.Math.Sqrt((x * x) + 1))
		Else
			Asinh = System.Math.Log(x + System.Math.Sqrt((x * x) + 1))
		End If
	End Function
	
	Public Function Atanh(ByRef x As Double) As Double
		
		' Only values beyond ±1 are rejected: x = 1 gives Log of a division by zero, +Infinity,
		' and x = −1 gives Log(0), −Infinity.
		If System.Math.Abs(x) > 1 Then
			modMain.gUserMsgBox("Error: Abs(X)>1 In Atanh(X)", MsgBoxStyle.Information, "Quasi 97", 0)
			Atanh = 0
		Else
			Atanh = 0.5 * System.Math.Log((1 + x) / (1 - x))
		End If
		
	End Function
	
	Public Function Acoth(ByRef x As Double) As Double
		
		' The valid domain is Abs(x) > 1. Example: x = 3 gives 0.5 * Log(4 / 2) ≈ 0.3466.
		If System.Math.Abs(x) <= 1 Then
			modMain.gUserMsgBox("Error: Abs(X) Must Be >1 In Acoth(X)", MsgBoxStyle.Information, "Quasi 97", 0)
			Acoth = 0
		Else
			Acoth = 0.5 * System.Math.Log((1 + x) / (x - 1))
		End If
		
	End Function
	
	Public Function Cosh(ByRef x As Double) As Double
		Cosh = (System.Math.Exp(x) + System.Math.Exp(- x)) / 2
	End Function
		
	Public Function Sinh(ByRef x As Double) As Double
		Sinh = (System.Math.Exp(x) - System.Math.Exp(- x)) / 2
	End Function
	
	Public Function Tanh(ByRef x As Double) As Double
		Dim t As Double
		
		' Built from exp(-2|x|): Tanh(0) = 0 * (1 - 1) / (1 + 1) = 0.
		t = System.Math.Exp(- 2 * System.Math.Abs(x))
		' Because exp takes only a non-positive argument, t stays within (0, 1], so large |x|
		' tends to ±1 without overflow.
		Tanh = System.Math.Sign(x) * (1 - t) / (1 + t)
	End Function
	
	Public Function Coth(ByRef x As Double) As Double
		Dim t As Double
		
		If x = 0 Then
			modMain.gUserMsgBox("Error: X=0 In Coth(X)", MsgBoxStyle.Information, "Quasi 97", 0)
			Coth = 0
		Else
			' Example: x = 1 gives t ≈ 0.1353, so (1.1353) / (0.8647) ≈ 1.313.
			t = System.Math.Exp(- 2 * x)
			Coth = (1 + t) / (1 - t)
		End If
	End Function
	
	Public Function Sech(ByRef x As Double) As Double
		' x = 0 gives 2 / 2 = 1, the largest value.
		Sech = 2 / (System.Math.Exp(x) + System.Math.Exp(- x))
	End Function
	
	Public Function CoSecH(ByRef x As Double) As Double
		
		' The guard is needed because Sinh(0) = 0 would be the divisor.
		If x = 0 Then
			modMain.gUserMsgBox("Error: X=0 In CoSecH(X)", MsgBoxStyle.Information, "Quasi 97", 0)
			CoSecH = 0
		Else
			CoSecH = 1 / Sinh(x)
		End If
		
	End Function
	
End Module
