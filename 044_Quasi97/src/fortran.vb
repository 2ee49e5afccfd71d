' Wraps .NET Math calls and simple comparisons in functions named after Fortran intrinsics, so
' numeric code in Fortran style can call them directly. The complex accessors read the x and y
' fields of a complex value, and the three rounding functions share one rule for halves. maxMin
' scans a 1-based Object array. The functions keep no shared state and need no call order.
Option Strict Off
Option Explicit On
Imports global_Renamed
Module fortran
    '*** supporting Fortran functions for Add-in

    Public Function Aimag(ByRef C As complex) As Double
        Aimag = C.Y
    End Function

    Public Function Alog(ByRef x As Double) As Double
        Alog = Math.Log(x)
    End Function

    Public Function Alog10(ByRef x As Double) As Double
        ' Change of base through natural logs, so x of zero gives negative infinity and a negative
        ' x gives NaN, as Math.Log does.
        Alog10 = (Math.Log(x) / Math.Log(10))
    End Function

    Public Function Amax1(ByRef X1 As Double, ByRef X2 As Double) As Double
        ' On a tie, or when either argument is NaN, the comparison is false and X2 is returned.
        If X1 > X2 Then
            Amax1 = X1
        Else
            Amax1 = X2
        End If
    End Function

    Public Function Amin1(ByRef X1 As Double, ByRef X2 As Double) As Double
        If X1 < X2 Then
            Amin1 = X1
        Else
            Amin1 = X2
        End If
    End Function

    Public Function ANINT(ByRef x As Double) As Double
        Dim Temp As Double
        ' VB Int floors toward negative infinity, so Temp is always a fraction in [0, 1), even for
        ' negative x.
        Temp = x - Int(x)
        ' Rounds up only when the fraction is above one half. An exact half rounds down: 2.5 gives
        ' 2, -2.5 gives -3 (Int(-2.5) is -3 and Temp is 0.5), and 2.7 gives 3.
        If Temp > 1 - Temp Then
            ANINT = Int(x) + 1
        Else
            ANINT = Int(x)
        End If
    End Function

    Public Function Atan(ByRef x As Double) As Double
        Atan = Math.Atan(x)
    End Function

    Public Function CABS(ByRef C As complex) As Double
        CABS = Math.Sqrt(C.x * C.x + C.y * C.y)
    End Function

    Public Function Dabs(ByRef x As Double) As Double
        Dabs = Math.Abs(x)
    End Function

    Public Function Datan(ByRef x As Double) As Double
        Datan = Math.Atan(x)
    End Function

    Public Function Dcos(ByRef x As Double) As Double
        Dcos = Math.Cos(x)
    End Function

    Public Function Dexp(ByRef x As Double) As Double
        Dexp = Math.Exp(x)
    End Function

    Public Function Dimag(ByRef C As complex) As Double
        Dimag = C.y
    End Function

    Public Function Dlog(ByRef x As Double) As Double
        Dlog = Math.Log(x)
    End Function

    Public Function Dlog10(ByRef x As Double) As Double
        Dlog10 = (Math.Log(x) / Math.Log(10))
    End Function

    Public Function Dmax1(ByRef X1 As Double, ByRef X2 As Double) As Double
        If X1 > X2 Then
            Dmax1 = X1
        Else
            Dmax1 = X2
        End If
    End Function

    Public Function Dmin1(ByRef X1 As Double, ByRef X2 As Double) As Double
        If X1 < X2 Then
            Dmin1 = X1
        Else
            Dmin1 = X2
        End If
    End Function

    Public Function DNINT(ByRef x As Double) As Double
        Dim C As Double
        C = x - Int(x)
        If C > 1 - C Then
            DNINT = Int(x) + 1
        Else
            DNINT = Int(x)
        End If
    End Function

    Public Function Dreal(ByRef C As complex) As Double
        Dreal = C.x
    End Function

    Public Function Dsin(ByRef x As Double) As Double
        Dsin = Math.Sin(x)
    End Function

    Public Function Dsqrt(ByRef x As Double) As Double
        Dsqrt = Math.Sqrt(x)
    End Function

    Public Function IABS(ByRef i As Short) As Short
        ' Math.Abs on Short throws OverflowException for -32768, because +32768 does not fit in a
        ' Short.
        IABS = Math.Abs(i)
    End Function


    Public Function Log10(ByRef x As Double) As Double
        Log10 = (Math.Log(x) / Math.Log(10))
    End Function

    Public Function Max0(ByRef IX1 As Short, ByRef IX2 As Short) As Short
        If IX1 > IX2 Then
            Max0 = IX1
        Else
            Max0 = IX2
        End If
    End Function

    '-------------------------------------------------------------------------------
    ' NAME:         MaxMin
    '
    ' INPUTS:       ByRef YAR() As Double - array to scan
    '               ByRef N As Short - number of elements to scan (1 relative)
    '
    ' OUTPUTS:      ByRef YMIN As Double - array minimum
    '               ByRef YMAX As Double - array maximum
    '
    ' DESCRIPTION:  This procedure finds the minimum and maximum values within
    '               a variant array .
    '-------------------------------------------------------------------------------
    Public Sub maxMin(ByRef YAR() As Object, ByRef N As Short, ByRef YMIN As Double, ByRef YMAX As Double)

        Dim i As Short

        ' Scanning starts at index 1, so element 0 is ignored. When N is below 2 the loop does not
        ' run and both outputs equal YAR(1).
        YMIN = CDbl(YAR(1))
        YMAX = YMIN
        For i = 2 To N
            ' The Object elements are compared late-bound, which Option Strict Off permits.
            If YMIN > YAR(i) Then YMIN = CDbl(YAR(i))
            If YMAX < YAR(i) Then YMAX = CDbl(YAR(i))
        Next

    End Sub

    Public Function Min0(ByRef IX1 As Short, ByRef IX2 As Short) As Short
        If IX1 < IX2 Then
            Min0 = IX1
        Else
            Min0 = IX2
        End If
    End Function

    Public Function Nint(ByRef x As Double) As Short
        Dim C As Double
        C = x - Int(x)
        If C > 1 - C Then
            ' CShort throws OverflowException when the rounded value falls outside the Short
            ' range.
            Nint = CShort(Int(x) + 1)
        Else
            Nint = CShort(Int(x))
        End If
    End Function

    Public Function Real(ByRef C As complex) As Double
        Real = C.x
    End Function

    Public Function rformat(ByRef N As Short, ByRef formatstr As String, ByRef C As Double) As String
        Dim Temp As String
        Temp = Space(N)
        ' RSet right-aligns the formatted text in N characters. For example, rformat(8, "0.00",
        ' 3.14159) gives four spaces and then "3.14". Text longer than N is cut to its leftmost N
        ' characters.
        Temp = RSet(Format(C, formatstr), Len(Temp))
        rformat = Temp
    End Function


    Public Function Sign(ByRef X1 As Double, ByRef X2 As Double) As Double
        If X2 <> 0 Then
            ' Returns the magnitude of X1 with the sign of X2. Sign(3, -2) is 3 * -2 / 2 = -3.
            ' When X2 is zero, the result is positive.
            Sign = Math.Abs(X1) * X2 / Math.Abs(X2)
        Else
            Sign = Math.Abs(X1)
        End If
    End Function

    Public Function Sqrt(ByRef x As Double) As Double
        Sqrt = Math.Sqrt(x)
    End Function
End Module
