''' <summary>
''' Complex arithmetic and elementary functions on global_Renamed.complex values, with x as the real
''' part and Y as the imaginary part. Every Sub writes its answer through a ByRef output argument,
''' and CFormat returns a string. The inverse trig and hyperbolic routines are built from the basic
''' ones: they form an algebraic expression in z, pass it through Csqrt and cdiv, take clog, and
''' then rotate or halve the logarithm. The sec, cosec and cot routines and their hyperbolic forms
''' build a numerator and a denominator from sin/cos and sinh/cosh and then divide them with cdiv.
''' </summary>
Module complexx

    '------------------------------------------- ComplexArccos 
    '   complex arccos function
    Public Sub cacos(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        ' The output c2 is reused as scratch for 1-z^2 and then z+i·sqrt(1-z^2) before the final
        ' result, so the same variable must not be passed as both C1 and c2.
        Dim z As global_Renamed.complex
        ' For z=x+iy, the real part of 1-z^2 is 1-x^2+y^2 and the imaginary part is -2xy.
        c2.x = 1 - C1.x * C1.x + C1.Y * C1.Y                          ' 1-z^2
        c2.Y = -2 * C1.x * C1.Y
        Csqrt(c2, z)                         ' (1-z^2)^0.5
        ' Adding i·w to z, for w=a+ib, gives (x-b)+i(y+a), hence the swapped and negated parts.
        c2.x = C1.x - z.Y                              ' z+i(1-z^2)^0.5
        c2.Y = C1.Y + z.x
        clog(c2, z)                         ' Ln(...)/i
        ' Dividing the logarithm L by i is the same as multiplying by -i, which maps L.x+iL.Y to
        ' L.Y-iL.x.
        c2.x = z.Y
        c2.Y = -z.x

    End Sub

    '------------------------------------------- ComplexArccosech 
    '   complex arccosech function
    Public Sub cacosech(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        Dim z As global_Renamed.complex, z1 As global_Renamed.complex
        ' Expanding 1+z^2 gives real part 1+x^2-y^2 and imaginary part 2xy.
        c2.x = 1 + C1.x * C1.x - C1.Y * C1.Y                          ' 1+z^2
        c2.Y = 2 * C1.x * C1.Y
        Csqrt(c2, z)                         ' (1+z^2)^0.5
        ' Only the real part gets the 1 added; the imaginary part of the root passes through
        ' unchanged.
        z.x = 1 + z.x                                    ' 1 + (1+z^2)^0.5
        ' This divides by C1, so z=0 gives Infinity or NaN from Double division by zero rather
        ' than an error.
        cdiv(z, C1, z1)           ' (1+(1+z^2)^0.5)/z
        clog(z1, c2)

    End Sub

    '------------------------------------------- ComplexArccosh 
    '   complex arccosh function
    Public Sub cacosh(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        Dim z As global_Renamed.complex
        ' Forms z^2-1, whose root is used in ln(z+sqrt(z^2-1)).
        c2.x = C1.x * C1.x - C1.Y * C1.Y - 1                         ' x^2-1 (z=x+iy)
        c2.Y = 2 * C1.x * C1.Y
        Csqrt(c2, z)                        ' (z-1)^0.5
        z.x = C1.x + z.x                             ' z+(z-1)^0.5
        z.Y = C1.Y + z.Y
        clog(z, c2)

    End Sub

    '------------------------------------------- ComplexArccot 
    '   complex arccot function
    Public Sub cacot(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        Dim z As global_Renamed.complex, z1 As global_Renamed.complex
        ' Since iz=-y+ix, z holds iz-1 and c2 holds iz+1.
        z.x = -C1.Y - 1
        z.Y = C1.x
        c2.x = -C1.Y + 1
        c2.Y = C1.x
        cdiv(z, c2, z1)          ' Z
        clog(z1, z)                        ' Ln(Z)
        ' Multiplying the logarithm by -i/2 gives (0.5·L.Y, -0.5·L.x).
        c2.x = 0.5 * z.Y
        c2.Y = -0.5 * z.x

    End Sub

    '------------------------------------------- ComplexArccoth 
    '   complex arccoth function
    Public Sub cacoth(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        Dim z As global_Renamed.complex, z1 As global_Renamed.complex
        ' z becomes z+1 and z1 becomes z-1, and the result is half the log of their quotient, so
        ' an input of 1 divides by zero.
        z.x = C1.x + 1
        z.Y = C1.Y
        z1.x = C1.x - 1
        z1.Y = C1.Y
        cdiv(z, z1, c2)          ' (z+1)/(z1-1)
        clog(c2, z)                        ' (1/2)*Ln(Z)
        c2.x = 0.5 * z.x
        c2.Y = 0.5 * z.Y

    End Sub

    '------------------------------------------- ComplexAdd 
    '   complex addition routine
    Public Sub CADD(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex, ByRef Result As global_Renamed.complex)
        Result.x = C1.x + c2.x
        Result.Y = C1.Y + c2.Y
    End Sub

    '------------------------------------------- ComplexArcsec 
    '   complex arcsec function
    Public Sub casec(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        Dim z As global_Renamed.complex, z1 As global_Renamed.complex
        c2.x = C1.x * C1.x - C1.Y * C1.Y - 1                         ' x^2-1 (z=x+iy)
        c2.Y = 2 * C1.x * C1.Y
        Csqrt(c2, z)                        ' (z-1)^0.5
        ' For w=a+ib, the value 1+i·w is (1-b)+ia.
        c2.x = 1 - z.Y                               ' i(z-1)^0.5+1
        c2.Y = z.x
        cdiv(c2, C1, z)           ' (i(z-1)^0.5+1)/z
        clog(z, z1)                        ' Ln(...)/i
        c2.x = z1.Y
        c2.Y = -z1.x

    End Sub

    '------------------------------------------- ComplexArcsech 
    '   complex arcsech function
    Public Sub casech(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        Dim z As global_Renamed.complex, z1 As global_Renamed.complex
        c2.x = 1 - C1.x * C1.x + C1.Y * C1.Y         ' 1-z^2
        c2.Y = -2 * C1.x * C1.Y
        Csqrt(c2, z)                        ' (1-z^2)^0.5
        z.x = 1 + z.x                                    ' 1+(1-z^2)^0.5
        cdiv(z, C1, z1)          ' (1+(1-z^2)^0.5)/z
        clog(z1, c2)

    End Sub

    '------------------------------------------- ComplexArcsin 
    '   complex arcsin function
    Public Sub Casin(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        Dim z As global_Renamed.complex
        c2.x = 1 - C1.x * C1.x + C1.Y * C1.Y
        c2.Y = -2 * C1.x * C1.Y
        Csqrt(c2, z)                         ' (1-z^2)^0.5
        ' With w=sqrt(1-z^2), the sum i·z+w is (w.x-y)+i(x+w.Y).
        c2.x = -C1.Y + z.x                             ' iz+(1-z^2)^0.5
        c2.Y = C1.x + z.Y
        clog(c2, z)                         ' Ln(...)/i
        ' Multiplying the log by -i gives the arcsine.
        c2.x = z.Y
        c2.Y = -z.x

    End Sub

    '------------------------------------------- ComplexArcsinh 
    '   complex asinh function
    Public Sub casinh(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        Dim z As global_Renamed.complex
        ' Real and imaginary parts of 1+z^2 for z=x+iy, with the full square of z.
        c2.x = 1 + C1.x * C1.x - C1.Y * C1.Y        ' 1+x^2 (z=x+iy)
        c2.Y = 2 * C1.x * C1.Y
        Csqrt(c2, z)                        ' (1+x^2)^0.5
        z.x = C1.x + z.x                             ' x+(1+x^2)^0.5
        z.Y = C1.Y + z.Y
        clog(z, c2)

    End Sub

    '------------------------------------------- ComplexArctan 
    '   complex arctan function
    Public Sub catan(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        Dim z As global_Renamed.complex, z1 As global_Renamed.complex
        ' z holds i-z and c2 holds i+z, so an input of -i makes the divisor zero.
        z.x = -C1.x
        z.Y = 1 - C1.Y
        c2.x = C1.x
        c2.Y = 1 + C1.Y
        cdiv(z, c2, z1)
        clog(z1, z)
        ' Multiplying the logarithm by -i/2 gives the arctangent.
        c2.x = 0.5 * z.Y
        c2.Y = -0.5 * z.x

    End Sub

    '------------------------------------------- ComplexArctanh 
    '   complex arctanh function
    Public Sub catanh(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        Dim z As global_Renamed.complex, z1 As global_Renamed.complex
        ' z holds 1+z and z1 holds 1-z, so an input of 1 leaves the divisor at zero.
        z.x = 1 + C1.x
        z.Y = C1.Y
        z1.x = 1 - C1.x
        z1.Y = -C1.Y
        cdiv(z, z1, c2)          ' c2 = (1+x)/(1-x)
        clog(c2, z)                        ' (1/2)*Ln(Z)
        c2.x = 0.5 * z.x
        c2.Y = 0.5 * z.Y

    End Sub

    '------------------------------------------- ComplexCos 
    '   complex cos function
    Public Sub Ccos(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        ' cos(x+iy) = cos x cosh y - i sin x sinh y.
        c2.x = Math.Cos(C1.x) * trig.Cosh(C1.Y)
        c2.Y = -Math.Sin(C1.x) * trig.Sinh(C1.Y)
    End Sub

    '------------------------------------------- ComplexCosec 
    '   complex cosec function
    Public Sub ccosec(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        Dim z As global_Renamed.complex, z1 As global_Renamed.complex
        ' The numerator 1+0i is divided by sin(z), expanded as sin x cosh y + i cos x sinh y.
        z.x = 1
        z.Y = 0
        z1.x = Math.Sin(C1.x) * trig.Cosh(C1.Y)
        z1.Y = Math.Cos(C1.x) * trig.Sinh(C1.Y)
        cdiv(z, z1, c2)
    End Sub

    '------------------------------------------- ComplexCosech 
    '   complex cosech function
    Public Sub ccosech(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        Dim z As global_Renamed.complex, z1 As global_Renamed.complex
        z.x = 1
        z.Y = 0
        ' The denominator is sinh(z), expanded as sinh x cos y + i cosh x sin y.
        z1.x = trig.Sinh(C1.x) * Math.Cos(C1.Y)
        z1.Y = trig.Cosh(C1.x) * Math.Sin(C1.Y)
        cdiv(z, z1, c2)
    End Sub

    '------------------------------------------- ComplexCosh 
    '   complex cosh function
    Public Sub Ccosh(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        ' cosh(x+iy) = cosh x cos y + i sinh x sin y.
        c2.x = (trig.Cosh(C1.x) * Math.Cos(C1.Y))
        c2.Y = trig.Sinh(C1.x) * Math.Sin(C1.Y)
    End Sub

    '------------------------------------------- ComplexCot 
    '   complex cot function
    Public Sub ccot(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        Dim z As global_Renamed.complex, z1 As global_Renamed.complex
        ' cot is cos(z)/sin(z), with each expanded into real and imaginary parts before cdiv.
        z.x = Math.Cos(C1.x) * trig.Cosh(C1.Y)
        z.Y = -Math.Sin(C1.x) * trig.Sinh(C1.Y)
        z1.x = Math.Sin(C1.x) * trig.Cosh(C1.Y)
        z1.Y = Math.Cos(C1.x) * trig.Sinh(C1.Y)
        cdiv(z, z1, c2)
    End Sub

    '------------------------------------------- ComplexCoth 
    '   complex coth function
    Public Sub ccoth(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        Dim z As global_Renamed.complex, z1 As global_Renamed.complex
        ' coth is cosh(z)/sinh(z), expanded the same way.
        z.x = trig.Cosh(C1.x) * Math.Cos(C1.Y)
        z.Y = trig.Sinh(C1.x) * Math.Sin(C1.Y)
        z1.x = trig.Sinh(C1.x) * Math.Cos(C1.Y)
        z1.Y = trig.Cosh(C1.x) * Math.Sin(C1.Y)
        cdiv(z, z1, c2)
    End Sub

    '------------------------------------------- ComplexDivide 
    '   complex division
    Public Sub cdiv(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex, ByRef C3 As global_Renamed.complex)
        ' C3.Y briefly holds |c2|^2 so the divisor is computed once, and the real part must be
        ' formed before C3.Y is overwritten. A zero divisor yields Infinity or NaN rather than an
        ' error. Example: (1+2i)/(3+4i) has |c2|^2=25, real part (3+8)/25=0.44 and imaginary part
        ' (6-4)/25=0.08.
        C3.Y = c2.x * c2.x + c2.Y * c2.Y
        C3.x = (C1.x * c2.x + C1.Y * c2.Y) / C3.Y
        C3.Y = (C1.Y * c2.x - C1.x * c2.Y) / C3.Y
    End Sub

    '------------------------------------------- ComplexArcCosec 
    '   complex arccosec function
    Public Sub cacosec(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        Dim z As global_Renamed.complex, z1 As global_Renamed.complex
        ' Forms z^2-1 (real x^2-y^2-1, imaginary 2xy) ready for its square root.
        c2.x = C1.x * C1.x - C1.Y * C1.Y - 1                        ' x=x^2-1
        c2.Y = 2 * C1.x * C1.Y                                      ' y=2y
        Csqrt(c2, z)                         ' (z-1)^0.5
        z1.x = z.x                                     ' (z-1)^0.5-i
        ' Subtracting i lowers only the imaginary part, by one.
        z1.Y = z.Y - 1
        cdiv(z1, C1, z)      ' ((z-1)^0.5-i)/z
        clog(z, z1)                        ' Ln(...)*i
        ' Multiplying the logarithm by i maps L.x+iL.Y to -L.Y+iL.x.
        c2.x = -z1.Y
        c2.Y = z1.x
    End Sub

    '------------------------------------------- ComplexExp 
    '   complex exponential function
    Public Sub Cexp(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        ' c2.Y holds e^x as scratch, then is scaled by cos y and sin y to give e^x(cos y + i sin
        ' y).
        c2.Y = Math.Exp(C1.x)
        c2.x = c2.Y * Math.Cos(C1.Y)
        c2.Y = c2.Y * Math.Sin(C1.Y)
    End Sub

    '------------------------------------------- ComplexFormat 
    '   complex formatting routine
    Public Function CFormat(ByRef N As Short, ByRef formatstr As String, ByRef C As global_Renamed.complex) As String

        Dim WORK As String, i As String, r As String, s As String
        ' Both parts use the same format string, and the imaginary part is formatted as an
        ' absolute value so its sign appears only once, in s.
        r = Format(C.x, formatstr)
        s = "+"
        ' A zero imaginary part prints with a plus sign.
        If C.Y < 0 Then s = "-"
        i = Format(Math.Abs(C.Y), formatstr)
        ' RSet right-aligns each part in a field N characters wide. Example: N=8, formatstr "0.00"
        ' and C=1.5-2i give "    1.50 -    2.00i".
        WORK = Space(N)
        WORK = RSet(r, Len(WORK))
        r = WORK                              ' create string
        WORK = RSet(i, Len(WORK))
        i = WORK                              ' create string
        CFormat = r & " " & s & i & "i"
    End Function

    '------------------------------------------- ComplexHypot 
    '   complex hypot function (returns SQR(a*a + b*b) without under/overflow.)
    Public Sub CHYPOT(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex, ByRef C3 As global_Renamed.complex)

        Dim z As global_Renamed.complex, z1 As global_Renamed.complex
        ' The squares are complex products C1·C1 and c2·c2. For real inputs 3 and 4 the sum is 25
        ' and the root is 5.
        CMUL(C1, C1, z)                       ' get squares
        CMUL(c2, c2, z1)
        Dim z3 As global_Renamed.complex
        CADD(z, z1, z3)                       ' add squares
        ' Csqrt gives the root with a non-negative real part.
        Csqrt(z3, C3)                         ' finally root

    End Sub

    '------------------------------------------- ComplexLogN 
    '   complex logN function
    Public Sub clog(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        ' The real part is ln|C1|, so a zero input gives Log(0), which is negative infinity. The
        ' imaginary part is the angle from trig.Atan2, with Y passed first.
        c2.x = Math.Log(Math.Sqrt(C1.x * C1.x + C1.Y * C1.Y))
        c2.Y = trig.Atan2(C1.Y, C1.x)
    End Sub

    '------------------------------------------- ComplexMake 
    '   complex builder function
    Public Sub Cmplx(ByRef x As Double, ByRef Y As Double, ByRef C As global_Renamed.complex)
        C.x = x
        C.Y = Y
    End Sub

    '------------------------------------------- ComplexMultiply 
    '   complex multiplication
    Public Sub CMUL(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex, ByRef C3 As global_Renamed.complex)
        ' (a+ib)(c+id) = (ac-bd) + i(bc+ad).
        C3.x = C1.x * c2.x - C1.Y * c2.Y
        C3.Y = C1.Y * c2.x + C1.x * c2.Y
    End Sub

    '------------------------------------------- ComplexMultiply3 
    '   complex multiplication three way
    Public Sub CMUL3(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex, ByRef C3 As global_Renamed.complex, ByRef C4 As global_Renamed.complex)
        Dim z As global_Renamed.complex
        ' The product of the first two factors is held in a local, so no caller variable is needed
        ' for it.
        CMUL(C1, c2, z)
        CMUL(z, C3, C4)
    End Sub

    '------------------------------------------- ComplexConjugate 
    '   complex conjugate
    Public Sub Conjg(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        c2.x = C1.x
        c2.Y = -C1.Y
    End Sub

    '------------------------------------------- ComplexSec 
    '   complex sec function
    Public Sub CSec(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        Dim z As global_Renamed.complex, z1 As global_Renamed.complex
        z.x = 1
        z.Y = 0
        ' sec is 1/cos(z), with cos expanded as cos x cosh y - i sin x sinh y.
        z1.x = Math.Cos(C1.x) * trig.Cosh(C1.Y)
        z1.Y = -Math.Sin(C1.x) * trig.Sinh(C1.Y)
        cdiv(z, z1, c2)
    End Sub

    '------------------------------------------- ComplexSech 
    '   complex sech function
    Public Sub CSecH(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        Dim z As global_Renamed.complex, z1 As global_Renamed.complex
        z.x = 1
        z.Y = 0
        ' sech is 1/cosh(z), expanded as cosh x cos y + i sinh x sin y.
        z1.x = trig.Cosh(C1.x) * Math.Cos(C1.Y)
        z1.Y = trig.Sinh(C1.x) * Math.Sin(C1.Y)
        cdiv(z, z1, c2)
    End Sub

    '------------------------------------------- ComplexSin 
    '   complex sin function
    Public Sub Csin(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        ' sin(x+iy) = sin x cosh y + i cos x sinh y.
        c2.x = (Math.Sin(C1.x) * trig.Cosh(C1.Y))
        c2.Y = Math.Cos(C1.x) * trig.Sinh(C1.Y)
    End Sub

    '------------------------------------------- ComplexSinh 
    '   complex sinh function
    Public Sub Csinh(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        ' sinh(x+iy) = sinh x cos y + i cosh x sin y.
        c2.x = trig.Sinh(C1.x) * Math.Cos(C1.Y)
        c2.Y = trig.Cosh(C1.x) * Math.Sin(C1.Y)
    End Sub

    '------------------------------------------- ComplexSquareRoot 
    '   complex square root function 
    Public Sub Csqrt(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        ' Half-angle method: with r=|C1|, the real part is sqrt((r+x)/2) and the imaginary
        ' magnitude is sqrt((r-x)/2), both non-negative. c2.Y holds r as scratch until both are
        ' computed. Example: 3+4i gives r=5, real part 2 and imaginary part 1; -4+0i gives 0+2i.
        c2.Y = Math.Sqrt(C1.x * C1.x + C1.Y * C1.Y)      ' r
        c2.x = Math.Sqrt(0.5 * (c2.Y + C1.x))
        c2.Y = Math.Sqrt(0.5 * (c2.Y - C1.x))
        ' The imaginary part takes the sign of the input's imaginary part, so inputs on the
        ' negative real axis with Y=0 get a positive imaginary root.
        If C1.Y < 0 Then c2.Y = -c2.Y    ' recompute the sign
    End Sub

    '------------------------------------------- ComplexSubtract 
    '   complex subtraction
    Public Sub Csub(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex, ByRef Result As global_Renamed.complex)
        Result.x = C1.x - c2.x
        Result.Y = C1.Y - c2.Y
    End Sub

    '------------------------------------------- ComplexTan 
    '   complex tan function
    Public Sub Ctan(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        ' tan(x+iy) = (sin 2x + i sinh 2y)/(cos 2x + cosh 2y), and the shared denominator stays in
        ' c2.Y until both quotients are formed. Example: z=0 gives a denominator of 2 and a result
        ' of 0.
        c2.Y = Math.Cos(2 * C1.x) + trig.Cosh(2 * C1.Y) ' cosh(2y) + cos(2x)
        c2.x = Math.Sin(2 * C1.x) / c2.Y
        c2.Y = trig.Sinh(2 * C1.Y) / c2.Y
    End Sub

    '------------------------------------------- ComplexTanh 
    '   complex tanh function
    Public Sub Ctanh(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        ' tanh uses (sinh 2x + i sin 2y)/(cosh 2x + cos 2y), with the same scratch use of c2.Y.
        c2.Y = trig.Cosh(2 * C1.x) + Math.Cos(2 * C1.Y) ' cosh(2x) + cos(2y)
        c2.x = trig.Sinh(2 * C1.x) / c2.Y
        c2.Y = Math.Sin(2 * C1.Y) / c2.Y
    End Sub

    '------------------------------------------- ComplexEqualTo 
    '   complex equal function
    Public Sub Equate(ByRef C1 As global_Renamed.complex, ByRef c2 As global_Renamed.complex)
        c2.x = C1.x
        c2.Y = C1.Y
    End Sub

End Module
