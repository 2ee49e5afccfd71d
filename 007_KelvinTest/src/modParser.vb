Imports muParserNET2
Imports System.Text
Module modParser
  Private Const errmodid As String = "modParser"

  ' translate syntax from old to new Parser
  Function ConvertToNewSyntax(ByRef formulaStr As String) As String
    Dim i As Short
    Dim myChars As Char()
    Dim tmpStr As String

    If (formulaStr Is Nothing) OrElse (formulaStr = "") Then
      Return ""
    End If

    Try
      myChars = formulaStr.ToCharArray()
      Dim sb As New System.Text.StringBuilder()
      ' turn a single or double = into ==; operators starting with <, > or ! are copied as they are
      For i = 0 To UBound(myChars)
        ' The first and last characters are copied as they are, so an "=" there is not doubled.
        If i = 0 Or i = UBound(myChars) Then
          sb.Append(myChars(i))
        Else
          If (myChars(i) = "<") Or (myChars(i) = ">") Or (myChars(i) = "!") Then
            sb.Append(myChars(i))
            i = i + 1
            ' The next character is copied unchecked, so "<=", ">=", "!=" and "<>" keep their
            ' single characters.
            sb.Append(myChars(i))
          ElseIf myChars(i) = "=" Then             ' write = or == as ==
            ' "a=b" and "a==b" both give "a==b".
            If myChars(i + 1) = "=" Then i = i + 1
            sb.Append("==")
          Else
            sb.Append(myChars(i))
          End If
        End If
      Next

      tmpStr = sb.ToString()
      ' "//" is the integer-division operator defined in InitParser.
      tmpStr = tmpStr.Replace("\", "//") ' change old \ syntax to new //

      ' change some of the Basic built-in functions (log is now base 10 in the new Basic)
      tmpStr = tmpStr.Replace("log(", "ln(", StringComparison.OrdinalIgnoreCase)
      tmpStr = tmpStr.Replace("sqr(", "sqrt(", StringComparison.OrdinalIgnoreCase)
      tmpStr = tmpStr.Replace("atn(", "atan(", StringComparison.OrdinalIgnoreCase)


      Return tmpStr
    Catch ex As Exception               ' did not parse, just assign formula
      ExceptionHandler("ConvertToNewSyntax ", ex, errmodid)
      Return formulaStr
    End Try

  End Function

  ' Initializes the muParserNET2 object
  Function InitParser() As muParserNET2.Parser
    Dim MyParser As muParserNET2.Parser
    MyParser = New muParserNET2.Parser(muParserNET2.Parser.EBaseType.pbtFloat)
    MyParser.SetThousandsSep(Nothing) ' no thousands separator
    MyParser.SetDecSep("."c)
    MyParser.SetArgSep(","c)
    ' & and | bind at level 1, below <> at level 2; % and // bind at level 4, like * and /.
    MyParser.DefineOprt("&", AddressOf logicand, 1)        '--logical AND
    MyParser.DefineOprt("|", AddressOf logicor, 1)      '--logical OR
    MyParser.DefineOprt("%", AddressOf modulus, 4)     ' modulus
    MyParser.DefineOprt("//", AddressOf intdivide, 4)      ' integer division
    MyParser.DefineOprt("<>", AddressOf opnotEqual, 2)      ' not equal
    ' add in some Basic functions
    MyParser.DefineFun("int", AddressOf fInt, True)
    MyParser.DefineFun("frac", AddressOf ffrac, True)
    MyParser.DefineFun("ceil", AddressOf fceil, True)
    MyParser.DefineFun("floor", AddressOf ffloor, True)

    Return MyParser

  End Function

  'Extends the parser with a function "frac", f(x) = x - Fix(x)
  Function ffrac(ByVal v1 As Double) As Double
    ' The sign is kept: frac(-2.75) = -0.75.
    Return (v1 - Math.Truncate(v1))
  End Function

  Function fInt(ByVal v1 As Double) As Double
    ' Truncates toward zero: int(-2.5) = -2.
    Return Math.Truncate(v1)
  End Function

  Function fceil(ByVal v1 As Double) As Double
    Return (Math.Ceiling(v1))
  End Function

  Function ffloor(ByVal v1 As Double) As Double
    Return (Math.Floor(v1))
  End Function

  ' Basic logical operators
  Function opnotEqual(ByVal v1 As Double, ByVal v2 As Double) As Double
    Return (IIf(v1 <> v2, 1, 0))
  End Function

  Function modulus(ByVal v1 As Double, ByVal v2 As Double) As Double
    Dim l1, l2 As Long
    ' CLng rounds half to even first: modulus(7.5, 2) is 8 Mod 2 = 0. A divisor that rounds to 0
    ' throws DivideByZeroException.
    l1 = CLng(v1)
    l2 = CLng(v2)
    Return (l1 Mod l2)
  End Function

  Function intdivide(ByVal v1 As Double, ByVal v2 As Double) As Double
    Dim l1, l2 As Long
    l1 = CLng(v1)
    l2 = CLng(v2)
    ' The operands are rounded, then divided toward zero: intdivide(-7.4, 2) is -7 \ 2 = -3.
    Return (l1 \ l2)
  End Function

  Function logicand(ByVal v1 As Double, ByVal v2 As Double) As Double
    ' The operands are rounded first, so 0.4 counts as false; both sides are always evaluated.
    Return IIf(CLng(v1) <> 0 And CLng(v2) <> 0, 1, 0)
  End Function

  Function logicor(ByVal v1 As Double, ByVal v2 As Double) As Double
    Return (IIf(CLng(v1) <> 0 Or CLng(v2) <> 0, 1, 0))
  End Function

End Module
