''' <summary>
''' Parses calculator expressions with one recursive-descent parser into ExpressNode trees, then
''' evaluates those trees in three ways: as complex numbers (PluralRunMain), as symbolic sums of
''' terms for expansion and derivatives (Simplef, Diff), and as Double matrices stored on FormNumber
''' (MatrixExpress). Each public evaluator parses first and turns a Nothing tree, a Nothing value or
''' an exception into False, "" or -1. GetShortFunctionExpress works on raw text instead and needs
''' no parse. PluralData is read by the complex evaluator. MatrixTempCount numbers the temporary
''' matrices that MatrixCall puts into form.Math1 and that MatrixExpress removes after each
''' evaluation. Sin, Cos and Tan return exact values at multiples of π/2 and serve the real branch
''' of the trigonometric functions.
''' </summary>
Public Class ClassMatrix
    ''' <summary>
    ''' 将函数表达式替换成SYMS函数: turns a user expression into text that compiles inside RunCode's
    ''' Module Test. ln and lg become System.Math's Log and Log10; the calculator's other names that
    ''' System.Math lacks (cot, sec, asinh, ...) are functions of KeyWord.sk's RunCode library under
    ''' the same names, so they stay. Only a name followed by "(" changes, and string literals,
    ''' numbers such as 1E-05, comments and member names after "." are copied as they are.
    ''' </summary>
    Public Function GetShortFunctionExpress(ByVal f As String) As String
        ' s collects the output. Each pass takes one token f(i..j-1) and copies it, unless a
        ' rename has already moved i up to j.
        Dim s As New System.Text.StringBuilder
        Dim i As Integer = 0, j As Integer
        Do While i < f.Length
            ' By default a token is one character, so operators, spaces and other symbols are
            ' copied one at a time.
            j = i + 1
            If f(i) = """"c Then
                ' A string literal ends at a quote that is not doubled.
                Do While j < f.Length
                    If f(j) = """"c Then
                        ' A doubled quote is an escaped quote, so both characters are stepped
                        ' over: "a""b" stays one literal.
                        If j + 1 < f.Length AndAlso f(j + 1) = """"c Then
                            j += 1
                        Else
                            ' The closing quote belongs to the token.
                            j += 1
                            Exit Do
                        End If
                    End If
                    j += 1
                Loop
            ElseIf f(i) = "'"c Then
                ' The comment token stops before the line feed, which is copied on the next pass.
                ' With no line feed the comment takes the rest of the text.
                j = f.IndexOf(vbLf, i)
                If j = -1 Then j = f.Length
            ElseIf Char.IsDigit(f(i)) Then
                ' A number with its exponent and type characters, e.g. 1E-05 or 2.5R.
                Do While j < f.Length AndAlso (ExpressNameChar(f(j)) OrElse f(j) = "."c OrElse
                        ((f(j) = "-"c OrElse f(j) = "+"c) AndAlso (f(j - 1) = "e"c OrElse f(j - 1) = "E"c)))
                    ' Letters and digits are taken so that type characters stay inside the number.
                    ' A sign is taken only right after e or E. For 1E-05 the run is 1, E, -, 0, 5,
                    ' so E is never read as a name.
                    j += 1
                Loop
            ElseIf Char.IsLetter(f(i)) OrElse f(i) = "_"c Then
                ' The identifier runs over letters, digits and underscores. Only this token kind
                ' can be renamed.
                Do While j < f.Length AndAlso ExpressNameChar(f(j))
                    j += 1
                Loop
                ' k looks forward past spaces for "(", and b looks back past spaces for ".". So
                ' "ln (x)" is renamed, but a member call such as "obj.ln(x)" is not.
                Dim k As Integer = j, b As Integer = i - 1
                Do While k < f.Length AndAlso f(k) = " "c
                    k += 1
                Loop
                Do While b >= 0 AndAlso f(b) = " "c
                    b -= 1
                Loop
                If k < f.Length AndAlso f(k) = "("c AndAlso Not (b >= 0 AndAlso f(b) = "."c) Then
                    ' The match ignores case, so LN( and Ln( are renamed as well. The replacement
                    ' text is always Log or Log10.
                    Select Case f.Substring(i, j - i).ToLower
                        Case "ln"
                            s.Append("Log")
                            ' With i = j, the Append after the Select copies nothing, so the
                            ' original name is dropped. Example: "ln(x)+lg (2)" becomes
                            ' "Log(x)+Log10 (2)".
                            i = j
                        Case "lg"
                            s.Append("Log10")
                            i = j
                    End Select
                End If
            End If
            ' This copies the token unchanged, or an empty range after a rename.
            s.Append(f, i, j - i)
            i = j
        Loop
        Return s.ToString
    End Function

    ''' <summary>
    ''' Evaluates a complex expression: + - * / ^, parentheses, numbers (2i is imaginary), the
    ''' variables in PluralData, i, pi, e, inf and the functions of PluralFunctions. False on a bad
    ''' expression or an unknown name.
    ''' </summary>
    Public Function PluralRunMain(ByVal expr As String, ByRef re As Double, ByRef im As Double) As Boolean
        Try
            ' The parse fails on trailing text, unbalanced brackets or a malformed number.
            Dim node As ExpressNode = ExpressParse(expr)
            If node Is Nothing Then Return False
            ' \ and ' parse, but PluralValue has no case for them, so they give Nothing here.
            ' Unknown names and calls that do not have exactly one argument also give Nothing.
            Dim z As Plural = PluralValue(node)
            If z Is Nothing Then Return False
            ' re and im are written only on success. When the result is False they keep the
            ' caller's values.
            re = z.Real
            im = z.Imag
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Variables for PluralRunMain. They are matched by Name, ignoring case, and the first match
    ''' wins. Nothing entries are skipped, and the array itself may be Nothing.
    ''' </summary>
    Public PluralData() As Plural

    ''' <summary>
    ''' Evaluates a matrix expression (+ - * / \ ^, ' for transpose, numbers, inf, stored matrices)
    ''' and stores it in FormNumber.Math1 under name. A call name(args) is run by the form's own
    ''' command dispatcher, its arguments passed as names, numbers or temporary matrices.
    ''' Returns the Math1 index, or -1 when the expression cannot be evaluated.
    ''' </summary>
    Public Function MatrixExpress(ByVal expr As String, ByVal name As String) As Integer
        ' The default FormNumber instance supplies both the stored matrices that are read and the
        ' Math1 slot that receives the result.
        Dim form As FormNumber = My.Forms.FormNumber
        ' Every temporary name created during evaluation is recorded here, including those from
        ' calls that later fail, so all of them can be removed below.
        Dim temps As New List(Of String)
        Dim value(,) As Double = Nothing
        ' An exception during parsing or evaluation counts as a failed expression, but the
        ' temporaries are still removed afterwards.
        Try
            Dim node As ExpressNode = ExpressParse(expr)
            If node IsNot Nothing Then value = MatrixValue(node, form, temps)
        Catch ex As Exception
            value = Nothing
        End Try
        For Each temp As String In temps
            ' The index is looked up again for each name because an earlier removal may have moved
            ' this entry. Removal moves the last Math1 entry into the freed slot and shrinks the
            ' array by one, so the order of Math1 changes.
            Dim i As Integer = form.MathIndex(temp)
            Dim last As Integer = form.Math1.Length - 1
            form.Math1(i) = form.Math1(last)
            ReDim Preserve form.Math1(last - 1)
        Next
        ' Cleanup happens before this return, so a failed expression leaves no temporaries behind.
        If value Is Nothing Then Return -1
        Dim index As Integer = form.MathIndex(name)
        ' The row count is set on the slot before SetK stores the values.
        form.Math1(index).m = value.GetLength(0)
        form.Math1(index).SetK(value)
        Return index
    End Function

    ''' <summary>Symbolic derivative of f by x; "0" for a constant, "" when f cannot be read.</summary>
    Public Function Diff(ByVal f As String, ByVal x As String) As String
        Try
            Dim node As ExpressNode = ExpressParse(f)
            If node Is Nothing Then Return ""
            ' The variable is trimmed, and SymDerive matches it to names while ignoring case.
            ' Example: for x^2 by x, the power rule gives 2*x^1*1, which is printed as "2*x".
            Dim d As SymSum = SymDerive(node, x.Trim)
            If d Is Nothing Then Return ""
            Return SymText(d)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The expanded form of f: products and whole powers of sums multiplied out, like terms
    ''' collected, highest degree first, e.g. 3*x^2-x+5. "" when f cannot be read.
    ''' </summary>
    Public Function Simplef(ByVal f As String) As String
        Try
            Dim node As ExpressNode = ExpressParse(f)
            If node Is Nothing Then Return ""
            ' No substitution is made. Example: (x+1)^2 is multiplied out into x^2, 2*x and 1 and
            ' printed as "x^2+2*x+1".
            Dim v As SymSum = SymValue(node, Nothing, Nothing)
            If v Is Nothing Then Return ""
            Return SymText(v)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function SimpleIsOK(ByVal f As String) As Boolean
        ' True when f parses and every node has a symbolic value. Because an empty sum prints as
        ' "0", a readable expression never yields "". Expressions using \ or ' do.
        Return Simplef(f) <> ""
    End Function

    Public Function Trim_(ByVal s As String) As String
        ' Only space, tab, CR and LF are removed from both ends. Other white space is kept, unlike
        ' String.Trim with no arguments.
        Return s.Trim(" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf)
    End Function

    ''' <summary>Math.Sin, exact at whole multiples of π/2.</summary>
    Public Function Sin(ByVal x As Double) As Double
        Dim k As Double
        ' k is the nearest whole number of quarter turns. Example: x = π gives k = 2 and the
        ' result 0, where Math.Sin returns about 1.2E-16.
        If Not QuarterTurns(x, k) Then Return Math.Sin(x)
        ' Mod on a Double keeps the sign of k, so -3π/2 gives -3, and its sine is 1.
        Select Case k Mod 4
            Case 1, -3 : Return 1
            Case -1, 3 : Return -1
        End Select
        Return 0
    End Function

    ''' <summary>Math.Cos, exact at whole multiples of π/2.</summary>
    Public Function Cos(ByVal x As Double) As Double
        Dim k As Double
        If Not QuarterTurns(x, k) Then Return Math.Cos(x)
        ' k = 0 never reaches this Select, because QuarterTurns rejects it. Case 0 is hit for k =
        ' 4, 8, -4 and so on, and odd k fall through to 0.
        Select Case k Mod 4
            Case 0 : Return 1
            Case 2, -2 : Return -1
        End Select
        Return 0
    End Function

    ''' <summary>Math.Tan, 0 at multiples of π and infinite at odd multiples of π/2.</summary>
    Public Function Tan(ByVal x As Double) As Double
        Dim k As Double
        If Not QuarterTurns(x, k) Then Return Math.Tan(x)
        ' At an even k the sine is exactly 0. At an odd k, Sin/Cos is ±1/0, so tan(π/2) = +∞.
        If k Mod 2 = 0 Then Return 0
        Return Sin(x) / Cos(x)
    End Function

    ' True when x is k·π/2 for a whole k other than 0, to the precision of a typed π such as
    ' 3.14159265358979.
    Private Function QuarterTurns(ByVal x As Double, ByRef k As Double) As Boolean
        ' Example: for the typed 3.14159265358979, x/(π/2) rounds to 2. The distance from 2·π/2 is
        ' about 3.2E-15, within the tolerance 1E-14·3.14, so the value counts as π. The check is
        ' limited to |x| < 10000.
        k = Math.Round(x / (Math.PI / 2))
        Return k <> 0 AndAlso Math.Abs(x) < 10000 AndAlso Math.Abs(x - k * Math.PI / 2) <= 0.00000000000001 * Math.Abs(x)
    End Function

#Region "Expression parser shared by the evaluators"
    ' A parsed expression. Kind is "n" (number in Value), "v" (name), "f" (call of Name with Args),
    ' "neg", "'" (transpose) or one of the operators + - * / \ ^ with its operands in Args.
    Private Class ExpressNode
        ''' <summary>
        ''' Kind selects how the other fields are read. Value is used only for "n", and Name only
        ''' for "v" and "f".
        ''' </summary>
        Public Kind As String
        Public Value As Double
        Public Name As String
        ''' <summary>
        ''' Args is empty for numbers, names and calls with no arguments. It holds one operand for
        ''' "neg" and "'" and two for binary operators.
        ''' </summary>
        Public Args As New List(Of ExpressNode)
    End Class

    ' Nothing when s is not a whole expression.
    Private Function ExpressParse(ByVal s As String) As ExpressNode
        If s Is Nothing Then Return Nothing
        Dim p As Integer = 0
        ' p advances through s as each level of the grammar consumes text.
        Dim node As ExpressNode = ExpressSum(s, p)
        ' ExpressIs with no operators consumes nothing but skips trailing white space. So "1+2  "
        ' is accepted, and "1+2)" is rejected because text remains.
        If ExpressIs(s, p, "") = "" AndAlso p < s.Length Then Return Nothing
        Return node
    End Function

    Private Function ExpressNameChar(ByVal c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c
    End Function

    ' Skips white space, then steps over the character at p and returns it when it is one of ops.
    Private Function ExpressIs(ByVal s As String, ByRef p As Integer, ByVal ops As String) As String
        Do While p < s.Length AndAlso Char.IsWhiteSpace(s(p))
            p += 1
        Loop
        ' With an empty ops, nothing ever matches, so the call only skips white space. A match is
        ' returned as a one-character String.
        If p < s.Length AndAlso ops.IndexOf(s(p)) >= 0 Then
            p += 1
            Return s(p - 1)
        End If
        Return ""
    End Function

    Private Function ExpressJoin(ByVal kind As String, ByVal a As ExpressNode, ByVal b As ExpressNode) As ExpressNode
        ' A Nothing operand makes the joined node Nothing, so a failure anywhere inside spreads up
        ' to ExpressParse. Only "neg" and "'" may have no second operand.
        If a Is Nothing OrElse (b Is Nothing AndAlso kind <> "neg" AndAlso kind <> "'") Then Return Nothing
        Dim node As New ExpressNode With {.Kind = kind}
        node.Args.Add(a)
        If b IsNot Nothing Then node.Args.Add(b)
        Return node
    End Function

    Private Function ExpressSum(ByVal s As String, ByRef p As Integer) As ExpressNode
        Dim node As ExpressNode = ExpressProduct(s, p)
        Dim op As String = ExpressIs(s, p, "+-")
        ' The loop groups from the left: a-b-c is (a-b)-c. It stops as soon as any operand has
        ' failed.
        Do While op <> "" AndAlso node IsNot Nothing
            node = ExpressJoin(op, node, ExpressProduct(s, p))
            op = ExpressIs(s, p, "+-")
        Loop
        Return node
    End Function

    Private Function ExpressProduct(ByVal s As String, ByRef p As Integer) As ExpressNode
        Dim node As ExpressNode = ExpressUnary(s, p)
        Dim op As String = ExpressIs(s, p, "*/\")
        ' \ keeps its own kind. Only the matrix evaluator gives it a meaning, as left division.
        Do While op <> "" AndAlso node IsNot Nothing
            node = ExpressJoin(op, node, ExpressUnary(s, p))
            op = ExpressIs(s, p, "*/\")
        Loop
        Return node
    End Function

    ' As in VB, ^ binds tighter than a sign and groups from the left: -2^2 = -4, 2^-1 = 0.5.
    Private Function ExpressUnary(ByVal s As String, ByRef p As Integer) As ExpressNode
        Dim node As ExpressNode
        Select Case ExpressIs(s, p, "+-")
            ' The sign applies to a whole unary, which includes its ^ chain, so -x^2 is neg(x^2).
            Case "-" : Return ExpressJoin("neg", ExpressUnary(s, p), Nothing)
            Case "+" : Return ExpressUnary(s, p)
        End Select
        node = ExpressPostfix(s, p)
        ' Powers group from the left: 2^3^2 is (2^3)^2 = 64.
        Do While node IsNot Nothing AndAlso ExpressIs(s, p, "^") <> ""
            ' The exponent may carry its own signs but no ^ of its own. So 2^-1^2 parses as
            ' (2^(-1))^2 = 0.25.
            node = ExpressJoin("^", node, ExpressSigned(s, p))
        Loop
        Return node
    End Function

    Private Function ExpressSigned(ByVal s As String, ByRef p As Integer) As ExpressNode
        ' Repeated signs nest, so --x is neg(neg(x)) and +x is x.
        Select Case ExpressIs(s, p, "+-")
            Case "-" : Return ExpressJoin("neg", ExpressSigned(s, p), Nothing)
            Case "+" : Return ExpressSigned(s, p)
        End Select
        Return ExpressPostfix(s, p)
    End Function

    Private Function ExpressPostfix(ByVal s As String, ByRef p As Integer) As ExpressNode
        Dim node As ExpressNode = ExpressPrimary(s, p)
        ' A transpose binds before ^, so a'^2 is (a')^2, and a'' is transposed twice.
        Do While node IsNot Nothing AndAlso ExpressIs(s, p, "'") <> ""
            node = ExpressJoin("'", node, Nothing)
        Loop
        Return node
    End Function

    Private Function ExpressPrimary(ByVal s As String, ByRef p As Integer) As ExpressNode
        Dim node As ExpressNode
        ' A bracket holds a full sum and must be closed. Otherwise the whole parse fails.
        If ExpressIs(s, p, "(") <> "" Then
            node = ExpressSum(s, p)
            If ExpressIs(s, p, ")") = "" Then Return Nothing
            Return node
        End If
        ' An operator with nothing after it, as in "2+", ends here with Nothing.
        If p >= s.Length Then Return Nothing
        Dim start As Integer = p
        If Char.IsDigit(s(p)) OrElse s(p) = "."c Then
            Do While p < s.Length AndAlso (Char.IsDigit(s(p)) OrElse s(p) = "."c)
                p += 1
            Loop
            ' An exponent needs a digit after e, e+ or e-.
            If p + 1 < s.Length AndAlso (s(p) = "e"c OrElse s(p) = "E"c) Then
                ' When no digit follows e, e+ or e-, p stays before the e. The e is then left for
                ' the caller, and an unparsed remainder makes the parse fail.
                Dim q As Integer = p + 1
                If s(q) = "+"c OrElse s(q) = "-"c Then q += 1
                If q < s.Length AndAlso Char.IsDigit(s(q)) Then
                    p = q
                    Do While p < s.Length AndAlso Char.IsDigit(s(p))
                        p += 1
                    Loop
                End If
            End If
            node = New ExpressNode With {.Kind = "n"}
            ' InvariantCulture fixes "." as the decimal separator on any machine. Text such as
            ' "1.2.3" fails TryParse and gives Nothing.
            If Not Double.TryParse(s.Substring(start, p - start), Globalization.NumberStyles.Float,
                                   Globalization.CultureInfo.InvariantCulture, node.Value) Then Return Nothing
            ' A number written straight before i, as in 2i, is imaginary.
            If p < s.Length AndAlso s(p) = "i"c AndAlso Not (p + 1 < s.Length AndAlso ExpressNameChar(s(p + 1))) Then
                ' "2in" is not imaginary because i is followed by a name character. The i node is
                ' an ordinary name, so it resolves as any name i does in the evaluator that runs.
                p += 1
                node = ExpressJoin("*", node, New ExpressNode With {.Kind = "v", .Name = "i"})
            End If
            Return node
        End If
        ' Names start with a letter or underscore. Any other character here cannot begin a
        ' primary.
        If Not (Char.IsLetter(s(p)) OrElse s(p) = "_"c) Then Return Nothing
        Do While p < s.Length AndAlso ExpressNameChar(s(p))
            p += 1
        Loop
        node = New ExpressNode With {.Kind = "v", .Name = s.Substring(start, p - start)}
        ' The search for "(" works on a copy of p. A plain name therefore leaves p right after the
        ' name, and spaces are allowed between a name and its "(".
        Dim after As Integer = p
        If ExpressIs(s, after, "(") = "" Then Return node
        p = after
        node.Kind = "f"
        ' f() becomes a call with no Args.
        If ExpressIs(s, p, ")") <> "" Then Return node
        Do
            ' Each argument is a full sum, and the arguments are separated by commas.
            Dim arg As ExpressNode = ExpressSum(s, p)
            If arg Is Nothing Then Return Nothing
            node.Args.Add(arg)
        Loop While ExpressIs(s, p, ",") <> ""
        If ExpressIs(s, p, ")") = "" Then Return Nothing
        Return node
    End Function
#End Region

#Region "Complex values for PluralRunMain"
    ''' <summary>
    ''' The names are enclosed in | on both sides, so a search for "|" &amp; name &amp; "|" matches
    ''' whole names only. "|sin|" does not match inside "|asin|".
    ''' </summary>
    Private Const PluralFunctions As String = "|abs|acos|acosh|acot|acoth|acsc|acsch|arg|asec|asech|asin|asinh|atan|atanh|conj|cos|cosh|cot|coth|csc|csch|exp|lg|ln|log|log10|sec|sech|sign|sin|sinh|sqrt|tan|tanh|"

    Private Function PluralOf(ByVal re As Double, ByVal im As Double) As Plural
        Return New Plural With {.Real = re, .Imag = im}
    End Function

    Private Function PluralValue(ByVal node As ExpressNode) As Plural
        Dim a, b As Plural
        Select Case node.Kind
            Case "n"
                Return PluralOf(node.Value, 0)
            Case "v"
                ' PluralData is searched before the built-in constants, so a stored variable named
                ' e, pi or i shadows the constant.
                If PluralData IsNot Nothing Then
                    For Each v As Plural In PluralData
                        If v IsNot Nothing AndAlso String.Equals(v.Name, node.Name, StringComparison.OrdinalIgnoreCase) Then
                            Return PluralOf(v.Real, v.Imag)
                        End If
                    Next
                End If
                ' An unknown name falls out of this Select and reaches Return Nothing.
                Select Case node.Name.ToLower
                    Case "i" : Return PluralOf(0, 1)
                    Case "pi" : Return PluralOf(Math.PI, 0)
                    Case "e" : Return PluralOf(Math.E, 0)
                    Case "inf" : Return PluralOf(Double.PositiveInfinity, 0)
                End Select
            Case "f"
                If node.Args.Count <> 1 Then Return Nothing
                a = PluralValue(node.Args(0))
                ' The name is lowercased so that SIN(x) works. An unknown function name gives
                ' Nothing from PluralFunction.
                If a IsNot Nothing Then Return PluralFunction(node.Name.ToLower, a)
            Case "neg"
                a = PluralValue(node.Args(0))
                ' 0 - x rather than -x, so that -1 has the imaginary part +0 and ln(-1) = πi.
                If a IsNot Nothing Then Return PluralOf(0 - a.Real, 0 - a.Imag)
            ' \ and ' are not listed here, so they give Nothing.
            Case "+", "-", "*", "/", "^"
                a = PluralValue(node.Args(0))
                b = PluralValue(node.Args(1))
                If a IsNot Nothing AndAlso b IsNot Nothing Then Return PluralOperate(node.Kind, a, b)
        End Select
        Return Nothing
    End Function

    Private Function PluralOperate(ByVal op As String, ByVal a As Plural, ByVal b As Plural) As Plural
        Select Case op
            Case "+"
                Return PluralOf(a.Real + b.Real, a.Imag + b.Imag)
            Case "-"
                Return PluralOf(a.Real - b.Real, a.Imag - b.Imag)
            Case "*"
                ' Real factors are kept apart, so that inf*2 stays inf and real results match Double.
                If a.Imag = 0 AndAlso b.Imag = 0 Then Return PluralOf(a.Real * b.Real, 0)
                ' A real factor times a complex one scales both parts. This avoids the products
                ' that the general formula would form: for inf*2 it would give the imaginary part
                ' inf*0+0*2 = NaN.
                If a.Imag = 0 Then Return PluralOf(a.Real * b.Real, a.Real * b.Imag)
                If b.Imag = 0 Then Return PluralOf(a.Real * b.Real, a.Imag * b.Real)
                Return PluralOf(a.Real * b.Real - a.Imag * b.Imag, a.Real * b.Imag + a.Imag * b.Real)
            Case "/"
                ' The imaginary part stays 0 for a real dividend even when b.Real is 0, instead of
                ' becoming 0/0. So 1/0 is (+∞, 0).
                If b.Imag = 0 Then Return PluralOf(a.Real / b.Real, If(a.Imag = 0, 0, a.Imag / b.Real))
                ' For a purely imaginary divisor, (x+yi)/(ci) = y/c - (x/c)i. Example: 1/i gives
                ' (0, -1).
                If b.Real = 0 Then Return PluralOf(a.Imag / b.Imag, -a.Real / b.Imag)
                ' The general case multiplies by the conjugate of b and divides by |b|².
                Dim d As Double = b.Real * b.Real + b.Imag * b.Imag
                Return PluralOf((a.Real * b.Real + a.Imag * b.Imag) / d, (a.Imag * b.Real - a.Real * b.Imag) / d)
        End Select
        ' a^b: real when the real power is defined, repeated products for a whole power of a
        ' complex number (so (1+i)^2 = 2i exactly), exp(b·ln a) otherwise.
        If b.Imag = 0 Then
            ' Real to a real power uses Double ^. If that gives NaN from non-NaN inputs, as
            ' (-1)^0.5 does, the code falls through to exp(b·ln a), which is about i.
            If a.Imag = 0 Then
                Dim r As Double = a.Real ^ b.Real
                If Not Double.IsNaN(r) OrElse Double.IsNaN(a.Real) OrElse Double.IsNaN(b.Real) Then Return PluralOf(r, 0)
            ElseIf b.Real = Math.Round(b.Real) AndAlso Math.Abs(b.Real) <= 1024 Then
                Dim n As Integer = CInt(Math.Abs(b.Real))
                Dim power As Plural = PluralOf(1, 0)
                Do While n > 0
                    If n Mod 2 = 1 Then power = PluralOperate("*", power, a)
                    n \= 2
                    If n > 0 Then a = PluralOperate("*", a, a)
                Loop
                ' For a negative exponent, the positive power is computed and then inverted.
                If b.Real < 0 Then power = PluralOperate("/", PluralOf(1, 0), power)
                Return power
            End If
        End If
        ' A zero base is reached with a complex or NaN-producing exponent. It gives 0 when the
        ' real part of b is positive and NaN otherwise: 0^(1+i) = 0, and 0^i = NaN.
        If a.Real = 0 AndAlso a.Imag = 0 Then Return PluralOf(If(b.Real > 0, 0, Double.NaN), 0)
        ' This uses the principal branch of ln, so the result is the principal value of the power.
        Return PluralFunction("exp", PluralOperate("*", b, PluralFunction("ln", a)))
    End Function

    ' The real function of the matrix console (same formulas as its elementwise commands); NaN
    ' outside the real domain.
    Private Function RealFunction(ByVal name As String, ByVal x As Double) As Double
        ' The name must already be lowercase. NaN for an unknown name or an argument outside the
        ' real domain tells PluralFunction to use its complex formulas, as for sqrt(-4) or
        ' asin(2).
        Select Case name
            Case "abs" : Return Math.Abs(x)
            Case "sign" : Return Math.Sign(x)
            ' arg is π for negative numbers and 0 for zero and positive numbers.
            Case "arg" : Return If(x < 0, Math.PI, 0)
            Case "conj" : Return x
            Case "exp" : Return Math.Exp(x)
            Case "ln", "log" : Return Math.Log(x)
            Case "lg", "log10" : Return Math.Log10(x)
            Case "sqrt" : Return Math.Sqrt(x)
            Case "sin" : Return Sin(x)
            Case "cos" : Return Cos(x)
            Case "tan" : Return Tan(x)
            ' Through Tan, cot(π/2) is 1/+∞ = 0 exactly.
            Case "cot" : Return 1 / Tan(x)
            Case "sec" : Return 1 / Cos(x)
            Case "csc" : Return 1 / Sin(x)
            Case "asin" : Return Math.Asin(x)
            Case "acos" : Return Math.Acos(x)
            Case "atan" : Return Math.Atan(x)
            Case "acot" : Return Math.Atan(1 / x)
            Case "asec" : Return Math.Acos(1 / x)
            Case "acsc" : Return Math.Asin(1 / x)
            Case "sinh" : Return Math.Sinh(x)
            Case "cosh" : Return Math.Cosh(x)
            Case "tanh" : Return Math.Tanh(x)
            Case "coth" : Return 1 / Math.Tanh(x)
            Case "sech" : Return 1 / Math.Cosh(x)
            Case "csch" : Return 1 / Math.Sinh(x)
            ' The inverse hyperbolic functions use their logarithm forms. Outside their real
            ' domain the log or square root gives NaN, and PluralFunction then takes the complex
            ' route.
            Case "asinh" : Return Math.Log(x + Math.Sqrt(x * x + 1))
            Case "acosh" : Return Math.Log(x + Math.Sqrt(x * x - 1))
            Case "atanh" : Return Math.Log((1 + x) / (1 - x)) / 2
            Case "acoth" : Return Math.Log((x + 1) / (x - 1)) / 2
            ' asech x is acosh(1/x), and acsch x is asinh(1/x).
            Case "asech" : Return RealFunction("acosh", 1 / x)
            Case "acsch" : Return RealFunction("asinh", 1 / x)
        End Select
        Return Double.NaN
    End Function

    ' Nothing for a name that is not in PluralFunctions.
    Private Function PluralFunction(ByVal name As String, ByVal z As Plural) As Plural
        ' An unknown name gives Nothing, which makes PluralRunMain return False.
        If PluralFunctions.IndexOf("|" & name & "|") = -1 Then Return Nothing
        ' The real formula is tried first. The complex formulas are used only when the input has
        ' an imaginary part, or when the real formula turns a non-NaN input into NaN.
        If z.Imag = 0 Then
            Dim r As Double = RealFunction(name, z.Real)
            If Not Double.IsNaN(r) OrElse Double.IsNaN(z.Real) Then Return PluralOf(r, 0)
        End If
        Dim a As Double = z.Real, b As Double = z.Imag
        ' These delegates shorten the nested calls in the formulas below.
        Dim apply As Func(Of String, Plural, Plural) = AddressOf PluralFunction
        Dim operate As Func(Of String, Plural, Plural, Plural) = AddressOf PluralOperate
        Dim one As Plural = PluralOf(1, 0), i As Plural = PluralOf(0, 1)
        ' size is the modulus |z|.
        Dim size As Double = Math.Sqrt(a * a + b * b)
        Select Case name
            Case "abs" : Return PluralOf(size, 0)
            Case "arg" : Return PluralOf(Math.Atan2(b, a), 0)
            Case "conj" : Return PluralOf(a, -b)
            ' sign is z/|z|, the point on the unit circle in the direction of z.
            Case "sign" : Return PluralOf(a / size, b / size)
            Case "exp" : Return PluralOf(Math.Exp(a) * Math.Cos(b), Math.Exp(a) * Math.Sin(b))
            ' The imaginary part comes from Atan2, so it lies in (-π, π].
            Case "ln", "log" : Return PluralOf(Math.Log(size), Math.Atan2(b, a))
            ' lg is ln z / ln 10.
            Case "lg", "log10" : Return operate("/", apply("ln", z), PluralOf(Math.Log(10), 0))
            Case "sqrt" : Return z.PluralSqrt(z)
            ' sin(a+bi) = sin a·cosh b + i·cos a·sinh b. The cos, sinh and cosh lines below use
            ' the matching identities.
            Case "sin" : Return PluralOf(Math.Sin(a) * Math.Cosh(b), Math.Cos(a) * Math.Sinh(b))
            Case "cos" : Return PluralOf(Math.Cos(a) * Math.Cosh(b), -Math.Sin(a) * Math.Sinh(b))
            Case "tan" : Return operate("/", apply("sin", z), apply("cos", z))
            Case "cot" : Return operate("/", apply("cos", z), apply("sin", z))
            Case "sec" : Return operate("/", one, apply("cos", z))
            Case "csc" : Return operate("/", one, apply("sin", z))
            Case "sinh" : Return PluralOf(Math.Sinh(a) * Math.Cos(b), Math.Cosh(a) * Math.Sin(b))
            Case "cosh" : Return PluralOf(Math.Cosh(a) * Math.Cos(b), Math.Sinh(a) * Math.Sin(b))
            Case "tanh" : Return operate("/", apply("sinh", z), apply("cosh", z))
            Case "coth" : Return operate("/", apply("cosh", z), apply("sinh", z))
            Case "sech" : Return operate("/", one, apply("cosh", z))
            Case "csch" : Return operate("/", one, apply("sinh", z))
            ' asin z = -i·ln(iz + √(1-z²)).
            Case "asin" : Return operate("*", PluralOf(0, -1), apply("ln", operate("+", operate("*", i, z), apply("sqrt", operate("-", one, operate("*", z, z))))))
            ' acos z = π/2 - asin z.
            Case "acos" : Return operate("-", PluralOf(Math.PI / 2, 0), apply("asin", z))
            ' atan z = (i/2)·ln((i+z)/(i-z)).
            Case "atan" : Return operate("*", PluralOf(0, 0.5), apply("ln", operate("/", operate("+", i, z), operate("-", i, z))))
            ' asinh z = ln(z + √(z²+1)). acosh uses √(z+1)·√(z-1) in place of √(z²-1).
            Case "asinh" : Return apply("ln", operate("+", z, apply("sqrt", operate("+", operate("*", z, z), one))))
            Case "acosh" : Return apply("ln", operate("+", z, operate("*", apply("sqrt", operate("+", z, one)), apply("sqrt", operate("-", z, one)))))
            ' atanh z = ln((1+z)/(1-z))/2.
            Case "atanh" : Return operate("/", apply("ln", operate("/", operate("+", one, z), operate("-", one, z))), PluralOf(2, 0))
        End Select
        ' acot, asec, acsc, acoth, asech and acsch are their partners of 1/z.
        Return apply(name.Replace("cot", "tan").Replace("sec", "cos").Replace("csc", "sin"), operate("/", one, z))
    End Function
#End Region

#Region "Symbolic normal form for Simplef and Diff"
    ' A term: Coef times the product of its factors, each a base text raised to a number.
    Private Class SymTerm
        ''' <summary>
        ''' The coefficient is never 0 inside a SymSum, because SymAddTerm drops terms that cancel.
        ''' </summary>
        Public Coef As Double
        ''' <summary>
        ''' Each key is a base text, such as a name x or a text such as sin(x), (x+1) or x^y, and
        ''' its value is the exponent. Example: 3*x^2 is Coef 3 with {x: 2}.
        ''' </summary>
        Public Factors As New Dictionary(Of String, Double)
    End Class

    ' A sum of terms, keyed by the signature of their factors; an empty sum is 0.
    Private Class SymSum
        Inherits Dictionary(Of String, SymTerm)
    End Class

    Private Function SymNumber(ByVal c As Double) As SymSum
        Dim p As New SymSum
        ' Zero is the empty sum. A constant is the one term with no factors, under the key "".
        If c <> 0 Then p.Add("", New SymTerm With {.Coef = c})
        Return p
    End Function

    Private Function SymAtom(ByVal key As String, ByVal power As Double) As SymSum
        Dim t As New SymTerm With {.Coef = 1}
        t.Factors.Add(key, power)
        ' The atom is stored through SymAddTerm, so its key is built like every other key, e.g.
        ' "x^1*".
        Return SymAddTerm(New SymSum, t, 1)
    End Function

    Private Function SymIsNumber(ByVal p As SymSum, ByRef c As Double) As Boolean
        c = 0
        ' An empty sum is the number 0.
        If p.Count = 0 Then Return True
        If p.Count = 1 AndAlso p.ContainsKey("") Then
            c = p("").Coef
            Return True
        End If
        Return False
    End Function

    ' Names first, then other bases, each in ordinal order.
    Private Function SymCompare(ByVal a As String, ByVal b As String) As Integer
        ' The prefix "0" sorts names before other bases such as "1sin(x)", so x comes before
        ' sin(x).
        Return String.CompareOrdinal(If(SymIsName(a), "0", "1") & a, If(SymIsName(b), "0", "1") & b)
    End Function

    Private Function SymIsName(ByVal s As String) As Boolean
        ' A name is a letter or underscore followed by name characters, the same rule the parser
        ' uses.
        If s = "" OrElse Not (Char.IsLetter(s(0)) OrElse s(0) = "_"c) Then Return False
        For Each c As Char In s
            If Not ExpressNameChar(c) Then Return False
        Next
        Return True
    End Function

    Private Function SymKeys(ByVal t As SymTerm) As List(Of String)
        Dim keys As New List(Of String)(t.Factors.Keys)
        keys.Sort(AddressOf SymCompare)
        Return keys
    End Function

    ' Adds scale·t to p (p is changed; t is copied) and returns p.
    Private Function SymAddTerm(ByVal p As SymSum, ByVal t As SymTerm, ByVal scale As Double) As SymSum
        ' The signature lists the bases in SymCompare order with round-trip exponents, so x*y and
        ' y*x share the key "x^1*y^1*". Terms that differ only in coefficient collect under one
        ' key.
        Dim signature As String = ""
        For Each k As String In SymKeys(t)
            signature &= k & "^" & t.Factors(k).ToString("R", Globalization.CultureInfo.InvariantCulture) & "*"
        Next
        If p.ContainsKey(signature) Then
            ' Like terms merge here. A sum that reaches 0 is removed, so no stored term ever has a
            ' zero coefficient.
            p(signature).Coef += t.Coef * scale
            If p(signature).Coef = 0 Then p.Remove(signature)
        ElseIf t.Coef * scale <> 0 Then
            ' Factors are copied, so the stored term shares no dictionary with t.
            p.Add(signature, New SymTerm With {.Coef = t.Coef * scale, .Factors = New Dictionary(Of String, Double)(t.Factors)})
        End If
        Return p
    End Function

    ''' <summary>
    ''' A new sum is built and p and q are left unchanged. A scale of -1 turns this into
    ''' subtraction.
    ''' </summary>
    Private Function SymAdd(ByVal p As SymSum, ByVal q As SymSum, ByVal scale As Double) As SymSum
        Dim r As New SymSum
        For Each t As SymTerm In p.Values
            SymAddTerm(r, t, 1)
        Next
        For Each t As SymTerm In q.Values
            SymAddTerm(r, t, scale)
        Next
        Return r
    End Function

    Private Function SymMul(ByVal p As SymSum, ByVal q As SymSum) As SymSum
        Dim r As New SymSum
        For Each a As SymTerm In p.Values
            For Each b As SymTerm In q.Values
                ' Every pair of terms is multiplied. Exponents of the same base add, and a base
                ' whose exponent reaches 0 is dropped, so x*x^-1 = 1. Example: in (x+1)*(x-1), -x
                ' and +x cancel, leaving x^2-1.
                Dim t As New SymTerm With {.Coef = a.Coef * b.Coef, .Factors = New Dictionary(Of String, Double)(a.Factors)}
                For Each k As String In b.Factors.Keys
                    If t.Factors.ContainsKey(k) Then
                        t.Factors(k) += b.Factors(k)
                        If t.Factors(k) = 0 Then t.Factors.Remove(k)
                    Else
                        t.Factors.Add(k, b.Factors(k))
                    End If
                Next
                SymAddTerm(r, t, 1)
            Next
        Next
        Return r
    End Function

    ' p^q. A numeric power of one term goes into its coefficient and exponents, a whole power up
    ' to 30 of a sum is multiplied out, any other power stays a base of its own.
    Private Function SymPow(ByVal p As SymSum, ByVal q As SymSum) As SymSum
        ' n is the numeric exponent, and c is the numeric base when there is one.
        Dim n, c As Double
        ' With a non-numeric exponent the whole power becomes one base of exponent 1, e.g. "x^y",
        ' with either side bracketed unless it is simple.
        If Not SymIsNumber(q, n) Then Return SymAtom(SymWrap(p) & "^" & SymWrap(q), 1)
        ' Anything to the power 0 is 1 here, 0^0 included.
        If n = 0 Then Return SymNumber(1)
        If SymIsNumber(p, c) Then
            ' A numeric base is folded when the power is defined. (-8)^(1/3) is NaN, so it is kept
            ' as the base "(-8)" with exponent 1/3.
            If Not Double.IsNaN(c ^ n) Then Return SymNumber(c ^ n)
        ElseIf p.Count = 1 Then
            For Each t As SymTerm In p.Values
                ' A fractional power of a single term is spread only over a positive coefficient:
                ' (4*x^2)^0.5 = 2*x, while (-x)^0.5 stays a base.
                If n = Math.Round(n) OrElse t.Coef > 0 Then
                    Dim u As New SymTerm With {.Coef = t.Coef ^ n}
                    For Each k As String In t.Factors.Keys
                        u.Factors.Add(k, t.Factors(k) * n)
                    Next
                    Return SymAddTerm(New SymSum, u, 1)
                End If
            Next
        ElseIf n = Math.Round(n) AndAlso n > 0 AndAlso n <= 30 Then
            ' The sum is multiplied by itself n times from 1: (x+1)^3 needs three SymMul calls.
            Dim r As SymSum = SymNumber(1)
            For k As Integer = 1 To CInt(n)
                r = SymMul(r, p)
            Next
            Return r
        End If
        ' The bracketed sum keeps the numeric exponent, so 1/(x+1) is stored as (x+1)^-1 and
        ' printed as 1/(x+1).
        Return SymAtom("(" & SymText(p) & ")", n)
    End Function

    ' A call; with a number for its one argument it becomes that number when its value is whole,
    ' e.g. cos(0) = 1.
    Private Function SymCall(ByVal name As String, ByVal args As List(Of SymSum)) As SymSum
        ' The argument texts make up the atom's base, so calls with equal normalised arguments
        ' merge as like terms.
        Dim text As String = ""
        Dim c As Double
        For Each a As SymSum In args
            text &= If(text = "", "", ",") & SymText(a)
        Next
        ' Only a known function with one numeric argument is evaluated. A result within 1E-13 of a
        ' whole number replaces the call: sqrt(4) becomes 2, while sqrt(2) stays sqrt(2).
        If args.Count = 1 AndAlso SymIsNumber(args(0), c) AndAlso PluralFunctions.IndexOf("|" & name & "|") >= 0 Then
            Dim r As Double = RealFunction(name, c)
            If Math.Abs(r - Math.Round(r)) < 0.0000000000001 Then Return SymNumber(Math.Round(r))
        End If
        Return SymAtom(name & "(" & text & ")", 1)
    End Function

    ' The value of node; a name equal to substName is replaced by subst.
    Private Function SymValue(ByVal node As ExpressNode, ByVal substName As String, ByVal subst As SymSum) As SymSum
        Dim a, b As SymSum
        Select Case node.Kind
            Case "n"
                Return SymNumber(node.Value)
            Case "v"
                ' A Nothing substName matches no name, because parsed names are never empty. Names
                ' are compared here with case.
                If node.Name = substName Then Return subst
                Return SymAtom(node.Name, 1)
            Case "f"
                Dim args As New List(Of SymSum)
                For Each arg As ExpressNode In node.Args
                    a = SymValue(arg, substName, subst)
                    If a Is Nothing Then Return Nothing
                    args.Add(a)
                Next
                ' The name is lowercased so that the function table in SymCall and the printed
                ' text agree.
                Return SymCall(node.Name.ToLower, args)
            Case "neg"
                a = SymValue(node.Args(0), substName, subst)
                If a IsNot Nothing Then Return SymAdd(New SymSum, a, -1)
            Case "+", "-", "*", "/", "^"
                a = SymValue(node.Args(0), substName, subst)
                b = SymValue(node.Args(1), substName, subst)
                If a Is Nothing OrElse b Is Nothing Then Return Nothing
                Select Case node.Kind
                    Case "+" : Return SymAdd(a, b, 1)
                    Case "-" : Return SymAdd(a, b, -1)
                    Case "*" : Return SymMul(a, b)
                    ' a/b is computed as a·b^-1, so division follows the same power rules.
                    Case "/" : Return SymMul(a, SymPow(b, SymNumber(-1)))
                    Case Else : Return SymPow(a, b)
                End Select
        End Select
        Return Nothing
    End Function

    ' The derivative of f(u) with respect to u, for the calculator's functions.
    Private Function SymRule(ByVal name As String) As String
        ' u stands for the inner argument. SymDerive parses this text and substitutes u, so each
        ' rule must be valid input for ExpressParse.
        Select Case name
            Case "sin" : Return "cos(u)"
            Case "cos" : Return "-sin(u)"
            Case "tan" : Return "sec(u)^2"
            Case "cot" : Return "-csc(u)^2"
            Case "sec" : Return "sec(u)*tan(u)"
            Case "csc" : Return "-csc(u)*cot(u)"
            Case "asin" : Return "(1-u^2)^-0.5"
            Case "acos" : Return "-(1-u^2)^-0.5"
            Case "atan" : Return "1/(1+u^2)"
            Case "acot" : Return "-1/(1+u^2)"
            Case "asec" : Return "1/(u^2*(1-1/u^2)^0.5)"
            Case "acsc" : Return "-1/(u^2*(1-1/u^2)^0.5)"
            Case "sinh" : Return "cosh(u)"
            Case "cosh" : Return "sinh(u)"
            Case "tanh" : Return "sech(u)^2"
            Case "coth" : Return "-csch(u)^2"
            Case "sech" : Return "-sech(u)*tanh(u)"
            Case "csch" : Return "-csch(u)*coth(u)"
            Case "asinh" : Return "(u^2+1)^-0.5"
            Case "acosh" : Return "(u^2-1)^-0.5"
            Case "atanh", "acoth" : Return "1/(1-u^2)"
            Case "asech" : Return "-1/(u^2*(1/u^2-1)^0.5)"
            Case "acsch" : Return "-1/(u^2*(1/u^2+1)^0.5)"
            Case "exp" : Return "exp(u)"
            Case "ln", "log" : Return "1/u"
            Case "lg", "log10" : Return "1/(u*ln(10))"
            Case "sqrt" : Return "0.5/sqrt(u)"
            Case "abs" : Return "sign(u)"
            Case "sign" : Return "0"
        End Select
        ' An empty rule makes SymDerive fail for any call whose argument depends on x.
        Return ""
    End Function

    ' d node / d x; Nothing for what cannot be derived.
    Private Function SymDerive(ByVal node As ExpressNode, ByVal x As String) As SymSum
        Select Case node.Kind
            Case "n"
                Return New SymSum
            Case "v"
                ' x is matched here while ignoring case. Every other name counts as a constant.
                Return If(String.Equals(node.Name, x, StringComparison.OrdinalIgnoreCase), SymNumber(1), New SymSum)
            Case "neg"
                Dim d As SymSum = SymDerive(node.Args(0), x)
                If d IsNot Nothing Then Return SymAdd(New SymSum, d, -1)
            Case "f"
                Dim rule As String = SymRule(node.Name.ToLower)
                For Each arg As ExpressNode In node.Args
                    Dim d As SymSum = SymDerive(arg, x)
                    ' The derivative fails when the argument depends on x and the call either has
                    ' more than one argument or has no rule. Arguments that do not depend on x are
                    ' skipped, so such a call gives 0.
                    If d Is Nothing OrElse (d.Count > 0 AndAlso (node.Args.Count > 1 OrElse rule = "")) Then Return Nothing
                    If d.Count = 0 Then Continue For
                    Dim u As SymSum = SymValue(arg, Nothing, Nothing)
                    If u Is Nothing Then Return Nothing
                    ' This is the chain rule, f'(u)·u'. Example: sin(2*x) gives cos(u) with u =
                    ' 2*x and u' = 2, printed as 2*cos(2*x).
                    Return SymMul(SymValue(ExpressParse(rule), "u", u), d)
                Next
                Return New SymSum
            Case "+", "-", "*", "/", "^"
                ' Both operand values are needed for the product, quotient and power rules. If
                ' either side cannot be read, the whole derivative fails, even for + and -.
                Dim va As SymSum = SymValue(node.Args(0), Nothing, Nothing)
                Dim vb As SymSum = SymValue(node.Args(1), Nothing, Nothing)
                Dim da As SymSum = SymDerive(node.Args(0), x)
                Dim db As SymSum = SymDerive(node.Args(1), x)
                If va Is Nothing OrElse vb Is Nothing OrElse da Is Nothing OrElse db Is Nothing Then Return Nothing
                Select Case node.Kind
                    Case "+" : Return SymAdd(da, db, 1)
                    Case "-" : Return SymAdd(da, db, -1)
                    Case "*" : Return SymAdd(SymMul(da, vb), SymMul(va, db), 1)
                    ' Quotient rule: a'/b - a·b'/b².
                    Case "/" : Return SymAdd(SymMul(da, SymPow(vb, SymNumber(-1))), SymMul(SymMul(va, db), SymPow(vb, SymNumber(-2))), -1)
                End Select
                ' With a constant exponent the power rule applies: b·a^(b-1)·a'.
                If db.Count = 0 Then Return SymMul(SymMul(vb, SymPow(va, SymAdd(vb, SymNumber(1), -1))), da)
                ' ln(a) goes through SymCall, so a numeric argument that gives a whole number
                ' folds to that number, and ln(2) stays a call.
                Dim ln As SymSum = SymCall("ln", New List(Of SymSum) From {va})
                ' With a constant base: a^b·ln a·b'. Example: 2^x gives 2^x*ln(2).
                If da.Count = 0 Then Return SymMul(SymMul(SymPow(va, vb), ln), db)
                ' With both sides varying: a^b·(b'·ln a + b·a'/a).
                Return SymMul(SymPow(va, vb), SymAdd(SymMul(db, ln), SymMul(SymMul(vb, da), SymPow(va, SymNumber(-1))), 1))
        End Select
        Return Nothing
    End Function

    ' True when s has no operator outside brackets, so it can stand before ^ unbracketed.
    Private Function SymIsSimple(ByVal s As String) As Boolean
        ' depth counts open brackets. Any + - * / ^ at depth 0 makes the text not simple, so x and
        ' sin(x+1) are simple, and x+1, 2*x and -x are not.
        Dim depth As Integer = 0
        For Each c As Char In s
            If c = "("c Then
                depth += 1
            ElseIf c = ")"c Then
                depth -= 1
            ElseIf depth = 0 AndAlso "+-*/^".IndexOf(c) >= 0 Then
                Return False
            End If
        Next
        Return True
    End Function

    Private Function SymWrap(ByVal p As SymSum) As String
        Dim s As String = SymText(p)
        ' Only texts that are not simple get brackets, so x^y stays bare and (x+1)^y is bracketed.
        Return If(SymIsSimple(s), s, "(" & s & ")")
    End Function

    Private Function SymNumberText(ByVal c As Double) As String
        ' InvariantCulture keeps "." as the decimal separator in the printed text.
        Return c.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ' Highest degree first, the number last; within a degree the higher power of the first base
    ' comes first: x^3+3*x^2*y+3*x*y^2+y^3.
    Private Function SymTermCompare(ByVal a As SymTerm, ByVal b As SymTerm) As Integer
        Dim da As Double = 0, db As Double = 0
        For Each e As Double In a.Factors.Values
            da += e
        Next
        For Each e As Double In b.Factors.Values
            db += e
        Next
        ' The degree is the sum of exponents, and the higher degree sorts first.
        If da <> db Then Return db.CompareTo(da)
        ' At equal degree a term without factors goes last.
        If a.Factors.Count = 0 OrElse b.Factors.Count = 0 Then Return b.Factors.Count.CompareTo(a.Factors.Count)
        ' The keys of both terms are merged and sorted; a repeated key compares the same way
        ' twice. The first base whose exponents differ decides. Example: x^2*y comes before x*y^2
        ' because of x.
        Dim keys As List(Of String) = SymKeys(a)
        keys.AddRange(b.Factors.Keys)
        keys.Sort(AddressOf SymCompare)
        For Each k As String In keys
            Dim ea As Double = 0, eb As Double = 0
            a.Factors.TryGetValue(k, ea)
            b.Factors.TryGetValue(k, eb)
            If ea <> eb Then Return eb.CompareTo(ea)
        Next
        Return 0
    End Function

    ' e.g. 3*x^2, -x, 0.5/sqrt(x)
    Private Function SymTermText(ByVal t As SymTerm) As String
        Dim top As String = "", bottom As String = ""
        For Each k As String In SymKeys(t)
            Dim e As Double = t.Factors(k)
            Dim f As String = k
            ' An exponent of ±1 is printed without ^, and other bases are bracketed unless simple.
            ' Example: (x+1)^2.
            If Math.Abs(e) <> 1 Then
                If Not SymIsSimple(k) Then f = "(" & k & ")"
                f &= "^" & SymNumberText(Math.Abs(e))
            End If
            ' Positive exponents go into the product on top, and negative ones become "/base^|e|".
            ' So x*y^-2 prints as x/y^2.
            If e > 0 Then
                top &= If(top = "", "", "*") & f
            Else
                bottom &= "/" & f
            End If
        Next
        Dim c As Double = Math.Abs(t.Coef)
        ' With nothing on top, the coefficient is printed even when it is 1, so x^-1 prints as
        ' 1/x.
        If top = "" Then
            top = SymNumberText(c)
        ElseIf c <> 1 Then
            top = SymNumberText(c) & "*" & top
        End If
        Return If(t.Coef < 0, "-", "") & top & bottom
    End Function

    Private Function SymText(ByVal p As SymSum) As String
        Dim terms As New List(Of SymTerm)(p.Values)
        terms.Sort(AddressOf SymTermCompare)
        Dim s As String = ""
        For Each t As SymTerm In terms
            Dim part As String = SymTermText(t)
            ' "+" is inserted between terms unless a term already starts with "-".
            If s <> "" AndAlso Not part.StartsWith("-") Then s &= "+"
            s &= part
        Next
        ' The empty sum prints as "0".
        Return If(s = "", "0", s)
    End Function
#End Region

#Region "Matrix values for MatrixExpress"
    ''' <summary>
    ''' The counter is never reset, so each temporary name is new on this instance.
    ''' </summary>
    Private MatrixTempCount As Integer

    Private Function MatrixScalar(ByVal x As Double) As Double(,)
        ' A 1×1 matrix stands for a number everywhere in the matrix evaluator.
        Return New Double(,) {{x}}
    End Function

    Private Function MatrixValue(ByVal node As ExpressNode, ByVal form As FormNumber, ByVal temps As List(Of String)) As Double(,)
        Select Case node.Kind
            Case "n"
                Return MatrixScalar(node.Value)
            Case "v"
                Dim i As Integer = form.GetMathIndex(node.Name)
                ' The stored matrix is cloned, so the arithmetic below never changes it. A stored
                ' matrix named inf takes precedence over infinity.
                If i > -1 Then Return form.Math1(i).K1.Clone
                If node.Name = "inf" Then Return MatrixScalar(Double.PositiveInfinity)
                ' Names such as pi or e are not built in here, so they fail unless they are stored
                ' matrices.
                Return Nothing
            Case "f"
                Return MatrixCall(node, form, temps)
        End Select
        Dim a(,) As Double = MatrixValue(node.Args(0), form, temps)
        If a Is Nothing Then Return Nothing
        ' Negation is an elementwise product with -1.
        If node.Kind = "neg" Then Return MatrixElementwise(MatrixScalar(-1), a, "*")
        If node.Kind = "'" Then
            ' A 1×1 value is its own transpose.
            If a.Length = 1 Then Return a
            Dim t(,) As Double = Nothing
            Math_Matrix_T(a, a.GetLength(1), t)
            Return t
        End If
        Dim b(,) As Double = MatrixValue(node.Args(1), form, temps)
        If b Is Nothing Then Return Nothing
        Select Case node.Kind
            Case "+", "-"
                ' + and - need equal shapes or a 1×1 side.
                Return MatrixElementwise(a, b, node.Kind)
            Case "*"
                Return MatrixProduct(a, b)
            Case "/"
                ' Division by a 1×1 value is elementwise. Otherwise a is multiplied by the inverse
                ' of b, and a singular or non-square b makes the inverse Nothing, so the product
                ' fails too.
                If b.Length = 1 Then Return MatrixElementwise(a, b, "/")
                Return MatrixProduct(a, MatrixInverse(b))
            Case "\"
                ' A number on the left of \ divides every element, so 2\A is A/2. Otherwise the
                ' result is inv(a)·b.
                If a.Length = 1 Then Return MatrixElementwise(b, a, "/")
                Return MatrixProduct(MatrixInverse(a), b)
        End Select
        ' ^: a number to a number, or a square matrix to a whole power.
        If b.Length <> 1 Then Return Nothing
        ' The exponent must be a 1×1 value.
        Dim p As Double = b(0, 0)
        If a.Length = 1 Then Return MatrixScalar(a(0, 0) ^ p)
        Dim n As Integer = a.GetLength(0)
        ' A matrix power needs a square matrix and a whole exponent.
        If n <> a.GetLength(1) OrElse p <> Math.Floor(p) Then Return Nothing
        If p < 0 Then
            ' A negative power inverts first. For a singular matrix a becomes Nothing, the loop is
            ' skipped and the check below returns Nothing.
            a = MatrixInverse(a)
            p = -p
        End If
        ' The result starts as the identity, so A^0 = I.
        Dim r(n - 1, n - 1) As Double
        For i As Integer = 0 To n - 1
            r(i, i) = 1
        Next
        Do While p > 0 AndAlso a IsNot Nothing
            ' Binary exponentiation. Trace for p = 5: r = A, a = A², then a = A⁴, then r = A·A⁴.
            ' The loop stops early when a product fails.
            If p Mod 2 = 1 Then r = MatrixProduct(r, a)
            p = Math.Floor(p / 2)
            If p > 0 Then a = MatrixProduct(a, a)
        Loop
        If a Is Nothing Then Return Nothing
        Return r
    End Function

    ' a op b element by element, where a 1×1 side stands for every element.
    Private Function MatrixElementwise(ByVal a(,) As Double, ByVal b(,) As Double, ByVal op As String) As Double(,)
        ' The result takes the shape of the side that is not 1×1. When both are 1×1, the result is
        ' 1×1.
        Dim m As Integer = a.GetLength(0), n As Integer = a.GetLength(1)
        If a.Length = 1 Then
            m = b.GetLength(0)
            n = b.GetLength(1)
        ElseIf b.Length <> 1 AndAlso (b.GetLength(0) <> m OrElse b.GetLength(1) <> n) Then
            ' Two full matrices of different shapes cannot be combined.
            Return Nothing
        End If
        Dim c(m - 1, n - 1) As Double
        For i As Integer = 0 To m - 1
            For j As Integer = 0 To n - 1
                Dim x As Double = If(a.Length = 1, a(0, 0), a(i, j))
                Dim y As Double = If(b.Length = 1, b(0, 0), b(i, j))
                Select Case op
                    Case "+" : c(i, j) = x + y
                    Case "-" : c(i, j) = x - y
                    Case "*" : c(i, j) = x * y
                    ' Any op other than + - * divides.
                    Case Else : c(i, j) = x / y
                End Select
            Next
        Next
        Return c
    End Function

    Private Function MatrixProduct(ByVal a(,) As Double, ByVal b(,) As Double) As Double(,)
        If a Is Nothing OrElse b Is Nothing Then Return Nothing
        ' When either side is 1×1, every element is scaled.
        If a.Length = 1 OrElse b.Length = 1 Then Return MatrixElementwise(a, b, "*")
        Dim c(,) As Double = Nothing
        ' A failed multiply, such as one with mismatched inner sizes, gives Nothing.
        If Not Math_Matrix_Mul(a, b, b.GetLength(0), c) Then Return Nothing
        Return c
    End Function

    ' Nothing for a matrix that is not square or is singular.
    Private Function MatrixInverse(ByVal a(,) As Double) As Double(,)
        Dim n As Integer = a.GetLength(0)
        If n <> a.GetLength(1) Then Return Nothing
        Dim r(n - 1, n - 1) As Double
        ' A failed inversion, as for a singular matrix, gives Nothing.
        If Not Math_Matrix_Inv2(a, r, n) Then Return Nothing
        Return r
    End Function

    ' Runs "temp=name(args)" through FormNumber's dispatcher with its output hidden and returns the
    ' stored result. A name or number argument is passed as written, any other is evaluated first.
    Private Function MatrixCall(ByVal node As ExpressNode, ByVal form As FormNumber, ByVal temps As List(Of String)) As Double(,)
        ' args holds the argument texts for the command line, in call order.
        Dim args As New List(Of String)
        For Each arg As ExpressNode In node.Args
            If arg.Kind = "v" Then
                ' A name is passed as written, whether or not it is stored in Math1.
                args.Add(arg.Name)
            Else
                Dim v(,) As Double = MatrixValue(arg, form, temps)
                If v Is Nothing Then Return Nothing
                If v.Length = 1 Then
                    ' A number is passed in round-trip format so that its value is kept.
                    args.Add(v(0, 0).ToString("R"))
                Else
                    ' A matrix argument is stored under a new temporary name, and that name is
                    ' passed.
                    args.Add(MatrixTemp(form, temps, v))
                End If
            End If
        Next
        ' The result name is reserved without a value. The command must store it, or the lookup
        ' below fails.
        Dim result As String = MatrixTemp(form, temps, Nothing)
        ' Display is switched off for the command and restored in Finally, even when the command
        ' throws.
        Dim shown As Boolean = form.IsDispConstant
        form.IsDispConstant = False
        Try
            form.执行命令2(result & "=" & node.Name & "(" & String.Join(",", args) & ")", Nothing)
        Finally
            form.IsDispConstant = shown
        End Try
        ' If the command stored nothing under the result name, the call fails.
        Dim i As Integer = form.GetMathIndex(result)
        If i = -1 Then Return Nothing
        Return form.Math1(i).K1.Clone
    End Function

    ' A new temporary name, holding value unless it is Nothing; MatrixExpress removes it.
    Private Function MatrixTemp(ByVal form As FormNumber, ByVal temps As List(Of String), ByVal value(,) As Double) As String
        ' Names run sk_mx1, sk_mx2 and so on.
        MatrixTempCount += 1
        Dim name As String = "sk_mx" & MatrixTempCount.ToString
        ' The name is recorded before any value is stored, so MatrixExpress removes it in every
        ' case.
        temps.Add(name)
        If value IsNot Nothing Then
            ' The slot is created or found by MathIndex and filled as MatrixExpress fills its
            ' result: rows first, then values.
            Dim i As Integer = form.MathIndex(name)
            form.Math1(i).m = value.GetLength(0)
            form.Math1(i).SetK(value)
        End If
        Return name
    End Function
#End Region
End Class
