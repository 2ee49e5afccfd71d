' Prepares formula text for, and configures, a muParserNET2 Parser. ConvertToNewSyntax rewrites a
' formula into the parser's syntax: it doubles comparison equals, turns backslash integer division
' into //, and renames log, sqr and atn through the custom Replace. InitParser builds a
' double-based parser whose extra operators and functions are the small numeric routines at the
' end of the module, so the // the converter emits resolves to intdivide.
Imports muParserNET2

Module modParser
    Private Const errmodid As String = "modParser"

    Public Function Replace(ByVal source As String, ByVal oldString As String, ByVal newString As String, _
                                             ByVal comp As StringComparison) As String
        Dim index As Integer
        Dim found As Boolean = False

        If oldString = newString Then Return source
        ' When the strings differ only by case, an ignore-case search would keep finding the
        ' just-inserted newString and never end, so the comparison is switched to its
        ' case-sensitive form.
        If oldString.ToUpper = newString.ToUpper Then
            ' case in sensitive replacement only
            ' using the old comp flow, this caommand will not work
            ' so we replace comp as "ignore case" with the corresponding sensitive mode
            If comp = StringComparison.CurrentCultureIgnoreCase Then
                comp = StringComparison.CurrentCulture
            ElseIf comp = StringComparison.InvariantCultureIgnoreCase Then
                comp = StringComparison.InvariantCulture
            ElseIf comp = StringComparison.OrdinalIgnoreCase Then
                comp = StringComparison.Ordinal
            End If
        End If

        ' Replace all occurrences.
        Do
            ' Each pass searches from the start of the already modified string and replaces one
            ' occurrence, repeating until IndexOf returns -1.
            index = source.IndexOf(oldString, comp)
            found = (index >= 0)
            If found Then
                source = source.Remove(index, oldString.Length)
                source = source.Insert(index, newString)
            End If
        Loop While found

        Return source
    End Function
    Public Function ConvertToNewSyntax(ByRef formulaStr As String) As String
        If formulaStr Is Nothing Then Return ""
        If formulaStr = "" Then Return ""
        Try
            Dim mystr() As Char = formulaStr.ToCharArray
            Dim builder As New System.Text.StringBuilder()

            For i As Int16 = 0 To UBound(mystr)
                ' The first and last characters are copied verbatim, so an operator at either end
                ' is never rewritten.
                If i = 0 Or i = UBound(mystr) Then
                    builder.Append(mystr(i))
                ElseIf mystr(i) = "<" Or mystr(i) = ">" Or mystr(i) = "!" Then
                    builder.Append(mystr(i))
                    ' Copying the next character along with <, > or ! keeps <=, >= and != intact
                    ' instead of doubling their =; for example a<=b stays a<=b.
                    i += 1
                    builder.Append(mystr(i))
                ElseIf mystr(i) = "=" Then
                    ' A lone = and an existing == both become ==, so a=b turns into a==b.
                    If mystr(i + 1) = "=" Then i += 1
                    builder.Append("==")
                Else
                    builder.Append(mystr(i))
                End If
            Next
            ' Backslash becomes //, matching the integer-division operator InitParser defines;
            ' then log(, sqr( and atn( are renamed case-insensitively, so LOG(x) becomes ln(x).
            Return Replace(Replace(Replace(builder.ToString.Replace("\", "//"), _
                  "log(", "ln(", StringComparison.OrdinalIgnoreCase), _
                  "sqr(", "sqrt(", StringComparison.OrdinalIgnoreCase), _
                  "atn(", "atan(", StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            ExceptionHandler("ConvertToNewSyntax ", ex, errmodid)
            ' On any exception the original text is returned unconverted.
            Return formulaStr
        End Try

    End Function
    Function InitParser() As Parser
        Try
            Dim prsr As Parser = New Parser(Parser.EBaseType.tpDOUBLE)
            With prsr
                .SetThousandsSep(ChrW(0))
                .SetDecSep("."c)
                .SetArgSep(","c)

                ' Operator priorities: & and | bind loosest at 1, <> at 2, and % and // at 4.
                .DefineOprt("&", AddressOf logicand, 1)
                .DefineOprt("|", AddressOf logicor, 1)
                .DefineOprt("%", AddressOf modulus, 4)
                .DefineOprt("//", AddressOf intdivide, 4)
                .DefineOprt("<>", AddressOf opnotEqual, 2)
                .DefineFun("int", AddressOf fInt, True)
                .DefineFun("frac", AddressOf ffrac, True)
                .DefineFun("ceil", AddressOf fceil, True)
                .DefineFun("floor", AddressOf ffloor, True)
            End With
            Return prsr
        Catch ex As Exception
            ExceptionHandler("InitParser", ex, errmodid)
            ' Callers receive Nothing when construction fails and must check for it.
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Keeps the sign of the input: -2.5 gives -0.5.
    ''' </summary>
    Function ffrac(ByVal v1 As Double) As Double
        Return v1 - Math.Truncate(v1)
    End Function
    Function fInt(ByVal v1 As Double) As Double
        Return Math.Truncate(v1)
    End Function
    Function fceil(ByVal v1 As Double) As Double
        Return Math.Ceiling(v1)
    End Function
    Function ffloor(ByVal v1 As Double) As Double
        Return Math.Floor(v1)
    End Function
    Function opnotEqual(ByVal v1 As Double, ByVal v2 As Double) As Double
        Return IIf(v1 <> v2, 1, 0)
    End Function
    Function modulus(ByVal v1 As Double, ByVal v2 As Double) As Double
        ' CLng rounds to the nearest integer, ties to even, before Mod, so 7.6 % 3 evaluates as 8
        ' Mod 3 = 2.
        Return CLng(v1) Mod CLng(v2)
    End Function
    Function intdivide(ByVal v1 As Double, ByVal v2 As Double) As Double
        ' A divisor that rounds to 0 makes the Long division throw DivideByZeroException.
        Return CLng(v1) \ CLng(v2)
    End Function
    Function logicand(ByVal v1 As Double, ByVal v2 As Double) As Double
        ' Operands are rounded first, so 0.4 counts as false and 0.6 as true; the result is always
        ' 1 or 0.
        Return IIf(CLng(v1) <> 0 And CLng(v2) <> 0, 1, 0)
    End Function
    Function logicor(ByVal v1 As Double, ByVal v2 As Double) As Double
        Return IIf(CLng(v1) <> 0 Or CLng(v2) <> 0, 1, 0)
    End Function

End Module
