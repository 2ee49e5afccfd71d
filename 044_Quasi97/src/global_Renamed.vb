''' <summary>
''' Shared module holding PmArrayBase, a complex structure with x and Y Double parts, a set of
''' physical constants as Double values, and a generic swap. Pi2 is worked out from Pi as Pi / 2,
''' about 1.5708. VariableSwap takes both arguments ByRef and exchanges them through a temporary of
''' type T, so for reference types it swaps the references, not the objects' contents.
''' </summary>
Module global_Renamed
	Public Const PmArrayBase As Short = 0
	'**************************************************************************************
	'*  These constants were stolen from UNITS.H
	'**************************************************************************************
	Public Structure complex
		Dim x As Double
		Dim Y As Double
	End Structure
	Public Const Avogadron As Double = 6.02e+23
	Public Const Boltzmank As Double = 1.38e-23
	Public Const Earthm As Double = 5.98e+24
	Public Const Earthr As Double = 6.37e+6
	Public Const Electrone As Double = 1.6e-19
	Public Const Electronm As Double = 9.11e-31
	Public Const Gasr As Double = 8.31
	Public Const Gravityg As Double = 6.67e-11
	Public Const Gravitya As Double = 9.81
	Public Const Permitivity As Double = 8.85e-12
	Public Const Pi As Double = 3.14159265358979
	Public Const Pi2 As Double = Pi / 2
	Public Const Permeability As Double = 1.26e-06 '(Pi* 4.0E-07 20020506)
	Public Const Planckh As Double = 6.63e-34
	Public Const Protonm As Double = 1.67e-27
	Public Const Speedlight As Double = 3.0E+08
    Public Sub VariableSwap(Of T)(ByRef I1 As T, ByRef I2 As T)
        Dim Temp As T
        Temp = I1 : I1 = I2 : I2 = Temp
    End Sub
End Module
