''' <summary>
''' Holds a two-field Double structure, a set of rounded physical constants alongside an array-base
''' flag, and a routine that exchanges the values of two Double variables through their ByRef
''' parameters.
''' </summary>
Module global_Renamed
Public Structure complex
    Public x As Double
    Public Y As Double
End Structure

Public Const PmArrayBase As Short = 1, Planckh = 6.63E-34, Boltzmank = 1.38E-23, Speedlight = 0.3E9, Avogadron = 6.02E+23
Public Const Gravityg = 6.67E-11, Protonm = 1.67E-27, Electronm = 9.11E-31, Electrone = 1.6E-19, Gasr = 8.31, Permitivity = 0.00000000000885
Public Const Permeability = 1.26E-06, Pi = 3.14159265358979, Pi2 = 1.570796326794895, Earthm = 5.98E+24, Earthr = 6.37E+06, Gravitya = 9.81
Public Sub swap1(ByRef I1 As Double, ByRef I2 As Double)
Dim A As Double
A = I1
I1 = I2
I2 = A
End Sub
End Module
